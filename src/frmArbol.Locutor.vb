' Turns the option name held in strOpcionLocutor into a short Spanish phrase for the voice
' assistant to speak. fDefinirPalabraLocutor does this by upper-casing the option and matching it
' against a fixed list of operation names.
Imports LocucionVoz
Partial Public Class frmArbol
    Inherits Form

    ''' <summary>
    ''' Option name read by fDefinirPalabraLocutor; its letter case does not matter because it is
    ''' upper-cased before matching.
    ''' </summary>
    Private strOpcionLocutor As String

    Friend Function fDefinirPalabraLocutor() As String
        Dim strPalabra As String = UCase(strOpcionLocutor)
        ' Keys must match the whole text exactly, spaces included. An unlisted option falls
        ' through unchanged, so "abrir" returns "ABRIR".
        Select Case strPalabra
            Case "ELIMINAR"
                strPalabra = "eliminar archivos permanentemente"
            Case "ASOCIAR"
                strPalabra = "asociar fólio a archivos"
            Case "COMPARTIR"
                strPalabra = "Compartir archivo"
            Case "EDITAR"
                strPalabra = "Editar imagen"
            Case "ESCANEAR"
                strPalabra = "Escanear archivos"
            Case "GUARDAR"
                strPalabra = "guardar"
            ' Matched separately from "GUARDAR", since Select Case compares the whole string and
            ' not a prefix.
            Case "GUARDAR COMO"
                strPalabra = "Guardar como"
            Case "MARCAR COMO FAVORITOS"
                strPalabra = "Marcar como favorito"
            Case "PREVISUALIZAR"
                strPalabra = "ver archivo"
            Case "QUITAR FAVORITOS"
                strPalabra = "quitar favoritos"
            Case "RECORTAR"
                strPalabra = "recortar archivos"
            Case "RENOMBRAR"
                strPalabra = "renombrar archivo"
            Case "SUBIR DOCUMENTOS"
                strPalabra = "subir archivos al sistema"
            Case "GUARDAR EN"
                strPalabra = "guardar archivo en"
            Case "IMPRIMIR"
                strPalabra = "imprimir archivos"
            Case "NUEVA CARPETA"
                strPalabra = "crear una carpeta"
            Case "ELIMINAR ARCHIVO"
                strPalabra = "eliminar el archivo"
        End Select
        Return strPalabra
    End Function

End Class
