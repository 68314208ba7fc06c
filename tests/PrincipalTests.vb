' Checks the design list in frm_principal: loading F_CBDisenos into grid_etiquetas, deleting a row
' through its Eliminar column after a confirmation, and opening nothing for a design with no type.
' Cell clicks are raised through the protected OnCellClick by reflection. The thread culture is
' fixed to es-ES before Show so the load runs under the same culture on every machine.
Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class PrincipalTests

    ''' <summary>Answers the next message box with Yes.</summary>
    Private Sub ResponderSi()
        ' A WinForms timer ticks on the UI thread, so it still fires while a modal dialog runs its
        ' own message loop and blocks the click below.
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each abierto As Form In Application.OpenForms
                                       If Not TypeOf abierto Is frm_principal Then
                                           ' Stopping before answering means the timer answers
                                           ' only one dialog.
                                           reloj.Stop()
                                           ' Setting DialogResult on a modal form closes it with
                                           ' that result.
                                           abierto.DialogResult = DialogResult.Yes
                                           Exit For
                                       End If
                                   Next
                               End Sub
        reloj.Start()
    End Sub

    <Test>
    Public Sub ListaLosDisenosYBorraUno()
        BaseDePrueba.Crear("PruebaPrincipal")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaPrincipal")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (1, 'Planilla A4', '2026-12-20', '1')")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (2, 'Oblea', '2026-12-21', '2')")

        Dim ventana As New frm_principal(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        ventana.Show()
        Dim rejilla As DataGridView = ventana.Controls.Find("grid_etiquetas", True)(0)
        ' The grid lists the two designs in reverse insertion order, and DiseñoVigente '1' shows
        ' as Planilla.
        Assert.That(rejilla.Rows.Cast(Of DataGridViewRow).Select(Function(f) f.Cells(1).Value).ToArray(), Iz.EqualTo({"Oblea", "Planilla A4"}))
        Assert.That(rejilla.Rows(1).Cells(2).Value, Iz.EqualTo("Planilla"))

        rejilla.CurrentCell = rejilla.Rows(1).Cells(1)
        ' The timer must start before the click, because the click does not return until the
        ' confirmation is answered.
        ResponderSi()
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(rejilla, {New DataGridViewCellEventArgs(rejilla.Columns("Eliminar").Index, 1)})

        Assert.That(rejilla.Rows.Count, Iz.EqualTo(1))
        Assert.That(bd.ConsultaBD_DataTable("SELECT Nombre FROM F_CBDisenos").Rows.Count, Iz.EqualTo(1))
        ventana.Close()
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub VerUnDisenoSinTipoNoAbreNada()
        BaseDePrueba.Crear("PruebaPrincipal")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaPrincipal")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización) VALUES (1, 'Sin tipo', '2026-12-20')")
        Dim ventana As New frm_principal(bd._conexion, "C:", "\Datos", New Redimensionar(bd._conexion, "C:", "\Datos"), "CAS")
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        ventana.Show()
        Dim rejilla As DataGridView = ventana.Controls.Find("grid_etiquetas", True)(0)
        rejilla.CurrentCell = rejilla.Rows(0).Cells(1)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(rejilla, {New DataGridViewCellEventArgs(rejilla.Columns("VerDiseno").Index, 0)})

        ' Only the main window stays open, so a design whose DiseñoVigente is NULL opens no other
        ' window.
        Assert.That(Application.OpenForms.Count, Iz.EqualTo(1))
        Assert.That(rejilla.Rows(0).Cells(1).Value, Iz.EqualTo("Sin tipo"))
        ventana.Close()
        bd._conexion.Close()
    End Sub

End Class
