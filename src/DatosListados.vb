''' <summary>
''' One sheet of labels for the preview: each numbered slot (1 to the sheet's size) holds the
''' article name, the barcode text, the price and the size and colour line.
''' </summary>
Public Class DatosListados

    Public ReadOnly Textos As New SortedDictionary(Of Integer, String)
    Public ReadOnly Codigos As New SortedDictionary(Of Integer, String)
    Public ReadOnly Numeros As New SortedDictionary(Of Integer, Double)
    Public ReadOnly TallasColores As New SortedDictionary(Of Integer, String)

    Public Sub texto(ByVal posicion As Integer, ByVal valor As String)
        Textos(posicion) = valor
    End Sub

    Public Sub codigo(ByVal posicion As Integer, ByVal valor As String)
        Codigos(posicion) = valor
    End Sub

    Public Sub numero(ByVal posicion As Integer, ByVal valor As Double)
        Numeros(posicion) = valor
    End Sub

    Public Sub TallaColor(ByVal posicion As Integer, ByVal valor As String)
        TallasColores(posicion) = valor
    End Sub

End Class
