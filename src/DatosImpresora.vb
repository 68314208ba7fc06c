''' <summary>Label format and printer name carried by each printer button of frmDiseñoFolio.</summary>
Public Class DatosImpresora
    Public ReadOnly formato_etiqueta As Integer
    Public ReadOnly nombre_impresora As String

    Public Sub New(ByVal formato_etiqueta As Integer, ByVal nombre_impresora As String)
        Me.formato_etiqueta = formato_etiqueta
        Me.nombre_impresora = nombre_impresora
    End Sub
End Class
