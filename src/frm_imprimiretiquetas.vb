' Holds the state of the label-printing window and builds it: controls for product search,
' selection grids, a label-format panel and a start position, plus fields that track the chosen
' label, sheet position, printer and margins. A shared Instance property hands out one form,
' creating it on first use and only activating it on later calls. Both constructors follow the
' same order: take the disk and processor strings, join them into the local database name, open
' the report connection, read the database name, set up the sizing helper, run lanzarPrincipal and
' load the languages. They differ in whether the connection and sizing helper are passed in or
' created here.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Newtonsoft.Json.Linq
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' conexion is the OleDb connection the form was built with. The catalogue check in both
    ''' constructors reads the connection string through ConexionBD._conexion, not through this
    ''' field.
    ''' </summary>
    Dim conexion As OleDbConnection
    Dim Redimensionar As Redimensionar
    Dim Colores As Colorear
    ''' <summary>
    ''' Both constructors concatenate strdisco and strproc, in that order, into base_de_datos_local.
    ''' </summary>
    Dim strdisco As String
    Dim strproc As String
    Dim idiomaTraduccion As String
    Dim nombrebd As String
    Dim base_de_datos_local As String
    Dim Idiomas As Idiomas
    Dim Codigoidioma As Long
    Dim idiomaActual As String = ""
    Dim esCatalogoDeArticulos As Boolean = False
    ''' <summary>
    ''' The single form returned by Instance. Because it is Shared, every caller of Instance in the
    ''' application gets this one object.
    ''' </summary>
    Private Shared instancia As frm_imprimiretiquetas
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Borrar2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents LocucionVoz1 As LocucionVoz.LocucionVoz

    Dim ConexionBD As ConexionBD
    Dim identificador_empresa As String = ""
    Dim codigo_buscar As String = ""
    Dim kardex_documento As String = ""
    Dim codigoProducto As String
    Dim impresora As String
    Friend posicionInicial As System.Drawing.Point
    Friend tamañoInicial As System.Drawing.Size
    Friend WithEvents objpanel_Imp As ObjetoPanel
    ''' <summary>
    ''' These two fields are Public, so code outside the form can set them directly.
    ''' </summary>
    Public secuenciaCorte As String = ""
    Public puerto As String = ""

    ''' <summary>
    ''' Only the first call uses the five arguments to construct the form. Later calls ignore them,
    ''' call Activate on the existing window and return it. For example, a second call with a
    ''' different connection still returns the form bound to the first connection.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String) As frm_imprimiretiquetas
        Get
            If (instancia Is Nothing) Then
                instancia = New frm_imprimiretiquetas(conexion, disco, proc, tamaño, idiomaTrad)
            Else
                instancia.Activate()
            End If
            Return instancia
        End Get
    End Property
    Public Sub New(conexion As OleDbConnection, disco As String, proc As String, tamaño As Redimensionar, idiomaTrad As String)
        InitializeComponent()
        Me.conexion = conexion
        ' ConexionBD is constructed from the connection that was passed in, so the
        ' connection-string check below reads whatever that wrapper exposes as _conexion.
        Me.ConexionBD = New ConexionBD(Me.conexion)
        Me.strdisco = disco
        Me.strproc = proc
        Me.Redimensionar = tamaño
        Me.idiomaTraduccion = idiomaTrad
        Me.base_de_datos_local = strdisco & strproc
        ' AbroConexionInformes runs after base_de_datos_local is set and before obtenerNombreBD,
        ' lanzarPrincipal and cargo_idiomas.
        AbroConexionInformes()
        Me.nombrebd = obtenerNombreBD()
        Me.lanzarPrincipal()
        Me.TraducirFormulario()
        ' This assignment comes after cargo_idiomas, so the form always ends construction with
        ' Codigoidioma at -1, whatever that call did.
        Me.Codigoidioma = -1
        ' Or evaluates both Contains calls. When the condition holds, the form marks itself as a
        ' catalogue and replaces the empty idiomaActual with "Catalogo_de_articulos". Both
        ' catalogue names lead to that same value.
        If LCase(ConexionBD._conexion.ConnectionString).Contains("catalogo_de_articulos") Or
           LCase(ConexionBD._conexion.ConnectionString).Contains("catalogo_de_compras") Then
            esCatalogoDeArticulos = True
            idiomaActual = "Catalogo_de_articulos"
        End If
    End Sub


    ''' <summary>
    ''' This constructor creates its own context instead of taking it from the caller: disk and
    ''' processor strings, a connection from ConexionBD.AbrirConexion, and a Redimensionar built
    ''' from those.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The next line builds base_de_datos_local from whatever strdisco and strproc hold once
        ' this call returns.
        Me.ObtenerDisco_Procesador(strdisco, strproc)
        Me.base_de_datos_local = strdisco & strproc

        AbroConexionInformes()
        ' Here the wrapper is opened first and conexion is taken from its _conexion, the reverse
        ' of the other constructor's order.
        ConexionBD = ConexionBD.AbrirConexion()
        Me.conexion = ConexionBD._conexion

        Me.nombrebd = obtenerNombreBD()
        ' Redimensionar needs conexion, strdisco and strproc, so it must come after the lines that
        ' set all three.
        Me.Redimensionar = New Redimensionar(Me.conexion, Me.strdisco, Me.strproc)
        Me.lanzarPrincipal()
        ' Unlike the other constructor, this one never sets Codigoidioma, so it keeps the Long
        ' default of 0.
        Me.TraducirFormulario()
        If LCase(ConexionBD._conexion.ConnectionString).Contains("catalogo_de_articulos") Or
           LCase(ConexionBD._conexion.ConnectionString).Contains("catalogo_de_compras") Then
            esCatalogoDeArticulos = True
            idiomaActual = "Catalogo_de_articulos"
        End If
    End Sub

End Class
