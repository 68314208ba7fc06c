''' <summary>
''' Exercises ConexionBD against a database rebuilt by BaseDePrueba.Crear. Each test opens it,
''' writes rows with raw SQL through GrabacionBD, changes them with the Delete_, Update_ and
''' Insert_BD_Local helpers, and reads them back with ConsultaBD_DataTable. Those helpers take the
''' table, a field list of name=value pairs each closed by |*|, a text argument, a flag and, where
''' used, a condition written without WHERE.
''' </summary>
<TestFixture>
Public Class ConexionBDTests

    <Test>
    Public Sub GrabaLeeYBorraDisenos()
        BaseDePrueba.Crear("PruebaConexion")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaConexion")
        Assert.That(bd, Iz.Not.Null)

        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (1, 'Planilla A4', '2026-12-20', '1')")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (2, 'Oblea', '2026-12-21', '2')")
        ' Counting 2 relies on Crear leaving F_CBDisenos empty, as every count in this fixture
        ' does.
        Assert.That(bd.ConsultaBD_DataTable("SELECT * FROM F_CBDisenos").Rows.Count, Iz.EqualTo(2))

        bd.Delete_BD_Local("F_CBDisenos", "", False, "codigo=1")
        Dim quedan As DataTable = bd.ConsultaBD_DataTable("SELECT * FROM F_CBDisenos")
        Assert.That(quedan.Rows.Count, Iz.EqualTo(1))
        Assert.That(quedan.Rows(0)("Nombre"), Iz.EqualTo("Oblea"))
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub FiltroLikeEnLaBaseRemota()
        BaseDePrueba.Crear("dbo_remoto")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("dbo_remoto")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (1, 'Planilla A4', '2026-12-20', '1')")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (2, 'Oblea', '2026-12-21', '2')")

        ' Each pattern matches only one of the two names, so Rows(0) is that name alone.
        Assert.That(bd.ConsultaBD_DataTable("SELECT Nombre FROM F_CBDisenos WHERE Nombre Like 'Ob%'").Rows(0)("Nombre"), Iz.EqualTo("Oblea"))
        Assert.That(bd.ConsultaBD_DataTable("SELECT Nombre FROM F_CBDisenos WHERE Nombre Not Like 'Ob%'").Rows(0)("Nombre"), Iz.EqualTo("Planilla A4"))
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub ActualizaConUnaOVariasCondiciones()
        BaseDePrueba.Crear("PruebaConexion")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaConexion")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, DiseñoVigente) VALUES (1, 'Planilla A4', '1')")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, DiseñoVigente) VALUES (2, 'Oblea', '2')")

        ' Only row 1 changes, and DiseñoVigente is read back as text, so the ordered result is "3"
        ' then "2".
        bd.Update_BD_Local("F_CBDisenos", "DiseñoVigente=3|*|", "", False, "codigo=1")
        Assert.That(bd.ConsultaBD_DataTable("SELECT DiseñoVigente FROM F_CBDisenos ORDER BY Codigo").Rows.Cast(Of DataRow).Select(Function(f) f(0)).ToArray(), Iz.EqualTo({"3", "2"}))
        ' A condition with or is passed through unchanged and renames both rows.
        bd.Update_BD_Local("F_CBDisenos", "Nombre=Estante|*|", "", False, "codigo=1 or codigo=2")
        Assert.That(bd.ConsultaBD_DataTable("SELECT Nombre FROM F_CBDisenos").Rows.Cast(Of DataRow).Select(Function(f) f(0)).ToArray(), Iz.EqualTo({"Estante", "Estante"}))
        bd._conexion.Close()
    End Sub

    <Test>
    Public Sub InsertaYGuardaSoloLoGrabadoParaLaMigracion()
        BaseDePrueba.Crear("PruebaConexion")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaConexion")
        Dim migracion As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ConexionBD).Assembly.Location), "actualizador_bd_remota.txt")
        ' Deleting the file first keeps lines from earlier runs out of the file that is read whole
        ' below.
        IO.File.Delete(migracion)

        ' With the flag True the insert is also written to that file. The second call repeats
        ' Codigo 3, and the asserts expect it neither to replace Oblea nor to add a line.
        bd.Insert_BD_Local("F_CBDisenos", "Codigo=3|*|Nombre=Oblea|*|", "", True)
        bd.Insert_BD_Local("F_CBDisenos", "Codigo=3|*|Nombre=Repetida|*|", "", True)
        Assert.That(bd.ConsultaBD_DataTable("SELECT Nombre FROM F_CBDisenos").Rows(0)("Nombre"), Iz.EqualTo("Oblea"))
        Assert.That(IO.File.ReadAllLines(migracion), Iz.EqualTo({"insert into F_CBDisenos (Codigo,Nombre) values (3,'Oblea')"}))

        bd.GrabacionBD("CREATE TABLE Tiendas (Nombre TEXT, IDTIENDA TEXT)")
        ' T1 lands in the IDTIENDA column, which the field list never names.
        bd.Insert_BD_Local("Tiendas", "Nombre=Centro|*|", "T1", False)
        Assert.That(bd.ConsultaBD_DataTable("SELECT * FROM Tiendas").Rows(0).ItemArray, Iz.EqualTo({"Centro", "T1"}))
        bd._conexion.Close()
    End Sub

End Class
