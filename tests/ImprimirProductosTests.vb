' Checks frmImprimirProductos, opened here for product 7. The window lists designs from ETIQUETAS
' in cmbEtiquetas and keeps the chosen one in the private etiquetaSeleccionada field, which the
' tests read by reflection. The shared Instance method returns the window to use, and the last
' test checks that it still hands back a usable window after the previous one was closed.
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class ImprimirProductosTests

    Private bd As ConexionBD

    ''' <summary>Opens the window for product 7 on a database with two layouts, Colgante and Oblea.</summary>
    Private Function AbrirConDosDisenos() As frmImprimirProductos
        BaseDePrueba.Crear("PruebaProducto")
        bd = ConexionBD.AbrirConexionXTipoPrograma("PruebaProducto")
        bd.GrabacionBD("INSERT INTO ARTICULOS (CODIGO, NOMBRE, REFERENCIA, PVP) VALUES (7, 'Camisa', '8412345678905', '19,90')")
        bd.GrabacionBD("INSERT INTO ETIQUETAS (ID_Etiqueta, CODIGO, NOMBRE, COLUMNAS, Ver_Nombre, IMPRESORA) VALUES (1, 2, 'Oblea', 2, '1', 'Mostrador')")
        bd.GrabacionBD("INSERT INTO ETIQUETAS (ID_Etiqueta, CODIGO, NOMBRE, COLUMNAS) VALUES (2, 1, 'Colgante', 1)")
        Dim ventana As New frmImprimirProductos(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS", New Drawing.Point(0, 0), New Drawing.Size(800, 600), 7)
        ventana.Show()
        Return ventana
    End Function

    <Test>
    Public Sub MuestraLosDisenosYLaCantidadSoloAdmiteCifras()
        Dim ventana As frmImprimirProductos = AbrirConDosDisenos()

        Dim disenos As ComboBox = ventana.Controls.Find("cmbEtiquetas", True)(0)
        ' Colgante has CODIGO 1 and also sorts first by name, so this order check holds whether
        ' the list is ordered by code or by name.
        Assert.That(disenos.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray(), Iz.EqualTo({"Colgante", "Oblea"}))

        Dim cantidad As Control = ventana.Controls.Find("txt_cantidadetiquetas", True)(0)
        Dim pulsar = Function(tecla As Char)
                         Dim evento As New KeyPressEventArgs(tecla)
                         GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cantidad, {evento})
                         Return evento.KeyChar
                     End Function
        ' Unlike frm_imprimiretiquetas, which sets Handled, this window rejects a key by replacing
        ' KeyChar with ChrW(0). Digits and backspace, ChrW(8), pass unchanged.
        Assert.That({pulsar("a"c), pulsar("4"c), pulsar(ChrW(8))}, Iz.EqualTo({ChrW(0), "4"c, ChrW(8)}))
        ventana.Dispose()
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub ElegirUnDisenoPreparaSuImpresora()
        Dim ventana As frmImprimirProductos = AbrirConDosDisenos()
        Dim disenos As ComboBox = ventana.Controls.Find("cmbEtiquetas", True)(0)
        Dim etiqueta = Function() GetType(frmImprimirProductos).GetField("etiquetaSeleccionada", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ventana)

        disenos.SelectedIndex = 1
        ' Index 1 is Oblea: its CODIGO 2 comes back as the text "2", COLUMNAS 2 as a number, and
        ' Ver_Nombre '1' as True.
        Assert.That({etiqueta().Codigo, etiqueta().Impresora, etiqueta().Columnas, etiqueta().Nombre}, Iz.EqualTo({"2", "Mostrador", 2, True}))
        disenos.SelectedIndex = 0
        ' Colgante has no IMPRESORA, and the test expects an empty string rather than Nothing.
        Assert.That({etiqueta().Codigo, etiqueta().Impresora}, Iz.EqualTo({"1", ""}))
        ventana.Dispose()
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub UnaVentanaCerradaSeAbreDeNuevoConLaMonedaBase()
        BaseDePrueba.Crear("QS_A00000548F051")
        bd = ConexionBD.AbrirConexionXTipoPrograma("QS_A00000548F051")
        bd.GrabacionBD("INSERT INTO EMPRESA (MONEDA, MONEDA_BASE) VALUES ('EUR', 'USD')")
        Dim abrir = Function() frmImprimirProductos.Instance(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS", New Drawing.Point(0, 0), New Drawing.Size(800, 600), 7)
        Dim primera As frmImprimirProductos = abrir()
        primera.Show()
        ' EMPRESA holds EUR in MONEDA and USD in MONEDA_BASE, and the window is expected to take
        ' MONEDA_BASE.
        Assert.That(GetType(frmImprimirProductos).GetField("moneda", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(primera), Iz.EqualTo("USD"))
        primera.Close()

        Dim segunda As frmImprimirProductos = abrir()
        ' After Close, the next Instance call must not hand back the disposed window.
        Assert.That(segunda.IsDisposed, Iz.False)
        segunda.Show()
        Assert.That(segunda.Visible)
        segunda.Close()
        bd._conexion.Close()
    End Sub

End Class
