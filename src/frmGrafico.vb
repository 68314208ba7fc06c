' Shows sheets of labels from a list of DatosListados in a read-only grid that sits inside the
' report viewer. The caller must set tabla before the form loads, because the rows are built on
' Load. On Load each filled slot of each sheet becomes one grid row. The window title is the
' embedded report name that the viewer holds.
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Preview of a sheet of labels: the report named in ReportViewer1 is shown as a grid with one
''' row for each filled slot of each sheet in tabla.
''' </summary>
Public Class frmGrafico
    Inherits System.Windows.Forms.Form

    Public tabla As List(Of DatosListados)
    Friend WithEvents ReportViewer1 As New ReportViewer
    Friend WithEvents gridEtiquetas As New DataGridView

    Public Sub New()
        Me.Size = New Size(800, 600)
        Me.ReportViewer1.Dock = DockStyle.Fill
        Me.gridEtiquetas.Dock = DockStyle.Fill
        Me.gridEtiquetas.ReadOnly = True
        Me.gridEtiquetas.AllowUserToAddRows = False
        Me.gridEtiquetas.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.gridEtiquetas.Columns.Add("Hoja", "Hoja")
        Me.gridEtiquetas.Columns.Add("Posicion", "Posición")
        Me.gridEtiquetas.Columns.Add("Texto", "Texto")
        Me.gridEtiquetas.Columns.Add("Codigo", "Código")
        Me.gridEtiquetas.Columns.Add("Numero", "PVP")
        Me.gridEtiquetas.Columns.Add("TallaColor", "Talla / Color")
        ' The grid is docked inside the viewer, and the viewer is docked in the form, so the grid
        ' fills the whole window.
        Me.ReportViewer1.Controls.Add(Me.gridEtiquetas)
        Me.Controls.Add(Me.ReportViewer1)
    End Sub

    Private Sub frmGrafico_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Me.ReportViewer1.LocalReport.ReportEmbeddedResource
        ' Without tabla the grid stays empty.
        If tabla Is Nothing Then Exit Sub
        For hoja As Integer = 0 To tabla.Count - 1
            Dim datos As DatosListados = tabla(hoja)
            For Each posicion As Integer In datos.Textos.Keys
                ' Rows are driven by Textos alone, so a slot with an empty text is skipped even if
                ' it has a code or a price. A slot that has a code but no text entry never shows.
                ' For example, list index 0, slot 3 becomes a row starting "1, 3", and any slot
                ' missing from the other dictionaries shows "" or 0.
                If datos.Textos(posicion) = "" Then Continue For
                Me.gridEtiquetas.Rows.Add(hoja + 1, posicion, datos.Textos(posicion),
                                          If(datos.Codigos.ContainsKey(posicion), datos.Codigos(posicion), ""),
                                          If(datos.Numeros.ContainsKey(posicion), datos.Numeros(posicion), 0),
                                          If(datos.TallasColores.ContainsKey(posicion), datos.TallasColores(posicion), ""))
            Next
        Next
    End Sub

End Class
