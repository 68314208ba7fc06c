#Region "Información"
'MÓDULO: frmDiseñoFolio

'DESCRIPCIÓN:
'Diseño de folios de impresión

#End Region

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Imports Microsoft.Reporting.WinForms

Imports LocucionVoz

Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the form in two steps. First it reads the vertical margin and the label format of
    ''' the default design. Then it branches on ced: 0 starts a new design from fixed defaults, and
    ''' any other value loads stored design ced and locks it. formato_etiqueta is read before
    ''' CargarImpresoras runs because each printer button stores that value when it is built.
    ''' </summary>
    Sub CargarDatosIniciales()
        'Datos por defecto de la etiqueta: A4(210x297, 5x7 8 (40x25), 42 (52x48)
        Dim dt1 As DataTableReader

        ' Only a row whose ETIQUETA_DISE_PREDETERMINADO equals -1 matches. If no row matches, Read
        ' returns False, and margen_vertical and formato_etiqueta keep whatever they already held.
        dt1 = _conexion.ConsultaBD_DataTableReader("SELECT tiqueta_dise_margenvertical,TIQUETA_DISE_FORMATO From reimp_etiquetas_disenos where tiqueta_dise_codigo=" & icodLista & " and ETIQUETA_DISE_PREDETERMINADO=-1")
        If dt1.Read Then
            ' A null margin becomes -1 and a null format becomes 1. The format value later goes
            ' into every DatosImpresora built by CargarImpresoras.
            margen_vertical = IIf(IsDBNull(dt1("tiqueta_dise_margenvertical")), -1, dt1("tiqueta_dise_margenvertical"))
            formato_etiqueta = IIf(IsDBNull(dt1("TIQUETA_DISE_FORMATO")), 1, dt1("TIQUETA_DISE_FORMATO"))
        End If
        ' The reader is closed before CargarDiseño opens its own query.
        dt1.Close()


        ' ced = 0 is the new-design path; any other value is taken as the code of a saved design.
        If icodLista = 0 Then

            ' All five printable fields start switched off. n_lineas is reset because
            ' bt_on_nombre_CambiaValor adds one to it each time the name line is switched on.
            bt_on_codigobarras.Valor = False
            bt_on_color.Valor = False
            bt_on_nombre.Valor = False
            bt_on_pvp.Valor = False
            bt_on_talla.Valor = False
            n_lineas = 0


            ' Every margin from a to f starts at 5, matching the default A4 layout given in the
            ' comment above.
            txt_a.Text = 5
            txt_b.Text = 5
            txt_c.Text = 5
            txt_d.Text = 5
            txt_e.Text = 5
            txt_f.Text = 5

            ' The defaults are 20 labels per row and 6 per column, with cmd80 shown as the
            ' selected preset.
            txt_etiqxfila.Text = 20
            txt_etixcol.Text = 6
            cmd80.BackColor = Color.LightGreen


            ' The defaults are a 40 by 25 label on 210 by 297 paper.
            txt_altoetiqueta.Text = 25
            txt_anchoetiqueta.Text = 40
            txt_altopapel.Text = 297
            txt_anchopapel.Text = 210

            CargarImpresoras()

            ' The design groups and the save button stay hidden on a new design until later
            ' actions reveal them. Switching the name line on, for example, shows the printer
            ' group.
            Group_datos.Visible = False
            Group_impresora.Visible = False
            panel_impresoras.Visible = False
            Group_tamano.Visible = False
            Group_margenes.Visible = False
            Group_diseno.Visible = False
            cmdGuardarDiseño.Visible = False

            txt_nombreetiqueta.BackColor = colores.ObtenerColor_Foco
            txt_nombreetiqueta.Focus()

        Else

            Group_impresora.Visible = True
            panel_impresoras.Visible = True

            CargarImpresoras()

            ' The stored design fills the controls first, and DesactivarControles then makes them
            ' read-only. The save button stays hidden in this state.
            CargarDiseño()
            cmd_modificar.Visible = True
            cmdGuardarDiseño.Visible = False


            DesactivarControles()

        End If

        ' This runs after both branches, so the name box always sits right after its label, and
        ' Label2 always sits 5 pixels after the box.
        txt_nombreetiqueta.Left = lb_nombreetiqueta.Left + lb_nombreetiqueta.Width
        Label2.Left = txt_nombreetiqueta.Left + txt_nombreetiqueta.Width + 5
    End Sub

    ''' <summary>
    ''' Locks every editing control of the design. txt_etiqxfila is not in this list, so its enabled
    ''' state is left unchanged.
    ''' </summary>
    Private Sub DesactivarControles()

        bt_on_nombre.Enabled = False
        bt_on_talla.Enabled = False
        bt_on_color.Enabled = False
        bt_on_pvp.Enabled = False
        bt_on_codigobarras.Enabled = False


        check_nombre_neg.Enabled = False
        check_talla_neg.Enabled = False
        check_color_neg.Enabled = False
        check_pvp_neg.Enabled = False
        check_codigo_neg.Enabled = False
        panel_impresoras.Enabled = False

        txt_altopapel.Enabled = False
        txt_anchopapel.Enabled = False
        txt_etixcol.Enabled = False

        txt_altoetiqueta.Enabled = False
        txt_anchoetiqueta.Enabled = False

        txt_a.Enabled = False
        txt_b.Enabled = False
        txt_c.Enabled = False
        txt_d.Enabled = False
        txt_e.Enabled = False
        txt_f.Enabled = False

    End Sub

    ''' <summary>
    ''' Unlocks exactly the same set of controls that DesactivarControles locks.
    ''' </summary>
    Private Sub ActivarControles()

        bt_on_nombre.Enabled = True
        bt_on_talla.Enabled = True
        bt_on_color.Enabled = True
        bt_on_pvp.Enabled = True
        bt_on_codigobarras.Enabled = True


        check_nombre_neg.Enabled = True
        check_talla_neg.Enabled = True
        check_color_neg.Enabled = True
        check_pvp_neg.Enabled = True
        check_codigo_neg.Enabled = True
        panel_impresoras.Enabled = True

        txt_altopapel.Enabled = True
        txt_anchopapel.Enabled = True
        txt_etixcol.Enabled = True

        txt_altoetiqueta.Enabled = True
        txt_anchoetiqueta.Enabled = True

        txt_a.Enabled = True
        txt_b.Enabled = True
        txt_c.Enabled = True
        txt_d.Enabled = True
        txt_e.Enabled = True
        txt_f.Enabled = True

    End Sub


    ''' <summary>
    ''' Loads design ced into the form. Every row returned by the query overwrites the same
    ''' controls, so with several rows the last one wins. Each on/bold flag counts as set only when
    ''' it equals 1. A flag that is on also shows its preview line, but the other branch leaves the
    ''' line's visibility as it is.
    ''' </summary>
    Private Sub CargarDiseño()

        Group_datos.Visible = True
        Group_diseno.Visible = True
        Group_impresora.Visible = True
        panel_impresoras.Visible = True
        GroupNumEtiquetas.Visible = True
        GroupBox3.Visible = True

        ' The columns are read into strings, and each Select Case compares that text with the
        ' number 1.
        Dim neg, valor As String

        Dim dt As DataTableReader
        dt = _conexion.ConsultaBD_DataTableReader("select * from REIMP_ETIQUETAS_DISENOS where tiqueta_dise_codigo=" & icodLista)

        lb_codigoetiqueta.Text = icodLista

        Do While dt.Read

            ' A null description becomes an empty name.
            txt_nombreetiqueta.Text = IIf(IsDBNull(dt!TIQUETA_DISE_DES), "", dt!TIQUETA_DISE_DES)


            valor = dt!etiqueta_dise_nom_on
            Select Case valor
                Case 1
                    bt_on_nombre.Valor = True
                    txtLinea_nombre.Visible = True

                Case Else
                    bt_on_nombre.Valor = False
            End Select

            neg = dt!etiqueta_dise_nom_neg
            Select Case neg
                Case 1
                    check_nombre_neg.Checked = True
                Case Else
                    check_nombre_neg.Checked = False
            End Select

            valor = dt!etiqueta_dise_talla_on
            Select Case valor
                Case 1
                    bt_on_talla.Valor = True
                    txtLinea_talla.Visible = True
                Case Else
                    bt_on_talla.Valor = False
            End Select

            neg = dt!etiqueta_dise_talla_neg
            Select Case neg
                Case 1
                    check_talla_neg.Checked = True
                Case Else
                    check_talla_neg.Checked = False
            End Select

            valor = dt!etiqueta_dise_color_on
            Select Case valor
                Case 1
                    bt_on_color.Valor = True
                    txtLinea_color.Visible = True
                Case Else
                    bt_on_color.Valor = False
            End Select

            neg = dt!etiqueta_dise_color_neg
            Select Case neg
                Case 1
                    check_color_neg.Checked = True
                Case Else
                    check_color_neg.Checked = False
            End Select

            valor = dt!etiqueta_dise_pvp_on
            Select Case valor
                Case 1
                    bt_on_pvp.Valor = True
                    txtLinea_pvp.Visible = True
                Case Else
                    bt_on_pvp.Valor = False
            End Select

            neg = dt!etiqueta_dise_pvp_neg
            Select Case neg
                Case 1
                    check_pvp_neg.Checked = True
                Case Else
                    check_pvp_neg.Checked = False
            End Select


            valor = dt!etiqueta_dise_codbarras_on
            Select Case valor
                Case 1
                    bt_on_codigobarras.Valor = True
                    txtCodBarras.Visible = True
                Case Else
                    bt_on_codigobarras.Valor = False

            End Select


            ' The bold check for the barcode is taken from the etiqueta_dise_codbarras_tipo
            ' column.
            neg = dt!etiqueta_dise_codbarras_tipo
            Select Case neg
                Case 1
                    check_codigo_neg.Checked = True
                Case Else
                    check_codigo_neg.Checked = False

            End Select

            lb_impresora.Text = "Impresora: " & IIf(IsDBNull(dt!Etiqueta_dise_impresora), "", dt!Etiqueta_dise_impresora)
            ' The printer name goes into impresora, the same field a printer button sets
            ' when clicked. A null name becomes empty.
            impresora = IIf(IsDBNull(dt!Etiqueta_dise_impresora), "", dt!Etiqueta_dise_impresora)

            ' Margins a and b come from the left and right columns. e comes from the row
            ' separator, and f comes from the top margin.
            txt_a.Text = dt!Tiqueta_dise_margenizquierda
            txt_b.Text = dt!Tiqueta_dise_margenderecha
            txt_c.Text = dt!ETIQUETA_DISE_MARGENNDERIZQ
            txt_d.Text = dt!ETIQUETA_DISE_MARGENINFIZDER
            txt_e.Text = dt!Etiqueta_dise_separadorfilas
            txt_f.Text = dt!Tiqueta_dise_margensuperior


            ' txt_etiqxfila takes the columns value and txt_etixcol takes the rows value.
            txt_etiqxfila.Text = dt!Tiqueta_dise_columnas
            txt_etixcol.Text = dt!Tiqueta_dise_filas

            txt_altoetiqueta.Text = dt!Tiqueta_dise_alto
            txt_anchoetiqueta.Text = dt!Tiqueta_dise_ancho
            txt_altopapel.Text = dt!Tiqueta_dise_papelalto
            txt_anchopapel.Text = dt!Tiqueta_dise_papelancho

            ' limpiarColor runs before a preset button is highlighted below.
            limpiarColor()

            ' A preset button is highlighted only on an exact text match. For example, etixcol "6"
            ' with etiqxfila "10" highlights cmd60, but "06" matches no preset. If either box is
            ' empty, both fall back to 20 and 6 with cmd80.
            If txt_etiqxfila.Text.Length > 0 And txt_etixcol.Text.Length > 0 Then

                If txt_etixcol.Text = "4" And txt_etiqxfila.Text = "10" Then
                    cmd40.BackColor = Color.LightGreen
                ElseIf txt_etixcol.Text = "6" And txt_etiqxfila.Text = "10" Then
                    cmd60.BackColor = Color.LightGreen
                ElseIf txt_etixcol.Text = "8" And txt_etiqxfila.Text = "10" Then
                    cmd80.BackColor = Color.LightGreen
                ElseIf txt_etixcol.Text = "5" And txt_etiqxfila.Text = "3" Then
                    cmd27.BackColor = Color.LightGreen
                ElseIf txt_etixcol.Text = "4" And txt_etiqxfila.Text = "4" Then
                    cmd44.BackColor = Color.LightGreen
                ElseIf txt_etixcol.Text = "5" And txt_etiqxfila.Text = "4" Then
                    cmd33.BackColor = Color.LightGreen

                End If

            Else
                txt_etiqxfila.Text = 20
                txt_etixcol.Text = 6
                cmd80.BackColor = Color.LightGreen
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Builds one ObjetoPanel button for each installed printer and hands the whole list to
    ''' panel_impresoras in a single call. Each button carries a DatosImpresora holding the current
    ''' formato_etiqueta and the printer name. Each button also gets its own click handler.
    ''' </summary>
    Private Sub CargarImpresoras()
        Dim c1 As Integer = 0

        Dim lista As New List(Of Object)

        For Each _Printer As String In PrinterSettings.InstalledPrinters


            objpanel_Imp = New ObjetoPanel
            ' c1 Mod 4 cycles through 0 to 3, so the fifth printer (c1 = 4) gets code 0.
            ' Color_Boton returns ObtenerColor_Foco for all four codes, so every button has the
            ' same colour.
            Dim codColor As Integer = c1 Mod 4
            objpanel_Imp.ColorBoton = Color_Boton(codColor)
            objpanel_Imp.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objpanel_Imp.ColorLetraLabel = lblTitulo.ForeColor
            objpanel_Imp.TextoBoton = _Printer.ToString
            objpanel_Imp.FuenteTextoBoton = New Drawing.Font("Microsoft Sans Serif", 9, FontStyle.Bold)
            objpanel_Imp.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            objpanel_Imp.ColorMarcoBoton = colores.ObtenerColor_MarcoBoton
            objpanel_Imp.MostrarImagen = False
            objpanel_Imp.VisibleLabel = False

            'ASIGNACIÓN DEL EVENTO CLICK PARA LOS BOTONES
            Dim Imp = New DatosImpresora(formato_etiqueta, _Printer.ToString)
            ' formato_etiqueta is copied into the button when the button is built, so a later
            ' change to the format does not reach buttons that already exist.
            objpanel_Imp.Valor = Imp

            AddHandler objpanel_Imp.ClickBoton, AddressOf objpanel_Imp_ClickBoton
            lista.Add(objpanel_Imp)

            c1 += 1
        Next
        panel_impresoras.MostrarLista(lista)

    End Sub

    ''' <summary>
    ''' Prt is the clicked ObjetoPanel. Its Valor is read back as the DatosImpresora stored by
    ''' CargarImpresoras. The chosen name then replaces the label text and impresora, and the
    ''' label-count groups are shown.
    ''' </summary>
    Private Sub objpanel_Imp_ClickBoton(sender As Object, Prt As Object)
        Dim Pr As New ObjetoPanel
        Pr = Prt

        Dim objimp As DatosImpresora
        objimp = Pr.Valor

        lb_impresora.Text = "Impresora: " & objimp.nombre_impresora

        impresora = objimp.nombre_impresora

        GroupNumEtiquetas.Visible = True
        GroupBox3.Visible = True

    End Sub

    ''' <summary>
    ''' Fills modo_del only when it is empty, so a mode that is already set is kept.
    ''' bt_on_nombre_CambiaValor shows the save button only in this mode.
    ''' </summary>
    Sub ModoCambios()
        If modo_del = "" Then modo_del = "ZENLERIO_A_EAN128"
    End Sub

    ''' <summary>
    ''' Codes 0 to 3 return ObtenerColor_Foco. Any other code returns Nothing, which for the Color
    ''' structure is the default empty colour.
    ''' </summary>
    Private Function Color_Boton(cod As Object) As System.Drawing.Color
        Select Case cod
            Case 0 : Return colores.ObtenerColor_Foco
            Case 1 : Return colores.ObtenerColor_Foco
            Case 2 : Return colores.ObtenerColor_Foco
            Case 3 : Return colores.ObtenerColor_Foco
        End Select

        Return Nothing
    End Function

    Private Sub Evento_Vacio(sender As Object, e As EventArgs)

    End Sub

    Private Sub ComprobarModo()

        Select Case modo_etiqueta

        End Select


    End Sub

    ''' <summary>
    ''' Looks up the barcode row with the given id among rows whose RECORD_STATUS is null. It
    ''' returns tiqueta_dise_margenvertical as text, or an empty string when no row matches.
    ''' </summary>
    Private Function ObtenerCebp(ByVal idBarcode As Long) As String
        Dim dt As DataTableReader
        Dim _Sql As String = ""
        Dim _txt As String = ""

        _Sql = "select * from the_FAB_LOOKS_BARCODES where ID_FAB_LOOKS_BARCODES = " & idBarcode & " and RECORD_STATUS is null"

        dt = _conexion.ConsultaBD_DataTableReader(_Sql)

        If dt.Read Then
            _txt = dt!tiqueta_dise_margenvertical
        End If

        Return _txt
    End Function

    ''' <summary>
    ''' Switching the name line on shows the line, adds one to n_lineas, and adds the line's height
    ''' to altura_prod_etiq. For example, with a 20-pixel line, 0 becomes 20. It also reveals the
    ''' printer choice. Switching the line off hides it and takes both back.
    ''' </summary>
    Private Sub bt_on_nombre_CambiaValor() Handles bt_on_nombre.CambiaValor


        If bt_on_nombre.Valor = True Then
            txtLinea_nombre.Visible = True
            n_lineas += 1
            altura_prod_etiq = altura_prod_etiq + txtLinea_nombre.Height

            Group_impresora.Visible = True

            panel_impresoras.Visible = True


        Else
            txtLinea_nombre.Visible = False
            n_lineas -= 1
            altura_prod_etiq = altura_prod_etiq - txtLinea_nombre.Height
        End If

        ' This check runs on every toggle, whether the line was switched on or off.
        If modo_del = "ZENLERIO_A_EAN128" Then cmdGuardarDiseño.Visible = True

    End Sub

End Class
