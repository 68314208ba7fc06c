' Runs the assistant window. Each constructor gathers the database connection, disk and processor
' values, colours, size and language, then builds the controls and applies them. Instance hands
' out one shared window, and FormClosing clears it so the next call builds a new one. The search
' button appends a text built from the typed question and highlights it, sends the question
' through the HttpClient created at Load, and appends the first choice of the reply. enviarMensaje
' posts a fixed prompt and replaces the panel's text with the raw reply body.
Imports System.Data.OleDb
Imports System.IO

Public Class frmAsistente

    Private conn As OleDbConnection
    Private ConectarBD As ConexionBD
    Private DiscoSist As String
    Private procesador As String
    Private TamañoForm As Redimensionar
    Private nombreBD As String = ""
    Private ColorSist As String = ""
    Private ColorFuente As String = ""
    Private Colorear As Colorear
    Private FijoWidth As Double
    Private FijoHeight As Double
    Private idiomaTraduccion As String
    Private Idioma As Idiomas
    Private ArchivoFormulario As String
    ''' <summary>
    ''' Shared by every caller of Instance; it is set to Nothing again in FormClosing.
    ''' </summary>
    Private Shared frmAsistente_Defa As frmAsistente

    ''' <summary>
    ''' When a window already exists, the arguments are ignored and that window is only activated.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String) As frmAsistente
        Get
            If frmAsistente_Defa Is Nothing Then
                frmAsistente_Defa = New frmAsistente(conexion, disco, proc, tamaño, idiomaTrad)
            Else
                frmAsistente_Defa.Activate()
            End If
            Return frmAsistente_Defa
        End Get
    End Property

    ''' <summary>
    ''' Order matters: Colorear must exist before lanzarPrincipal colours the form, and
    ''' traducirFormulario runs last because it needs the controls that InitializeComponent creates.
    ''' </summary>
    Public Sub New(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String)
        conn = conexion
        Me.DiscoSist = disco
        Me.procesador = proc
        TamañoForm = tamaño
        Me.idiomaTraduccion = idiomaTrad
        ArchivoFormulario = DiscoSist + procesador
        ConectarBD = New ConexionBD(conn)
        nombreBD = obtenerNombreBD()

        Colorear = New Colorear(conn, DiscoSist, procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + My.Resources.TodosResources.Trace_10 + Me.GetType.ToString)
        lanzarPrincipal()
        traducirFormulario()
    End Sub


    ''' <summary>
    ''' Reads disk and processor itself and opens its own connection, and it skips translation, so
    ''' idiomaTraduccion stays Nothing.
    ''' </summary>
    Public Sub New()
        ObtenerDisco_Procesador(DiscoSist, procesador)
        ConectarBD = ConexionBD.AbrirConexion()
        conn = ConectarBD._conexion
        TamañoForm = New Redimensionar(conn, DiscoSist, procesador)

        Colorear = New Colorear(conn, DiscoSist, procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + My.Resources.TodosResources.Trace_10 + Me.GetType.ToString)

        nombreBD = obtenerNombreBD()
        lanzarPrincipal()
    End Sub

    Public Sub lanzarPrincipal()
        InitializeComponent()

        Colorear.ColorearFormulario(Me)
        ' Scales the form from its design size to the primary screen's working area.
        TamañoForm.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True)
    End Sub


    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)

        ' Cleared first, so if no row is read or the query fails, both ByRef values come back
        ' empty.
        disco = ""
        procesador = ""

        Dim conn2 As OleDbConnection
        Dim conn3 As ConexionBD
        Dim DR As DataTableReader
        Dim stCon As String

        stCon = My.Resources.TodosResources.RutaBases + Application.StartupPath + My.Resources.TodosResources.Con5

        Try
            conn2 = New OleDbConnection(stCon)
            conn2.Open()
            conn3 = New ConexionBD(conn2)

            DR = conn3.ConsultaBD_DataTableReader(My.Resources.TodosResources.Consulta7)

            If DR.Read Then
                disco = DR.Item(My.Resources.TodosResources.discoDr)
                procesador = DR.Item(My.Resources.TodosResources.procesadorDr)
            End If
            conn2.Close()
        Catch ex As Exception
            ' On any failure, the process named by this resource is started from the startup
            ' folder instead.
            Process.Start(Application.StartupPath + My.Resources.TodosResources.Con7)
        End Try

    End Sub


    Public Function obtenerNombreBD() As String
        obtenerNombreBD = ""

        'Conexión a una BDE  o a una BD mdb
        obtenerNombreBD = Split(Path.GetFileName(conn.DataSource), My.Resources.TodosResources.Español2)(0)

        ' For connection strings that contain either provider marker, the Database property
        ' replaces the name taken from the file.
        If LCase(conn.ConnectionString).Contains(My.Resources.TodosResources.Oledb2) Or LCase(conn.ConnectionString).Contains(My.Resources.TodosResources.Oledb4) Then
            obtenerNombreBD = conn.Database
        End If
        Return UCase(obtenerNombreBD)
    End Function

    Private Sub traducirFormulario()
        ' Translation happens only when the requested language differs from the resource value.
        If idiomaTraduccion <> My.Resources.TodosResources.resourceString Then
            Idioma = New Idiomas()
            Idioma.TraducirFormulario(conn, Me)
        End If
    End Sub

    Private Sub cmd_Salir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd_Salir.Click
        Me.Close()
    End Sub

    Private Sub frmAsistente_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Lets Instance build a new window next time, since a closed form cannot be shown again.
        frmAsistente_Defa = Nothing
    End Sub

    Public Sub enviarMensaje()
        ' Configurar la URL y el cuerpo de la solicitud
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        Dim url As String = Configuration.ConfigurationManager.AppSettings("AsistenteURL") & "engines/davinci/completions"
        Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
        request.Method = "POST"
        request.ContentType = "application/json"
        request.Headers.Add("Authorization", "Bearer YOUR_API_KEY")
        Using streamWriter As New IO.StreamWriter(request.GetRequestStream())
            Dim json As String =
        "{
        ""prompt"": ""Explícame de forma sencilla qué es un sistema operativo"",
        ""temperature"": 0.5,
        ""max_tokens"": 100,
        ""top_p"": 1,
        ""frequency_penalty"": 0,
        ""presence_penalty"": 0,
        ""suffix"": """",
        ""n"": 1,
        ""stop"": ""\n""
        }"

            streamWriter.Write(json)
        End Using

        ' Enviar la solicitud y obtener la respuesta
        Dim response As System.Net.HttpWebResponse = request.GetResponse()
        Using streamReader As New IO.StreamReader(response.GetResponseStream())
            Dim result As String = streamReader.ReadToEnd()
            ' Replaces, not appends, whatever the panel held.
            txtRespuestaTexto.Text = result
        End Using
    End Sub

    Private Sub cmdBuscar_Click(sender As Object, e As EventArgs) Handles cmdBuscar.Click

        ' Escribe la pregunta efectuada por el usuario
        Dim respuestaPriTexto As String = "SELECT * FROM codigosBarras WHERE codigo LIKE '%" + txtBuscar.Text + "';"
        txtRespuestaTexto.AppendText(respuestaPriTexto)

        txtRespuestaTexto.SelectionStart = txtRespuestaTexto.TextLength
        ' Worked example: for "abc" the appended text has 48 + 3 + 2 = 53 characters, so 51 are
        ' selected back from the end, and the highlight covers all of it but the first two
        ' characters.
        Dim longitudTexto As Integer = respuestaPriTexto.Length - 2
        txtRespuestaTexto.SelectionStart -= longitudTexto
        txtRespuestaTexto.SelectionLength = longitudTexto
        txtRespuestaTexto.SelectionFont = New Font("Arial", 10, FontStyle.Bold)
        txtRespuestaTexto.SelectionColor = Color.Red

        ' Escribe la respuesta obtenida de la IA
        Dim respuestaIA As Task(Of String) = enviarPregunta(txtBuscar.Text)
        ' No line break is added, so this follows the highlighted text directly; on failure it
        ' carries the "Error: " text.
        txtRespuestaTexto.AppendText("SELECT * FROM codigosBarras WHERE codigo = '" + respuestaIA.Result + "';")

        ' Desplazamiento hacia abajo
        txtRespuestaTexto.SelectionStart = txtRespuestaTexto.TextLength
        txtRespuestaTexto.ScrollToCaret()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        System.Diagnostics.Process.Start(Application.StartupPath + My.Resources.TodosResources.Ayuda1)
    End Sub

    ''' <summary>
    ''' Only the fields read from the reply are declared; Newtonsoft ignores the other JSON members.
    ''' </summary>
    Private Class RespuestaOpenIA1
        Public Property choices As List(Of RespuestaOpenIA2)
    End Class
    Private Class RespuestaOpenIA2
        Public Property text As String
    End Class
    Private Async Function enviarPregunta(ByVal preg As String) As Task(Of String)
        Dim llave11 As String = ""
        ' The header is set on the shared client, so it applies to every later request it sends.
        client.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", llave11)
        ' Serialized as {"prompt":...,"max_tokens":100}.
        Dim requestData = New With {
            Key .prompt = preg, 'Pregunta que se envía al asistente
            Key .max_tokens = 100 'Máximo de tokens en la respuesta
             }
        Dim contenidoJson = Newtonsoft.Json.JsonConvert.SerializeObject(requestData)

        Dim content = New Net.Http.StringContent(contenidoJson, System.Text.Encoding.UTF8, "application/json")

        Try
            Dim response As Net.Http.HttpResponseMessage = Await client.PostAsync("engines/davinci-codex/completions", content).ConfigureAwait(False)

            If response.IsSuccessStatusCode Then
                Dim contenidoJSON2 As String = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                Dim respuestaJson = Newtonsoft.Json.JsonConvert.DeserializeObject(Of RespuestaOpenIA1)(contenidoJSON2)
                ' A missing or empty choices list throws here and ends in the catch below.
                Return respuestaJson.choices(0).text
            Else
                Return "Error: " + response.ReasonPhrase
            End If
        Catch ex As Exception
            ' A failed request or an unreadable reply gives the same "Error: " text as a refused one.
            Return "Error: " + ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Created in Load, so enviarPregunta needs the form to have loaded first.
    ''' </summary>
    Private client As Net.Http.HttpClient

    Private Sub frmAsistente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        client = New Net.Http.HttpClient()
        client.BaseAddress = New Uri(Configuration.ConfigurationManager.AppSettings("AsistenteURL"))
    End Sub
End Class
