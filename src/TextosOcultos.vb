' Stand-in for the program's hidden-string tables: the forms read their own texts and SQL
' through these calls by number (qSql, Translate, ObtenerTextoTraduccion, Ficheros.ACiento and
' A.cd188035….cb129…). The tables are not part of this code; nothing is decoded and every call
' returns an empty text.
Public Module TextosOcultos

    Public Function qSql(ByVal numero As Integer) As String
        Return ""
    End Function

    Public Function Translate(ByVal numero As Integer) As String
        Return ""
    End Function

    Public Function ObtenerTextoTraduccion(ByVal numero As Integer) As String
        Return ""
    End Function

End Module

Public Module Ficheros

    Public Function ACiento(ByVal numero As String) As String
        Return ""
    End Function

End Module

Namespace A

    Public Class cd188035d643df823d8061b07a78f90de

        Public Shared Function cb12915521fa73a8e06a79dd9cbd913ee(ByVal numero As Integer) As String
            Return ""
        End Function

    End Class

End Namespace
