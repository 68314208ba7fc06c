Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class AyudaTests

    <Test>
    Public Sub ElAsistenteMuestraLaRespuestaDelServicioALaPreguntaEscrita()
        Dim peticion As String = ""
        Using oyente As New HttpListener()
            oyente.Prefixes.Add("http://localhost:8098/v1/")
            oyente.Start()
            Dim servicio = Threading.Tasks.Task.Run(Sub()
                                                        Dim contexto = oyente.GetContext()
                                                        peticion = contexto.Request.Url.AbsolutePath & " " & New IO.StreamReader(contexto.Request.InputStream).ReadToEnd()
                                                        Dim respuesta = Text.Encoding.UTF8.GetBytes("{""choices"":[{""text"":""8412345678905""}]}")
                                                        contexto.Response.OutputStream.Write(respuesta, 0, respuesta.Length)
                                                        contexto.Response.Close()
                                                    End Sub)
            BaseDePrueba.Crear("PruebaAyuda")
            Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaAyuda")
            Dim ventana As New frmAsistente(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
            ventana.Show()
            ventana.Controls.Find("txtBuscar", True)(0).Text = "camisa azul"
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ventana.Controls.Find("cmdBuscar", True)(0), {EventArgs.Empty})

            Assert.That(peticion, Iz.EqualTo("/v1/engines/davinci-codex/completions {""prompt"":""camisa azul"",""max_tokens"":100}"))
            Assert.That(ventana.Controls.Find("txtRespuestaTexto", True)(0).Text, Does.EndWith("WHERE codigo = '8412345678905';"))
            servicio.Wait()
            ventana.Dispose()
            bd._conexion.Close()
        End Using
    End Sub

End Class
