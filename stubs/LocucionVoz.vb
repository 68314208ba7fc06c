' Stand-in for the outside LocucionVoz control library (voice-reading buttons that speak
' prerecorded audio through a sound device). The library can't be had here: these plain
' buttons keep the properties the designers set and speak nothing.
Namespace Global.LocucionVoz

    Public Class LocucionVoz
        Inherits System.Windows.Forms.Button

        Public Property IdAudio As String = ""
        Public Property AudiosNomPrograma As String = ""
        Public Property AudiosTipoProgramaAyuda As String = ""
        Public Property AudiosBotonAyuda As String = ""
        Public Property CambiarTextoBoton As String = ""
        Public Property TextoAudio As String = ""

        Public Property ColorFondoBoton As System.Drawing.Color
            Get
                Return Me.BackColor
            End Get
            Set(value As System.Drawing.Color)
                Me.BackColor = value
            End Set
        End Property
    End Class

    Public Class LocucionVozMini
        Inherits LocucionVoz
    End Class

    Public Class LocucionVozTexto
        Inherits LocucionVoz
    End Class

    Public Class LocucionVozMiniTexto
        Inherits LocucionVoz
    End Class

End Namespace
