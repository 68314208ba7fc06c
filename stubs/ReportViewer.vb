' Stand-in for Microsoft's Report Viewer control (Microsoft.Reporting.WinForms), which is not to
' be had here and renders RDLC reports. It keeps the name of the embedded report it is given and
' renders nothing itself: frmGrafico fills it with the labels of its list.
Namespace Global.Microsoft.Reporting.WinForms

    Public Class LocalReport
        Public Property ReportEmbeddedResource As String = ""
    End Class

    Public Class ReportViewer
        Inherits System.Windows.Forms.Panel

        Public ReadOnly Property LocalReport As New LocalReport
    End Class

End Namespace
