' NUnit tests that drive the help windows (frmAsistente, frmArbol and frmMenuAyuda) on a fresh
' test database. They press buttons by calling Control's protected OnClick through reflection. The
' assistant tests start an HttpListener on localhost:8098/v1/ in place of the completion service.
' Responder answers one request with canned JSON, and the tests check both what was sent and what
' the window shows. Each test opens the database with ConexionBD after BaseDePrueba.Crear and
' closes the connection at its end.
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class AyudaTests

    ''' <summary>Answers the next request to the listener with the given JSON; the task gives the
    ''' request's path and body.</summary>
    Private Shared Function Responder(ByVal oyente As HttpListener, ByVal json As String) As Threading.Tasks.Task(Of String)
        ' Runs on a worker thread, so the test thread stays free to press the window's button
        ' while GetContext waits for a single request.
        Return Threading.Tasks.Task.Run(Function()
                                            Dim contexto = oyente.GetContext()
                                            ' The returned text is the request path, a space, then
                                            ' the body, which the first test compares as one
                                            ' string.
                                            Dim peticion As String = contexto.Request.Url.AbsolutePath & " " & New IO.StreamReader(contexto.Request.InputStream).ReadToEnd()
                                            Dim respuesta = Text.Encoding.UTF8.GetBytes(json)
                                            contexto.Response.OutputStream.Write(respuesta, 0, respuesta.Length)
                                            contexto.Response.Close()
                                            Return peticion
                                        End Function)
    End Function

    <Test>
    Public Sub ElAsistenteMuestraLaRespuestaDelServicioALaPreguntaEscrita()
        Using oyente As New HttpListener()
            oyente.Prefixes.Add("http://localhost:8098/v1/")
            oyente.Start()
            ' The listener is started and waiting before the window exists, so the click finds a
            ' service on port 8098.
            Dim servicio = Responder(oyente, "{""choices"":[{""text"":""8412345678905""}]}")
            BaseDePrueba.Crear("PruebaAyuda")
            Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaAyuda")
            Dim ventana As New frmAsistente(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
            ventana.Show()
            ventana.Controls.Find("txtBuscar", True)(0).Text = "camisa azul"
            ' OnClick is protected, so it is reached through reflection on Control. This raises
            ' the button's Click handlers without a mouse.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ventana.Controls.Find("cmdBuscar", True)(0), {EventArgs.Empty})

            ' The path and body show the request built from txtBuscar: the typed text becomes the
            ' prompt, with max_tokens set to 100.
            Assert.That(servicio.Result, Iz.EqualTo("/v1/engines/davinci-codex/completions {""prompt"":""camisa azul"",""max_tokens"":100}"))
            ' The service's text is expected at the end of the answer box, inside an SQL WHERE on
            ' codigo.
            Assert.That(ventana.Controls.Find("txtRespuestaTexto", True)(0).Text, Does.EndWith("WHERE codigo = '8412345678905';"))
            ventana.Dispose()
            bd._conexion.Close()
        End Using
    End Sub

    <Test>
    Public Sub ElAsistenteMuestraElErrorSinServicioOSinRespuesta()
        BaseDePrueba.Crear("PruebaAyuda")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaAyuda")
        Dim ventana As New frmAsistente(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
        ventana.Show()
        ventana.Controls.Find("txtBuscar", True)(0).Text = "camisa azul"
        Dim buscar = Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ventana.Controls.Find("cmdBuscar", True)(0), {EventArgs.Empty})
        ' No listener is running yet, and the assertion below expects an error text in the answer.
        buscar()
        Assert.That(ventana.Controls.Find("txtRespuestaTexto", True)(0).Text, Does.Contain("WHERE codigo = 'Error: "))

        Using oyente As New HttpListener()
            oyente.Prefixes.Add("http://localhost:8098/v1/")
            oyente.Start()
            ' Second case: the service answers, but with an empty choices list, and this must also
            ' give an error text.
            Dim servicio = Responder(oyente, "{""choices"":[]}")
            buscar()
            ' Waiting makes sure the listener really received the request before it is disposed.
            servicio.Wait()
        End Using
        ' Two matches mean the second error was added to the answer rather than written over the
        ' first.
        Assert.That(Text.RegularExpressions.Regex.Matches(ventana.Controls.Find("txtRespuestaTexto", True)(0).Text, "WHERE codigo = 'Error: ").Count, Iz.EqualTo(2))
        ventana.Dispose()
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub ElTecladoDePantallaEscribeEnLaBusquedaYTapaLaRespuesta()
        BaseDePrueba.Crear("PruebaAyuda")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaAyuda")
        Dim ventana As New frmArbol(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
        ventana.Show()
        Dim pulsar = Sub(boton As Control) GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(boton, {EventArgs.Empty})
        Dim teclado As Control = ventana.Controls.Find("PanelTeclado", True)(0)
        pulsar(ventana.Controls.Find("btnMostrarTeclado", True)(0))
        ' Showing the keyboard is expected to hide the tree of links.
        Assert.That({teclado.Visible, ventana.Controls.Find("trvEnlaces", True)(0).Visible}, Iz.EqualTo({True, False}))

        Dim busqueda As Control = ventana.Controls.Find("txtBuscar", True)(0)
        ' The search box gets focus first so that it becomes the keyboard's target. The keys are
        ' then found by their Tag letter.
        GetType(Control).GetMethod("OnGotFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(busqueda, {EventArgs.Empty})
        For Each letra As String In {"C", "A", "J", "A"}
            pulsar(teclado.Controls.Cast(Of Control).First(Function(b) CStr(b.Tag) = letra))
        Next
        ' Four presses give CAJA, so each press adds one letter to the focused box.
        Assert.That(busqueda.Text, Iz.EqualTo("CAJA"))
        ventana.Dispose()
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub ElManualDelMenuDeAyudaAbreElArbolDePreguntas()
        BaseDePrueba.Crear("PruebaAyuda")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaAyuda")
        ' The menu is obtained through Instance rather than New.
        Dim menu As frmMenuAyuda = frmMenuAyuda.Instance(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
        menu.Show()
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(menu.Controls.Find("cmdManual", True)(0), {EventArgs.Empty})
        ' Single fails the test if no frmArbol is open, or if more than one is.
        Dim arbol As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) TypeOf f Is frmArbol)
        Assert.That(arbol.Visible)
        arbol.Close()
        menu.Close()
        bd._conexion.Close()
    End Sub

End Class
