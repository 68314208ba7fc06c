' Defines Etiqueta, a settings holder nested inside the frm_imprimiretiquetas form. Each public
' property reads or writes one private field with no validation, conversion or side effects, so
' any value a caller sets comes back unchanged and the order of assignments never matters. Because
' the class is nested, code outside the form refers to it as frm_imprimiretiquetas.Etiqueta.
Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form
#Region "Etiqueta"
    Partial Public Class Etiqueta
#Region "Parametros des configuracion del a impresora"
#Region "Propiedades"
        ''' <summary>
        ''' Like every property in this region, the setter stores Value directly, so later reads
        ''' return exactly what was last written.
        ''' </summary>
        Public Property Codigobarras_negrita() As Boolean
            Get
                Return _codigobarras_negrita
            End Get
            Set
                _codigobarras_negrita = Value
            End Set
        End Property
        Public Property Codigobarras_centrado() As Boolean
            Get
                Return _codigobarras_centrado
            End Get
            Set
                _codigobarras_centrado = Value
            End Set
        End Property
        ''' <summary>
        ''' Any Integer is accepted, negative or zero included, because the setter performs no range
        ''' check.
        ''' </summary>
        Public Property A() As Integer
            Get
                Return _espacio
            End Get
            Set
                _espacio = Value
            End Set
        End Property
        Public Property B() As Integer
            Get
                Return _margenconstante
            End Get
            Set
                _margenconstante = Value
            End Set
        End Property
        Public Property C() As Integer
            Get
                Return _margencodigodetodoslosdemas
            End Get
            Set
                _margencodigodetodoslosdemas = Value
            End Set
        End Property
        Public Property D() As Integer
            Get
                Return _margentalla_color
            End Get
            Set
                _margentalla_color = Value
            End Set
        End Property
        Public Property E() As Integer
            Get
                Return _margenpvp
            End Get
            Set
                _margenpvp = Value
            End Set
        End Property
        Public Property F() As Integer
            Get
                Return _margencod_detodoslosdemas
            End Get
            Set
                _margencod_detodoslosdemas = Value
            End Set
        End Property
        ''' <summary>
        ''' A value of 0 or less is stored as given. For example, Filas = 0 reads back as 0.
        ''' </summary>
        Public Property Filas() As Integer
            Get
                Return _filas
            End Get
            Set
                _filas = Value
            End Set
        End Property
        Public Property Columnas() As Integer
            Get
                Return _columnas
            End Get
            Set
                _columnas = Value
            End Set
        End Property
        ''' <summary>
        ''' The label and paper sizes are kept separately, and assigning one never adjusts another.
        ''' </summary>
        Public Property Altoetiqueta() As Integer
            Get
                Return _altoetiqueta
            End Get
            Set
                _altoetiqueta = Value
            End Set
        End Property
        Public Property Anchoetiqueta() As Integer
            Get
                Return _anchoetiqueta
            End Get
            Set
                _anchoetiqueta = Value
            End Set
        End Property
        Public Property Altopapel() As Integer
            Get
                Return _altopapel
            End Get
            Set
                _altopapel = Value
            End Set
        End Property
        Public Property Anchopapel() As Integer
            Get
                Return _anchopapel
            End Get
            Set
                _anchopapel = Value
            End Set
        End Property
        ''' <summary>
        ''' Stores the string reference as given, so Nothing, an empty string or any name is
        ''' accepted.
        ''' </summary>
        Public Property Impresora() As String
            Get
                Return _impresora
            End Get
            Set
                _impresora = Value
            End Set
        End Property
        ''' <summary>
        ''' The DateTime is stored whole, and its Kind is left as the caller supplied it.
        ''' </summary>
        Public Property Fecha() As DateTime
            Get
                Return _fecha
            End Get
            Set
                _fecha = Value
            End Set
        End Property
#End Region
#End Region
    End Class
#End Region
End Class
