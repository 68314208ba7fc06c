' Saves the label design edited on this form, then closes the form with an OK result. The save
' handler first reads codigoetiquetas from the query held in fbd_ConsultaGirarEtiquetas and adds
' one to get the next label code. It then branches on _bd_local. For fcr_bd_folio, it appends a
' new row to CODIGO_BARRAS through an OleDb adapter. For fcr_bd_etiqueta, it builds one quoted
' value list and passes it to Update_BD_Local, keyed by the code shown in lb_codigoetiqueta.
' Whatever branch runs, or none, the buttons, bd_etiqueta and the name box are reset afterwards.
Partial Public Class frmDiseñoFolio
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters: the next code is computed before any row is built, and the form state is
    ''' reset only after the chosen save branch has run.
    ''' </summary>
    Private Sub cmdGuardarDiseño_Click()
        ' The string flags and _sentencia are filled only by the fcr_bd_etiqueta branch; the other
        ' branch writes its flags straight into the DataRow.
        Dim _sentencia As String = "", _codigo As String, _nombre As String, _talla As String, _color As String, _pvp As String
        Dim _nombre_neg As String, _tala_neg As String, _color_neg As String, _pvp_neg As String, _cod_bar_neg As String
        ' These integers take Val of their text boxes, as the other branch does, so an empty or
        ' non-numeric box gives 0.
        Dim iAltoPapel As Integer, iAnchoPapel As Integer, iEtiXCol As Integer, iEtiXFila As Integer
        Dim iAltoEtiqueta As Integer, iAnchoEtiqueta As Integer, iMargenIzquierdo As Integer, iMargenArriba As Integer
        Dim iEspacioHorizontal As Integer, iEspacioVertical As Integer, igiro As Integer, isaltopagina As Integer
        Dim _codigo_etiqueta As String


        Dim extra4 As String
        Dim extra5 As Integer

        extra4 = fbd_ConsultaGirarEtiquetas

        Dim consulta As DataTableReader

        ' Only the first row of the reader is examined.
        consulta = _conexion.ConsultaBD_DataTableReader(extra4)


        ' No row, or a null codigoetiquetas, both leave extra5 at 0, so the first label gets code
        ' 1.
        If consulta.Read() Then
            extra5 = IIf(IsDBNull(consulta("codigoetiquetas")), 0, consulta("codigoetiquetas"))

        Else

            extra5 = 0
        End If

        ' The Integer sum is converted to text, e.g. a stored 7 gives extra5 = 7 and
        ' _codigo_etiqueta = "8".
        _codigo_etiqueta = extra5 + 1

        If _bd_local = fcr_bd_folio Then


            Dim Tabla As New DataTable
            ' The id_e=0 filter is there to load the table's columns so NewRow has the right
            ' schema, and the command builder derives its INSERT from this select.
            Dim Adaptador As New OleDb.OleDbDataAdapter("select * from CODIGO_BARRAS where id_e=0", conexion)
            Dim Constructor As New OleDb.OleDbCommandBuilder(Adaptador)
            ' Passing True makes the generated parameter names follow the column names.
            Adaptador.InsertCommand = Constructor.GetInsertCommand(True)

            ' Fill must run before NewRow, otherwise the DataTable has no columns to set.
            Adaptador.Fill(Tabla)
            Dim Fila As DataRow = Tabla.NewRow

            Fila.Item("num_codigo_etiqueta") = _codigo_etiqueta

            ' An empty name shows fcr_no_nombre_etiqueta and stops the save, leaving the form open.
            If txt_nombreetiqueta.Text = "" Then

                MsgBox(fcr_no_nombre_etiqueta)
                Exit Sub

            Else

                Fila.Item("nombre_etiqueta") = IIf(IsDBNull(txt_nombreetiqueta.Text), fcr_comilla_dobles_parenteis, txt_nombreetiqueta.Text)
            End If
            'condiciones añadir nombre a etiqueta

            If bt_on_nombre.Valor = fsi Then

                Fila.Item("onoff_nombre") = fcr_encendido

            Else

                Fila.Item("onoff_nombre") = fcr_apagado
            End If

            If check_nombre_neg.Checked = True Then
                Fila.Item("nombre_negrita") = fcr_encendido

            Else
                Fila.Item("nombre_negrita") = fcr_apagado
            End If

            ' The *_cenital columns hold each field's centred checkbox.
            If check_nombre_cen.Checked = True Then
                Fila.Item("nombre_cenital") = fcr_encendido
            Else


                Fila.Item("nombre_cenital") = fcr_apagado


            End If

            'Fin condiciones añadir nombre etiqueta

            'Condiciones añadir talla a etiqueta
            If bt_on_talla.Valor = True Then
                Fila.Item("onoff_talla") = fcr_encendido
            Else

                Fila.Item("onoff_talla") = fcr_apagado
            End If

            If check_talla_neg.Checked = True Then
                Fila.Item("talla_negrita") = fcr_encendido
            Else
                Fila.Item("talla_negrita") = fcr_apagado
            End If

            If check_talla_cen.Checked = True Then
                Fila.Item("talla_cenital") = fcr_encendido
            Else

                Fila.Item("talla_cenital") = fcr_apagado
            End If

            'fin condiciones añadir talla
            'Condiciones añadir color 
            If bt_on_color.Valor = True Then
                Fila.Item("onoff_color") = fcr_encendido
            Else

                Fila.Item("onoff_color") = fcr_apagado
            End If

            If check_color_neg.Checked = True Then
                Fila.Item("color_negrita") = fcr_encendido
            Else
                Fila.Item("color_negrita") = fcr_apagado
            End If

            If check_color_cen.Checked = True Then
                Fila.Item("color_cenital") = fcr_encendido
            Else

                Fila.Item("color_cenital") = fcr_apagado
            End If
            'Fin condiciones añadir color

            'Condiciones añadir pvp 
            If bt_on_pvp.Valor = True Then
                Fila.Item("onoff_pvp") = fcr_encendido

            Else

                Fila.Item("onoff_pvp") = fcr_apagado
            End If

            If check_pvp_neg.Checked = True Then

                ' PVP bold and centred flags go to columns spelled puvp_negrita and puvp_cenital,
                ' unlike onoff_pvp, so any renaming must follow the table.
                Fila.Item("puvp_negrita") = fcr_encendido
            Else

                Fila.Item("puvp_negrita") = fcr_apagado
            End If

            If check_pvp_cen.Checked = True Then
                Fila.Item("puvp_cenital") = fcr_encendido
            Else

                Fila.Item("puvp_cenital") = fcr_apagado
            End If
            'fin Condiciones añadir pvp 

            'condiciones añadir codigo barras 
            If bt_on_codigobarras.Valor = True Then
                Fila.Item("onoff_cod_bar") = fcr_encendido
            Else
                Fila.Item("onoff_cod_bar") = fcr_apagado
            End If


            If check_codigo_neg.Checked = True Then
                Fila.Item("codigo_negrita") = fcr_encendido
            Else
                Fila.Item("codigo_negrita") = fcr_apagado
            End If


            If check_codigo_cen.Checked = True Then
                Fila.Item("cod_bar_cenital") = fcr_encendido
            Else

                Fila.Item("cod_bar_cenital") = fcr_apagado
            End If
            'Fin de condiciones añadir codigos de barra


            Fila.Item("margentextoizquier") = IIf(IsDBNull(Val(txt_a.Text)), fcr_apagado, Val(txt_a.Text))
            ' Val reads the leading number of the text and returns 0 when none is found, e.g.
            ' "12mm" gives 12 and an empty box gives 0.
            Fila.Item("margentextoarriba") = IIf(IsDBNull(Val(txt_b.Text)), fcr_apagado, Val(txt_b.Text))
            Fila.Item("etiquetaxcol") = IIf(IsDBNull(Val(txt_c.Text)), fcr_apagado, Val(txt_c.Text))
            Fila.Item("etiqyxfila") = IIf(IsDBNull(Val(txt_d.Text)), fcr_apagado, Val(txt_d.Text))
            Fila.Item("margencolsuperior") = IIf(IsDBNull(Val(txt_e.Text)), fcr_apagado, Val(txt_e.Text))
            Fila.Item("margencolinferior") = IIf(IsDBNull(Val(txt_f.Text)), fcr_apagado, Val(txt_f.Text))
            ' etiqueta_vacia_en_fila is taken from txt_etiqxfila and etiquetas_vacias_en_col from
            ' txt_etixcol.
            Fila.Item("etiqueta_vacia_en_fila") = IIf(IsDBNull(Val(txt_etiqxfila.Text)), fcr_encendido, Val(txt_etiqxfila.Text))
            Fila.Item("etiquetas_vacias_en_col") = IIf(IsDBNull(Val(txt_etixcol.Text)), "0", Val(txt_etixcol.Text))

            Fila.Item("altoetiquetas") = IIf(IsDBNull(Val(txt_altoetiqueta.Text)), fcr_alto_etiqueta, Val(txt_altoetiqueta.Text))
            Fila.Item("anchoetiqueta") = IIf(IsDBNull(Val(txt_anchoetiqueta.Text)), fcr_ancho_etiqueta, Val(txt_anchoetiqueta.Text))
            Fila.Item("altopapel") = IIf(IsDBNull(Val(txt_altopapel.Text)), fcr_alto_etiqueta, Val(txt_altopapel.Text))
            Fila.Item("anchopapel") = IIf(IsDBNull(Val(txt_anchopapel.Text)), fcr_ancho_etiqueta, Val(txt_anchopapel.Text))

            ' extra3 is not declared in this method; both branches store it as the label's
            ' tipo_variable.
            Fila.Item("tipo_variable") = IIf(IsDBNull(extra3), "", extra3)
            ' The date is stored as a short date string in the current culture's format.
            Fila.Item("Fecha_grabacion") = Today.ToShortDateString()
            Fila.Item("Activa_codigo") = fcr_apagado
            Fila.Item("nombre_car") = fcr_grabacion
            ' Adding the row marks it as Added, so Update sends exactly one INSERT for it.
            Tabla.Rows.Add(Fila)


            Adaptador.Update(Tabla)
            Tabla.Dispose()
            Constructor.Dispose()
            Adaptador.Dispose()
            ' GrabacionBD runs only after the adapter insert has succeeded, since an exception
            ' from Update skips it.
            _conexion.GrabacionBD(ffo_GrabaFolio)

            cmdGuardarDiseño.Visible = False
        ElseIf _bd_local = fcr_bd_etiqueta Then 'en access grabemos
            ' This branch collects only the on/off and bold flags; the centred checkboxes are not
            ' read here.
            If bt_on_nombre.Valor = fsi Then

                _nombre = fcr_encendido
            Else
                _nombre = fcr_apagado
            End If
            If check_nombre_neg.Checked = True Then

                _nombre_neg = fcr_encendido
            Else
                _nombre_neg = fcr_apagado
            End If

            If bt_on_talla.Valor = True Then

                _talla = fcr_encendido
            Else
                _talla = fcr_apagado
            End If
            If check_talla_neg.Checked = True Then

                _tala_neg = fcr_encendido
            Else
                _tala_neg = fcr_apagado
            End If


            If bt_on_color.Valor = True Then

                _color = fcr_encendido
            Else
                _color = fcr_apagado
            End If
            If check_color_neg.Checked = True Then

                _color_neg = fcr_encendido
            Else
                _color_neg = fcr_apagado
            End If

            If bt_on_pvp.Valor = True Then

                _pvp = fcr_encendido
            Else
                _pvp = fcr_apagado
            End If
            If check_pvp_neg.Checked = True Then

                _pvp_neg = fcr_encendido
            Else
                _pvp_neg = fcr_apagado
            End If

            If bt_on_codigobarras.Valor = True Then
                _codigo = fcr_encendido
            Else

                _codigo = fcr_apagado
            End If

            If check_codigo_neg.Checked = True Then
                _cod_bar_neg = fcr_encendido
            Else
                _cod_bar_neg = fcr_apagado
            End If
            iAltoPapel = Val(txt_altopapel.Text)
            iAnchoPapel = Val(txt_anchopapel.Text)
            iEtiXCol = Val(txt_etixcol.Text)
            iEtiXFila = Val(txt_etiqxfila.Text)

            iAltoEtiqueta = Val(txt_altoetiqueta.Text)
            iAnchoEtiqueta = Val(txt_anchoetiqueta.Text)

            iMargenIzquierdo = Val(txt_a.Text)
            iMargenArriba = Val(txt_b.Text)

            ' Here txt_c to txt_f feed iEspacioHorizontal, iEspacioVertical, igiro and
            ' isaltopagina, whereas the other branch stores the same boxes as etiquetaxcol,
            ' etiqyxfila, margencolsuperior and margencolinferior.
            iEspacioHorizontal = Val(txt_c.Text)
            iEspacioVertical = Val(txt_d.Text)
            igiro = Val(txt_e.Text)
            isaltopagina = Val(txt_f.Text)

            ' Each value is wrapped in single quotes and followed by fcr_comilla, with fcr_comma
            ' in front of every value after the first. The order of these appends is the value
            ' order Update_BD_Local receives for fcr_update_etiquetas. Single quotes in the name
            ' are doubled, e.g. Tom's becomes Tom''s.
            _sentencia = fcr_insertar_sql & "'" & Replace(txt_nombreetiqueta.Text, "'", "''") & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _nombre & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _nombre_neg & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _talla & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _tala_neg & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _color & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _color_neg & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _pvp & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _pvp_neg & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _codigo & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & _cod_bar_neg & "'" & fcr_comilla

            _sentencia = _sentencia & fcr_comma & "'" & iMargenIzquierdo & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iMargenArriba & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iEspacioHorizontal & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iEspacioVertical & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & igiro & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & isaltopagina & "'" & fcr_comilla
            ' iEtiXFila is appended before iEtiXCol, the reverse of the order in which they were
            ' assigned.
            _sentencia = _sentencia & fcr_comma & "'" & iEtiXFila & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iEtiXCol & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iAltoEtiqueta & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iAnchoEtiqueta & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iAltoPapel & "'" & fcr_comilla
            _sentencia = _sentencia & fcr_comma & "'" & iAnchoPapel & "'" & fcr_comilla

            ' extra3 gets the same quote doubling as the label name.
            _sentencia = _sentencia & fcr_comma & "'" & Replace(extra3, "'", "''") & "'" & fcr_comilla


            ' The row to update is identified by Val of lb_codigoetiqueta wrapped between
            ' fcr_delante_parentesis and fcr_comilla_dobles_parenteis, so non-numeric text there
            ' targets code 0; _codigo_etiqueta is not used in this branch.
            _conexion.Update_BD_Local(fcr_update_etiquetas, _sentencia, "", False, fcr_delante_parentesis & Val(lb_codigoetiqueta.Text) & fcr_comilla_dobles_parenteis, False, "", "", "", -1)

        End If

        cmdGuardarDiseño.Visible = False
        cmd_modificar.Visible = True

        ' Setting DialogResult to OK lets a caller that opened the form with ShowDialog see a
        ' successful save before Close runs.
        bd_etiqueta = Nothing
        DialogResult = Windows.Forms.DialogResult.OK
        Me.txt_nombreetiqueta.Text = ""
        Me.Close()


    End Sub


End Class
