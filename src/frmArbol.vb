' Holds the state of the question-tree form and gives two ways to build it: from a connection and
' settings the caller supplies, or by opening its own connection. Both constructors end with the
' connection, the disco and proc values, a Redimensionar object and a Colorear object set, then
' read the database name and call lanzarPrincipal. Fields such as nivelActual, indiceSeleccionado,
' the reading and highlight positions and arrListFilteredNodes start at fixed values, so each new form
' begins with no selection, no reading progress and no search hits.
Imports System.Data
Imports System.Data.OleDb


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmArbol
    Inherits System.Windows.Forms.Form

    Dim conexion As OleDbConnection
    Dim objConex As ConexionBD
    Dim disco As String
    Dim proc As String
    Dim _reTamaño As Redimensionar
    Dim nombreBD As String = ""
    Private _coloreado As Colorear
    Private _ancho As Double
    Private _alto As Double
    Private _idiomaTrad As String
    Private _idioma As Idiomas
    Private _claveBD As String
    ''' <summary>
    ''' Shared, so one slot serves every frmArbol in the process rather than one per form.
    ''' </summary>
    Private Shared _instancia As frmArbol
    Dim components As System.ComponentModel.IContainer
    Private WithEvents LocucionVozMiniTexto1 As LocucionVoz.LocucionVozMiniTexto
    Private WithEvents LocucionVozTextoLectura As LocucionVoz.LocucionVozTexto
    Friend WithEvents Button17 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents Button22 As Button
    Friend WithEvents Button34 As Button
    Friend WithEvents Button35 As Button
    Friend WithEvents Button36 As Button
    Friend WithEvents Button23 As Button
    Friend WithEvents Button29 As Button
    Friend WithEvents Button30 As Button
    Friend WithEvents Button31 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button19 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents Button37 As Button
    Friend WithEvents btnMostrarTeclado As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button18 As Button
    Private dst As DataSet
    Private dtDatos As DataTable
    ''' <summary>
    ''' Public, so code outside the form can read or replace the list of nested Categoria items.
    ''' </summary>
    Public lstCategoria As List(Of frmArbol.Categoria)
    Private primeraCarga As Boolean = True
    Private nivelActual As Integer = 1
    Private textoAuxiliar1 As String = ""
    Private textoAuxiliar2 As String = ""
    Private textoAuxiliar3 As String = ""
    ''' <summary>
    ''' Starts at -1 rather than 0, so the first item (index 0) is not taken as already selected.
    ''' </summary>
    Private indiceSeleccionado As Integer = -1
    Private textoLeido As String = ""
    Private posicionLectura As Integer = 0
    Private posicionResalto As Integer = 0
    Private textoResaltado As String = ""
    Private contadorBarra As Integer = 0
    Private txtBuscar1 As TextBox
    ''' <summary>
    ''' Created empty with the field, so hits can be added or counted before any search without a
    ''' Nothing check.
    ''' </summary>
    Private arrListFilteredNodes As List(Of TreeNode) = New List(Of TreeNode)()

    ''' <summary>
    ''' The caller supplies an open connection and the other settings, so nothing here opens or
    ''' closes a connection.
    ''' </summary>
    Public Sub New(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String)

        Me.conexion = conexion
        Me.disco = disco
        Me.proc = proc
        Me._reTamaño = tamaño
        Me._idiomaTrad = idiomaTrad
        ' Joins the two strings with no separator: disco "C" and proc "X1" give "CX1".
        Me._claveBD = Me.disco & Me.proc

        ' The ConexionBD wrapper must exist before obtenerNombreBD runs on the next line.
        Me.objConex = New ConexionBD(Me.conexion)
        Me.nombreBD = obtenerNombreBD()

        ' The last argument is the assembly name, a dot, and the form's full type name with its
        ' namespace. Colorear gets the same value from both constructors.
        _coloreado = New Colorear(Me.conexion, Me.disco, Me.proc, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "." & Me.GetType().ToString)
        ' inicializarTraduccion runs after lanzarPrincipal, once the main setup has finished.
        ' Only this constructor stores _idiomaTrad, sets _claveBD and calls
        ' inicializarTraduccion.
        lanzarPrincipal()
        inicializarTraduccion()

    End Sub

    ''' <summary>
    ''' Builds everything itself instead of receiving it, in this order: disco and proc first, then
    ''' the connection, then the objects that take both.
    ''' </summary>
    Public Sub New()

        ' Reads disco and proc before any object that takes them is created.
        ObtenerDisco_Procesador(Me.disco, Me.proc)
        ' The connection is taken from the wrapper that AbrirConexion returns, so conexion and
        ' objConex refer to the same connection.
        Me.objConex = ConexionBD.AbrirConexion()
        Me.conexion = objConex._conexion
        ' Redimensionar is created here from the new connection. The other constructor uses the
        ' one passed in by the caller.
        Me._reTamaño = New Redimensionar(Me.conexion, disco, proc)
        _coloreado = New Colorear(Me.conexion, Me.disco, Me.proc, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "." & Me.GetType().ToString)
        Me.nombreBD = obtenerNombreBD()
        lanzarPrincipal()
    End Sub

End Class
