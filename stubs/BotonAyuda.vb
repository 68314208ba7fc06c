' Stand-in for the outside BotonAyuda control (a help button that opens the online help page
' named by WebAyuda). The library can't be had here: a plain button that keeps the address
' and opens it with Process.Start when clicked.
Namespace Global.BotonAyuda

    Public Class BotonAyuda
        Inherits System.Windows.Forms.Button

        Public Property WebAyuda As String = ""

        Protected Overrides Sub OnClick(e As System.EventArgs)
            MyBase.OnClick(e)
            If WebAyuda <> "" Then
                Try
                    System.Diagnostics.Process.Start(WebAyuda)
                Catch ex As System.Exception
                End Try
            End If
        End Sub
    End Class

End Namespace
