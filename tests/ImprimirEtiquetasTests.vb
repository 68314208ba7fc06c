' Tests frm_imprimiretiquetas, where products are searched, given label quantities and gathered
' for printing. SetUp rebuilds the database with two pru_barras products and one families row and
' shows a new window. TearDown disposes the window and closes the connection, so ventana and bd
' hold per-test state. The helpers reach protected On* methods by reflection to raise Click,
' CellClick and KeyDown. grid_seleccion keeps one row per chosen product with its quantity, and
' grid_seleccion_2 keeps one row per label.
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class ImprimirEtiquetasTests

    Private ventana As frm_imprimiretiquetas
    Private bd As ConexionBD

    Private Function Control(Of T As Control)(ByVal nombre As String) As T
        Return ventana.Controls.Find(nombre, True)(0)
    End Function

    Private Sub Pulsar(ByVal nombre As String)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Control(Of Control)(nombre), {EventArgs.Empty})
    End Sub

    Private Sub ElegirFila(ByVal fila As Integer)
        Dim rejilla As DataGridView = Control(Of DataGridView)("grid_productos")
        ' Setting CurrentCell before raising CellClick makes the current row agree with the
        ' event's row, as a real click would.
        rejilla.CurrentCell = rejilla.Rows(fila).Cells(1)
        PulsarCelda(rejilla, 1, fila)
    End Sub

    Private Shared Sub PulsarCelda(ByVal rejilla As DataGridView, ByVal columna As Integer, ByVal fila As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(rejilla, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Private Shared Sub PulsarEnter(ByVal caja As Control)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(caja, {New KeyEventArgs(Keys.Enter)})
    End Sub

    <SetUp>
    Public Sub Abrir()
        BaseDePrueba.Crear("PruebaImprimir")
        bd = ConexionBD.AbrirConexionXTipoPrograma("PruebaImprimir")
        bd.GrabacionBD("INSERT INTO pru_barras VALUES (7, 'Camisa', '8412345678905', 'A1')")
        bd.GrabacionBD("INSERT INTO pru_barras VALUES (9, 'Pantalón', '8400000000017', 'A2')")
        bd.GrabacionBD("INSERT INTO families (codigo, descripcion, hostelera, NIF_EMPRESA, imagen) VALUES (4, 'Oblea 40', 'SE', 'B1', '4')")
        ventana = New frm_imprimiretiquetas(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
        ventana.Show()
    End Sub

    <TearDown>
    Public Sub Cerrar()
        ventana.Dispose()
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub DosProductosConSusCantidadesDanUnaEtiquetaPorUnidad()
        Pulsar("bt_ver_todos")
        Dim productos As DataGridView = Control(Of DataGridView)("grid_productos")
        Assert.That(productos.Rows.Cast(Of DataGridViewRow).Select(Function(f) f.Cells(1).Value).ToArray(), Iz.EqualTo({"Camisa", "Pantalón"}))

        ElegirFila(0)
        Control(Of TextBox)("txt_cantidadetiquetas").Text = "3"
        Pulsar("bt_confirmarcantidad")
        ' The list is reloaded before the second product is chosen, and row indices refer to that
        ' fresh listing.
        Pulsar("bt_ver_todos")
        ElegirFila(1)
        Control(Of TextBox)("txt_cantidadetiquetas").Text = "2"
        Pulsar("bt_confirmarcantidad")

        Dim seleccion As DataGridView = Control(Of DataGridView)("grid_seleccion")
        ' Cell 0 holds the barcode and cell 5 the quantity, one row per product: 3 Camisa and 2
        ' Pantalón.
        Assert.That(seleccion.Rows.Cast(Of DataGridViewRow).Select(Function(f) f.Cells(0).Value & "x" & f.Cells(5).Value).ToArray(), Iz.EqualTo({"8412345678905x3", "8400000000017x2"}))
        Dim etiquetas As DataGridView = Control(Of DataGridView)("grid_seleccion_2")
        ' Labels expand per unit: 3 + 2 = 5 rows.
        Assert.That(etiquetas.Rows.Cast(Of DataGridViewRow).Select(Function(f) f.Cells(1).Value).ToArray(), Iz.EqualTo({"Camisa", "Camisa", "Camisa", "Pantalón", "Pantalón"}))

        Pulsar("bt_ver_todos")
        ElegirFila(0)
        Control(Of TextBox)("txt_cantidadetiquetas").Text = "2"
        PulsarEnter(Control(Of TextBox)("txt_cantidadetiquetas"))
        ' Confirming Camisa again through Enter adds a third selection row with quantity 2 instead
        ' of merging it with the first, and the labels grow from 5 to 7.
        Assert.That({seleccion.Rows(2).Cells(5).Value, etiquetas.Rows.Count}, Iz.EqualTo({"2", 7}))
    End Sub

    <Test>
    Public Sub BuscarPorCodigoMuestraElProductoConSuMarcaYReferencia()
        bd.GrabacionBD("INSERT INTO linea VALUES (1, 'CAMISERIA')")
        bd.GrabacionBD("INSERT INTO producto VALUES ('P7', 'Camisa azul', 12, 'Levis', 'X10', '8412345678905', 1, 1)")
        bd.GrabacionBD("INSERT INTO producto VALUES ('P9', 'Camisa roja', 14, NULL, NULL, '8400000000017', 1, 1)")
        Dim productos As DataGridView = Control(Of DataGridView)("grid_productos")
        Dim codigo As TextBox = Control(Of TextBox)("txt_codigoproducto")

        codigo.Text = "8412345678905"
        Pulsar("bt_buscarcodigo")
        ' A barcode search yields one row: brand and reference joined by a slash in cell 0, code
        ' P7 in cell 1, and price 12 as text in cell 4.
        Assert.That({productos.Rows.Count, productos.Rows(0).Cells(0).Value, productos.Rows(0).Cells(1).Value, productos.Rows(0).Cells(4).Value}, Iz.EqualTo({1, "Levis/X10", "P7", "12"}))
        codigo.Text = "P9"
        PulsarEnter(codigo)
        ' Searching by product code works too, and with brand and reference NULL, cell 0 falls
        ' back to the linea description.
        Assert.That({productos.Rows.Count, productos.Rows(0).Cells(0).Value, productos.Rows(0).Cells(1).Value}, Iz.EqualTo({1, "CAMISERIA", "P9"}))
        codigo.Text = "0000"
        Pulsar("bt_buscarcodigo")
        Assert.That(productos.Rows.Count, Iz.EqualTo(0))
    End Sub

    <Test>
    Public Sub LaColumnaBorrarQuitaLaFilaPulsada()
        Pulsar("bt_ver_todos")
        ElegirFila(0)
        Control(Of TextBox)("txt_cantidadetiquetas").Text = "3"
        Pulsar("bt_confirmarcantidad")
        Dim seleccion As DataGridView = Control(Of DataGridView)("grid_seleccion")
        Dim etiquetas As DataGridView = Control(Of DataGridView)("grid_seleccion_2")

        ' A click on a column other than Borrar must remove nothing, since the assert below counts
        ' two labels after a single deletion.
        PulsarCelda(etiquetas, etiquetas.Columns("nombre_sel_2").Index, 0)
        PulsarCelda(etiquetas, etiquetas.Columns("Borrar").Index, 2)
        ' Deleting one of three labels lowers Camisa's quantity from 3 to 2 instead of removing
        ' the product.
        Assert.That({seleccion.Rows.Count, seleccion.Rows(0).Cells(5).Value, etiquetas.Rows.Count}, Iz.EqualTo({1, "2", 2}))

        Pulsar("bt_ver_todos")
        ElegirFila(1)
        Control(Of TextBox)("txt_cantidadetiquetas").Text = "2"
        Pulsar("bt_confirmarcantidad")
        ' Borrar2 in grid_seleccion removes the whole product, so every Camisa label goes and only
        ' the two Pantalón labels remain.
        PulsarCelda(seleccion, seleccion.Columns("Borrar2").Index, 0)
        Assert.That(seleccion.Rows.Cast(Of DataGridViewRow).Select(Function(f) f.Cells(1).Value).ToArray(), Iz.EqualTo({"Pantalón"}))
        Assert.That(etiquetas.Rows.Cast(Of DataGridViewRow).Select(Function(f) f.Cells(1).Value).ToArray(), Iz.EqualTo({"Pantalón", "Pantalón"}))
    End Sub

    <Test>
    Public Sub ElCorteEnviaCadaNumeroDeLaSecuencia()
        Dim fichero As String = IO.Path.Combine(Application.StartupPath, "raw-printer.bin")
        IO.File.Delete(fichero)
        ventana.CortarTicket("Tickets", "27|105", "")
        ' The first 8 bytes of the file are skipped. After them, the sequence 27|105 must appear
        ' as the bytes 27 and 105, followed by three zero bytes.
        Assert.That(IO.File.ReadAllBytes(fichero).Skip(8).ToArray(), Iz.EqualTo(New Byte() {27, 105, 0, 0, 0}))
    End Sub

    <Test>
    Public Sub CantidadCeroOVaciaNoAnadeEtiquetasYLaCantidadSoloAdmiteCifras()
        Pulsar("bt_buscarnombre")
        ElegirFila(0)
        Dim cantidad As TextBox = Control(Of TextBox)("txt_cantidadetiquetas")
        Pulsar("bt_confirmarcantidad")
        ' With the quantity box still empty, confirming adds no selection row at all.
        Assert.That(Control(Of DataGridView)("grid_seleccion").Rows.Count, Iz.EqualTo(0))

        cantidad.Text = "0"
        Pulsar("bt_confirmarcantidad")
        ' A quantity of 0 still adds the product to grid_seleccion but expands to no labels.
        Assert.That(Control(Of DataGridView)("grid_seleccion").Rows.Count, Iz.EqualTo(1))
        Assert.That(Control(Of DataGridView)("grid_seleccion_2").Rows.Count, Iz.EqualTo(0))

        Dim letra As New KeyPressEventArgs("a"c)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cantidad, {letra})
        Dim cifra As New KeyPressEventArgs("4"c)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cantidad, {cifra})
        ' The quantity box rejects a letter by marking the key press handled and lets a digit
        ' through.
        Assert.That({letra.Handled, cifra.Handled}, Iz.EqualTo({True, False}))
    End Sub

    <Test>
    Public Sub ElegirUnDisenoCargaSuPlantilla()
        bd.GrabacionBD("INSERT INTO Etiquetas (ID_Etiqueta, UnidadMedida, Fecha_vencimiento, Mostrarpreciototal, X, tipoCodigobarras) VALUES (4, 'Gramo', 'No', 'Si', 12, 'Zebra')")
        Control(Of Control)("frImprimirAPartir").Visible = True
        Pulsar("cmdBoton")

        Assert.That(Control(Of Label)("lblNomEtiqueta").Text, Iz.EqualTo("1,40,1"))
        Assert.That(Control(Of Control)("frImprimirAPartir").Visible, Iz.False)
        Dim plantilla As Object = GetType(frm_imprimiretiquetas).GetField("Cetiqueta", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ventana)
        ' Cetiqueta is private and read by reflection, and its members are then read late-bound. X
        ' 12 becomes A, the tipoCodigobarras text becomes Impresora, and with the name columns
        ' left out Nombre is False while Nombre_centrado is True.
        Assert.That({plantilla.A, plantilla.Impresora, plantilla.Nombre, plantilla.Nombre_centrado}, Iz.EqualTo({12, "Zebra", False, True}))
    End Sub

End Class
