' Turns a code into the text that a barcode font draws: Code 128 set B (start, data, check
' character and stop, in the "Code 128" font's character table) and Code 39 (capitals, digits and
' - . space $ / + %, framed by the caller with the asterisks of the settings).
Public Module CodigosBarras

    Public Function Code128(ByVal codigo As String) As String
        Dim suma As Integer = 104
        Dim i As Integer
        For i = 1 To Len(codigo)
            suma += (AscW(Mid(codigo, i, 1)) - 32) * i
        Next
        Return ChrW(104 + 100) & codigo & CaracterCode128(suma Mod 103) & ChrW(106 + 100)
    End Function

    Private Function CaracterCode128(ByVal valor As Integer) As String
        If valor < 95 Then Return ChrW(valor + 32)
        Return ChrW(valor + 100)
    End Function

    Public Function Code39(ByVal codigo As String) As String
        Dim resultado As String = ""
        For Each caracter As Char In UCase(codigo)
            If "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%".Contains(caracter) Then resultado &= caracter
        Next
        Return resultado
    End Function

End Module
