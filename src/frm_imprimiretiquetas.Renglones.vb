' Turns the rows of the selection grids into product labels by two routes.
' pd_imprimirproducto2renglones is a PrintPage handler that draws rows of labels column by column
' on a printer page. It uses the layout in pagina and keeps its running label count in
' listarprodcutos between pages. ImprimirEtiquetasConFormato instead fills the slots of one fixed
' 4x11, 3x11 or 3x9 sheet, keeps the grid row and copy it reached in contador_prodcutos and
' contadorx, and passes the result to mostrar_grafico to show as a report. Both routes pad
' barcodes with Codigo_barras_ZipDigit, and CortarTicket separately sends raw characters to a
' ticket printer.
Imports System.Drawing.Printing

Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Layout settings read by both printing routes: margins and gaps in millimetres (A, B, C, D,
    ''' F, Anchopapel), Columnas and Filas, and flags choosing which fields are drawn and which are
    ''' bold.
    ''' </summary>
    Dim pagina As Etiqueta
    ''' <summary>
    ''' listarprodcutos counts labels placed so far; as a form field it keeps its value between
    ''' PrintPage calls and between sheets, and neither printing routine here resets it to zero.
    ''' sufijo_precio is appended after the euro sign on printed prices.
    ''' </summary>
    Dim listarprodcutos As Integer, sufijo_precio As String
    ''' <summary>
    ''' Cursor for ImprimirEtiquetasConFormato: contador_prodcutos is the grid_seleccion row being
    ''' filled and contadorx the number of copies of that row already placed.
    ''' pd_imprimirproducto2renglones declares locals with the same names, so it never changes
    ''' these.
    ''' </summary>
    Dim contador_prodcutos As Integer, contadorx As Integer

    ''' <summary>
    ''' Builds a five-character string from up to five '|'-separated numbers and sends it unchanged
    ''' to the named printer. Missing fields become character 0. For example, "10|20" sends
    ''' characters 10, 20, 0, 0, 0, and any fields after the fifth are ignored.
    ''' </summary>
    Public Sub CortarTicket(impresora As String, secuencia As String, puerto As String)  'serial/paralelo 
        Dim n1 As String = ""
        Dim n2 As String = ""
        Dim n3 As String = ""
        Dim n4 As String = ""
        Dim n5 As String = ""
        If UBound(Split(secuencia, "|")) >= 0 Then n1 = Split(secuencia, "|")(0)
        If UBound(Split(secuencia, "|")) >= 1 Then n2 = Split(secuencia, "|")(1)
        If UBound(Split(secuencia, "|")) >= 2 Then n3 = Split(secuencia, "|")(2)
        If UBound(Split(secuencia, "|")) >= 3 Then n4 = Split(secuencia, "|")(3)
        If UBound(Split(secuencia, "|")) >= 4 Then n5 = Split(secuencia, "|")(4)

        ' Val turns a non-numeric field into 0, so a bad field sends character 0 instead of
        ' raising an error.
        RawPrinterHelper.SendStringToPrinter(impresora, Chr(Val(n1)) & Chr(Val(n2)) & Chr(Val(n3)) & Chr(Val(n4)) & Chr(Val(n5)))
    End Sub
    ''' <summary>
    ''' Draws up to 12 rows of labels per page. Each row is laid out in four passes (name, barcode,
    ''' price, size/colour), and each pass walks the same columns from the row's first position r.
    ''' Throughout, x is the vertical coordinate and px the horizontal one.
    ''' </summary>
    Private Sub pd_imprimirproducto2renglones(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer = 0, j As Integer = 0, k As Integer = 0, l As Integer = 0
        Dim etiquetasporproducto As String
        Dim contador_prodcutos As Integer = 0
        Dim x As Single = 0
        Dim codigo_tienda As String
        Dim px As Single, py As Integer, pxmargen As Integer
        Dim Tamanio_nombre As Single = 10
        Dim Tamanio_codigo_barras As Single = 25
        Dim contador As Integer = 1
        ' Start position typed by the user; with 3, positions 0 and 1 map below zero and are drawn
        ' blank.
        contador = CInt(Val(txt_empezar.Text))

        ' Millimetre settings are scaled by 3.78 to drawing units, the same scale the comments
        ' below use (62 mm gives about 232). Integer targets round, so 5 mm gives 18.9, stored as
        ' 19.
        pxmargen = (Me.pagina.D * 3.78)
        py = (Me.pagina.A * 3.78)

        Dim pygap As Integer = (Me.pagina.C * 3.78) ' separación vertical entre lineas
        Dim pledge As Integer = (Me.pagina.B * 3.78)
        Dim pxwidth As Integer = (Me.pagina.Anchopapel * 3.78) 'ancho maximo
        Dim cantidad_etiquetas_por_linea As Integer = Me.pagina.Columnas 'etiquetas por linea
        Dim margen_interno_pagina As Integer = ((Me.pagina.Anchopapel - Me.pagina.A - (cantidad_etiquetas_por_linea - 1) * Me.pagina.B) / cantidad_etiquetas_por_linea) / 2 'margen interno de la etiqueta
        ' Width for one label: paper width minus both side margins and the gaps between columns,
        ' split evenly. Example: 100 mm paper, A = D = 5, B = 2 and two columns give (378 - 19 -
        ' 19 - 8) / 2 = 166, which selects the 10-point name and 25-point barcode.
        Dim ancho_util_de_la_etiqueta As Double = (pxwidth - py - pxmargen - (cantidad_etiquetas_por_linea - 1) * pledge) / cantidad_etiquetas_por_linea 'ancho maximo

        '232 = 62mm a 3.78 renglon codigo barras recortado a 2 digitos
        '175 = 46mm renglon codigo barras 3 digitos recortado
        '120 = 32 mm renglon codigo de barras 4 digitos
        '200 = 53mm renglón codigo barras 4 o más digitos no recorta
        If ancho_util_de_la_etiqueta >= 150 Then
            'renglon de más de dos digidos de codigos de barras sin recortar
            '187 renglon 4 digito de codigo de equivale a 49mm Recorta a cuatro digitos  renglon 
            x = x + pygap 'separación vertical entre lineas
            Tamanio_nombre = 10
        Else
            If ancho_util_de_la_etiqueta < 150 Then
                'renglon de dos digidos de codigos de barras recortados a dos digitos
                '232 serían 62mm ocupa 27% del ancho de etiqueta Recorta a cuatro digitos  renglon 
                x = x + pygap 'separación vertical entre lineas
                Tamanio_nombre = 6
                Tamanio_codigo_barras = 15

            End If
        End If
        ' Checked after the 150 test, so widths above 300 override it with the largest fonts.
        If ancho_util_de_la_etiqueta > 300 Then

            'renglon de más de dos digidos de codigos de barras sin recortar
            '187 renglon 4 digito de codigo de equivale a 49mm Recorta a cuatro digitos  renglon 
            x = x + pygap 'separación vertical entre lineas
            Tamanio_nombre = 20
            Tamanio_codigo_barras = 31
            margen_interno_pagina = margen_interno_pagina - 10
        End If




        Dim myfuenteNombre As New Font("Verdana", Tamanio_nombre, FontStyle.Regular)
        ' Size and colour text uses fonts two points smaller than the name, so a 6-point name
        ' gives 4-point size/colour text.
        Dim myfuenteNombre_generico As New Font("Verdana", Tamanio_nombre - 2, FontStyle.Regular)
        Dim myfuenteNombre_generico_negrita As New Font("Verdana", Tamanio_nombre - 2, FontStyle.Bold)
        Dim myfuenteNombre_negrita As New Font("Verdana", Tamanio_nombre, FontStyle.Bold)


        ' Barcodes come out only through this font, so it must be installed for the
        ' asterisk-wrapped strings below to print as bars.
        Dim myFuenteCodigoBarras As New Font("C39P25DmTt", Tamanio_codigo_barras, FontStyle.Regular)
        Dim myFuenteCodigoBarras_negrita As New Font("C39P25DmTt", Tamanio_codigo_barras, FontStyle.Bold)


        ' Sets the first row's top to one name-line height, replacing whatever the width checks
        ' above added to x.
        x = myfuenteNombre.GetHeight(e.Graphics)
        Dim nombre_articulo As String = ""
        Dim codigo_articulo As String = ""
        Dim pvp_articulo As String = ""
        Dim talla_articulo As String = ""
        Dim color_articulo As String = ""
        Dim contadorx As Integer = 0
        Dim cant_registros As Integer = 0
        Dim i2 As Integer
        Dim r As Integer
        Dim constante_caracteres_articulo As Integer
        ' The total number of labels to print is the sum of cantidad over all products.
        For Each row As DataGridViewRow In grid_seleccion.Rows
            i2 = row.Cells("cantidad").Value
            cant_registros = cant_registros + i2
        Next
        ' Number of label positions, counting the blank ones before the start: 10 labels starting
        ' at 3 give 12 positions, 0 to 11, of which 0 and 1 stay empty.
        contador_prodcutos = cant_registros + contador - 1

        j = 0
        k = 0
        l = 0
        ' Each page goes on from the first position that the pages before did not print.
        constante_caracteres_articulo = listarprodcutos
        Dim hl As Integer = 0
        Dim hck As Double = 0
        hck = 12
        ' At most 12 rows per page; the loop also stops once listarprodcutos reaches the position
        ' count. constante_caracteres_articulo starts where the last page stopped.
        While hl < hck And listarprodcutos < contador_prodcutos
            Dim c As New StringFormat
            c.LineAlignment = StringAlignment.Center
            'linea1
            px = (0 + py)
            'pagina.A es el margen horizontal
            r = constante_caracteres_articulo
            ' Name pass, one cell per column; r holds the row's first position so the later passes
            ' can rewind to it.
            For i = 1 To cantidad_etiquetas_por_linea
                If constante_caracteres_articulo < contador_prodcutos Then
                    ' Maps a position to a grid_seleccion_2 row: with start 3, position 2 gives
                    ' row 0 and position 1 gives -1, a blank label.
                    contadorx = constante_caracteres_articulo - contador + 1 'porque en la columna debe de esperar a su turno para recorrrer los productos

                    If contadorx < 0 Then
                        nombre_articulo = ""
                    Else

                        nombre_articulo = IIf(IsNothing(grid_seleccion_2.Rows(contadorx).Cells(1).Value), "", grid_seleccion_2.Rows(contadorx).Cells(1).Value)
                    End If

                    If k < contador_prodcutos Then
                        If pagina.Nombre = True Then

                            If nombre_articulo.Length > 0 Then
                                ' Names are cut to 20 characters to fit the label.
                                If nombre_articulo.Length > 20 Then
                                    nombre_articulo = nombre_articulo.Substring(0, 20)
                                End If
                            End If
                            If pagina.Nombre_negrita = True Then
                                e.Graphics.DrawString(nombre_articulo, myfuenteNombre_negrita, Brushes.Black, px, x)
                            Else
                                e.Graphics.DrawString(nombre_articulo, myfuenteNombre, Brushes.Black, px, x)
                            End If

                            ' The next column starts one label width plus the gap to the right.
                            ' Blank labels still advance, so later columns stay aligned.
                            px = px + ancho_util_de_la_etiqueta + pledge
                            k += 1
                        End If
                    End If
                End If
                constante_caracteres_articulo += 1
            Next
            ' Rewinds to the row's first position so the barcode pass covers the same labels as
            ' the name pass.
            constante_caracteres_articulo = r
            ''END FOR DOBLE columna
            x = x + 20
            'en base a esto calculamos codigo de barras
            px = py

            ' Barcode pass: codes are cut to 16 characters, padded to at least 7 and wrapped in
            ' asterisks before being drawn with the barcode font. j limits this pass to the
            ' position count separately from k.
            If pagina.Codigobarras = True Then
                For i = 1 To cantidad_etiquetas_por_linea
                    If constante_caracteres_articulo < contador_prodcutos Then
                        contadorx = constante_caracteres_articulo - contador + 1 'porque en la columna debe de esperar a su turno para recorrrer los productos

                        If contadorx < 0 Then
                            codigo_articulo = ""
                            codigo_tienda = ""
                        Else
                            codigo_articulo = IIf(IsNothing(grid_seleccion_2.Rows(contadorx).Cells(0).Value), "", grid_seleccion_2.Rows(contadorx).Cells(0).Value)
                            If codigo_articulo.Length > 16 Then
                                codigo_articulo = codigo_articulo.Substring(0, 16)
                            End If

                            codigo_articulo = Codigo_barras_ZipDigit(codigo_articulo) 'agregamos 0 al inicio del código
                            codigo_tienda = "*" & codigo_articulo & "*"
                        End If


                        If j < contador_prodcutos Then
                            If pagina.Codigobarras_negrita = True Then
                                e.Graphics.DrawString(codigo_tienda, myFuenteCodigoBarras_negrita, Brushes.Black, px, x)
                            Else
                                e.Graphics.DrawString(codigo_tienda, myFuenteCodigoBarras, Brushes.Black, px, x)
                            End If

                            px = px + ancho_util_de_la_etiqueta + pledge
                            j += 1

                        End If
                    End If
                    constante_caracteres_articulo += 1
                Next
            End If
            constante_caracteres_articulo = r
            ' The barcode line is taller than text, so the price line goes 35 units lower for the
            ' small 15-point barcode and 40 otherwise.
            If Tamanio_codigo_barras = 15 Then
                x = x + 35
                px = (0 + py)
            Else
                x = x + 40
                px = (0 + py)
            End If

            ' Price pass, drawn 50 units in from each label's left edge. Only this pass advances
            ' listarprodcutos, once per column cell, and that counter decides both the loop exit
            ' and HasMorePages.
            If pagina.Pvp = True Then

                For i = 1 To cantidad_etiquetas_por_linea
                    If constante_caracteres_articulo < contador_prodcutos Then
                        contadorx = constante_caracteres_articulo - contador + 1
                        If contadorx < 0 Then
                            pvp_articulo = ""
                        Else
                            pvp_articulo = IIf(IsNothing(grid_seleccion_2.Rows(contadorx).Cells(4).Value), "", grid_seleccion_2.Rows(contadorx).Cells(4).Value)
                        End If

                        If listarprodcutos < contador_prodcutos Then
                            If pvp_articulo.Length > 0 Then
                                ' A price of 12.5 becomes 12.50, with separators from the current
                                ' culture, followed by € and sufijo_precio.
                                pvp_articulo = FormatNumber(pvp_articulo, 2) & "€" & sufijo_precio
                                If pagina.Pvp_negrita = True Then
                                    If contadorx < 0 Then
                                        e.Graphics.DrawString(pvp_articulo, myfuenteNombre_negrita, Brushes.Black, px + 50, x)
                                    Else
                                        e.Graphics.DrawString(pvp_articulo, myfuenteNombre_negrita, Brushes.Black, px + 50, x)
                                    End If
                                Else

                                    If contadorx < 0 Then
                                        e.Graphics.DrawString(pvp_articulo, myfuenteNombre_negrita, Brushes.Black, px + 50, x)
                                    Else
                                        e.Graphics.DrawString(pvp_articulo, myfuenteNombre, Brushes.Black, px + 50, x)
                                    End If
                                End If
                            End If
                            px = px + ancho_util_de_la_etiqueta + pledge
                            listarprodcutos += 1
                        End If
                    End If
                    constante_caracteres_articulo += 1
                Next
            Else
                ' With prices turned off, the counter rises by the row's positions, as the price
                ' pass would.
                listarprodcutos += cantidad_etiquetas_por_linea
            End If
            constante_caracteres_articulo = r
            'separación vertical desde codigo -pvp
            x = x + 15
            px = (0 + py)
            'en base a esto calculamos Talla-color articulo
            If pagina.Talla = True Or pagina.Color = True Then

                ' Size/colour pass, 40 units in. It builds "size | colour": M and Rojo give "M |
                ' Rojo", a colour alone gives " | Rojo", and a blank position gives an empty
                ' string.
                For i = 1 To cantidad_etiquetas_por_linea
                    etiquetasporproducto = ""

                    If constante_caracteres_articulo < contador_prodcutos Then
                        contadorx = constante_caracteres_articulo - contador + 1
                        If contadorx < 0 Then
                            talla_articulo = ""
                            color_articulo = ""
                        Else
                            talla_articulo = IIf(IsNothing(grid_seleccion_2.Rows(contadorx).Cells(2).Value), "", grid_seleccion_2.Rows(contadorx).Cells(2).Value)
                            color_articulo = IIf(IsNothing(grid_seleccion_2.Rows(contadorx).Cells(3).Value), "", grid_seleccion_2.Rows(contadorx).Cells(3).Value)

                        End If

                        If pagina.Talla = True Then
                            If contadorx < 0 Then
                                etiquetasporproducto = ""
                            Else
                                If talla_articulo.Length > 0 Then
                                    etiquetasporproducto = talla_articulo
                                End If
                            End If
                        Else
                            etiquetasporproducto = ""
                        End If

                        If pagina.Color = True Then
                            If contadorx < 0 Then
                                etiquetasporproducto = ""
                            Else

                                If color_articulo.Length > 0 Then
                                    etiquetasporproducto = etiquetasporproducto & " | " & color_articulo

                                End If
                            End If
                        Else
                            etiquetasporproducto = etiquetasporproducto


                        End If


                        'pintamos 

                        If l < contador_prodcutos Then
                            ' Bold is used when either the size flag or the colour flag asks for
                            ' it.
                            If pagina.Talla_negrita = True Or pagina.Color_negrita = True Then
                                e.Graphics.DrawString(etiquetasporproducto, myfuenteNombre_generico_negrita, Brushes.Black, px + 40, x)
                            Else
                                e.Graphics.DrawString(etiquetasporproducto, myfuenteNombre_generico, Brushes.Black, px + 40, x)
                            End If
                            px = px + ancho_util_de_la_etiqueta + pledge
                            l += 1
                        End If
                    End If
                    constante_caracteres_articulo += 1
                Next
            End If

            ' Rows end 20 units below the size/colour line, so each row takes 90 or 95 units below
            ' its name line, depending on barcode size.
            x = x + 20
            ' Moves to the next row's first position, one full row of columns further on.
            constante_caracteres_articulo = r + cantidad_etiquetas_por_linea
            i = 1
            hl += 1

        End While
        'llamada recurrente para imprimir los demás prodcutos. 

        If listarprodcutos < contador_prodcutos Then

            ' Setting HasMorePages makes PrintDocument call this handler again for another page.
            e.HasMorePages = True
        Else

            e.HasMorePages = False
        End If
    End Sub
    ''' <summary>
    ''' Fills one fixed sheet of 44, 33 or 27 slots (4x11, 3x11, 3x9) from grid_seleccion, repeating
    ''' each product cantidad times, and opens it as a report. Slots before comenzarPor are left
    ''' blank. The form fields contador_prodcutos and contadorx are left at the row and copy
    ''' reached, so the next call starts from them.
    ''' </summary>
    Public Sub ImprimirEtiquetasConFormato(ByVal comenzarPor As Integer)
        Dim lista As New List(Of DatosListados)
        Dim numero As Double = 0
        Dim codigo As String = ""
        Dim nombredearticulo As String = ""
        Dim Codigo_de_barras As String = ""
        Dim codigo_de_Talla As String = ""
        Dim codigo_de_color As String = ""
        Dim contadorx As Integer = 1
        contadorx = comenzarPor
        Dim wp As Integer = 0, t_p As Integer
        Dim numPack As Integer = 0

        Dim p_ As Integer

        'Calculamos cuántas líneas tenemos que recorrer

        For Each row As DataGridViewRow In grid_seleccion.Rows
            ' wp is the total number of copies across all products.
            t_p = row.Cells("cantidad").Value
            wp = wp + t_p
        Next

        ' wp tiene el total de productos, en el datagrid que se van a listar
        p_ = wp + contadorx - 1 'número de productos mas el contador

        ''''''''''''''''''''''numpack son los productos que saldrán todo en bloque,
        ''''''''''''''''''''''se usa para multiplicar por ejemplo en el caso de 3x9, solo tendría que recorrerse
        ''''''''''''''''''''''3 dentro de cada línea
        If pagina.Columnas = 4 And pagina.Filas = 11 Then
            ' Any other Columnas/Filas pair leaves numPack at 0, so no slot is filled and no
            ' report is opened.
            numPack = 44
        ElseIf pagina.Columnas = 3 And pagina.Filas = 11 Then
            numPack = 33
        ElseIf pagina.Columnas = 3 And pagina.Filas = 9 Then
            numPack = 27
        End If

        Dim etiquetas As New DatosListados
        Dim n_p As Integer = 1
        While n_p <= numPack
            ' A slot stays empty while it lies before the start position (with comenzarPor 3,
            ' slots 1 and 2) or once the row cursor has moved past the last grid row.
            If contadorx > n_p Or Me.contador_prodcutos > grid_seleccion.Rows.Count - 1 Then
                etiquetas.texto(n_p, "")
                etiquetas.codigo(n_p, "")
                etiquetas.numero(n_p, 0)
                n_p += 1
            Else

                Dim ii As Integer = 1

                ' Copies still owed for this product: if the previous sheet already placed 2 of 5,
                ' only 3 are written now.
                Dim cantmulticopias As Integer = CInt(grid_seleccion.Rows(Me.contador_prodcutos).Cells("cantidad").Value) 'numero de etiquetas del mismo producto
                If Me.contadorx > 0 Then
                    cantmulticopias = cantmulticopias - Me.contadorx
                End If

                ' Writes one slot per copy and stops early when the sheet runs out, leaving the
                ' remaining copies for the next call.
                Do Until ii > cantmulticopias
                    nombredearticulo = IIf(IsNothing(grid_seleccion.Rows(Me.contador_prodcutos).Cells(1).Value), "", grid_seleccion.Rows(Me.contador_prodcutos).Cells(1).Value) 'nombre
                    If nombredearticulo.Length > 0 Then
                        If nombredearticulo.Length > 20 Then
                            nombredearticulo = nombredearticulo.Substring(0, 20)
                        End If
                    End If

                    Codigo_de_barras = IIf(IsNothing(grid_seleccion.Rows(Me.contador_prodcutos).Cells(0).Value), "", grid_seleccion.Rows(Me.contador_prodcutos).Cells(0).Value)
                    If Codigo_de_barras.Length > 16 Then
                        Codigo_de_barras = Codigo_de_barras.Substring(0, 16)
                    End If

                    Codigo_de_barras = Codigo_barras_ZipDigit(Codigo_de_barras) 'agregamos 0 al inicio del código
                    codigo = "*" & Codigo_de_barras & "*"
                    numero = IIf(IsNothing(grid_seleccion.Rows(Me.contador_prodcutos).Cells(4).Value) OrElse grid_seleccion.Rows(Me.contador_prodcutos).Cells(4).Value.ToString = "", 0, grid_seleccion.Rows(Me.contador_prodcutos).Cells(4).Value)
                    etiquetas.texto(n_p, nombredearticulo)
                    etiquetas.codigo(n_p, codigo)
                    etiquetas.numero(n_p, numero)

                    Dim TallaColor As String = ""

                    If pagina.Talla Then
                        codigo_de_Talla = IIf(IsNothing(grid_seleccion.Rows(Me.contador_prodcutos).Cells(2).Value), "", grid_seleccion.Rows(Me.contador_prodcutos).Cells(2).Value)

                        If codigo_de_Talla.Length > 0 Then
                            If codigo_de_Talla.Length > 10 Then
                                codigo_de_Talla = codigo_de_Talla.Substring(0, 10)
                            End If

                            ' Size and colour are each cut to 10 characters; both present give
                            ' "Talla: M,  Color: Rojo", and the text is stored only when something
                            ' was found.
                            TallaColor = "Talla: " & codigo_de_Talla

                        End If
                    End If

                    If pagina.Color Then
                        If codigo_de_Talla.Length > 0 Then
                            TallaColor = TallaColor & ", "
                        End If

                        codigo_de_color = IIf(IsNothing(grid_seleccion.Rows(Me.contador_prodcutos).Cells(3).Value), "", grid_seleccion.Rows(Me.contador_prodcutos).Cells(3).Value)
                        If codigo_de_color.Length > 0 Then
                            If codigo_de_color.Length > 10 Then
                                codigo_de_color = codigo_de_color.Substring(0, 10)
                            End If

                            TallaColor = TallaColor & " Color: " & codigo_de_color

                        End If


                    End If
                    If TallaColor.Length > 0 Then
                        etiquetas.TallaColor(n_p, TallaColor)
                    End If
                    ii += 1
                    n_p += 1
                    If n_p > numPack Then Exit Do
                Loop

                ' Records the copies placed. Once all copies of the row are done, the cursor moves
                ' to the next row and the copy count restarts at 0. With a single-row grid the
                ' cursor stays where it is, and the check below ends the sheet instead.
                Me.contadorx += ii - 1
                If Me.contadorx >= grid_seleccion.Rows(Me.contador_prodcutos).Cells("cantidad").Value Then
                    If grid_seleccion.Rows.Count > 1 Then
                        Me.contador_prodcutos += 1
                    End If

                    Me.contadorx = 0
                    ' Stops filling when the labels already counted plus this row's copies reach
                    ' the grand total.
                    If (Me.listarprodcutos + ii - 1) >= wp Then
                        Exit While
                    End If
                End If
            End If

        End While
        ' The whole sheet is one DatosListados object, so the report receives a one-item list.
        lista.Add(etiquetas)
        If comenzarPor > 1 Then
            ' Counts the slots on this sheet that could hold labels: starting at slot 3 of 44 adds
            ' 42.
            Me.listarprodcutos += numPack - comenzarPor + 1
        Else
            Me.listarprodcutos += numPack
        End If


        If pagina.Talla = True Or pagina.Color = True Then
            ' Picks the embedded report that matches the sheet size, with a separate design for
            ' when size and colour are not shown.
            If pagina.Columnas = 4 And pagina.Filas = 11 Then
                mostrar_grafico("CodigoBarras.frm_imprimirtickets 4x11.rdlc", lista)

            ElseIf pagina.Columnas = 3 And pagina.Filas = 11 Then
                mostrar_grafico("CodigoBarras.frm_imprimirtickets 3x11.rdlc", lista)
            ElseIf pagina.Columnas = 3 And pagina.Filas = 9 Then

                mostrar_grafico("CodigoBarras.frm_imprimirtickets 3x9.rdlc", lista)
            End If

        Else
            If pagina.Columnas = 4 And pagina.Filas = 11 Then
                mostrar_grafico("CodigoBarras.frm_imprimirtickets 4x11 sin color y talla.rdlc", lista)

            ElseIf pagina.Columnas = 3 And pagina.Filas = 11 Then
                mostrar_grafico("CodigoBarras.frm_imprimirtickets 3x11 sin color y talla.rdlc", lista)
            ElseIf pagina.Columnas = 3 And pagina.Filas = 9 Then
                mostrar_grafico("CodigoBarras.frm_imprimirtickets 3x9 sin color y talla.rdlc", lista)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Each call opens a separate modeless frmGrafico and gives it the data list and the embedded
    ''' RDLC resource name before Show is called.
    ''' </summary>
    Private Sub mostrar_grafico(rdlc As String, tabla As List(Of DatosListados))
        Dim g As New frmGrafico()

        g.tabla = tabla
        g.ReportViewer1.LocalReport.ReportEmbeddedResource = rdlc
        g.Show()

    End Sub

    ''' <summary>
    ''' Left-pads a code with zeros to at least seven characters. The loop runs from the code's
    ''' length up to 6 and adds one zero per pass, so "123" gets four zeros and becomes "0000123".
    ''' An empty code becomes seven zeros, and codes of seven or more characters are returned
    ''' unchanged.
    ''' </summary>
    Private Function Codigo_barras_ZipDigit(Codigo As String) As String
        Dim t As Integer
        Dim tl As Integer
        Dim cod As String
        cod = Codigo
        tl = Len(Codigo)

        For t = tl To 6
            cod = "0" & cod
        Next

        Return cod
    End Function


End Class
