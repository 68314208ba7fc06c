' Sets up the label-printing form and reads settings from its databases. lanzarPrincipal builds a
' Colorear from the main connection and the user's settings, then colours and resizes the form.
' After that it records the form's size and whether editing is restricted. AbroConexionInformes
' and ObtenerDisco_Procesador build the same reports connection string from the startup folder.
' bCarga_Inicial_Finalizada is False while the connection opens and Colorear is built, and while
' translation runs.
Imports System.Data.OleDb
Imports System.IO
Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    Private dtConexionBD As OleDbConnection
    Dim cConexionInformes As OleDbConnection
    Private cUsuario As String
    Private cDatosConfiguracion As String
    Private dAnchoInicial As Double
    Private dAltoInicial As Double
    Private cIdioma As String
    Private idioma As Idiomas
    Private bCarga_Inicial_Finalizada As Boolean
    Private bRestriccionModificacion As Boolean

    Public Sub lanzarPrincipal()
        bCarga_Inicial_Finalizada = False
        Colores = New Colorear(conexion, strdisco, strproc, Reflection.Assembly.GetExecutingAssembly.GetName.Name +
            My.Resources.span + Me.GetType.ToString)
        bCarga_Inicial_Finalizada = True
        Colores.ColorearFormulario(Me)
        Redimensionar.CambiarTamaño(Me, Me.Width, Me.Height,
                        Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True)
        ' Read after CambiarTamaño, so the stored size is the one already fitted to the primary
        ' screen's working area.
        dAnchoInicial = Me.Width
        dAltoInicial = Me.Height
        bRestriccionModificacion = Colores.ObtenerRestriccionModificar(Me.Name)
    End Sub
    Private Sub TraducirFormulario()
        ' Translation is skipped when the language matches the default Spanish resource value.
        If idiomaTraduccion <> My.Resources.PREDETERMINADO_SPA Then
            bCarga_Inicial_Finalizada = False
            Me.idioma = New Idiomas
            idioma.TraducirFormulario(conexion, Me)
            bCarga_Inicial_Finalizada = True
        End If
    End Sub


    Public Sub AbroConexionInformes()
        Dim cCadenaConexionInformes As String = My.Resources.OLEDBPROVIDER + System.Windows.Forms.Application.StartupPath + My.Resources.strRUTA_BBDDINFORMES
        ' The connection is only created here, not opened.
        cConexionInformes = New OleDbConnection(cCadenaConexionInformes)
    End Sub

    ' Obtengo el nombre de la base de datos actual.
    Public Function obtenerNombreBD() As String
        Dim nombreBaseDatos As String = ""
        ' Keeps the data source's file name up to its first OPCION_PUNTO separator.
        nombreBaseDatos = Split(Path.GetFileName(conexion.DataSource), My.Resources.OPCION_PUNTO)(0)
        ' If the lower-cased connection string contains either path resource, the connection's
        ' Database property replaces the file-derived name.
        If LCase(conexion.ConnectionString).Contains(My.Resources.strRUTA_BBDD) Or LCase(conexion.ConnectionString).Contains(My.Resources.strMDB_BBDD) Then
            nombreBaseDatos = conexion.Database
        End If

        ' Returned in upper case, and an empty name stays empty.
        Return UCase(nombreBaseDatos)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is disposed only on explicit disposal, and the base Dispose still runs in
            ' Finally if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens its own reports connection instead of using cConexionInformes. Both outputs stay empty
    ''' when the query returns no row.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""

        Dim strCadenaConexion As String
        Dim strSQL As String

        'Hay que realizar la conexión a la base de datos.
        strCadenaConexion = My.Resources.OLEDBPROVIDER + System.Windows.Forms.Application.StartupPath + My.Resources.strRUTA_BBDDINFORMES

        'Creación del obj OleDbCOnnection
        Dim MiConexion As New OleDb.OleDbConnection(strCadenaConexion)

        'Abro la conexión.
        MiConexion.Open()
        'Comienzo a sacar la informacion de la tabla
        Dim Micons As New ConexionBD(MiConexion)

        strSQL = My.Resources.sqlSELECT_ALLDISCO_PROCESADOR_EMPRESA
        Dim resp As DataTableReader = Micons.ConsultaBD_DataTableReader(strSQL)
        ' Only the first row is read.
        If resp.Read() Then
            disco = CStr(resp(My.Resources.strDISCO_DUR))
            procesador = CStr(resp(My.Resources.strPROCESADOR))
        End If

        MiConexion.Close()

    End Sub


End Class
