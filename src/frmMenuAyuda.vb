' Builds the help menu and routes each button to a help resource chosen by the database name.
' Either constructor sets up the connection, disk and processor values, resizer and colouring
' object before lanzarPrincipal builds, colours and resizes the controls; only the parameterised
' one then translates them. Instance keeps one shared window, and FormClosing clears it so the
' next request builds a new one. obtenerNombreBD feeds the manual, online and contact actions,
' which map that name to a file name, address or phone number.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions
Public Class frmMenuAyuda
    Private cn As System.Data.OleDb.OleDbConnection
    Private BD As ConexionBD
    Private disco As String
    Private procesador As String
    Private redimen As Redimensionar
    Private nombreBD As String = ""
    Private nombreAplicacion As String = ""
    Private versionAplicacion As String = ""
    Private recursos As Colorear
    Private anchuraOriginal As Double
    Private alturaOriginal As Double
    Private idiomaActual As String
    Private multiidioma As Idiomas
    Private nombreComponentes As String

    Private Shared _wform As frmMenuAyuda

    ''' <summary>
    ''' Returns the existing window, activated, if one is open; otherwise builds one. It does not
    ''' show a new window, so the caller must call Show.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String) As frmMenuAyuda
        Get
            If (_wform Is Nothing) Then
                _wform = New frmMenuAyuda(conexion, disco, proc, tamaño, idiomaTrad)

            Else
                _wform.Activate()
            End If
            Return _wform
        End Get
    End Property

    Public Sub New(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String)
        cn = conexion
        Me.disco = disco
        Me.procesador = proc
        redimen = tamaño
        idiomaActual = idiomaTrad
        nombreComponentes = Me.disco + Me.procesador
        BD = New ConexionBD(cn)
        nombreBD = obtenerNombreBD()
        ' recursos must exist before lanzarPrincipal, because lanzarPrincipal colours the form
        ' through it.
        recursos = New Colorear(cn, Me.disco, Me.procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + "/" + Me.GetType.ToString)
        lanzarPrincipal()
        ' Runs after lanzarPrincipal so the controls created by InitializeComponent exist when
        ' they are translated.
        TraducirControles()
    End Sub

    ''' <summary>
    ''' Opens its own connection and reads disk and processor from the Configuracion table instead
    ''' of taking them from the caller. It never calls TraducirControles, so this window keeps the
    ''' designer text.
    ''' </summary>
    Public Sub New()
        ObtenerDisco_Procesador(disco, procesador)
        BD = ConexionBD.AbrirConexion()
        cn = BD._conexion
        redimen = New Redimensionar(cn, disco, procesador)
        recursos = New Colorear(cn, Me.disco, Me.procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + "/" + Me.GetType.ToString)
        nombreBD = obtenerNombreBD()
        lanzarPrincipal()
    End Sub

    Public Sub lanzarPrincipal()
        InitializeComponent()
        recursos.ColorearFormulario(Me)
        ' Scales from the designer size to the primary screen's working area.
        redimen.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True)
    End Sub

    ''' <summary>
    ''' Both values start empty and are set only from the first row of Configuracion. On any
    ''' exception, Update.exe is launched from the Datos folder and the values may stay empty.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        Dim cadenaConexion As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\..\..\Datos\BDCorreos.mdb"
        Try
            Dim conexion As OleDbConnection
            conexion = New OleDbConnection(cadenaConexion)
            conexion.Open()
            Dim BD As ConexionBD
            Dim consulta As String
            BD = New ConexionBD(conexion)
            consulta = "Select *From Configuracion"
            Dim readerDiscoProce As DataTableReader = BD.ConsultaBD_DataTableReader(consulta)

            Dim registro As Boolean = readerDiscoProce.Read
            If registro = True Then
                disco = readerDiscoProce.Item("Disco")
                procesador = readerDiscoProce.Item("Procesador")
            End If
            conexion.Close()
        Catch ex As Exception
            Process.Start(Application.StartupPath + "\..\..\Datos\Update.exe")
        End Try
    End Sub

    ''' <summary>
    ''' Takes the file name of the connection's data source and keeps the text before the first
    ''' backslash. When the connection string names an .mdb or .accdb file, cn.Database is used
    ''' instead. The result is always upper case.
    ''' </summary>
    Public Function obtenerNombreBD() As String
        Dim nombreBD = ""
        Dim parteBarraDescompuesta() As String = Split(System.IO.Path.GetFileName(cn.DataSource), "\")    'obtiene el nombre de la bd en cadena
        nombreBD = parteBarraDescompuesta(0)
        If LCase(cn.ConnectionString).Contains(".mdb") Or LCase(cn.ConnectionString).Contains(".accdb") Then
            nombreBD = cn.Database
        End If
        Return UCase(nombreBD)
    End Function

    Private Sub TraducirControles()
        ' Translation is skipped only when the language equals this exact literal.
        If idiomaActual <> "EspaÃ±ol" Then
            multiidioma = New Idiomas()
            multiidioma.TraducirFormulario(cn, Me)
        End If
    End Sub

    Private Sub frmMenuAyuda_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

#Region "Acciones"
    ''' <summary>
    ''' Only MENSAJESENVIADOS is mapped, to EnvioMensajesRapido.pdf. Any other name is returned
    ''' unchanged as the upper-case database name.
    ''' </summary>
    Friend Function obtenerRutaManual() As String
        Dim ruta As String = UCase(nombreBD)
        Select Case ruta
            Case "MENSAJESENVIADOS"
                ruta = "EnvioMensajesRapido.pdf"
            Case Else
        End Select
        Return ruta
    End Function

    ''' <summary>
    ''' Same mapping as obtenerRutaManual, but it yields the .html page name that cmdOnline_Click
    ''' appends to the base address.
    ''' </summary>
    Friend Function obtenerRutaOnline() As String
        Dim ruta As String = UCase(nombreBD)
        Select Case ruta
            Case "MENSAJESENVIADOS"
                ruta = "EnvioMensajesRapido.html"
            Case Else
        End Select
        Return ruta
    End Function

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        Close()
    End Sub

    Private Sub frmMenuAyuda_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Clearing the shared reference makes the next Instance call create a fresh window instead
        ' of activating a closed one.
        _wform = Nothing
    End Sub

    Private Sub btnManual_Click(sender As Object, e As EventArgs) Handles cmdManual.Click
        Dim re As Redimensionar
        ' A new resizer is built for the manual window rather than reusing redimen.
        re = New Redimensionar(cn, disco, procesador)
        Dim ver = frmArbol.Instance(cn, disco, procesador, re, idiomaActual)
        ver.Show()
    End Sub

    Private Sub cmdOnline_Click(sender As Object, e As EventArgs) Handles cmdOnline.Click
        Dim rutaOnline As String = "https://soporte.example/producto/"
        rutaOnline = rutaOnline + obtenerRutaOnline() 'obtiene el nombre del html dependiendonde la base de datos del programa
        Process.Start(rutaOnline)
    End Sub

    Private Sub btnFormulario_Click(sender As Object, e As EventArgs) Handles cmdFormulario.Click
        Dim rutaFormulario As String = "https://soporte.example/" 'Formulario general de contacto
        If Me.nombreBD.Contains("SMS") = True Then 'si es SMS.accde
            rutaFormulario = "https://soporte.example/telefonia-movil-enviar-mensaje-de-texto-desde-pc/#wpcf7-f25-p298-o1" 'Formulario particular de contacto de SMS (PLATINUM)
        ElseIf Me.nombreBD.Contains("MENSAJES") = True Then 'si es MensajesEnviads.accde
            rutaFormulario = "https://soporte.example/telefonia-movil-whats-app-masivo-o-llamadas-telefonicas-automaticas-envio-desde-pc#wpcf7-f25-p273-o1" 'Formulario particular de contacto de MensajesEnviados
        End If
        Process.Start(rutaFormulario)
    End Sub

    Private Sub btnEnviarWhatsapp_Click(sender As Object, e As EventArgs) Handles cmdWhatsapp.Click
        Dim telefono As String = "600000000"
        Dim mensaje As String = "Ayuda con "
        If Me.nombreBD.Contains("MENSAJES") = True Then
            telefono = "600000001"
        ElseIf Me.nombreBD.Contains("SMS") = True Then
            telefono = "600000002"
        End If
        EnvioMensaje("+34", telefono, mensaje)
    End Sub

    ''' <summary>
    ''' Removes parentheses, whitespace and hyphens but keeps the plus sign, so "+34" with "600
    ''' 000-000" gives "+34600000000". The mensaje Replace acts on the two characters backslash and
    ''' n, since VB does not treat "\n" as an escape; each becomes %0A. The help window closes after
    ''' the chat opens.
    ''' </summary>
    Public Sub EnvioMensaje(ByVal prefijo As String, ByVal telefono As String, ByVal mensaje As String)
        Dim tlfn = prefijo + telefono
        tlfn = Regex.Replace(tlfn, "[()\s-]", String.Empty)
        mensaje = mensaje.Replace("\n", "%0A")
        Process.Start("https://api.whatsapp.com/send?phone=" & tlfn & "&text=" & mensaje)
        Me.Close()
    End Sub

#End Region

End Class
