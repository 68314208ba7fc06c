' Lets the user build a price-tag layout by switching preview lines on or off and styling them,
' then saving the layout under a name. Each on/off switch shows or hides its preview text box.
' Switching a line on also reveals the printer group and panel and adds to the shared counters
' unidades_filaTalla and alto_ocupado_talla. Each checkbox either rebuilds its box's font as bold
' or regular, or sets its alignment to centre or left. Most handlers end by showing the save
' button again when situacion equals what Ficheros.ACiento returns for its fixed argument. Saving
' requires a non-empty name and then closes the form.
Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form; the save handler sets it to Nothing, so after a save
    ''' it no longer refers to this form.
    ''' </summary>
    Private Shared instancia As frmDiseñoFolio
    ''' <summary>
    ''' Counts how many times a line switch has been turned on; each of the four switch handlers
    ''' adds one, and the shown handlers only ever add to it.
    ''' </summary>
    Dim unidades_filaTalla As Integer
    ''' <summary>
    ''' Holds the accumulated height for the row that the size and colour lines share; it grows by
    ''' one txtLinea_talla height when the first of those two lines appears and shrinks by it when
    ''' the last of them is switched off.
    ''' </summary>
    Dim alto_ocupado_talla As Integer
    ''' <summary>
    ''' Compared with the Ficheros.ACiento result to decide whether an edit should bring back the
    ''' save button; nothing in this class assigns it.
    ''' </summary>
    Dim situacion As String

    ''' <summary>
    ''' Switching on shows the size line, increments the line counter and reveals the printer
    ''' controls. Switching off hides the line and gives back the row height if colour is hidden too;
    ''' the line counter and printer controls stay as they were.
    ''' </summary>
    Private Sub bt_on_talla_CambiaValor() Handles bt_on_talla.CambiaValor
        If bt_on_talla.Valor Then
            Me.txtLinea_talla.Visible = True
            unidades_filaTalla += 1
            ' Size and colour share one row, so height is added only when colour is not already
            ' showing. For example, with colour hidden and a height of 20, alto_ocupado_talla goes
            ' from 0 to 20, and switching colour on afterwards adds nothing.
            If Me.txtLinea_color.Visible = False Then
                Me.alto_ocupado_talla += Me.txtLinea_talla.Height
            End If
            Me.Group_impresora.Visible = True
            Me.panel_impresoras.Visible = True

        Else
            Me.txtLinea_talla.Visible = False
            If Me.txtLinea_color.Visible = False Then
                Me.alto_ocupado_talla -= Me.txtLinea_talla.Height
            End If
        End If

        ' Brings the save button back after an edit when situacion matches; in any other state the
        ' button is left as it is.
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub

    Private Sub bt_on_color_CambiaValor() Handles bt_on_color.CambiaValor
        If bt_on_color.Valor Then
            Me.txtLinea_color.Visible = True
            unidades_filaTalla += 1
            ' Mirrors the size handler: it adds txtLinea_talla's height rather than its own,
            ' because both lines sit on the same row and are counted as a single height.
            If Me.txtLinea_talla.Visible = False Then
                Me.alto_ocupado_talla += Me.txtLinea_talla.Height
            End If
            Me.Group_impresora.Visible = True
            Me.panel_impresoras.Visible = True
        Else
            Me.txtLinea_color.Visible = False
            If Me.txtLinea_talla.Visible = False Then
                Me.alto_ocupado_talla -= Me.txtLinea_talla.Height
            End If
        End If

        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' The barcode line has no height bookkeeping; switching it on only increments the counter and
    ''' reveals the printer controls.
    ''' </summary>
    Private Sub bt_on_codigobarras_CambiaValor() Handles bt_on_codigobarras.CambiaValor
        If bt_on_codigobarras.Valor Then
            Me.txtCodBarras.Visible = True
            unidades_filaTalla += 1
            Me.Group_impresora.Visible = True
            Me.panel_impresoras.Visible = True
        Else
            Me.txtCodBarras.Visible = False
        End If

        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub

    Private Sub bt_on_pvp_CambiaValor() Handles bt_on_pvp.CambiaValor
        If bt_on_pvp.Valor Then
            Me.txtLinea_pvp.Visible = True
            unidades_filaTalla += 1

            Me.Group_impresora.Visible = True
            Me.panel_impresoras.Visible = True
        Else
            Me.txtLinea_pvp.Visible = False
        End If

        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' New Font(font, style) keeps the family and size but replaces the whole style, so turning
    ''' bold off also clears any other style flags, such as italic.
    ''' </summary>
    Private Sub check_nombre_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_nombre_neg.CheckedChanged
        If check_nombre_neg.Checked = True Then
            Me.txtLinea_nombre.Font = New Font(Me.txtLinea_nombre.Font, FontStyle.Bold)
        Else
            Me.txtLinea_nombre.Font = New Font(Me.txtLinea_nombre.Font, FontStyle.Regular)
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Centring is all-or-nothing: unchecking always returns the line to left alignment, never to
    ''' right.
    ''' </summary>
    Private Sub check_nombre_cen_CheckedChanged(sender As Object, e As EventArgs) Handles check_nombre_cen.CheckedChanged
        If check_nombre_cen.Checked = True Then
            Me.txtLinea_nombre.TextAlign = HorizontalAlignment.Center
        Else
            Me.txtLinea_nombre.TextAlign = HorizontalAlignment.Left
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Private Sub check_talla_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_talla_neg.CheckedChanged
        If check_talla_neg.Checked = True Then
            Me.txtLinea_talla.Font = New Font(Me.txtLinea_talla.Font, FontStyle.Bold)
        Else
            Me.txtLinea_talla.Font = New Font(Me.txtLinea_talla.Font, FontStyle.Regular)
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Private Sub check_color_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_color_neg.CheckedChanged
        If check_color_neg.Checked = True Then
            Me.txtLinea_color.Font = New Font(Me.txtLinea_color.Font, FontStyle.Bold)
        Else
            Me.txtLinea_color.Font = New Font(Me.txtLinea_color.Font, FontStyle.Regular)
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Private Sub check_pvp_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_pvp_neg.CheckedChanged
        If check_pvp_neg.Checked = True Then
            Me.txtLinea_pvp.Font = New Font(Me.txtLinea_pvp.Font, FontStyle.Bold)
        Else
            Me.txtLinea_pvp.Font = New Font(Me.txtLinea_pvp.Font, FontStyle.Regular)
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Private Sub check_codigo_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_codigo_neg.CheckedChanged
        If check_codigo_neg.Checked = True Then
            Me.txtCodBarras.Font = New Font(Me.txtCodBarras.Font, FontStyle.Bold)
        Else
            Me.txtCodBarras.Font = New Font(Me.txtCodBarras.Font, FontStyle.Regular)
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Private Sub check_talla_cen_CheckedChanged(sender As Object, e As EventArgs) Handles check_talla_cen.CheckedChanged
        If check_talla_cen.Checked = True Then
            Me.txtLinea_talla.TextAlign = HorizontalAlignment.Center
        Else
            Me.txtLinea_talla.TextAlign = HorizontalAlignment.Left
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Private Sub check_color_cen_CheckedChanged(sender As Object, e As EventArgs) Handles check_color_cen.CheckedChanged
        If check_color_cen.Checked = True Then
            Me.txtLinea_color.TextAlign = HorizontalAlignment.Center
        Else
            Me.txtLinea_color.TextAlign = HorizontalAlignment.Left
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Private Sub check_pvp_cen_CheckedChanged(sender As Object, e As EventArgs) Handles check_pvp_cen.CheckedChanged
        If check_pvp_cen.Checked = True Then
            Me.txtLinea_pvp.TextAlign = HorizontalAlignment.Center
        Else
            Me.txtLinea_pvp.TextAlign = HorizontalAlignment.Left
        End If
        If situacion = Ficheros.ACiento("19378") Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    Sub situacion_text()

    End Sub

    ''' <summary>
    ''' Sets only the barcode alignment and does not touch the save button.
    ''' </summary>
    Private Sub check_codigo_cen_CheckedChanged(sender As Object, e As EventArgs) Handles check_codigo_cen.CheckedChanged
        If check_codigo_cen.Checked = True Then
            Me.txtCodBarras.TextAlign = HorizontalAlignment.Center
        Else
            Me.txtCodBarras.TextAlign = HorizontalAlignment.Left
        End If
    End Sub

    Private Sub cmdGuardarDiseño_Click(sender As Object, e As EventArgs) Handles cmdGuardarDiseño.Click
        ' Only an empty string is rejected, so a name made of spaces passes. When the name is
        ' rejected, the form stays open with focus on the name box.
        If txt_nombreetiqueta.Text.Length = 0 Then
            MsgBox("Debe indicar un Nombre para el documento", , Nothing)
            txt_nombreetiqueta.Focus()
        Else
            ' DialogResult is set to OK both before and after the save, so the caller sees OK once
            ' the form closes.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            cmdGuardarDiseño_Click()
            Me.cmd_modificar.Visible = True
            ' Clearing the shared reference detaches it from this form, and the name box is
            ' emptied before Close runs.
            instancia = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.OK
            txt_nombreetiqueta.Text = ""
            Me.Close()
        End If
    End Sub
End Class
