' Instance creates or reactivates one shared tree window, and its arguments reach the constructor
' only on first creation. lanzarPrincipal fills the tree, applies the colours and then fits the
' form to the primary screen's working area. Disk and processor identifiers come from the Access
' file beside the executable. The database name comes from the connection held in conexion, which
' translation also uses.
Partial Public Class frmArbol
    Inherits System.Windows.Forms.Form

    Private tamañoFormulario As Redimensionar
    Private colorFormulario As Colorear
    Private idiomaTrad As String
    Private idiomas As Idiomas
    Private Shared mi_frm_formularioHijo As frmArbol

    'Requerido por el Diseñador de Windows Forms

    ''' <summary>
    ''' Later calls ignore all arguments and only bring the existing window to the front with
    ''' Activate.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDb.OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String) As frmArbol
        Get
            If mi_frm_formularioHijo Is Nothing Then
                mi_frm_formularioHijo = New frmArbol(conexion, disco, proc, tamaño, idiomaTrad)
            Else
                mi_frm_formularioHijo.Activate()
            End If
            Return mi_frm_formularioHijo
        End Get
    End Property

    Public Sub lanzarPrincipal()
        InitializeComponent()
        _coloreado.ColorearFormulario(Me)

        'llamo a la función que redimensiona el formulario.
        _reTamaño.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True)
    End Sub

    ''' <summary>
    ''' Both outputs are reset first, so they stay empty when the table has no rows or the
    ''' connection cannot open; only the first row is read.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        Dim conex As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source = " & Application.StartupPath & "\CodigoBarras.mdb"
        Try
            Dim con As New OleDb.OleDbConnection(conex)
            con.Open()
            Dim conBD As New ConexionBD(con)
            Dim rs As DataTableReader = conBD.ConsultaBD_DataTableReader("SELECT DISCO, PROCESADOR FROM DATOS_USUARIO")
            If rs.Read Then
                disco = CStr(rs("DISCO"))
                procesador = CStr(rs("PROCESADOR"))
            End If
            con.Close()
        Catch ex As Exception
            ' Any failure launches the .mdb file through its associated program instead of
            ' reporting the error.
            System.Diagnostics.Process.Start(Application.StartupPath + "\CodigoBarras.mdb")
        End Try
    End Sub

    Public Function obtenerNombreBD() As String
        Dim nombre_BD As String = ""
        ' The file name before the first dot is the default, e.g. a DataSource of
        ' C:\Datos\Ventas.mdb gives Ventas, returned as VENTAS.
        nombre_BD = Split(System.IO.Path.GetFileName(conexion.DataSource), ".")(0)
        ' When the connection string mentions Jet or accessdatabase, the connection's Database
        ' property replaces that name.
        If LCase(conexion.ConnectionString).Contains("microsoft.jet") Or LCase(conexion.ConnectionString).Contains("accessdatabase") Then
            nombre_BD = conexion.Database
        End If
        Return UCase(nombre_BD)
    End Function

    Private Sub inicializarTraduccion()
        ' The form is left untranslated when the language code is ESP.
        If _idiomaTrad <> "ESP" Then
            idiomas = New Idiomas
            idiomas.TraducirFormulario(Me.conexion, Me)
        End If
    End Sub

    'Descripción: función de sobreescritura que limpia la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
