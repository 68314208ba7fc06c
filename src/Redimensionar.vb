Imports System.Data.OleDb

''' <summary>
''' Fits a form designed at one size to another: the form and each of its controls are moved and
''' resized by the ratio of the new width and height to the designed ones.
''' </summary>
Public Class Redimensionar

    Private _conexion As OleDbConnection
    Private _disco As String
    Private _procesador As String

    Public Sub New(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal procesador As String)
        _conexion = conexion
        _disco = disco
        _procesador = procesador
    End Sub

    ''' <summary>
    ''' Scales frm from ancho x alto to nuevoAncho x nuevoAlto. With escalarFuentes the fonts of
    ''' the controls grow or shrink by the smaller of the two ratios as well.
    ''' </summary>
    Public Sub CambiarTamaño(ByVal frm As Form, ByVal ancho As Integer, ByVal alto As Integer, ByVal nuevoAncho As Integer, ByVal nuevoAlto As Integer, ByVal escalarFuentes As Boolean)
        If ancho <= 0 OrElse alto <= 0 OrElse nuevoAncho <= 0 OrElse nuevoAlto <= 0 Then Exit Sub
        Dim rx As Double = nuevoAncho / ancho
        Dim ry As Double = nuevoAlto / alto
        frm.SuspendLayout()
        For Each c As Control In frm.Controls
            EscalarControl(c, rx, ry, escalarFuentes)
        Next
        frm.Width = nuevoAncho
        frm.Height = nuevoAlto
        frm.ResumeLayout()
    End Sub

    Private Sub EscalarControl(ByVal c As Control, ByVal rx As Double, ByVal ry As Double, ByVal escalarFuentes As Boolean)
        For Each hijo As Control In c.Controls
            EscalarControl(hijo, rx, ry, escalarFuentes)
        Next
        c.Left = CInt(c.Left * rx)
        c.Top = CInt(c.Top * ry)
        c.Width = CInt(c.Width * rx)
        c.Height = CInt(c.Height * ry)
        If escalarFuentes Then
            Dim tamañoFuente As Single = CSng(c.Font.Size * Math.Min(rx, ry))
            If tamañoFuente > 0 Then c.Font = New Font(c.Font.FontFamily, tamañoFuente, c.Font.Style)
        End If
    End Sub

End Class
