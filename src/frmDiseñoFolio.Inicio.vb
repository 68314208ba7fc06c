' Sets up the data connections and display settings for a sheet-layout designer form. Each
' constructor first settles the drive and path, the reports connection and the business
' connection, then derives the database name, then calls lanzarPrincipal for colours and sizing
' and TraducirFormulario for translation. This order matters because obtenerNombreBD reads
' conexion and lanzarPrincipal uses tamaño and conexion. Instance keeps one form in a shared field
' and reactivates it on later calls. restriccionPaso is set to False during the colouring and
' translation setup and back to True after it.
Imports System.Data.OleDb
Imports System.Reflection
Imports System.ComponentModel

Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form


    Private conexion As OleDb.OleDbConnection
    Private conexionInformes As OleDb.OleDbConnection
    Private tamaño As Redimensionar
    Private colores As Colorear
    Private disco As String
    Private procesador As String
    Private anchoForm As Double
    Private altoForm As Double
    Private _codigoIdiomaTraducir As String
    Private codPath As String
    Private nombreBD As String
    Private numTableros_ As Long
    Private icodLista As Integer

    Private LLAMADOR_FRMPRINCIPAL As String = "?{!@#$%^&*("
    Private _moduloTitularAforo As Boolean = False

    Public Sub New(conexion As OleDbConnection, disco As String, proc As String, tamaño As Redimensionar, idiomaTrad As String, codigolista As Integer)
        InitializeComponent()
        Me.conexion = conexion
        ' Wraps the same connection in ConexionBD, and the mode check below reads the connection
        ' string through this wrapper.
        Me._conexion = New ConexionBD(Me.conexion)

        Me.disco = disco
        Me.procesador = proc
        Me.tamaño = tamaño
        Me._codigoIdiomaTraducir = idiomaTrad
        Me.icodLista = codigolista
        ' Plain concatenation with no separator, so a drive "C:" and a path "\Datos" give
        ' "C:\Datos".
        Me.codPath = Me.disco & Me.procesador

        ' Only builds the connection object and does not open it.
        Me.AbroConexionInformes()
        ' Must run after conexion is assigned, because obtenerNombreBD reads its DataSource and
        ' ConnectionString.
        Me.nombreBD = obtenerNombreBD() 'Obtenemos el nombre de la base de datos en uso

        Me.lanzarPrincipal()
        Me.TraducirFormulario()

        Me.numTableros_ = -1
        ' The connection string is lowercased before the search, and a match on either mode
        ' replaces the caller identifier.
        If LCase(Me._conexion._conexion.ConnectionString).Contains(MODO_TITULAR) _
            Or LCase(Me._conexion._conexion.ConnectionString).Contains(MODO_AFORO) Then
            Me._moduloTitularAforo = True
            Me.LLAMADOR_FRMPRINCIPAL = FORMULARIO_ORIGEN_PRINCIPAL_TITULAR_AFORO
        End If

    End Sub

    Public Sub New()
        InitializeComponent()
        ' Fills disco and procesador through ByRef from the local reports database. Both stay
        ' empty if the query returns no row.
        Me.ObtenerDisco_Procesador(Me.disco, Me.procesador)
        Me.codPath = Me.disco & Me.procesador
        Me.AbroConexionInformes()
        ' Here the wrapper opens the connection and conexion is taken from it, the reverse of the
        ' other constructor.
        Me._conexion = ConexionBD.AbrirConexion()

        conexion = _conexion._conexion
        conexion = _conexion._conexion
        conexion = _conexion._conexion
        conexion = _conexion._conexion


        Me.nombreBD = obtenerNombreBD() 'Obtenemos el nombre de la base de datos en uso

        ' Built here because no caller supplies a sizing helper, and it must exist before
        ' lanzarPrincipal calls CambiarTamaño.
        Me.tamaño = New Redimensionar(conexion, Me.disco, Me.procesador)

        Me.lanzarPrincipal()
        Me.TraducirFormulario()

        If LCase(Me._conexion._conexion.ConnectionString).Contains(MODO_TITULAR) _
            Or LCase(Me._conexion._conexion.ConnectionString).Contains(MODO_AFORO) Then
            Me._moduloTitularAforo = True
            Me.LLAMADOR_FRMPRINCIPAL = FORMULARIO_ORIGEN_PRINCIPAL_TITULAR_AFORO

        End If

    End Sub


    ''' <summary>
    ''' The first call builds the form. Later calls ignore every argument and only activate and
    ''' return the cached form.
    ''' </summary>
    Public Shared ReadOnly Property Instance(conexion As OleDbConnection, disco As String, proc As String, tamaño As Redimensionar, idiomaTrad As String, codigolista As Integer) As frmDiseñoFolio
        Get
            If (m_ChildForm Is Nothing) Then
                m_ChildForm = New frmDiseñoFolio(conexion, disco, proc, tamaño, idiomaTrad, codigolista)
            Else
                m_ChildForm.Activate()
            End If
            Return m_ChildForm
        End Get
    End Property
    Private Shared m_ChildForm As frmDiseñoFolio

    Public Sub lanzarPrincipal()

        Me.restriccionPaso = False


        ' The key passed to Colorear is the assembly name, a space and the full type name.
        Me.colores = New Colorear(conexion, Me.disco, Me.procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + " " + Me.GetType.ToString)
        Call colores.ColorearFormulario(Me)
        Me.restriccionPaso = True

        ' Resizes against the primary screen's working area. anchoForm and altoForm then record
        ' the size after the resize.
        Call tamaño.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True)
        Me.anchoForm = Me.Width
        Me.altoForm = Me.Height
        ' Reads the edit restriction from the colour helper, keyed by the form's Name.
        Me.restriccionModificar = Me.colores.ObtenerRestriccionModificar(Me.Name)
    End Sub


    Private Sub TraducirFormulario()
        ' Translation is skipped entirely when the code equals the default language code.
        If Not Me._codigoIdiomaTraducir = CODIGO_IDIOMA_TRADUCIR_DEFECTO Then

            Me.restriccionPaso = False

            Me.idioma = New Idiomas()
            Me.idioma.TraducirFormulario(conexion, Me)

            Me.restriccionPaso = True
        End If

    End Sub

    Public Sub AbroConexionInformes()

        ' Builds the connection string by joining the provider text, the application's startup
        ' folder and the relative database path.
        Dim cons As String = PROVEEDOR_BASE_DATOS + Application.StartupPath + RUTA_BASE_DATOS_INFORMES
        Me.conexionInformes = New OleDbConnection(cons)

    End Sub

    ''' <summary>
    ''' Función para abrir la conexion con la base de datos INFORMES y obtener el disco
    ''' y la ruta de la base de datos
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)

        ' Cleared first so the caller receives empty strings when the query returns no row.
        disco = ""
        procesador = ""

        Dim cons As String = PROVEEDOR_BASE_DATOS + Application.StartupPath + RUTA_BASE_DATOS_INFORMES
        Dim newConexionInformes = New OleDbConnection(cons)
        newConexionInformes.Open()
        Dim cn As New ConexionBD(newConexionInformes)
        Dim reader As DataTableReader
        reader = cn.ConsultaBD_DataTableReader(CONSULTA_RUTA_BD)
        ' Only the first row of the result is read.
        If reader.Read Then
            disco = CType(reader(CAMPO_DISCO), String)
            procesador = CType(reader(CAMPO_RUTA), String)
        End If
        newConexionInformes.Close()
    End Sub


    'Metodo que nos devuelve el nombre de la base de datos que estamos usando
    'Si tenemos 'C:\Bases de Datos\Reservas.accdb', lo convertirá a 'RESERVAS'
    'Más información http://stackoverflow.com/questions/2505604/how-to-convert-full-path-into-name-of-file
    Public Function obtenerNombreBD() As String
        Dim nombreBase As String = ""

        nombreBase = Split(System.IO.Path.GetFileName(conexion.DataSource), EXTENSION_FICHERO_MDB)(0)

        If LCase(Me.conexion.ConnectionString).Contains(MODO_TITULAR) _
            Or LCase(Me.conexion.ConnectionString).Contains(MODO_AFORO) Then
            ' In titular or aforo mode the connection's Database property replaces the name taken
            ' from the file.
            nombreBase = Me.conexion.Database
        End If

        obtenerNombreBD = UCase(nombreBase)


    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The designer components are released only on an explicit dispose, and the base class
            ' is disposed even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '''''''''''''''''''' Declaracion GV

    Private necesitaConfigurarCabecera As Boolean = False
    Private necesitaConfigurarImagen As Boolean = False
    Private necesitaConfigurarPieFolio As Boolean = False
    Private _conexion As ConexionBD
    Private dataSetImps As DataSet = New DataSet
    Private _esImagen As Boolean = False
    Private nombreImagen As String = ""
    Private idTabla As Long = -1
    Private tablaActualCabecera As String = ""
    Private restriccionModificar As Boolean = True
    Private restriccionPaso As Boolean = True
    Private cadTopes As String = ""
    Private numCopiaSeleccionada As Integer = 0
    Private anchoMaximoLinea As Integer = 78
    Private anchoMaximoCabecera As Integer = 78
    Private origenImagen As String = ""
    Private img As String = ""
    Private anchoMaximoReducido As Integer = 38
    Private cadenaConexion As String
    Private ConBase As ConexionBD
    Private bolmostraravisomigracion As Boolean
    Private strTextoMigracion As String = ""
    Private objPrintDocDiseno As Printing.PrintDocument
    Private _bd_local As String = fcr_bd_folio
    Private bd_etiqueta As Object
    Private extra3 As String = ""
    Private modo_del As String = ""
    Private modo_etiqueta As String = ""
    Private formato_etiqueta As Integer = 1
    Private margen_vertical As Integer = -1
    Private n_lineas As Integer
    Private altura_prod_etiq As Integer


End Class
