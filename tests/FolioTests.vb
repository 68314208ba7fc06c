Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class FolioTests

    Private Shared Sub Pulsar(ByVal ventana As Form, ByVal nombre As String)
        Dim boton As Control = ventana.Controls.Find(nombre, True)(0)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(boton, {EventArgs.Empty})
    End Sub

    <Test>
    Public Sub UnDisenoNuevoSeGuardaConLosValoresEscritos()
        BaseDePrueba.Crear("PruebaFolio")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaFolio")
        Dim ventana As New frmDiseñoFolio(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS", 0)
        ventana.Show()
        ventana.Controls.Find("txt_nombreetiqueta", True)(0).Text = "Estantes"
        Pulsar(ventana, "cmd60")
        ventana.Controls.Find("txt_altoetiqueta", True)(0).Text = "31"
        Pulsar(ventana, "cmdGuardarDiseño")

        Dim fila As DataRow = bd.ConsultaBD_DataTable("SELECT * FROM CODIGO_BARRAS").Rows(0)
        Assert.That(fila("nombre_etiqueta"), Iz.EqualTo("Estantes"))
        Assert.That(fila("num_codigo_etiqueta"), Iz.EqualTo(1))
        Assert.That(fila("altoetiquetas"), Iz.EqualTo(31))
        Assert.That(fila("Activa_codigo"), Iz.EqualTo("1"))
        Assert.That(ventana.IsDisposed)
        bd._conexion.Close()
    End Sub

End Class
