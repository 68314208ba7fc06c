' Lets staff search products, pick one and queue labels for it by filling three grids. A search by
' code or name clears grid_productos and refills it with one row per match: scannable container
' variants, price-list entries or the plain product. Clicking a result saves its row index in the
' field fila and moves focus to the quantity box. Confirming the quantity reads that saved row and
' adds one summary row to grid_seleccion. It also adds as many one-label rows to grid_seleccion_2
' as the quantity asked for, so a click must come before the confirmation.
Imports LocucionVoz
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports BotonAyuda

Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keyword text that Buscarproductopornombre checks to choose its queries and branches; calling
    ''' Contains on it throws if it is Nothing, so it must be set before any search.
    ''' </summary>
    Dim orden As String
    Dim nombrebuscar As String
    ''' <summary>
    ''' Index of the grid_productos row last clicked, which cargaretiquetasseleccionada copies from;
    ''' before any click it is 0, the Integer default.
    ''' </summary>
    Dim fila As Integer
    ''' <summary>
    ''' Despite their names, these fields hold the text of cells 0, 2 and 3 of the clicked row.
    ''' </summary>
    Dim id_producto As String
    Dim nombreproductotb As String
    Dim codigoproductotb As String
    Dim cantidadetiquetastxt As String

#Region "Propiedades del formulario emergente"


#End Region


#Region "auxiliar"

    ''' <summary>
    ''' Refills grid_productos with cells 0 brand or label, 1 name or container size, 2 price, 3
    ''' quantity, 4 code and 5 product id. Callers must empty the grid first, because rows are
    ''' appended at RowCount.
    ''' </summary>
    Public Sub Buscarproductopornombre()
        codigoproducto = 0
        Dim codigo As String
        Dim nombre As String
        Dim marca As String
        Dim precio As String
        Dim cantidad As String
        Dim marcatb As String
        ' This local fila shadows the field, so the row index saved by a grid click is not
        ' overwritten while results are written.
        Dim fila As Integer
        ' Single quotes are doubled so the search text stays inside the SQL literal, and % on both
        ' sides makes it a substring match; "aceite" becomes like '%aceite%'. The name search is
        ' the default when orden matches neither keyword group.
        Dim sql As String = "Select * From productos where nombre_producto like '%" & Replace(nombrebuscar, "'", "''") & "%'"
        ' "codigo de barras" also contains "codigo", so any orden with "codigo" or "id" switches
        ' to matching on id_producto.
        If orden.Contains("codigo de barras") Or orden.Contains("codigo") Or orden.Contains("id") Then
            sql = "SELECT * from productos where id_producto  like '%" & Replace(nombrebuscar, "'", "''") & "%'"
        ElseIf orden.Contains("nombre de producto") Or orden.Contains("producto") Or orden.Contains("nombre") Then
            sql = "Select * From productos where nombre_producto like '%" & Replace(nombrebuscar, "'", "''") & "%'"
        End If
        Dim guardar_datos As DataTableReader = ConexionBD.ConsultaBD_DataTableReader(sql)
        While guardar_datos.Read
            codigoproducto = guardar_datos("id_producto")
            ' This keyword check adds "barras", which the query choice above does not test, so
            ' code-style rows can come from a name-based query.
            If orden.Contains("codigo de barras") Or orden.Contains("codigo") Or orden.Contains("id") Or orden.Contains("barras") Then
                If esproductoescaneable(codigoproducto) Then
                    ' Each scannable product can have several container variants, and each variant
                    ' becomes its own grid row under the same product id in cell 5.
                    Dim sqlescaneable As String = "select * from productosescaneables where id_producto = " & codigoproducto
                    Dim escan As DataTableReader = ConexionBD.ConsultaBD_DataTableReader(sqlescaneable)
                    While (escan.Read)

                        nombre = escan("tamaño_envase")
                        ' IIf evaluates both branches, but IsDBNull picks the result, so a
                        ' database null becomes an empty string.
                        cantidad = IIf(IsDBNull(escan("cantidad")), "", escan("cantidad"))
                        precio = IIf(IsDBNull(escan("precio")), "", escan("precio"))
                        marcatb = IIf(IsDBNull(escan("marca_tanqueBD")), "", escan("marca_tanqueBD"))
                        marca = IIf(IsDBNull(escan("marca_tanqueBD")), "", escan("marca_tanqueBD"))
                        codigo = IIf(IsDBNull(escan("id_producto_escaneable")), "", escan("id_producto_escaneable"))
                        marcatb = IIf(IsDBNull(escan("marca_tanqueBD")), "", escan("marca_tanqueBD"))
                        fila = grid_productos.RowCount
                        grid_productos.Rows.Add()
                        ' Cell 0 shows marcatb when it is non-empty and falls back to marca
                        ' otherwise. The same rule is used in every branch below.
                        If (marcatb <> "") Then
                            grid_productos.Rows(fila).Cells(0).Value = marcatb
                        Else
                            grid_productos.Rows(fila).Cells(0).Value = marca
                        End If
                        grid_productos.Rows(fila).Cells(1).Value = nombre
                        grid_productos.Rows(fila).Cells(2).Value = precio
                        grid_productos.Rows(fila).Cells(3).Value = cantidad
                        grid_productos.Rows(fila).Cells(4).Value = codigo
                        grid_productos.Rows(fila).Cells(5).Value = codigoproducto
                    End While

                    escan.Close()
                Else
                    ' A product with no container variants gets a single row, with the price and
                    ' quantity cells left blank.
                    nombre = guardar_datos("nombre_producto")
                    marca = guardar_datos("marca_tanque")
                    marcatb = IIf(IsDBNull(guardar_datos("id")), "", guardar_datos("id"))
                    codigo = IIf(IsDBNull(guardar_datos("precio")), "", guardar_datos("precio"))
                    fila = grid_productos.RowCount
                    grid_productos.Rows.Add()
                    If (marcatb <> "") Then
                        grid_productos.Rows(fila).Cells(0).Value = marcatb
                    Else
                        grid_productos.Rows(fila).Cells(0).Value = marca
                    End If
                    grid_productos.Rows(fila).Cells(1).Value = nombre
                    grid_productos.Rows(fila).Cells(2).Value = ""
                    grid_productos.Rows(fila).Cells(3).Value = ""
                    grid_productos.Rows(fila).Cells(4).Value = codigo
                    grid_productos.Rows(fila).Cells(5).Value = codigoproducto
                End If

            Else

                ' With code keywords every productoprecio row for the product is counted; with
                ' name keywords only rows with a nonzero price are counted.
                Dim sqlprecio As String = "Select count(id_marca) As canti From productoprecio where id_producto =" & codigoproducto & " And precio_producto <> 0"
                If orden.Contains("codigo de barras") Or orden.Contains("codigo") Or orden.Contains("id") Then
                    sqlprecio = "SELECT count(id_marca) As canti from productoprecio where id_producto =" & codigoproducto & ""
                ElseIf orden.Contains("nombre de producto") Or orden.Contains("producto") Or orden.Contains("nombre") Then
                    sqlprecio = "Select count(id_marca) as canti From productoprecio where id_producto =" & codigoproducto & " And precio_producto <> 0"
                End If
                Dim contadorpreciomarca As DataTableReader = ConexionBD.ConsultaBD_DataTableReader(sqlprecio)
                If contadorpreciomarca.Read Then
                    nombre = contadorpreciomarca("nombre_producto")
                    ' Any code or name keyword blanks marca, so cell 0 can then come only from the
                    ' id or nombre_precio fields.
                    If orden.Contains("codigo de barras") Or orden.Contains("codigo") Or orden.Contains("id") Or orden.Contains("nombre de producto") Or orden.Contains("producto") Or orden.Contains("nombre") Then
                        marca = ""
                    Else
                        marca = contadorpreciomarca("marca_tanque")
                    End If
                    marcatb = IIf(IsDBNull(contadorpreciomarca("id")), "", contadorpreciomarca("id"))
                    ' Cell 0 takes id first and then nombre_precio, and only when both are empty
                    ' does it fall back to marca.
                    If (marcatb = "") Then
                        marcatb = IIf(IsDBNull(contadorpreciomarca("nombre_precio")), "", contadorpreciomarca("nombre_precio"))
                    End If
                    codigo = IIf(IsDBNull(contadorpreciomarca("precio")), "", contadorpreciomarca("precio"))
                    fila = grid_productos.RowCount
                    grid_productos.Rows.Add()
                    If (marcatb <> "") Then
                        grid_productos.Rows(fila).Cells(0).Value = marcatb
                    Else
                        grid_productos.Rows(fila).Cells(0).Value = marca
                    End If
                    grid_productos.Rows(fila).Cells(1).Value = nombre
                    grid_productos.Rows(fila).Cells(2).Value = ""
                    grid_productos.Rows(fila).Cells(3).Value = ""
                    grid_productos.Rows(fila).Cells(4).Value = codigo
                    grid_productos.Rows(fila).Cells(5).Value = codigoproducto
                Else
                    nombre = guardar_datos("nombre_producto")
                    If orden.Contains("codigo de barras") Or orden.Contains("codigo") Or orden.Contains("id") Or orden.Contains("nombre de producto") Or orden.Contains("producto") Or orden.Contains("nombre") Then
                        marca = ""
                    Else
                        marca = guardar_datos("marca_tanque")
                    End If
                    marcatb = IIf(IsDBNull(guardar_datos("id")), "", guardar_datos("id"))
                    codigo = IIf(IsDBNull(guardar_datos("precio")), "", guardar_datos("precio"))
                    fila = grid_productos.RowCount
                    grid_productos.Rows.Add()
                    If (marcatb <> "") Then
                        grid_productos.Rows(fila).Cells(0).Value = marcatb
                    Else
                        grid_productos.Rows(fila).Cells(0).Value = marca
                    End If
                    grid_productos.Rows(fila).Cells(1).Value = nombre
                    grid_productos.Rows(fila).Cells(2).Value = ""
                    grid_productos.Rows(fila).Cells(3).Value = ""
                    grid_productos.Rows(fila).Cells(4).Value = codigo
                    grid_productos.Rows(fila).Cells(5).Value = codigoproducto
                End If
                ' Each product's reader is closed inside the loop, so only one inner reader stays
                ' open beside guardar_datos at any time.
                contadorpreciomarca.Close()
            End If
        End While
        guardar_datos.Close()
    End Sub


#End Region
    Private Sub txt_codigoproducto_TextChanged(sender As Object, e As EventArgs) Handles txt_codigoproducto.TextChanged

    End Sub

    Private Sub txt_nombreproducto_TextChanged(sender As Object, e As EventArgs) Handles txt_nombreproducto.TextChanged

    End Sub

    ''' <summary>
    ''' Entering or clicking the name box highlights it and clears the code box, so only one search
    ''' field holds text at a time.
    ''' </summary>
    Private Sub txt_nombreproducto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txt_nombreproducto.Enter, txt_nombreproducto.Click
        Me.txt_codigoproducto.BackColor = colores.ObtenercolorTextBox
        Me.txt_nombreproducto.BackColor = colores.ObtenerColor_Foco
        Me.txt_codigoproducto.Text = ""
    End Sub

    ''' <summary>
    ''' This is the mirror of the name-box handler: the code box gets the focus colour and the name
    ''' box is cleared.
    ''' </summary>
    Private Sub _Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txt_codigoproducto.Click, txt_codigoproducto.Enter
        Me.txt_codigoproducto.BackColor = colores.ObtenerColor_Foco
        Me.txt_nombreproducto.BackColor = colores.ObtenercolorTextBox
        Me.txt_nombreproducto.Text = ""
    End Sub

    Private Sub txt_codigoproducto_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_codigoproducto.KeyDown
        If e.KeyCode = Keys.Enter Then
            grid_productos.Visible = True
            lb_titulogrid.Visible = True
            ' An empty code shows a prompt and leaves the previous results in place.
            If txt_codigoproducto.Text <> "" Then
                codigo_buscar = txt_codigoproducto.Text
                ' Rows are removed one at a time from the top until the grid is empty, so the code
                ' search starts from a clean list.
                While grid_productos.Rows.Count > 0
                    grid_productos.Rows.RemoveAt(0)
                End While
                Buscarproductoporcodigo()
            Else
                MsgBox("Ingrese codigo de barras")
            End If

        End If
    End Sub



    Private Sub bt_buscarnombre_Click(sender As Object, e As EventArgs) Handles bt_buscarnombre.Click
        grid_productos.Visible = True
        lb_titulogrid.Visible = True
        Me.txt_codigoproducto.Text = ""
        ' An empty name box empties the list and loads every product, while text of one or
        ' two characters does nothing and keeps the old rows. Pressing Enter in the box instead
        ' shows a prompt when it is empty.
        If Me.txt_nombreproducto.Text <> "" Then
            nombrebuscar = Me.txt_nombreproducto.Text
            ' At least three characters are needed; "ac" is ignored and "ace" runs the search.
            If nombrebuscar.Length > 2 Then
                While grid_productos.Rows.Count > 0
                    grid_productos.Rows.RemoveAt(0)
                End While
                Buscarproductopornombre()
            End If
        Else
            While grid_productos.Rows.Count > 0
                grid_productos.Rows.RemoveAt(0)
            End While
            cargartodosproductos()
        End If

    End Sub

    Private Sub txt_nombreproducto_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_nombreproducto.KeyDown
        If e.KeyCode = Keys.Enter Then
            grid_productos.Visible = True
            lb_titulogrid.Visible = True
            If txt_nombreproducto.Text <> "" Then
                nombrebuscar = txt_nombreproducto.Text
                If nombrebuscar.Length > 2 Then
                    While grid_productos.Rows.Count > 0
                        grid_productos.Rows.RemoveAt(0)
                    End While
                    Buscarproductopornombre()
                End If
            Else
                MsgBox("Ingrese un nombre para empezar a buscar")
            End If

        End If
    End Sub

    ''' <summary>
    ''' The handler is attached to both CellContentClick and CellClick, so a click on cell content
    ''' runs it twice, and the repeated assignments leave the same state. A RowIndex of -1 is the
    ''' header row and is ignored.
    ''' </summary>
    Private Sub grid_productos_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_productos.CellContentClick, grid_productos.CellClick
        If (e.RowIndex > -1) Then
            ' The field fila saved here is the only link to the chosen product when the quantity
            ' is confirmed later.
            fila = grid_productos.CurrentRow.Index
            id_producto = grid_productos.Rows(fila).Cells(0).Value.ToString
            nombreproductotb = grid_productos.Rows(fila).Cells(2).Value.ToString
            codigoproductotb = grid_productos.Rows(fila).Cells(3).Value.ToString
            fila = grid_productos.CurrentRow.Index
            Me.lb_nombreproducto.Text = grid_productos.Rows(fila).Cells(1).Value.ToString
            ' Focus moves to the quantity box so the label count can be typed straight after
            ' picking a row.
            Me.txt_cantidadetiquetas.Focus()
            Me.txt_cantidadetiquetas.BackColor = colores.ObtenerColor_Foco
            Me.txt_codigoproducto.BackColor = colores.ObtenercolorTextBox
            Me.txt_nombreproducto.BackColor = colores.ObtenercolorTextBox
        End If
    End Sub

    ''' <summary>
    ''' Digits are accepted, control characters such as Backspace pass through so the user can edit,
    ''' and every other key is blocked.
    ''' </summary>
    Private Sub txt_cantidadetiquetas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_cantidadetiquetas.KeyPress
        If (Char.IsDigit(e.KeyChar)) Then
            e.Handled = False
        ElseIf (Char.IsControl(e.KeyChar)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub bt_confirmarcantidad_Click(sender As Object, e As EventArgs) Handles bt_confirmarcantidad.Click
        ' An empty quantity adds nothing, but the results grid is hidden either way.
        If txt_cantidadetiquetas.Text.Length > 0 Then
            cantidadetiquetastxt = txt_cantidadetiquetas.Text
            ' The row recorded in fila is used here, so confirming without a new click reuses the
            ' last picked row, or row 0 if none was ever picked.
            cargaretiquetasseleccionada()
            txt_cantidadetiquetas.Text = ""
            ' Fields are reset and focus returns to the code box, ready to scan the next product.
            txt_codigoproducto.Focus()
            txt_codigoproducto.BackColor = colores.ObtenerColor_Foco
            txt_cantidadetiquetas.BackColor = colores.ObtenercolorTextBox
            lb_nombreproducto.Text = ""
            txt_nombreproducto.Text = ""
            txt_codigoproducto.Text = ""
        End If
        grid_productos.Visible = False
        lb_titulogrid.Visible = False
    End Sub

    ''' <summary>
    ''' Appends one summary row with cells 0–4 copied from the picked result, the typed count in
    ''' cell 5 and the product id in cell 6. It then adds one row per label to grid_seleccion_2.
    ''' </summary>
    Public Sub cargaretiquetasseleccionada()
        Dim fil As Integer = 0
        Dim fila2 As Integer = 0
        fil = grid_seleccion.RowCount
        grid_seleccion.Rows.Add()
        grid_seleccion.Rows(fil).Cells(0).Value = grid_productos.Rows(fila).Cells(0).Value
        grid_seleccion.Rows(fil).Cells(1).Value = grid_productos.Rows(fila).Cells(1).Value
        grid_seleccion.Rows(fil).Cells(2).Value = grid_productos.Rows(fila).Cells(2).Value
        grid_seleccion.Rows(fil).Cells(3).Value = grid_productos.Rows(fila).Cells(3).Value
        grid_seleccion.Rows(fil).Cells(4).Value = grid_productos.Rows(fila).Cells(4).Value
        grid_seleccion.Rows(fil).Cells(5).Value = cantidadetiquetastxt
        grid_seleccion.Rows(fil).Cells(6).Value = grid_productos.Rows(fila).Cells(5).Value

        ' Val reads the leading number in the text, so "3" gives 3. A count of 0 still adds the
        ' summary row but no label rows.
        Dim canti As Double = Val(cantidadetiquetastxt)

        ' For a count of 3 this runs for i = 1, 2 and 3, adding three identical rows that each
        ' have a quantity of 1 in cell 5.
        For i As Double = 1 To canti
            fila2 = grid_seleccion_2.RowCount
            grid_seleccion_2.Rows.Add()
            grid_seleccion_2.Rows(fila2).Cells(0).Value = grid_seleccion.Rows(fil).Cells(0).Value
            grid_seleccion_2.Rows(fila2).Cells(1).Value = grid_seleccion.Rows(fil).Cells(1).Value
            grid_seleccion_2.Rows(fila2).Cells(2).Value = grid_seleccion.Rows(fil).Cells(2).Value
            grid_seleccion_2.Rows(fila2).Cells(3).Value = grid_seleccion.Rows(fil).Cells(3).Value
            grid_seleccion_2.Rows(fila2).Cells(4).Value = grid_seleccion.Rows(fil).Cells(4).Value
            grid_seleccion_2.Rows(fila2).Cells(5).Value = 1
            grid_seleccion_2.Rows(fila2).Cells(6).Value = grid_seleccion.Rows(fil).Cells(6).Value

        Next

    End Sub
    ''' <summary>A product is scannable when productosescaneables holds a container of it.</summary>
    Private Function esproductoescaneable(ByVal codigo As String) As Boolean
        Dim orden As New OleDb.OleDbCommand("SELECT COUNT(*) FROM productosescaneables WHERE id_producto = ?", conexion)
        orden.Parameters.AddWithValue("id_producto", codigo)
        Return CInt(orden.ExecuteScalar()) > 0
    End Function

End Class
