' Partial form class that declares the label-design controls and three routines. Loading builds
' the shared ConBase connection, colours the horizontal strip, then runs CargarDatosIniciales.
' CargarDatosMigracion uses ConBase to set the form-level flag bolmostraravisomigracion and the
' text strTextoMigracion. The exit button drops objPrintDocDiseno, returns OK and clears the label
' name before closing.
Imports System.Data.SqlClient
Imports System
Imports System.Drawing.Printing
Imports System.Drawing.Printing.PrinterSettings
Imports Microsoft.Reporting.WinForms
Imports LocucionVoz
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads only the first row of the query result; if there is no row, the notice stays off and
    ''' its text stays empty.
    ''' </summary>
    Public Sub CargarDatosMigracion()
        ' Both values are reset first, so a status that matches none of the cases below leaves the
        ' notice hidden.
        strTextoMigracion = ""
        bolmostraravisomigracion = False


        Dim lector As DataTableReader

        lector = ConBase.ConsultaBD_DataTableReader(qSql(26015))

        If lector.Read Then

            ' A null status column returns at once, before any of the string comparisons below run
            ' on it.
            If IsDBNull(lector.Item(qSql(26108))) Then
                bolmostraravisomigracion = False
                strTextoMigracion = ""
                Exit Sub
            End If

            ' An empty status clears the notice, but there is no Exit Sub here, so the comparisons
            ' that follow still run.
            If lector.Item(qSql(26108)) = "" Then
                bolmostraravisomigracion = False
                strTextoMigracion = ""
            End If

            ' Two different status values both turn the notice on and take its text from a second
            ' column; a null text gives an empty notice.
            If lector.Item(qSql(26108)) = qSql(8935) Then
                bolmostraravisomigracion = True
                strTextoMigracion = lector.Item(qSql(26131)).ToString
            End If

            If lector.Item(qSql(26108)) = qSql(4383) Then

                bolmostraravisomigracion = True
                strTextoMigracion = lector.Item(qSql(26131)).ToString


            End If
        End If
    End Sub

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click

        objPrintDocDiseno = Nothing
        ' DialogResult is set to OK before the name is cleared and the form is closed, so the
        ' caller sees OK as the result.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        txt_nombreetiqueta.Text = ""
        Me.Close()


    End Sub

    Private Sub frmDiseñoFolio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A new connection is built from fileConfiguracion on every load, and it exists before
        ' CargarDatosIniciales runs.
        ConBase = New ConexionBD(conexion)


        fr_horizontal.BackColor = colores.ObtenerColor_Barras


        CargarDatosIniciales()
    End Sub


End Class
