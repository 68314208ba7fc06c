' Lets the user lay out a sheet of labels, save the design and print a one-page test of it. Six
' preset buttons write counts, margins and sizes into the text boxes. Each preset first has
' limpiarColor reset all six buttons, then highlights itself and shows the save button. Hand edits
' to most of those boxes also show the save button. Editing the label name reveals the design
' groups, and shows the size and colour controls only when path_imagen contains one of four client
' markers. The test print reads the boxes back with Val, scales them by 3.78 and draws placeholder
' name, code, price and size/colour lines in bands across the page.
Option Strict Off
Imports System.Math
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Data.OleDb
Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Searched for client markers to decide whether the size and colour toggles, labels and bold
    ''' boxes are shown.
    ''' </summary>
    Dim path_imagen As String = ""

    ''' <summary>
    ''' Printer name handed to the PrintDocument by the test-print click.
    ''' </summary>
    Dim impresora As String
    ''' <summary>
    ''' When this holds "Rectangular", editing the label name leaves the save button visible;
    ''' cmd_modificar sets it.
    ''' </summary>
    Dim tipo_etiqueta As String

    ''' <summary>
    ''' The save button is hidden first and shown again only for "Rectangular" designs, so a plain
    ''' name edit on other designs offers no save.
    ''' </summary>
    Private Sub txt_nombreetiqueta_TextChanged(sender As Object, e As EventArgs) Handles txt_nombreetiqueta.TextChanged
        cmdGuardarDiseño.Visible = False
        Group_datos.Visible = True
        Group_diseno.Visible = True

        ' The matching branch shows the toggles, labels and bold boxes for size and colour, but
        ' leaves the two line text boxes as they were; the other branch hides all of them.
        If (path_imagen.Contains("ZenveLiaJoyD") Or path_imagen.Contains("ZenveLiaJuegos") Or path_imagen.Contains("NortalixJoyas") Or path_imagen.Contains("meldaVo")) Then
            bt_on_talla.Visible = True
            bt_on_color.Visible = True
            Label5.Visible = True
            Label11.Visible = True
            check_color_neg.Visible = True
            check_talla_neg.Visible = True
        Else
            bt_on_talla.Visible = False
            bt_on_color.Visible = False
            txtLinea_talla.Visible = False
            txtLinea_color.Visible = False
            Label5.Visible = False
            Label11.Visible = False
            check_color_neg.Visible = False
            check_talla_neg.Visible = False

        End If


        If tipo_etiqueta = "Rectangular" Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Left-pads with zeros to at least three characters: "7" loops twice to "007", "42" once to
    ''' "042", "123" not at all, and an empty string becomes "000".
    ''' </summary>
    Private Function nombreNumerosEtiqueta(numero As String) As String
        Dim salida As String = numero
        For x As Integer = Len(numero) To 2
            salida = "0" & salida
        Next
        Return salida
    End Function

    ''' <summary>
    ''' A new PrintDocument is built on each click, so the PrintPage handler is attached once per
    ''' print job rather than piling up.
    ''' </summary>
    Private Sub btn_prueba_impresion_Click(sender As Object, e As EventArgs)
        '   PrintDocument object for printing events    
        Dim printDoc As New PrintDocument()
        ' Set the printer name    
        printDoc.PrinterSettings.PrinterName = impresora
        ' Add an event handler for the PrintPage event    
        AddHandler printDoc.PrintPage, AddressOf Me.printDoc_PrintPage
        ' Print the document    
        printDoc.Print()
    End Sub

    ''' <summary>
    ''' Draws a single page of sample text using only the counts, margins, gaps and paper width. The
    ''' label height, label width and paper height boxes are not read here.
    ''' </summary>
    Private Sub printDoc_PrintPage(sender As Object, ev As PrintPageEventArgs)
        Dim Aputy As Integer = 0
        Dim Bputy As Integer = 0
        Dim Cputy As Integer = 0
        Dim Duputy As Integer = 0
        Dim Duputy_sup As Integer = 0

        ' Despite the name, this is the total number of sample labels drawn; etiquetas_porcol of
        ' them go side by side in each band.
        Dim etiquetas_por_fila As Integer = Val(txt_etiqxfila.Text)

        Dim xputy As Single = 0
        Dim NuevaFila As Boolean = True
        Dim reset As Boolean = True
        Dim x As Single
        Dim Tam_letraputy As Single = 10.0
        Dim Tam_folioputy As Single = 25.0

        ' Each box goes through Val, is multiplied by 3.78, and is rounded into an Integer: a
        ' preset value of 5 gives 18.9, stored as 19.
        Dim dA As Integer = Val(txt_d.Text) * 3.78 '86.61 200 mm ancho etiqueta
        Dim aA As Integer = Val(txt_a.Text) * 3.78    '11.81 30 mm margen izq
        ' Note the crossed letters: txt_c feeds bA while txt_b feeds the horizontal gap cA below.
        Dim bA As Integer = Val(txt_c.Text) * 3.78  '23.81 60 mm falto de margen sup

        Dim cA As Integer = Val(txt_b.Text) * 3.78 '3.53 9 mm separacion entre etiquetas
        Dim eA As Integer = Val(txt_e.Text) * 3.78   '47.24 120 mm espacio entre nuevafila
        Dim Total_A_ancho As Integer = Val(txt_anchopapel.Text) * 3.78
        Dim etiquetas_porcol As Integer = Val(txt_etixcol.Text)
        ' Width left for each label after the left margin, dA and the gaps between labels. Preset
        ' cmd80 gives (794 - 19 - 19 - 2*19) / 3 = 239.33; cmd40, with 5 across, gives (794 - 19 -
        ' 19 - 4*19) / 5 = 136.
        Dim T_separado As Double = (Total_A_ancho - aA - dA - (etiquetas_porcol - 1) * cA) / etiquetas_porcol

        ' Picks font sizes from that width: under 150 gives 10 and 23, from 150 up gives 12 and
        ' 28, and the later test lifts anything over 300 to 14 and 33. The string sizes are
        ' converted to Single because Option Strict is off.
        If T_separado >= 150.0 Then
            x = x + bA
            Tam_letraputy = "12"
            Tam_folioputy = "28"
        ElseIf T_separado < 150.0 Then
            x = x + bA
            Tam_letraputy = "10"
            Tam_folioputy = "23"
        End If
        If T_separado > 300 Then
            x = x + bA
            Tam_letraputy = "14"
            Tam_folioputy = "33"
        End If

        Dim objfuente As Font = New Font(Fuente_Texto, Tam_letraputy, FontStyle.Regular)
        Dim objfuente_negrita As Font = New Font(Fuente_Texto, Tam_letraputy, FontStyle.Bold)
        Dim objfuente_cb As Font = New Font(Fuente_Texto, Tam_folioputy, FontStyle.Regular)
        Dim objfuente_cb_negrita As Font = New Font(Fuente_Texto, Tam_folioputy, FontStyle.Bold)
        ' From here on x is the vertical position of the current line, starting one text-line
        ' height below the top margin.
        x = x + objfuente.GetHeight(ev.Graphics)
        ' Bputy counts price lines drawn, so the loop ends once the total is reached. With 14
        ' labels and 3 across it runs 5 bands, the last holding 2. With no labels across nothing
        ' is drawn.
        While Bputy < etiquetas_por_fila And etiquetas_porcol > 0

            xputy = 0 + aA    'margen izquierdo
            For Aputy = 1 To etiquetas_porcol

                ' Duputy, Cputy, Bputy and Duputy_sup are running totals across all bands, so each
                ' kind of line stops once the total count is reached, even mid-band.
                If Duputy < etiquetas_por_fila Then
                    If bt_on_nombre.Valor = True Then 'Opcion de Aceptar

                        If check_nombre_neg.Checked = True Then
                            ev.Graphics.DrawString("Nombre", objfuente_negrita,
                               System.Drawing.Brushes.Black, xputy, x)

                        Else
                            ev.Graphics.DrawString("Nombre", objfuente,
                               System.Drawing.Brushes.Black, xputy, x)
                        End If
                        ' The horizontal step to the next label is the computed width plus 10 plus
                        ' the gap cA.
                        xputy = xputy + T_separado + 10 + cA
                        Duputy = Duputy + 1
                    End If
                End If
            Next
            ' Fixed gaps in drawing units separate the lines: 20 after the name, 50 after the
            ' code, 20 after the price.
            x = x + 20

            xputy = 0 + aA    'margen izquierdo
            ' The code line and its counter advance only while the barcode toggle is on; the price
            ' line below is drawn regardless, so the loop still ends with both toggles off.
            If bt_on_codigobarras.Valor = True Then
                For Aputy = 1 To etiquetas_porcol
                    If Cputy < etiquetas_por_fila Then
                        If check_codigo_neg.Checked = True Then
                            ev.Graphics.DrawString("0000000000000", objfuente_cb_negrita,
                           System.Drawing.Brushes.Black, xputy, x)
                        Else
                            ev.Graphics.DrawString("0000000000000", objfuente_cb,
                           System.Drawing.Brushes.Black, xputy, x)
                        End If


                        xputy = xputy + T_separado + 10 + cA
                        Cputy = Cputy + 1

                    End If
                Next
            End If
            If Tam_folioputy = 15 Then
                x = x + 35
                xputy = 0 + aA    'margen izquierdo
            Else
                x = x + 50
                xputy = 0 + aA    'margen izquierdo
            End If
            For Aputy = 1 To etiquetas_porcol

                If Bputy < etiquetas_por_fila Then

                    If check_pvp_neg.Checked = True Then
                        ev.Graphics.DrawString("PVP: ", objfuente_negrita,
                       System.Drawing.Brushes.Black, xputy, x)

                    Else
                        ev.Graphics.DrawString("PVP: ", objfuente,
                           System.Drawing.Brushes.Black, xputy, x)
                    End If


                    xputy = xputy + T_separado + 10 + cA
                    Bputy = Bputy + 1

                End If
            Next

            x = x + 20
            xputy = 0 + aA    'margen izquierdo
            ' Both flags start True and nothing in this method changes them, so every band prints
            ' "Talla: " joined with " - Color: ".
            If NuevaFila = True Or reset = True Then
                Dim linea_talla_setter As String
                If NuevaFila = True Then
                    linea_talla_setter = "Talla: "
                Else
                    linea_talla_setter = ""
                End If

                If reset = True Then
                    linea_talla_setter = linea_talla_setter & " - Color: "
                Else
                    linea_talla_setter = linea_talla_setter
                End If

                For Aputy = 1 To etiquetas_porcol
                    If Duputy_sup < etiquetas_por_fila Then


                        ' One font serves the combined line, so ticking either the size or the
                        ' colour bold box makes the whole line bold.
                        If check_talla_neg.Checked = True Or check_color_neg.Checked = True Then
                            ev.Graphics.DrawString(linea_talla_setter, objfuente_negrita,
                           System.Drawing.Brushes.Black, xputy, x)
                        Else
                            ev.Graphics.DrawString(linea_talla_setter, objfuente,
                         System.Drawing.Brushes.Black, xputy, x)
                        End If

                        xputy = xputy + T_separado + 10 + cA
                        Duputy_sup = Duputy_sup + 1

                    End If
                Next
                ' Moves down past the band and adds eA, the space between bands taken from txt_e.
                x = x + 20 + eA
            End If
            Aputy = 1
        End While
        ' Only one page is produced; bands that run past the bottom of the page are not carried to
        ' a second sheet.
        ev.HasMorePages = False 'ejemplo si la impresion es una pagina se pone esta instruccion para que no se salga una hoja en bla
        objfuente.Dispose()
        objfuente_negrita.Dispose()
        objfuente_cb.Dispose()
        objfuente_cb_negrita.Dispose()

    End Sub

    ''' <summary>
    ''' Unlike the other layout boxes, a change here on its own leaves the save button as it is.
    ''' </summary>
    Private Sub txt_altopapel_TextChanged(sender As Object, e As EventArgs) Handles txt_altopapel.TextChanged

    End Sub

    Private Sub txt_anchopapel_TextChanged(sender As Object, e As EventArgs) Handles txt_anchopapel.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_etiqxfila_TextChanged(sender As Object, e As EventArgs) Handles txt_etiqxfila.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_etixcol_TextChanged(sender As Object, e As EventArgs) Handles txt_etixcol.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_altoetiqueta_TextChanged(sender As Object, e As EventArgs) Handles txt_altoetiqueta.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_anchoetiqueta_TextChanged(sender As Object, e As EventArgs) Handles txt_anchoetiqueta.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_a_TextChanged(sender As Object, e As EventArgs) Handles txt_a.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_b_TextChanged(sender As Object, e As EventArgs) Handles txt_b.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_c_TextChanged(sender As Object, e As EventArgs) Handles txt_c.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_d_TextChanged(sender As Object, e As EventArgs) Handles txt_d.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_e_TextChanged(sender As Object, e As EventArgs) Handles txt_e.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    Private Sub txt_f_TextChanged(sender As Object, e As EventArgs) Handles txt_f.TextChanged
        cmdGuardarDiseño.Visible = True
    End Sub

    ''' <summary>
    ''' Sets tipo_etiqueta so that later name edits in txt_nombreetiqueta_TextChanged keep the save
    ''' button shown.
    ''' </summary>
    Private Sub cmd_modificar_Click(sender As Object, e As EventArgs) Handles cmd_modificar.Click
        ActivarControles()
        cmd_modificar.Visible = False
        cmdGuardarDiseño.Visible = True
        tipo_etiqueta = "Rectangular"
    End Sub

    Private Sub Panel_datos_Paint(sender As Object, e As PaintEventArgs) Handles Panel_datos.Paint

    End Sub
    ''' <summary>
    ''' Holds a name and an address set once in the constructor and exposed read-only.
    ''' </summary>
    Private Class ReporteViewer

        ReadOnly Property nombre As String
            Get
                Return mnombre
            End Get
        End Property

        ReadOnly Property direccion As String
            Get
                Return mdireccion
            End Get
        End Property

        Public Sub New(nombre As String, direccion As String)

            Me.mnombre = nombre
            Me.mdireccion = direccion

        End Sub

        Dim mnombre As String

        Dim mdireccion As String


    End Class


    ''' <summary>
    ''' Preset: 3 labels, 3 across, 40 by 25 labels on the 210 by 297 paper used by all six presets,
    ''' with every margin and gap at 5. Each assignment also fires its TextChanged handler.
    ''' </summary>
    Private Sub cmd80_Click(sender As Object, e As EventArgs) Handles cmd80.Click
        limpiarColor()
        txt_etiqxfila.Text = "3"
        txt_etixcol.Text = "3"
        txt_a.Text = 5
        txt_b.Text = 5
        txt_c.Text = 5
        txt_d.Text = 5
        txt_e.Text = 5
        txt_f.Text = 5
        txt_altoetiqueta.Text = 25
        txt_anchoetiqueta.Text = 40
        txt_altopapel.Text = 297
        txt_anchopapel.Text = 210
        cmd80.BackColor = Color.LightGreen
        cmdGuardarDiseño.Visible = True
    End Sub

    ''' <summary>
    ''' Preset: 14 labels, 3 across, 50 by 25.
    ''' </summary>
    Private Sub cmd60_Click(sender As Object, e As EventArgs) Handles cmd60.Click
        limpiarColor()
        txt_etiqxfila.Text = "14"
        txt_etixcol.Text = "3"
        txt_a.Text = 5
        txt_b.Text = 5
        txt_c.Text = 5
        txt_d.Text = 5
        txt_e.Text = 5
        txt_f.Text = 5
        txt_altoetiqueta.Text = 25
        txt_anchoetiqueta.Text = 50
        txt_altopapel.Text = 297
        txt_anchopapel.Text = 210
        cmd60.BackColor = Color.LightGreen
        cmdGuardarDiseño.Visible = True
    End Sub
    ''' <summary>
    ''' Preset: 14 labels, 5 across, 55 by 25; the narrower width per label drops the test print to
    ''' the small fonts.
    ''' </summary>
    Private Sub cmd40_Click(sender As Object, e As EventArgs) Handles cmd40.Click
        limpiarColor()
        txt_etiqxfila.Text = "14"
        txt_etixcol.Text = "5"
        txt_a.Text = 5
        txt_b.Text = 5
        txt_c.Text = 5
        txt_d.Text = 5
        txt_e.Text = 5
        txt_f.Text = 5
        txt_altoetiqueta.Text = 25
        txt_anchoetiqueta.Text = 55
        txt_altopapel.Text = 297
        txt_anchopapel.Text = 210
        cmd40.BackColor = Color.LightGreen
        cmdGuardarDiseño.Visible = True
    End Sub
    ''' <summary>
    ''' Returns all six preset buttons to the shared background colour, so only the one highlighted
    ''' afterwards stays green. Needs colores to hold an instance.
    ''' </summary>
    Public Sub limpiarColor()
        cmd40.BackColor = colores.ObtenercolorFondoBoton
        cmd60.BackColor = colores.ObtenercolorFondoBoton
        cmd80.BackColor = colores.ObtenercolorFondoBoton
        cmd27.BackColor = colores.ObtenercolorFondoBoton
        cmd33.BackColor = colores.ObtenercolorFondoBoton
        cmd44.BackColor = colores.ObtenercolorFondoBoton
    End Sub
    ''' <summary>
    ''' Preset: 7 labels, 3 across, 70 by 30.
    ''' </summary>
    Private Sub cmd27_Click(sender As Object, e As EventArgs) Handles cmd27.Click
        limpiarColor()
        txt_etiqxfila.Text = "7"
        txt_etixcol.Text = "3"
        txt_a.Text = 5
        txt_b.Text = 5
        txt_c.Text = 5
        txt_d.Text = 5
        txt_e.Text = 5
        txt_f.Text = 5
        txt_altoetiqueta.Text = 30
        txt_anchoetiqueta.Text = 70
        txt_altopapel.Text = 297
        txt_anchopapel.Text = 210
        cmd27.BackColor = Color.LightGreen
        cmdGuardarDiseño.Visible = True
    End Sub

    ''' <summary>
    ''' Preset: 5 labels, 5 across, 48.5 by 25.4; the decimal sizes are turned into text by the
    ''' current culture, but the test print does not read them.
    ''' </summary>
    Private Sub cmd44_Click(sender As Object, e As EventArgs) Handles cmd44.Click
        limpiarColor()
        txt_etiqxfila.Text = "5"
        txt_etixcol.Text = "5"
        txt_a.Text = 5
        txt_b.Text = 5
        txt_c.Text = 5
        txt_d.Text = 5
        txt_e.Text = 5
        txt_f.Text = 5
        txt_altoetiqueta.Text = 25.4
        txt_anchoetiqueta.Text = 48.5
        txt_altopapel.Text = 297
        txt_anchopapel.Text = 210
        cmd44.BackColor = Color.LightGreen
        cmdGuardarDiseño.Visible = True
    End Sub

    ''' <summary>
    ''' Preset: 5 labels, 3 across, 70 by 25.4.
    ''' </summary>
    Private Sub cmd33_Click(sender As Object, e As EventArgs) Handles cmd33.Click
        limpiarColor()
        txt_etiqxfila.Text = "5"
        txt_etixcol.Text = "3"
        txt_a.Text = 5
        txt_b.Text = 5
        txt_c.Text = 5
        txt_d.Text = 5
        txt_e.Text = 5
        txt_f.Text = 5
        txt_altoetiqueta.Text = 25.4
        txt_anchoetiqueta.Text = 70
        txt_altopapel.Text = 297
        txt_anchopapel.Text = 210
        cmd33.BackColor = Color.LightGreen
        cmdGuardarDiseño.Visible = True
    End Sub

End Class
