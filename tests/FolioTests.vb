' Drives frmDiseñoFolio through its controls and checks what it stores in and loads from the test
' database. Pulsar raises a button's Click through the protected OnClick method found by
' reflection, so handlers run without a real mouse. The constructor's last argument picks the
' design: the test passes 0 to build a new one, and 5 to load the REIMP_ETIQUETAS_DISENOS row with
' TIQUETA_DISE_CODIGO 5. The CAS and ENG arguments choose the language of the form's texts.
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class FolioTests

    Private Shared Sub Pulsar(ByVal ventana As Form, ByVal nombre As String)
        ' Find searches nested containers too, and taking element 0 throws if no control has that
        ' name.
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
        ' The first saved design is expected to receive number 1 and to be stored as active with
        ' the text "1".
        Assert.That(fila("num_codigo_etiqueta"), Iz.EqualTo(1))
        Assert.That(fila("altoetiquetas"), Iz.EqualTo(31))
        Assert.That(fila("Activa_codigo"), Iz.EqualTo("1"))
        ' Saving is expected to dispose the window, so the test never calls Close.
        Assert.That(ventana.IsDisposed)
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub UnDisenoGuardadoSeAbreConSusValores()
        BaseDePrueba.Crear("PruebaFolio")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaFolio")
        bd.GrabacionBD("INSERT INTO REIMP_ETIQUETAS_DISENOS (TIQUETA_DISE_CODIGO, TIQUETA_DISE_DES, etiqueta_dise_nom_on, etiqueta_dise_nom_neg, etiqueta_dise_talla_on, etiqueta_dise_talla_neg, etiqueta_dise_color_on, etiqueta_dise_color_neg, etiqueta_dise_pvp_on, etiqueta_dise_pvp_neg, etiqueta_dise_codbarras_on, etiqueta_dise_codbarras_tipo, Etiqueta_dise_impresora, Tiqueta_dise_margenizquierda, Tiqueta_dise_margenderecha, ETIQUETA_DISE_MARGENNDERIZQ, ETIQUETA_DISE_MARGENINFIZDER, Etiqueta_dise_separadorfilas, Tiqueta_dise_margensuperior, Tiqueta_dise_columnas, Tiqueta_dise_filas, Tiqueta_dise_alto, Tiqueta_dise_ancho, Tiqueta_dise_papelalto, Tiqueta_dise_papelancho) " &
                       "VALUES (5, 'Joyas', 1, 0, 0, 0, 0, 0, 1, 1, 1, 0, 'Mostrador', 3, 4, 5, 6, 7, 8, 10, 6, 25, 40, 297, 210)")
        Dim ventana As New frmDiseñoFolio(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS", 5)
        ventana.Show()

        Dim texto = Function(nombre As String) ventana.Controls.Find(nombre, True)(0).Text
        ' Each value traces to a unique number in the inserted row: margenizquierda 3,
        ' margensuperior 8 and papelancho 210 appear in txt_a, txt_f and txt_anchopapel, and the
        ' printer name gets an Impresora: prefix.
        Assert.That({texto("txt_nombreetiqueta"), texto("txt_a"), texto("txt_f"), texto("txt_etixcol"), texto("txt_anchopapel"), texto("lb_impresora")},
                    Iz.EqualTo({"Joyas", "3", "8", "6", "210", "Impresora: Mostrador"}))
        Dim boton = Function(nombre As String) CType(ventana.Controls.Find(nombre, True)(0), btnOnOff).Valor
        ' The _on columns set the switches: nom, pvp and codbarras hold 1 and read True, while
        ' talla holds 0 and reads False.
        Assert.That({boton("bt_on_nombre"), boton("bt_on_pvp"), boton("bt_on_codigobarras"), boton("bt_on_talla")}, Iz.EqualTo({True, True, True, False}))
        Assert.That(ventana.Controls.Find("cmd60", True)(0).BackColor, Iz.EqualTo(Drawing.Color.LightGreen))
        ventana.Close()
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub OtroIdiomaTraduceLosTextosDesdeIdiomas()
        BaseDePrueba.Crear("PruebaFolio")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaFolio")
        bd.GrabacionBD("INSERT INTO IDIOMAS (VALOR, TEXTO_TRADUCIDO) VALUES ('Probar impresora', 'Test printer')")
        Dim ventana As New frmDiseñoFolio(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "ENG", 0)

        ' Only Probar impresora has an IDIOMAS row, so Button1 is translated while cmd60 keeps its
        ' Spanish caption.
        Assert.That({ventana.Controls.Find("Button1", True)(0).Text, ventana.Controls.Find("cmd60", True)(0).Text}, Iz.EqualTo({"Test printer", "60 Etiquetas"}))
        ventana.Dispose()
        bd._conexion.Close()
    End Sub

End Class
