' Keeps the on/off state in sw and shows it by painting the active button green (cv) and the other
' silver. A click changes state only if the state differs, then raises CambiaValor. Setting Valor
' repaints the same way without raising it. Switching off hides and unchecks the Centrado box.
Public Class btnOnOff
    Dim cv As Color = Color.FromArgb(192, 255, 192)
    Dim cf As Color = Color.Silver
    Dim sw As Boolean
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Event CambiaValor()
    Public Event Centrado_CheckedChanged()
    Public Property Valor() As Boolean
        Get
            Valor = sw
        End Get
        Set(ByVal value As Boolean)
            sw = value
            If sw Then
                cmdOn.BackColor = cv
                cmdOff.BackColor = cf
                chkCentrado.Visible = True
            Else
                cmdOn.BackColor = cf
                cmdOff.BackColor = cv
                chkCentrado.Visible = False
                ' If the box was checked, this raises Centrado_CheckedChanged even though
                ' CambiaValor is not raised.
                chkCentrado.Checked = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stays -1 until the host sets it; the control itself never reads it.
    ''' </summary>
    Public Property Linea As Int32 = -1

    Private Sub cmdOn_Click(sender As Object, e As EventArgs) Handles cmdOn.Click
        If sw = False Then
            cmdOn.BackColor = cv
            cmdOff.BackColor = cf
            chkCentrado.Visible = True
            sw = True
            RaiseEvent CambiaValor()
        End If
    End Sub

    Private Sub cmdOff_Click(sender As Object, e As EventArgs) Handles cmdOff.Click
        If sw = True Then
            cmdOn.BackColor = cf
            cmdOff.BackColor = cv
            chkCentrado.Visible = False
            sw = False
            ' Unchecking before RaiseEvent means that, when switching off while centred, the host
            ' gets Centrado_CheckedChanged first, then CambiaValor.
            chkCentrado.Checked = False
            RaiseEvent CambiaValor()
        End If
    End Sub

    Private Sub chkCentrado_CheckedChanged(sender As Object, e As EventArgs) Handles chkCentrado.CheckedChanged
        RaiseEvent Centrado_CheckedChanged()
    End Sub
End Class
