' Stand-in for System.Data.OleDb (Access .mdb files through the ACE/Jet provider), which Mono does
' not implement. The same class names hand the SQL on to SQLite through Mono.Data.Sqlite, on the
' file named by the Data Source of the connection string; a backslash path is read as a path of
' this machine. Only the members that the program calls are here.
Imports Mono.Data.Sqlite
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private _cadena As String = ""
        Friend Sqlite As New SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cadena As String)
            ConnectionString = cadena
        End Sub

        Public Property ConnectionString As String
            Get
                Return _cadena
            End Get
            Set(ByVal value As String)
                _cadena = value
                Sqlite = New SqliteConnection("Data Source=" & DataSource.Replace("\"c, IO.Path.DirectorySeparatorChar) & ";FailIfMissing=True")
            End Set
        End Property

        Public ReadOnly Property DataSource As String
            Get
                For Each parte As String In _cadena.Split(";"c)
                    Dim par() As String = parte.Split("="c)
                    If par.Length = 2 AndAlso par(0).Trim().ToLower() = "data source" Then Return par(1).Trim()
                Next
                Return ""
            End Get
        End Property

        Public ReadOnly Property Database As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(DataSource.Replace("\"c, "/"c))
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Ejecutar(Function()
                         Sqlite.Open()
                         Return 0
                     End Function)
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite.Dispose()
        End Sub

        ' SQLite's errors reach the callers as the OleDbException that they catch.
        Friend Shared Function Ejecutar(Of T)(ByVal accion As Func(Of T)) As T
            Try
                Return accion()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Friend ReadOnly Orden As New SqliteCommand
        Private _conexion As OleDbConnection

        Public Sub New()
        End Sub

        Friend Sub New(ByVal orden As SqliteCommand)
            Me.Orden = orden
        End Sub

        Public Sub New(ByVal sql As String, ByVal conexion As OleDbConnection)
            CommandText = sql
            Connection = conexion
        End Sub

        Public Property CommandText As String
            Get
                Return Orden.CommandText
            End Get
            Set(ByVal value As String)
                ' Unlike OLE DB, which passes the text on unchanged, this stub rewrites the text
                ' through Dialecto before storing it, so reading CommandText back gives the
                ' rewritten SQL. For example, "SELECT TOP 5 a FROM t" reads back as "SELECT a FROM
                ' t LIMIT 5".
                Orden.CommandText = Dialecto(value)
            End Set
        End Property

        ''' <summary>Jet and SQL Server SQL that SQLite reads otherwise: "SELECT TOP n ..." ends in "LIMIT n",
        ''' N'text' is 'text', a + beside a text literal joins texts (||), and "UPDATE [t] AS a SET a.col=..."
        ''' names its columns without the alias.</summary>
        Private Shared Function Dialecto(ByVal sql As String) As String
            Dim tope As Match = Regex.Match(sql, "^\s*select\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If tope.Success Then sql = "SELECT " & sql.Substring(tope.Length) & " LIMIT " & tope.Groups(1).Value
            Dim apodo As Match = Regex.Match(sql, "^\s*update\s+\S+\s+as\s+(\w+)\s", RegexOptions.IgnoreCase)
            If apodo.Success Then sql = Regex.Replace(sql, "\b" & apodo.Groups(1).Value & "\.", "")
            sql = Regex.Replace(sql, "'(?:[^']|'')*'(?:\s*\+)?|\+(?=\s*')", Function(m) If(m.Value.EndsWith("+"), m.Value.TrimEnd("+"c) & "||", m.Value))
            Return Regex.Replace(sql, "(?<=[=\s(,])N'", "'")
        End Function

        Public Property Connection As OleDbConnection
            Get
                Return _conexion
            End Get
            Set(ByVal value As OleDbConnection)
                _conexion = value
                ' Setting Nothing throws here, because value.Sqlite is read, whereas OleDbCommand
                ' accepts a null connection.
                Orden.Connection = value.Sqlite
            End Set
        End Property

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(Orden.Parameters)
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return OleDbConnection.Ejecutar(Function() Orden.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar() As Object
            Return OleDbConnection.Ejecutar(Function() Orden.ExecuteScalar())
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return OleDbConnection.Ejecutar(Function()
                                                Dim tabla As New DataTable
                                                ' Every row is loaded into a DataTable before the
                                                ' reader is returned, so the reader keeps no link to
                                                ' the connection. An OleDbDataReader instead reads
                                                ' forward from an open connection.
                                                Using lector As SqliteDataReader = Orden.ExecuteReader()
                                                    tabla.Load(lector)
                                                End Using
                                                Return New OleDbDataReader(tabla)
                                            End Function)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Orden.Dispose()
        End Sub
    End Class

    ''' <summary>OLE DB parameters go by position ("?"), so their names are not handed on.</summary>
    Public Class OleDbParameterCollection
        Private ReadOnly _lista As SqliteParameterCollection

        Friend Sub New(ByVal lista As SqliteParameterCollection)
            _lista = lista
        End Sub

        ''' <summary>
        ''' Nothing is returned here, whereas OleDbParameterCollection.AddWithValue returns the
        ''' added parameter.
        ''' </summary>
        Public Sub AddWithValue(ByVal nombre As String, ByVal valor As Object)
            _lista.Add(New SqliteParameter With {.Value = valor})
        End Sub
    End Class

    ''' <summary>The rows of a query, read in full when the command runs.</summary>
    Public Class OleDbDataReader
        Friend ReadOnly Filas As DataTable

        Friend Sub New(ByVal tabla As DataTable)
            Filas = tabla
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Friend ReadOnly Adaptador As SqliteDataAdapter

        Public Sub New(ByVal sql As String, ByVal conexion As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, conexion)
            Adaptador = New SqliteDataAdapter(SelectCommand.Orden)
        End Sub

        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Function Fill(ByVal tabla As DataTable) As Integer
            Return OleDbConnection.Ejecutar(Function() Adaptador.Fill(tabla))
        End Function

        Public Function Fill(ByVal datos As DataSet) As Integer
            Return OleDbConnection.Ejecutar(Function() Adaptador.Fill(datos))
        End Function

        Public Function Fill(ByVal datos As DataSet, ByVal nombreTabla As String) As Integer
            Return OleDbConnection.Ejecutar(Function() Adaptador.Fill(datos, nombreTabla))
        End Function

        Public Function Update(ByVal tabla As DataTable) As Integer
            Return OleDbConnection.Ejecutar(Function() Adaptador.Update(tabla))
        End Function

        Public WriteOnly Property InsertCommand As OleDbCommand
            Set(ByVal value As OleDbCommand)
                Adaptador.InsertCommand = value.Orden
            End Set
        End Property

        Public Sub Dispose()
            Adaptador.Dispose()
        End Sub
    End Class

    ''' <summary>Writes the insert, update and delete commands of an adapter from its select.</summary>
    Public Class OleDbCommandBuilder
        Private ReadOnly _constructor As SqliteCommandBuilder

        Public Sub New(ByVal adaptador As OleDbDataAdapter)
            _constructor = New SqliteCommandBuilder(adaptador.Adaptador)
        End Sub

        Public Function GetInsertCommand(ByVal usarNombresDeColumna As Boolean) As OleDbCommand
            Return New OleDbCommand(_constructor.GetInsertCommand(usarNombresDeColumna))
        End Function

        Public Sub Dispose()
            _constructor.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Derives straight from ExternalException, not from DbException as System.Data.OleDb's does,
    ''' so a Catch of DbException does not catch it.
    ''' </summary>
    Public Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Public Sub New(ByVal mensaje As String, ByVal interna As Exception)
            MyBase.New(mensaje, interna)
        End Sub
    End Class

End Namespace
