' Each call deletes any earlier nombre.mdb beside the program, creates the file empty through
' SQLite and runs all of schema.sql from the test directory as one command. It returns the file's
' path.
Imports Mono.Data.Sqlite

''' <summary>Makes a database file from src/schema.sql where the program looks for it.</summary>
Public Module BaseDePrueba

    Public Function Crear(ByVal nombre As String) As String
        Dim fichero As String = IO.Path.Combine(Windows.Forms.Application.StartupPath, nombre & ".mdb")
        IO.File.Delete(fichero)
        Using conexion As New SqliteConnection("Data Source=" & fichero)
            conexion.Open()
            Using orden As New SqliteCommand(IO.File.ReadAllText(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "schema.sql")), conexion)
                orden.ExecuteNonQuery()
            End Using
        End Using
        Return fichero
    End Function

End Module
