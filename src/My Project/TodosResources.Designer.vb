' Strongly typed access to the strings of TodosResources.resx, which the assistant window reads.
Namespace My.Resources

    Friend Class TodosResources

        Private Shared _gestor As Global.System.Resources.ResourceManager

        Private Shared Function Texto(ByVal nombre As String) As String
            If _gestor Is Nothing Then _gestor = New Global.System.Resources.ResourceManager("CodigoBarras.TodosResources", GetType(TodosResources).Assembly)
            Return _gestor.GetString(nombre)
        End Function

        Friend Shared ReadOnly Property Trace_10() As String
            Get
                Return Texto("Trace_10")
            End Get
        End Property

        Friend Shared ReadOnly Property RutaBases() As String
            Get
                Return Texto("RutaBases")
            End Get
        End Property

        Friend Shared ReadOnly Property Con5() As String
            Get
                Return Texto("Con5")
            End Get
        End Property

        Friend Shared ReadOnly Property Consulta7() As String
            Get
                Return Texto("Consulta7")
            End Get
        End Property

        Friend Shared ReadOnly Property discoDr() As String
            Get
                Return Texto("discoDr")
            End Get
        End Property

        Friend Shared ReadOnly Property procesadorDr() As String
            Get
                Return Texto("procesadorDr")
            End Get
        End Property

        Friend Shared ReadOnly Property Con7() As String
            Get
                Return Texto("Con7")
            End Get
        End Property

        Friend Shared ReadOnly Property Español2() As String
            Get
                Return Texto("Español2")
            End Get
        End Property

        Friend Shared ReadOnly Property Oledb2() As String
            Get
                Return Texto("Oledb2")
            End Get
        End Property

        Friend Shared ReadOnly Property Oledb4() As String
            Get
                Return Texto("Oledb4")
            End Get
        End Property

        Friend Shared ReadOnly Property resourceString() As String
            Get
                Return Texto("resourceString")
            End Get
        End Property

        Friend Shared ReadOnly Property Ayuda1() As String
            Get
                Return Texto("Ayuda1")
            End Get
        End Property

    End Class

End Namespace
