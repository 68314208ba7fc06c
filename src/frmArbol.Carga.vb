' Prepares the answer-guide form when it loads. It places two speech controls next to the answer
' and search boxes and sets the field colours. It then chooses a language code from the opening
' question and runs the form's initialisation and loading steps.
Imports System.Net.Http
Imports LocucionVoz.LocucionVozTexto
Imports LocucionVoz
Imports Newtonsoft.Json

Partial Public Class frmArbol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opening question text; it must be set before Load runs, because Load calls ToLower on it.
    ''' </summary>
    Private _preguntaInicial As String = ""
    ''' <summary>
    ''' Language code set in Load: 2 to 5 when a keyword matches, 1 otherwise.
    ''' </summary>
    Private idioma As Integer

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'aqui ponemos las coordenadas de la voz
        LocucionVozTextoLectura.Left = txtRespuestaTexto.Left + txtRespuestaTexto.Width - LocucionVozTextoLectura.Width
        LocucionVozTextoLectura.Top = txtRespuestaTexto.Top - LocucionVozTextoLectura.Height - 5
        ' Places the mini reader 5 pixels right of the search box, on the same top line.
        LocucionVozMiniTexto1.Left = txtBuscar.Left + txtBuscar.Width + 5
        LocucionVozMiniTexto1.Top = txtBuscar.Top

        lblNoEncontrado.BackColor = Color.Yellow
        txtRespuestaCliente.BackColor = Color.White
        txtBuscar.BackColor = Color.White
        txtRespuestaTexto.BackColor = Color.White

        ' Lowercased substring tests are checked in order, so text that names both English and
        ' Spanish gets 2.
        If _preguntaInicial.ToLower.Contains("ingles") Or _preguntaInicial.ToLower.Contains("inglés") Or _preguntaInicial.ToLower.Contains("english") Then
            idioma = 2
        ElseIf _preguntaInicial.ToLower.Contains("español") Or _preguntaInicial.ToLower.Contains("espanol") Or _preguntaInicial.ToLower.Contains("espagnol") Then
            idioma = 3
        ElseIf _preguntaInicial.ToLower.Contains("portugues") Then
            idioma = 4
        ElseIf _preguntaInicial.ToLower.Contains("italiano") Then
            idioma = 5
        Else
            idioma = 1
        End If


        ObtenerInicializacion()
        ' Calls the click handler directly, with 0 as sender and Nothing as event data.
        cargaCaracteristicas_Click(0, Nothing)

    End Sub


End Class
