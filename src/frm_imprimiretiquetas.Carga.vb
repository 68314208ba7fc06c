' Builds a touch screen for printing labels and lists the products whose labels can be printed. On
' load it sizes the grid columns, hides the price and code columns for some profiles, reads the
' currency, and fills a touch panel with one button per label format read from the families table.
' Clicking a format button passes its stored number to seleccionarFormatoImprimir. The list and
' search buttons fill grid_productos from the table that matches the profile, and expand a product
' into its variant rows when it also exists in pru_barras. Almost every step checks the
' perfilactual string, so it must be set before the form loads.
Imports System.Data.OleDb
Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    Dim perfilactual As String = ""
    Dim codigoproductolector As Integer
    Dim objbbdd As ConexionBD
    ''' <summary>
    ''' Holds the codigo of the product row being read in cargartodosproductos, and Existemas uses
    ''' it to look that product up in pru_barras.
    ''' </summary>
    Dim sumacantidades As Long
    Dim idact As String
    ''' <summary>
    ''' Screen position and size worked out when the full list is shown; they are Friend so other
    ''' code can read them.
    ''' </summary>
    Friend posicion As Point
    Friend tamaño As Size
    Dim monedapc As String


    ''' <summary>
    ''' Widths are percentages of each grid's width. For a grid 500 wide, column 0 gets 100 and
    ''' column 1 gets 199.5, which the assignment rounds to an integer.
    ''' </summary>
    Private Sub frm_imprimiretiquetas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        objbbdd = New ConexionBD(conexion)
        grid_productos.Columns(0).Width = grid_productos.Width * 20 / 100
        grid_productos.Columns(1).Width = grid_productos.Width * 39.9 / 100
        grid_productos.Columns(2).Width = grid_productos.Width * 10 / 100
        grid_productos.Columns(3).Width = grid_productos.Width * 10 / 100
        grid_productos.Columns(4).Width = grid_productos.Width * 20 / 100
        grid_seleccion.Columns(0).Width = grid_seleccion.Width * 15 / 100
        grid_seleccion.Columns(1).Width = grid_seleccion.Width * 35 / 100
        grid_seleccion.Columns(2).Width = grid_seleccion.Width * 10 / 100
        grid_seleccion.Columns(3).Width = grid_seleccion.Width * 10 / 100
        grid_seleccion.Columns(4).Width = grid_seleccion.Width * 20 / 100
        grid_seleccion.Columns(5).Width = grid_seleccion.Width * 10 / 100
        ' Gives column 6 its minimum width, so it takes almost no space.
        grid_seleccion.Columns(6).Width = grid_seleccion.Columns(6).MinimumWidth
        '
        If perfilactual.Contains("2") Or perfilactual.Contains("5") Or perfilactual.Contains("23") Or perfilactual.Contains("6") Then
            grid_productos.Columns(2).Visible = True
            grid_productos.Columns(3).Visible = True
            grid_seleccion.Columns(2).Visible = True
            grid_seleccion.Columns(3).Visible = True
        Else
            grid_productos.Columns(2).Visible = False
            grid_productos.Columns(3).Visible = False
            grid_seleccion.Columns(2).Visible = False
            grid_seleccion.Columns(3).Visible = False
            ' Hidden columns keep their Width values, so column 1 takes their space. With a width
            ' of 500: 200 + 50 + 50 = 300.
            grid_productos.Columns(1).Width = grid_productos.Columns(1).Width + grid_productos.Columns(2).Width + grid_productos.Columns(3).Width
            grid_seleccion.Columns(1).Width = grid_seleccion.Columns(1).Width + grid_seleccion.Columns(2).Width + grid_seleccion.Columns(3).Width
        End If
        pantallainicial()

        fr_horizontal.BackColor = Colores.ObtenerColor_Barras
        GroupBox1.ForeColor = Colores.Obtenercolorletra
        GroupBox2.ForeColor = Colores.Obtenercolorletra

    End Sub
    ''' <summary>
    ''' Loads the currency and the format buttons, then lines up the quantity controls with Button1.
    ''' The label is placed left of the quantity box and set to start at the box's vertical
    ''' midpoint, and the confirm button takes the box's height and top.
    ''' </summary>
    Public Sub pantallainicial()
        ObtenerMoneda()
        MostrarSeccionesRestaurante()
        lb_nombreproducto.Text = ""
        txt_codigoproducto.Focus()
        txt_codigoproducto.BackColor = Colores.ObtenerColor_Foco
        txt_cantidadetiquetas.Top = Button1.Top
        lb_cantidad.Left = txt_cantidadetiquetas.Left - lb_cantidad.Width
        lb_cantidad.Top = txt_cantidadetiquetas.Top + txt_cantidadetiquetas.Height / 2
        bt_confirmarcantidad.Height = txt_cantidadetiquetas.Height
        bt_confirmarcantidad.Top = txt_cantidadetiquetas.Top
        lb_nombreproducto.Left = txt_cantidadetiquetas.Left
    End Sub
    Public Sub ObtenerMoneda()
        ' Cargar el símbolo de la moneda correcto de la base datos y seleccionarlo
        Dim select_moneda As String = "select top 1 moneda from Parametros_generales"
        ' Profile "6" is left out here, so it keeps the general currency even though it shows
        ' prices. The alias makes both queries return the field "moneda".
        If perfilactual.Contains("2") Or perfilactual.Contains("5") Or perfilactual.Contains("23") Then
            select_moneda = "select top 1 moneda_ho as moneda from parametros_hoteleria"
        End If
        Dim readermoneda As DataTableReader = objbbdd.ConsultaBD_DataTableReader(select_moneda)
        ' If there is no row or the value is null, monedapc keeps its previous value.
        If readermoneda.Read Then
            If Not IsDBNull(readermoneda.Item("moneda")) Then
                Me.monedapc = readermoneda.Item("moneda")
            End If
        End If
        readermoneda.Close()
    End Sub


    ''' <summary>
    ''' Makes one panel button for each families row with hostelera='SE'. Rows with an empty
    ''' NIF_EMPRESA sort last, and rows are then ordered by description.
    ''' </summary>
    Private Sub MostrarSeccionesRestaurante()
        Dim codseccion As Integer = 0
        Dim listabotones As New List(Of Object)
        Dim readersec As DataTableReader
        readersec = objbbdd.ConsultaBD_DataTableReader("select * from families where hostelera='SE' order by nif_empresa desc,descripcion asc")
        While readersec.Read
            ' The button value is the row's codigo only when NIF_EMPRESA is present; otherwise it
            ' is 0, so all such buttons send 0 when clicked.
            Dim orden As Integer = IIf(IsDBNull(readersec("NIF_EMPRESA")), 0, readersec("codigo"))
            Dim descripcion As String = IIf(IsDBNull(readersec("descripcion")), "", readersec("descripcion"))
            Dim imagen As String = IIf(IsDBNull(readersec("imagen")), "", readersec("imagen"))
            Dim color_letra As String = IIf(IsDBNull(readersec("color_letra")), "", readersec("color_letra"))
            Dim color_fondo As String = IIf(IsDBNull(readersec("color_fondo")), "", readersec("color_fondo"))
            Dim formato As String = ""

            ' The button text is built from the imagen code and, for "9", from the letter and
            ' background colour codes. For example, imagen "9" with color_letra "13" and
            ' color_fondo "34" gives "0.49,67,33,255". Codes not listed leave the text empty.
            If imagen.Length > 0 Then
                If imagen = "3" Then
                    formato = "1,20,1"
                ElseIf imagen = "4" Then
                    formato = "1,40,1"
                ElseIf imagen = "5" Then
                    formato = "1,67,1"
                ElseIf imagen = "9" Then
                    formato = "0.49,67,33"
                    If color_letra = "12" And color_fondo = "34" Then
                        formato += ",0"
                    ElseIf color_letra = "13" And color_fondo = "34" Then
                        formato += ",255"
                    ElseIf color_letra = "14" And color_fondo = "37" Then
                        formato += ","
                    ElseIf color_letra = "11" And color_fondo = "37" Then
                        formato += ",0"
                    ElseIf color_letra = "11" And color_fondo = "" Then
                        formato += ""
                    ElseIf color_letra = "12" And color_fondo = "" Then
                        formato += ""
                    End If
                End If
            End If


            objpanel_Imp = New ObjetoPanel
            ' Cycles 0 to 3 across the buttons, but determinar_color returns the same focus colour
            ' in each case, so every button ends up the same colour.
            Dim colorfondo As Integer = codseccion Mod 4
            objpanel_Imp.ColorBoton = determinar_color(colorfondo)
            objpanel_Imp.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objpanel_Imp.ColorLetraLabel = lblTitulo.ForeColor
            objpanel_Imp.VisibleLabel = True
            objpanel_Imp.MostrarImagen = False
            objpanel_Imp.TextoLabel = descripcion
            objpanel_Imp.TextoBoton = formato
            objpanel_Imp.FuenteTextoBoton = New Font("Arial", 9, FontStyle.Bold)
            objpanel_Imp.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            objpanel_Imp.ColorMarcoBoton = Colores.ObtenerColor_MarcoBoton
            objpanel_Imp.Valor = orden
            AddHandler objpanel_Imp.ClickBoton, AddressOf botonseccion_click_imp
            listabotones.Add(objpanel_Imp)

            codseccion += 1
            ' Each pass hands the whole list built so far to the panel, so the panel's last call
            ' gets every button.
            panelEtiquetas.MostrarLista(listabotones)
        End While

        readersec.Close()
    End Sub
    ''' <summary>
    ''' Valor holds the orden worked out when the button was built. It is stored in idact as text,
    ''' and the button's format text is shown in lblNomEtiqueta before the format is selected.
    ''' </summary>
    Private Sub botonseccion_click_imp(sender As Object, c As ObjetoPanel)
        Dim idseccion_clicked As New ObjetoPanel
        idseccion_clicked = c
        Dim idseccionPc As Integer
        idseccionPc = CInt(idseccion_clicked.Valor)
        idact = idseccionPc

        lblNomEtiqueta.Text = idseccion_clicked.TextoBoton
        cargaretiquetasaimprimir(idseccionPc)
    End Sub
    ''' <summary>
    ''' Only values 0 to 3 reach this function because the caller uses Mod 4; any other value would
    ''' return Nothing.
    ''' </summary>
    Private Function determinar_color(ByVal idcat As Object) As Color
        determinar_color = Nothing
        Select Case idcat
            Case 0
                determinar_color = Colores.ObtenerColor_Foco
            Case 1
                determinar_color = Colores.ObtenerColor_Foco
            Case 2
                determinar_color = Colores.ObtenerColor_Foco
            Case 3
                determinar_color = Colores.ObtenerColor_Foco

        End Select
    End Function
    ''' <summary>
    ''' Clears the shared instance and the scanned product code before closing.
    ''' </summary>
    Private Sub Bt_salir_imprimir_Click(sender As Object, e As EventArgs) Handles bt_salir_imprimir.Click
        instancia = Nothing
        codigoproductolector = 0
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True when pru_barras has a row whose codigo matches the given number. It runs one
    ''' query for each product read by cargartodosproductos.
    ''' </summary>
    Friend Function Existemas(ByVal sumacantidades As Long) As Boolean
        Existemas = False
        Dim reader As DataTableReader
        reader = objbbdd.ConsultaBD_DataTableReader("select * from pru_barras where codigo=" & CStr(sumacantidades))
        Existemas = False
        If reader.Read Then
            Existemas = True
        End If
        reader.Close()
    End Function
    ''' <summary>
    ''' Appends rows to grid_productos and never clears it, so callers empty the grid first when
    ''' they want a fresh list. Profiles 4, 22 and 8 read articulos, checked first so that 22 is not
    ''' taken for 2, profiles 2, 5 and 23 read articulos_ho, and the rest read pru_barras.
    ''' </summary>
    Public Sub cargartodosproductos()
        sumacantidades = 0
        Dim codigo As String
        Dim codigoescrito As String
        Dim diferentes As String
        Dim nombre As String
        Dim precio As String
        Dim rowplantilla As Integer


        Dim select_productos As String = "select * from pru_barras"
        If perfilactual.Contains("4") Or perfilactual.Contains("22") Or perfilactual.Contains("8") Then
            select_productos = "select * from articulos where art_plantilla_bar <> '' "
        ElseIf perfilactual.Contains("2") Or perfilactual.Contains("5") Or perfilactual.Contains("23") Then
            select_productos = "select * from articulos_ho where articulo_restaurante <> '' "
        End If
        Dim reader As DataTableReader = objbbdd.ConsultaBD_DataTableReader(select_productos)
        While reader.Read
            sumacantidades = CLng(reader("codigo"))
            ' For profiles that show prices, a product found in pru_barras is replaced by one row
            ' per entry in ingredientes_ho, with price and code. Any other product gets one row
            ' with those two cells left blank.
            If perfilactual.Contains("2") Or perfilactual.Contains("5") Or perfilactual.Contains("23") Or perfilactual.Contains("6") Then
                If Existemas(sumacantidades) = True Then
                    Dim selectdiferentes As String = "select * from ingredientes_ho where cod_articulo=" & CStr(sumacantidades)
                    Dim readerdif As DataTableReader = objbbdd.ConsultaBD_DataTableReader(selectdiferentes)
                    While readerdif.Read
                        nombre = readerdif("descripcion")
                        codigo = readerdif("codigo")
                        precio = readerdif("precio")
                        diferentes = readerdif("codigo_dif_varios")
                        codigoescrito = readerdif("cod_escrito")

                        ' The index is read before Rows.Add so the cells of the new row can be
                        ' filled by position.
                        rowplantilla = grid_productos.RowCount
                        grid_productos.Rows.Add()
                        grid_productos.Rows(rowplantilla).Cells(0).Value = codigoescrito
                        grid_productos.Rows(rowplantilla).Cells(1).Value = nombre
                        grid_productos.Rows(rowplantilla).Cells(2).Value = precio
                        grid_productos.Rows(rowplantilla).Cells(3).Value = codigo
                        grid_productos.Rows(rowplantilla).Cells(4).Value = diferentes
                    End While
                    readerdif.Close()
                Else
                    nombre = reader("descripcion")
                    codigoescrito = reader("cod_escrito")
                    diferentes = reader("articulo_restaurante")
                    rowplantilla = grid_productos.RowCount
                    grid_productos.Rows.Add()
                    grid_productos.Rows(rowplantilla).Cells(0).Value = codigoescrito
                    grid_productos.Rows(rowplantilla).Cells(1).Value = nombre
                    grid_productos.Rows(rowplantilla).Cells(2).Value = ""
                    grid_productos.Rows(rowplantilla).Cells(3).Value = ""
                    grid_productos.Rows(rowplantilla).Cells(4).Value = diferentes
                End If
            Else
                ' Only cod_escrito is checked for null in this branch, and it becomes an empty
                ' string.
                nombre = reader("descripcion")
                codigoescrito = IIf(IsDBNull(reader("cod_escrito")), "", reader("cod_escrito"))
                diferentes = reader("articulo_restaurante")
                rowplantilla = grid_productos.RowCount
                grid_productos.Rows.Add()
                grid_productos.Rows(rowplantilla).Cells(0).Value = codigoescrito
                grid_productos.Rows(rowplantilla).Cells(1).Value = nombre
                grid_productos.Rows(rowplantilla).Cells(2).Value = ""
                grid_productos.Rows(rowplantilla).Cells(3).Value = ""
                grid_productos.Rows(rowplantilla).Cells(4).Value = diferentes
            End If
        End While
        reader.Close()
    End Sub

    ''' <summary>
    ''' Records a point 3 right and 23 down from the grid's corner, relative to the form's position,
    ''' and the size of the quantity box. It then empties the grid row by row, because
    ''' cargartodosproductos only appends.
    ''' </summary>
    Private Sub Bt_ver_todos_Click(sender As Object, e As EventArgs) Handles bt_ver_todos.Click
        posicion = New Point(Me.Left + grid_productos.Left + 3, Me.Top + grid_productos.Top + 23)
        tamaño = txt_cantidadetiquetas.Size

        grid_productos.Visible = True
        lb_titulogrid.Visible = True
        While grid_productos.Rows.Count > 0
            grid_productos.Rows.RemoveAt(0)
        End While
        sumacantidades = 0
        cargartodosproductos()
    End Sub

    ''' <summary>
    ''' The grid is emptied first. With a code typed in, the code is kept in codigo_buscar and the
    ''' search runs; with an empty box every product is listed.
    ''' </summary>
    Private Sub Bt_buscarcodigo_Click(sender As Object, e As EventArgs) Handles bt_buscarcodigo.Click

        grid_productos.Visible = True
        lb_titulogrid.Visible = True
        txt_nombreproducto.Text = ""
        While grid_productos.Rows.Count > 0
            grid_productos.Rows.RemoveAt(0)
        End While
        If Not txt_codigoproducto.Text = "" Then
            codigo_buscar = txt_codigoproducto.Text
            Buscarproductoporcodigo()
        Else
            cargartodosproductos()
        End If

    End Sub

End Class
