' Stand-in for the completion service that frmAsistente asks (a server that can't be had here).
' It listens on the address given as the first argument (http://localhost:8099/v1/ by default)
' and answers every POST in the reply shape the window reads, {"choices":[{"text":...}]}, with a
' text built from the request's prompt.
Imports System.Net
Imports System.Web.Script.Serialization

Module Programa

    Sub Main(ByVal argumentos As String())
        Dim oyente As New HttpListener()
        oyente.Prefixes.Add(If(argumentos.Length > 0, argumentos(0), "http://localhost:8099/v1/"))
        oyente.Start()
        Dim json As New JavaScriptSerializer()
        Do
            Dim contexto As HttpListenerContext = oyente.GetContext()
            Dim pregunta As String = ""
            Using lector As New IO.StreamReader(contexto.Request.InputStream)
                Dim peticion = json.Deserialize(Of Dictionary(Of String, Object))(lector.ReadToEnd())
                If peticion IsNot Nothing AndAlso peticion.ContainsKey("prompt") Then pregunta = CStr(peticion("prompt"))
            End Using
            Dim respuesta As Byte() = Text.Encoding.UTF8.GetBytes(json.Serialize(New With {.choices = {New With {.text = pregunta.Trim().ToUpperInvariant()}}}))
            contexto.Response.ContentType = "application/json"
            contexto.Response.OutputStream.Write(respuesta, 0, respuesta.Length)
            contexto.Response.Close()
        Loop
    End Sub

End Module
