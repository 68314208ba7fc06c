' Holds the fields of a partial Windows Forms class that lays out barcode label sheets: two OleDb
' connections, session identifiers held as strings, Doubles and Longs, and the designer-style
' controls for paper and label sizes, labels per row and column, margins, per-field line boxes
' with bold and centred check boxes, on/off toggles, preset buttons and a printer panel. All
' instance state lives in these private and Friend fields, and one Shared field is common to every
' instance.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Threading
Imports System.Drawing.Printing
Imports LocucionVoz
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"
    ''' <summary>
    ''' Two separate OleDbConnection objects can stay open at the same time, so work done through
    ''' one is not seen through the other's transaction; each is IDisposable, so whoever opens it
    ''' must close or dispose it.
    ''' </summary>
    Private ConexionAccess As OleDbConnection
    Private ConexionAccessMem As OleDbConnection

    Private Tamano_Letra As Redimensionar
    Private Color_Letra As Colorear
    Private version_id As String
    Private operador_id As String
    ''' <summary>
    ''' usuario and tipo_documento are Double, so whole-number identifiers stay exact only up to
    ''' 2^53; comparing them with the Long operario_id or the String ids needs an explicit
    ''' conversion.
    ''' </summary>
    Private usuario As Double
    Private tipo_documento As Double
    Private almacen_id As String
    Private punto_venta As String
    Private empresa_id As String

    Private idioma As Idiomas


    ''' <summary>
    ''' A Long starts at 0 until set, so 0 is what any check of ModoBusqueda sees before the first
    ''' assignment.
    ''' </summary>
    Private ModoBusqueda As Long
    Private presion_numetiq As Integer
    Private numetiq As String
    ''' <summary>
    ''' Starts False, like every Boolean field here, until code sets it.
    ''' </summary>
    Private formulario_cargado As Boolean


    ''' <summary>
    ''' Because the field is Shared, its one value is common to all instances of frmDiseñoFolio; an
    ''' instance stored here stays reachable, even after its window is closed and disposed, until
    ''' the field is set to Nothing.
    ''' </summary>
    Private Shared folio_instance As frmDiseñoFolio

    ''' <summary>
    ''' Designer-pattern container: components added to it are disposed together when the container
    ''' is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Group_impresora As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lb_nombreetiqueta As System.Windows.Forms.Label
    Friend WithEvents Group_tamano As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_anchopapel As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_altopapel As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_etiqxfila As System.Windows.Forms.TextBox
    Friend WithEvents fr_cabecera As System.Windows.Forms.Panel
    Friend WithEvents Panel_datos As System.Windows.Forms.Panel
    Friend WithEvents Group_margenes As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' Five btnOnOff toggles, again one per field, declared with the project's own control type
    ''' rather than a standard CheckBox.
    ''' </summary>
    Friend WithEvents bt_on_color As btnOnOff
    Friend WithEvents bt_on_talla As btnOnOff
    Friend WithEvents bt_on_pvp As btnOnOff
    Friend WithEvents bt_on_codigobarras As btnOnOff
    Friend WithEvents bt_on_nombre As btnOnOff
    Friend WithEvents GroupNumEtiquetas As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' cmd40, cmd60 and cmd80 sit beside GroupNumEtiquetas and cmd27, cmd33 and cmd44 beside
    ''' GroupBox3; the numbers in their names are not checked against any values here.
    ''' </summary>
    Friend WithEvents cmd40 As System.Windows.Forms.Button
    Friend WithEvents cmd60 As System.Windows.Forms.Button
    Friend WithEvents cmd80 As System.Windows.Forms.Button
    Friend WithEvents panel_impresoras As PanelTactil
    Friend WithEvents LocucionVoz1 As LocucionVoz.LocucionVoz
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd33 As System.Windows.Forms.Button
    Friend WithEvents cmd44 As System.Windows.Forms.Button
    Friend WithEvents cmd27 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label


    ''' <summary>
    ''' These three flags start False.
    ''' </summary>
    Private PanelesGrupBox As Boolean
    Private PanelesGrupBoxTXT As Boolean
    Private PanelesGrupBoxCheck As Boolean

    Private ConsultaSQL As ConexionBD
    Private lector As DataSet
    Private datosImpresora As Boolean
    Private lista_impresoras As String
    Private operario_id As Long
    ''' <summary>
    ''' anchopapel, anchoetiq and altoetiq are Strings, while anchopapel_ETQ and altopapel_ETQ are
    ''' Integers, so moving a value between the two forms needs parsing one way and formatting the
    ''' other, and text that is not a number will not fit the Integer fields.
    ''' </summary>
    Private anchopapel As String
    Private primera_carga As Boolean
    Private modo_edicion As Boolean
    ''' <summary>
    ''' num_eti_hor is a Long but Filas_ETQ is an Integer, so a copy from the first to the second
    ''' throws OverflowException above Integer.MaxValue.
    ''' </summary>
    Private num_eti_hor As Long
    Private anchoetiq As String
    Private altoetiq As String
    Private impresorapred As String

    ''' <summary>
    ''' Both ObjetoPanel fields are WithEvents, so handlers follow whichever object each field
    ''' currently holds.
    ''' </summary>
    Friend WithEvents objPanel_Empleado As ObjetoPanel
    Private anchopapel_ETQ As Integer
    Private altopapel_ETQ As Integer
    Private Filas_ETQ As Integer
    Private nombreEtiqueta As String
    Private CodigoEtiqueta As String
    ''' <summary>
    ''' Integer fields such as dimensionX start at 0, so code that divides by them must first make
    ''' sure they have been set.
    ''' </summary>
    Private dimensionX As Integer
    ''' <summary>
    ''' registro_id is a Long that starts at 0 until code assigns it.
    ''' </summary>
    Private registro_id As Long
    Friend WithEvents objpanel_Imp As ObjetoPanel
    Private nom_imp As String
    ''' <summary>
    ''' path_ticket and path_salto are Strings that start as Nothing, not as empty strings, until
    ''' they are assigned.
    ''' </summary>
    Private path_ticket As String
    Private path_salto As String
#End Region


#Region "Constructores"
#End Region

#Region "Metodos"

#End Region

#Region "Propiedades"
#End Region

#Region "Variables Publicas"
#End Region

#Region "Manejadores de Eventos"


#End Region

End Class
