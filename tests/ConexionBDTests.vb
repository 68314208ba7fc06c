<TestFixture>
Public Class ConexionBDTests

    <Test>
    Public Sub GrabaLeeYBorraDisenos()
        BaseDePrueba.Crear("PruebaConexion")
        Dim bd As ConexionBD = ConexionBD.AbrirConexionXTipoPrograma("PruebaConexion")
        Assert.That(bd, Iz.Not.Null)

        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (1, 'Planilla A4', '2026-12-20', '1')")
        bd.GrabacionBD("INSERT INTO F_CBDisenos (Codigo, Nombre, FechaActualización, DiseñoVigente) VALUES (2, 'Oblea', '2026-12-21', '2')")
        Assert.That(bd.ConsultaBD_DataTable("SELECT * FROM F_CBDisenos").Rows.Count, Iz.EqualTo(2))

        bd.Delete_BD_Local("F_CBDisenos", "", False, "codigo=1")
        Dim quedan As DataTable = bd.ConsultaBD_DataTable("SELECT * FROM F_CBDisenos")
        Assert.That(quedan.Rows.Count, Iz.EqualTo(1))
        Assert.That(quedan.Rows(0)("Nombre"), Iz.EqualTo("Oblea"))
        bd._conexion.Close()
    End Sub

End Class
