' Declares the controls of a Windows Forms label design form as Friend WithEvents fields of a
' partial class. Friend lets other code in the same assembly reach each control, and WithEvents
' lets methods attach to its events through Handles clauses.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports Microsoft.Reporting.WinForms

Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form

    Friend WithEvents txt_a As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The checkboxes come in pairs, one ending in _cen and one in _neg, for each of the name, pvp,
    ''' codigo, color and talla lines. Each pair is two independent CheckBox controls, so both can
    ''' be ticked at once.
    ''' </summary>
    Friend WithEvents check_talla_cen As System.Windows.Forms.CheckBox
    Friend WithEvents Group_datos As System.Windows.Forms.GroupBox
    Friend WithEvents check_color_cen As System.Windows.Forms.CheckBox
    Friend WithEvents check_codigo_cen As System.Windows.Forms.CheckBox
    Friend WithEvents check_pvp_cen As System.Windows.Forms.CheckBox
    Friend WithEvents check_nombre_cen As System.Windows.Forms.CheckBox
    Friend WithEvents check_talla_neg As System.Windows.Forms.CheckBox
    Friend WithEvents check_color_neg As System.Windows.Forms.CheckBox
    Friend WithEvents check_codigo_neg As System.Windows.Forms.CheckBox
    Friend WithEvents check_pvp_neg As System.Windows.Forms.CheckBox
    Friend WithEvents check_nombre_neg As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' These TextBox fields return their contents as strings, so any numeric use of them needs
    ''' parsing first.
    ''' </summary>
    Friend WithEvents txtLinea_pvp As System.Windows.Forms.TextBox
    Friend WithEvents txtCodBarras As System.Windows.Forms.TextBox
    Friend WithEvents txt_f As System.Windows.Forms.TextBox
    Friend WithEvents txt_e As System.Windows.Forms.TextBox
    Friend WithEvents txtLinea_color As System.Windows.Forms.TextBox
    Friend WithEvents txtLinea_talla As System.Windows.Forms.TextBox
    Friend WithEvents txtLinea_nombre As System.Windows.Forms.TextBox
    Friend WithEvents txt_d As System.Windows.Forms.TextBox
    Friend WithEvents txt_c As System.Windows.Forms.TextBox
    Friend WithEvents txt_b As System.Windows.Forms.TextBox
    ''' <summary>
    ''' GroupBox and Panel controls are containers, so moving or hiding one also moves or hides the
    ''' controls placed inside it.
    ''' </summary>
    Friend WithEvents Group_diseno As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents fr_horizontal As System.Windows.Forms.Panel
    ''' <summary>
    ''' Because these buttons are WithEvents fields, assigning a new Button to one moves any
    ''' Handles-clause handlers to the new instance.
    ''' </summary>
    Friend WithEvents cmd_Salir As System.Windows.Forms.Button
    Friend WithEvents cmdGuardarDiseño As System.Windows.Forms.Button
    Friend WithEvents bt_imprimir As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handlers can update
    ''' controls directly.
    ''' </summary>
    Friend WithEvents tmrIdiomas As System.Windows.Forms.Timer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' Label size and labels per column are typed as text, so an empty or non-numeric entry reaches
    ''' any calculation as a string.
    ''' </summary>
    Friend WithEvents txt_anchoetiqueta As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_etixcol As System.Windows.Forms.TextBox
    Friend WithEvents txt_altoetiqueta As System.Windows.Forms.TextBox
    Friend WithEvents lb_impresora As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_codigoetiqueta As System.Windows.Forms.Label
    Friend WithEvents cmd_modificar As System.Windows.Forms.Button
    Friend WithEvents txt_nombreetiqueta As System.Windows.Forms.TextBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label

End Class
