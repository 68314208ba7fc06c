' Walks a form's control tree and replaces each control's text, or each grid column header, with
' the translation stored in the IDIOMAS table under that exact text. The public entry points first
' create the ConexionBD helper, then recurse through TraducirSubcontroles, which translates
' children before their parent. Each string is looked up through TraducirControl and
' RecuperarTexto. Controls with certain fixed names are left untouched.
Imports System.Data.OleDb
Public Class Idiomas

    Private cBD As ConexionBD
    Private Conexion As OleDbConnection

    ''' <summary>
    ''' cBD must be set before the walk starts, because RecuperarTexto queries through it for every
    ''' string found.
    ''' </summary>
    Public Sub TraducirFormulario(Conexion As OleDbConnection, ByRef form As Form)
        Me.Conexion = Conexion
        cBD = New ConexionBD(Conexion)

        Dim ctl As Control
        For Each ctl In form.Controls
            'A veces algunos controles producían un error y ponemos el ON ERROR RESUME NEXT
            On Error Resume Next
            If ctl.HasChildren = True Then
                TraducirSubcontroles(ctl)
            End If

            TraducirControl(ctl)
            On Error GoTo 0
        Next
    End Sub

    Private Sub TraducirSubcontroles(ByRef Control As Control)
        Dim sc As Control


        For Each sc In Control.Controls
            'A veces algunos controles producían un error y ponemos el ON ERROR RESUME NEXT
            On Error Resume Next
            If sc.HasChildren = True Then
                TraducirSubcontroles(sc)
            End If

            TraducirControl(sc)
            On Error GoTo 0
        Next
    End Sub

    'Esta función se usa en la pantalla principal del windows 8 para traducir los menus principales que no salen en el formulario principal
    Public Sub TraducirPrincipalWindows8(Conexion As OleDbConnection, ByRef form As Control)
        cBD = New ConexionBD(Conexion)
        TraducirSubcontroles(form)
    End Sub

    ''' <summary>
    ''' Grids get their column headers translated instead of their own Text, and empty strings are
    ''' never looked up.
    ''' </summary>
    Private Sub TraducirControl(ByVal c As Control)
        'Los text box de fecha y decimal no tienen que traducirse
        If c.Name = "dtMaskFecha" Or
            c.Name = "dtCombo" Or
            c.Name = "txtDate" Or
            c.Name = "txtDecimal" Or
            c.Name = "cboDataSet" Or
            c.Name = "dtGridView" Or
            c.Name = "txtTextArea" Or
            c.Name = "txtConsulta" Or
            c.Name = "txtString" Then
            Return
        End If

        If TypeOf c Is DataGridView Then
            Dim dg As New DataGridView()
            dg = c
            For Each column As DataGridViewColumn In dg.Columns
                If column.HeaderText.Length > 0 Then
                    column.HeaderText = RecuperarTexto(column.HeaderText)
                End If
            Next
        Else

            If c.Text.Length > 0 Then
                c.Text = RecuperarTexto(c.Text)
            End If
        End If
    End Sub

    Private Function RecuperarTexto(ByVal ValorBuscar As String) As String
        Dim valor As String = ValorBuscar
        Dim dtrLectura As DataTableReader

        ' Single quotes are doubled, so a text such as O'Brien is matched as 'O''Brien'. When no
        ' row matches, the original text is returned unchanged.
        dtrLectura = cBD.ConsultaBD_DataTableReader("SELECT * FROM IDIOMAS WHERE VALOR= '" & Replace(ValorBuscar, "'", "''") & "'")
        If dtrLectura.Read() Then
            valor = CStr(dtrLectura.Item("TEXTO_TRADUCIDO"))
        End If
        dtrLectura.Close()
        Return valor
    End Function

End Class
