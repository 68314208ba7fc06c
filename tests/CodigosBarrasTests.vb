<TestFixture>
Public Class CodigosBarrasTests

    <Test>
    Public Sub Code128LlevaInicioDatosControlYFin()
        ' Check of "ABC": (104 + 33*1 + 34*2 + 35*3) Mod 103 = 1, drawn as "!"; of "~": 95, past the
        ' printable range, drawn as character 195.
        Assert.That({Code128("ABC"), Code128("~")}, Iz.EqualTo({ChrW(204) & "ABC!" & ChrW(206), ChrW(204) & "~" & ChrW(195) & ChrW(206)}))
    End Sub

    <Test>
    Public Sub Code39SoloGuardaSusCaracteresEnMayusculas()
        Assert.That(Code39("ref-12_ñ/a"), Iz.EqualTo("REF-12/A"))
    End Sub

End Class
