' Checks that PanelTactil restarts at the first page whenever MostrarLista receives a new list.
' Exactly one of its Panel_1 to Panel_3 tables must be visible, or Single throws.
' moverPanelesDerecha is called by reflection to page forward with MovimientoActivado off.
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class PanelTactilTests

    Private Shared Function Botones(ByVal cantidad As Integer) As List(Of Object)
        Return Enumerable.Range(0, cantidad).Select(Function(n) CObj(New ObjetoPanel With {.Name = "b" & n})).ToList()
    End Function

    Private Shared Function PanelVisible(ByVal panel As PanelTactil) As TableLayoutPanel
        Return {"Panel_1", "Panel_2", "Panel_3"}.Select(Function(n) CType(panel.Controls.Find(n, True)(0), TableLayoutPanel)).Single(Function(p) p.Visible)
    End Function

    <Test>
    Public Sub UnaListaNuevaEmpiezaPorSuPrimeraPagina()
        Dim ventana As New Form
        Dim panel As New PanelTactil With {.MovimientoActivado = False}
        ventana.Controls.Add(panel)
        ventana.Show()
        Dim derecha As MethodInfo = GetType(PanelTactil).GetMethod("moverPanelesDerecha", BindingFlags.NonPublic Or BindingFlags.Instance)
        panel.MostrarLista(Botones(10))
        derecha.Invoke(panel, Nothing)

        Dim nueva As List(Of Object) = Botones(10)
        panel.MostrarLista(nueva)
        Assert.That(PanelVisible(panel).Controls(0), Iz.SameAs(nueva(0)))
        derecha.Invoke(panel, Nothing)
        ' One move right shows the page starting at item 4, so after the reset the second page
        ' begins there.
        Assert.That(PanelVisible(panel).Controls(0), Iz.SameAs(nueva(4)))
        ventana.Close()
    End Sub

End Class
