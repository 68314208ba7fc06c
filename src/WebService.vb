' Addresses of the program's support site and the internet check that the help tree runs before
' it reads an answer.
Imports System.Net.NetworkInformation

Public Module WebService

    Public Const Aplicacion_URL As String = "https://soporte.example/"

    ''' <summary>Path of the news page under Aplicacion_URL.</summary>
    Public Function webNoticiaURL() As String
        Return "noticias/"
    End Function

    ''' <summary>True when this machine has a network connection up.</summary>
    Public Function ComprobarConexionInternet() As Boolean
        Return NetworkInterface.GetIsNetworkAvailable()
    End Function

End Module
