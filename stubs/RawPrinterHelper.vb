' Stand-in for the Windows spooler call that sends raw bytes (the printer's cut sequence) to a
' printer, a device that is not here. The bytes are added to the file that the setting
' RawPrinterFile of the program's .config names (raw-printer.bin beside the program if unset),
' after a line with the printer's name.
Public Class RawPrinterHelper

    Public Shared Function SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String) As Boolean
        Dim fichero As String = Configuration.ConfigurationManager.AppSettings("RawPrinterFile")
        If String.IsNullOrEmpty(fichero) Then fichero = IO.Path.Combine(Windows.Forms.Application.StartupPath, "raw-printer.bin")
        Dim bytes As Byte() = Text.Encoding.GetEncoding(28591).GetBytes(szPrinterName & vbLf & szString)
        Using salida As New IO.FileStream(fichero, IO.FileMode.Append)
            salida.Write(bytes, 0, bytes.Length)
        End Using
        Return True
    End Function

End Class
