' Checks on what a user types.
Public Class Comprobaciones

    ''' <summary>Lets digits and control keys (backspace) through; any other key is dropped.</summary>
    Public Sub textoSoloNumeros(ByRef tecla As Char)
        If Not Char.IsDigit(tecla) And Not Char.IsControl(tecla) Then tecla = ChrW(0)
    End Sub

End Class
