' Start of the program: the main window, or the window named by the first argument
' (frmImprimirProductos, frmMenuAyuda, frmArbol or frmAsistente), each through its parameterless New.
Module Programa

    <STAThread()>
    Sub Main(ByVal argumentos As String())
        Application.EnableVisualStyles()
        Dim ventana As Form
        Select Case If(argumentos.Length > 0, argumentos(0), "")
            Case "frmImprimirProductos" : ventana = New frmImprimirProductos()
            Case "frmMenuAyuda" : ventana = New frmMenuAyuda()
            Case "frmArbol" : ventana = New frmArbol()
            Case "frmAsistente" : ventana = New frmAsistente()
            Case Else : ventana = New frm_principal()
        End Select
        Application.Run(ventana)
    End Sub

End Module
