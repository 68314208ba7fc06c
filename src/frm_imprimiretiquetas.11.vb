' Defines Etiqueta, a settings holder nested inside the frm_imprimiretiquetas form. Each public
' property reads or writes one private field with no validation, conversion or side effects, so
' any value a caller sets comes back unchanged and the order of assignments never matters. Because
' the class is nested, code outside the form refers to it as frm_imprimiretiquetas.Etiqueta.
Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form
#Region "Etiqueta"
    Partial Public Class Etiqueta
#Region "Parametros des configuracion del a impresora"
#Region "Variables"
        ''' <summary>
        ''' Each field backs exactly one property below. Until set, the fields hold the language
        ''' defaults: False for the two flags and 0 for every Integer.
        ''' </summary>
        Private c_codigobarras_negrita As Boolean
        Private c_codigobarras_centrado As Boolean
        ''' <summary>
        ''' The six single-letter fields are plain Integers stored independently, with nothing here
        ''' relating them to each other or to the sizes below.
        ''' </summary>
        Private c_a As Integer
        Private c_b As Integer
        Private c_c As Integer
        Private c_d As Integer
        Private c_e As Integer
        Private c_f As Integer
        ''' <summary>
        ''' Filas and Columnas start at 0, so a freshly created Etiqueta describes a sheet with no
        ''' rows or columns until both are assigned.
        ''' </summary>
        Private c_filas As Integer
        Private c_columnas As Integer
        Private c_altoetiqueta As Integer
        Private c_anchoetiqueta As Integer
        Private c_altopapel As Integer
        Private c_anchopapel As Integer
        ''' <summary>
        ''' Starts as Nothing, not an empty string, so readers of Impresora should handle both.
        ''' </summary>
        Private c_impresora As String
        ''' <summary>
        ''' Defaults to DateTime.MinValue until Fecha is assigned.
        ''' </summary>
        Private c_fecha As DateTime
#End Region
#Region "Propiedades"
        ''' <summary>
        ''' Like every property in this region, the setter stores Value directly, so later reads
        ''' return exactly what was last written.
        ''' </summary>
        Public Property Codigobarras_negrita() As Boolean
            Get
                Return c_codigobarras_negrita
            End Get
            Set
                c_codigobarras_negrita = Value
            End Set
        End Property
        Public Property Codigobarras_centrado() As Boolean
            Get
                Return c_codigobarras_centrado
            End Get
            Set
                c_codigobarras_centrado = Value
            End Set
        End Property
        ''' <summary>
        ''' Any Integer is accepted, negative or zero included, because the setter performs no range
        ''' check.
        ''' </summary>
        Public Property A() As Integer
            Get
                Return c_a
            End Get
            Set
                c_a = Value
            End Set
        End Property
        Public Property B() As Integer
            Get
                Return c_b
            End Get
            Set
                c_b = Value
            End Set
        End Property
        Public Property C() As Integer
            Get
                Return c_c
            End Get
            Set
                c_c = Value
            End Set
        End Property
        Public Property D() As Integer
            Get
                Return c_d
            End Get
            Set
                c_d = Value
            End Set
        End Property
        Public Property E() As Integer
            Get
                Return c_e
            End Get
            Set
                c_e = Value
            End Set
        End Property
        Public Property F() As Integer
            Get
                Return c_f
            End Get
            Set
                c_f = Value
            End Set
        End Property
        ''' <summary>
        ''' A value of 0 or less is stored as given. For example, Filas = 0 reads back as 0.
        ''' </summary>
        Public Property Filas() As Integer
            Get
                Return c_filas
            End Get
            Set
                c_filas = Value
            End Set
        End Property
        Public Property Columnas() As Integer
            Get
                Return c_columnas
            End Get
            Set
                c_columnas = Value
            End Set
        End Property
        ''' <summary>
        ''' The label and paper sizes are kept separately, and assigning one never adjusts another.
        ''' </summary>
        Public Property Altoetiqueta() As Integer
            Get
                Return c_altoetiqueta
            End Get
            Set
                c_altoetiqueta = Value
            End Set
        End Property
        Public Property Anchoetiqueta() As Integer
            Get
                Return c_anchoetiqueta
            End Get
            Set
                c_anchoetiqueta = Value
            End Set
        End Property
        Public Property Altopapel() As Integer
            Get
                Return c_altopapel
            End Get
            Set
                c_altopapel = Value
            End Set
        End Property
        Public Property Anchopapel() As Integer
            Get
                Return c_anchopapel
            End Get
            Set
                c_anchopapel = Value
            End Set
        End Property
        ''' <summary>
        ''' Stores the string reference as given, so Nothing, an empty string or any name is
        ''' accepted.
        ''' </summary>
        Public Property Impresora() As String
            Get
                Return c_impresora
            End Get
            Set
                c_impresora = Value
            End Set
        End Property
        ''' <summary>
        ''' The DateTime is stored whole, and its Kind is left as the caller supplied it.
        ''' </summary>
        Public Property Fecha() As DateTime
            Get
                Return c_fecha
            End Get
            Set
                c_fecha = Value
            End Set
        End Property
#End Region
#End Region
    End Class
#End Region
End Class
