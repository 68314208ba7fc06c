' Strongly typed access to the strings of Resources.resx.
Namespace My.Resources

    Friend Module Resources

        Private _gestor As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If _gestor Is Nothing Then _gestor = New Global.System.Resources.ResourceManager("CodigoBarras.Resources", GetType(Resources).Assembly)
                Return _gestor
            End Get
        End Property

        Friend ReadOnly Property span() As String
            Get
                Return ResourceManager.GetString("span")
            End Get
        End Property

        Friend ReadOnly Property PREDETERMINADO_SPA() As String
            Get
                Return ResourceManager.GetString("PREDETERMINADO_SPA")
            End Get
        End Property

        Friend ReadOnly Property OLEDBPROVIDER() As String
            Get
                Return ResourceManager.GetString("OLEDBPROVIDER")
            End Get
        End Property

        Friend ReadOnly Property strRUTA_BBDDINFORMES() As String
            Get
                Return ResourceManager.GetString("strRUTA_BBDDINFORMES")
            End Get
        End Property

        Friend ReadOnly Property OPCION_PUNTO() As String
            Get
                Return ResourceManager.GetString("OPCION_PUNTO")
            End Get
        End Property

        Friend ReadOnly Property strRUTA_BBDD() As String
            Get
                Return ResourceManager.GetString("strRUTA_BBDD")
            End Get
        End Property

        Friend ReadOnly Property strMDB_BBDD() As String
            Get
                Return ResourceManager.GetString("strMDB_BBDD")
            End Get
        End Property

        Friend ReadOnly Property sqlSELECT_ALLDISCO_PROCESADOR_EMPRESA() As String
            Get
                Return ResourceManager.GetString("sqlSELECT_ALLDISCO_PROCESADOR_EMPRESA")
            End Get
        End Property

        Friend ReadOnly Property strDISCO_DUR() As String
            Get
                Return ResourceManager.GetString("strDISCO_DUR")
            End Get
        End Property

        Friend ReadOnly Property strPROCESADOR() As String
            Get
                Return ResourceManager.GetString("strPROCESADOR")
            End Get
        End Property

    End Module

End Namespace
