' Draws retail labels onto printed pages from two grids of selected products, and reads a
' product's cutting sequence and port from the articulos table. The main page handler lays labels
' out in rows and columns. It converts the millimetre settings of _Etiqueta to pixels and sizes
' its fonts from the resulting label width. It then draws each row of labels in up to four passes
' (name, barcode, price, size and colour) over the same label slots. The other two page handlers
' stack a fixed number of labels down one page, picking each product by walking cumulative label
' counts. All handlers share the running counter cls_frm_imprimiretiquetas_NumeroEtiquetas, which
' persists between pages, so it must be zero when a print job starts.
Imports System.Drawing.Printing
Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Product code that SecuenciaImpresion looks up; it must be set before that call.
    ''' </summary>
    Private _CodigoArticulo As String
    ''' <summary>
    ''' Database connection used only by SecuenciaImpresion to read the article row.
    ''' </summary>
    Private cls_frm_imprimiretiquetas_conexionbd As ConexionBD
    ''' <summary>
    ''' Layout settings plus on/off and bold flags for each printed field; the main page handler
    ''' scales its distances from millimetres to pixels.
    ''' </summary>
    Private _Etiqueta As Etiqueta
    ''' <summary>
    ''' Number of labels stacked on one page by the two stacked-layout page handlers.
    ''' </summary>
    Private cls_frm_imprimiretiquetas_Columnas As Integer
    ''' <summary>
    ''' Running count of label slots printed, kept between PrintPage calls; the main handler uses it
    ''' to stop its row loop and to set HasMorePages, and the stacked handlers use it to pick each
    ''' label's product.
    ''' </summary>
    Private cls_frm_imprimiretiquetas_NumeroEtiquetas As Integer
    ''' <summary>
    ''' Currency symbol appended after a space to every formatted price.
    ''' </summary>
    Private cls_frm_imprimiretiquetas_Simbolo As String

    ''' <summary>
    ''' Prints up to 20 rows of labels per page, with ColumnasPorPagina labels in each row. Slots
    ''' are numbered from 0, and the first RegistroEmpezar - 1 slots stay blank. Across a row, x
    ''' moves by one label width plus one gap per label. Down the page, y grows after each field
    ''' pass.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'Separacion entre etiquetas
        Dim SeparacionVerticalEtiquetas As Integer = 0
        Dim SeparacionHorizontalEtiquetas As Integer = 0
        'Separacion vertical y columna del texto
        Dim ColumnaCodigo As Integer = 0
        Dim ColumnaNombre As Integer = 0
        Dim ColumnaPvp As Integer = 0
        Dim ColumnaTallaColor As Integer = 0
        Dim i As Integer = 0
        Dim Cadena As String
        Dim cuenta_filas As Integer = 0
        Dim fila As Single = 0
        Dim Separacion As Single
        ' Used as the point size of the text fonts; it is set below to 18 or 10.
        Dim SeparacionY As Single = 8
        ' Point size of the barcode font.
        Dim PrimeraFuente As Single = 17
        Dim RegistroEmpezar As Integer = 1

        'Empezar por aquel registro
        RegistroEmpezar = Val(Me.txt_empezar.Text)

        'creamos los pixels correspondientes a los milimetros
        SeparacionHorizontalEtiquetas = _Etiqueta.D * 3.78
        SeparacionVerticalEtiquetas = _Etiqueta.A * 3.78
        ColumnaCodigo = _Etiqueta.C * 3.78
        ColumnaPvp = _Etiqueta.F * 3.78
        ColumnaNombre = _Etiqueta.B * 3.78
        ColumnaTallaColor = _Etiqueta.E * 3.78
        ' Full paper width in pixels; for example, 100 mm gives 378.
        Dim AnchoEtiqueta As Integer = _Etiqueta.Anchopapel * 3.78
        'Numero columnas
        Dim ColumnasPorPagina As Integer = _Etiqueta.Columnas
        'Separacion entre laterales y justificar el papel
        Dim columna_inicial As Integer
        columna_inicial = ((_Etiqueta.Anchopapel - _Etiqueta.A) - (ColumnasPorPagina - 1) * _Etiqueta.B) / ColumnasPorPagina / 2

        'Los milimetros en pixels es 1mm es 3.78 pixels
        'Fuente y separacion
        Dim AnchoCadena As Double = (AnchoEtiqueta - SeparacionVerticalEtiquetas - SeparacionHorizontalEtiquetas - (ColumnasPorPagina - 1) * ColumnaNombre) / ColumnasPorPagina

        'Si el ancho es mayor de 1.5 aumento la fuente a 18
        If AnchoCadena >= 150 Then
            fila = fila + ColumnaCodigo
            SeparacionY = "18"
        ElseIf AnchoCadena < 150 Then
            fila = fila + ColumnaCodigo
            SeparacionY = "10"
        End If
        If AnchoCadena > 300 Then
            fila = fila + ColumnaCodigo
            columna_inicial = columna_inicial - 10
        End If

        Dim fuente As New Font("Arial", SeparacionY, System.Drawing.FontStyle.Regular)
        ' The size and colour line uses fonts two points smaller than the main text.
        Dim fuenteNombre As New Font("Arial", SeparacionY - 2, System.Drawing.FontStyle.Regular)
        Dim fuenteNombreN As New Font("Arial", SeparacionY - 2, System.Drawing.FontStyle.Bold)
        Dim fuenteN As New Font("Arial", SeparacionY, System.Drawing.FontStyle.Bold)
        ' Barcode text is drawn with a font named "Code 128", so that font must be installed for
        ' bars to appear.
        Dim fuente2 As New Font("Code 128", PrimeraFuente, System.Drawing.FontStyle.Regular)
        Dim fuente2n As New Font("Code 128", PrimeraFuente, System.Drawing.FontStyle.Bold)

        ' Drawing starts one text-line height below the top of the printable area.
        fila = fuente.GetHeight(e.Graphics)

        Dim Codigo As String = ""
        Dim Pvp As String = ""
        Dim Talla As String = ""
        Dim Color As String = ""
        Dim Nombre As String = ""
        Dim total_etiquetas As Integer = 0
        Dim unidades_columna_Codigobarras As Integer = 0
        Dim unidades_columna_Nombre As Integer = 0
        Dim unidades_columna_TCL As Integer = 0

        'Para etiquetas que necesita multiplo del numero de columnas y rellene el resto con ""(blanco)
        For Each fila_datos As DataGridViewRow In Me.grid_seleccion.Rows
            Dim valor As Integer = fila_datos.Cells("num_etiquetas").Value
            total_etiquetas = total_etiquetas + valor
        Next
        ' Slot count including the leading blanks: 10 labels starting at position 4 give 13 slots,
        ' with slots 0 to 2 blank.
        cuenta_filas = total_etiquetas + RegistroEmpezar - 1
        unidades_columna_Codigobarras = 0
        unidades_columna_Nombre = 0
        unidades_columna_TCL = 0
        ' Each page goes on from the first slot that the pages before did not print.
        i = cls_frm_imprimiretiquetas_NumeroEtiquetas
        Dim paginas As Integer = 0
        Dim numeroPaginas As Double = 0
        numeroPaginas = 20
        ' Each pass prints one row of labels. A page holds at most 20 rows, and rows stop once the
        ' shared counter reaches the slot count.
        Do While paginas < numeroPaginas And cls_frm_imprimiretiquetas_NumeroEtiquetas < cuenta_filas

            Dim formatoCadena As New StringFormat
            formatoCadena.LineAlignment = StringAlignment.Center

            'Si los codigos de barra comienzan mas a la derecha
            Separacion = 0 + SeparacionVerticalEtiquetas
            'Codigos de barra N etiquetas por fila
            Dim fila_temporal As Integer = i
            For j As Integer = 1 To ColumnasPorPagina

                Nombre = ""
                'Sino ha llegado al total de etiquetas
                If i < cuenta_filas Then
                    'Si imprimimos los nombres
                    Nombre = Nothing
                    ' Maps a slot to a grid_seleccion_2 row: with start position 4, slot 3 gives
                    ' row 0, and lower slots give negative values that print blank.
                    Dim insydd_fila_datos = i - RegistroEmpezar + 1
                    If insydd_fila_datos < 0 Then
                        Nombre = ""
                    Else
                        Nombre = IIf(IsNothing(Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(1).Value), "", Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(1).Value)
                    End If
                    'Solo si no se ha llenado todo el papel es decir el resultado es múltiplo del numero de columnas
                    If unidades_columna_Nombre < cuenta_filas Then
                        'Imprime solo si los has seleccionado
                        If _Etiqueta.Nombre = True Then
                            'Poner el nombre
                            Dim CadnenaNombre As String = Nombre
                            'Pondo nombre de 20 caracteres
                            If CadnenaNombre.Length > 0 Then
                                ' Names longer than 20 characters are cut to their first 20.
                                If CadnenaNombre.Length > 20 Then
                                    CadnenaNombre = CadnenaNombre.Substring(0, 20)
                                End If
                            End If
                            If _Etiqueta.Nombre_negrita = True Then
                                e.Graphics.DrawString(CadnenaNombre, fuenteN, System.Drawing.Brushes.Black, Separacion, fila)
                            Else
                                e.Graphics.DrawString(CadnenaNombre, fuente, System.Drawing.Brushes.Black, Separacion, fila)
                            End If
                            ' x moves on by one label width plus one gap only when a name is
                            ' printed.
                            Separacion = Separacion + AnchoCadena + ColumnaNombre
                            unidades_columna_Nombre = unidades_columna_Nombre + 1

                        End If
                    End If


                End If
                i = i + 1
            Next
            ' Rewinds to the row's first slot so the barcode pass covers the same labels.
            i = fila_temporal
            'Para volver a empezar con la siguiente fila
            fila = fila + 10
            Separacion = 0 + SeparacionVerticalEtiquetas
            'Imprimimos los codigos de barra


            'repetimos el bucle ahora para el código de barras que puede ser distinta separacion
            If _Etiqueta.Codigobarras = True Then
                For j As Integer = 1 To ColumnasPorPagina
                    Codigo = ""
                    Cadena = ""
                    'Sino ha llegado al total de etiquetas
                    If i < cuenta_filas Then
                        'Codigos de barra
                        Dim insydd_fila_datos = i - RegistroEmpezar + 1
                        If insydd_fila_datos < 0 Then
                            Codigo = ""
                            Cadena = ""
                        Else
                            Codigo = IIf(IsNothing(Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(0).Value), "", Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(0).Value)
                            ' Codes are cut to 16 characters before encoding.
                            If Codigo.Length > 16 Then
                                Codigo = Codigo.Substring(0, 16)
                            End If

                            ' The code passes through Code128, then the same marker character is
                            ' placed on both sides before it is drawn with the barcode font.
                            Codigo = Code128(Codigo)

                            Cadena = "Ć" & Codigo & "Ć"
                        End If


                        ' Per-page count of barcode slots drawn, compared with the slot total.
                        If unidades_columna_Codigobarras < cuenta_filas Then
                            'Solo si no se ha llenado todo el papel

                            'Imprime solo si los has seleccionado
                            If _Etiqueta.Codigobarras_negrita = True Then
                                e.Graphics.DrawString(Cadena, fuente2n, System.Drawing.Brushes.Black, Separacion, fila)
                            Else
                                e.Graphics.DrawString(Cadena, fuente2, System.Drawing.Brushes.Black, Separacion, fila)
                            End If
                            Separacion = Separacion + AnchoCadena + ColumnaNombre
                            'Codigos de barras
                            unidades_columna_Codigobarras = unidades_columna_Codigobarras + 1
                        End If


                    End If
                    i = i + 1
                Next
            End If

            i = fila_temporal

            ' PrimeraFuente is 17 here, so the 25-pixel step below the barcode applies.
            If PrimeraFuente = 15 Then

                fila = fila + 20
                Separacion = 0 + SeparacionVerticalEtiquetas
            Else

                fila = fila + 25
                Separacion = 0 + SeparacionVerticalEtiquetas
            End If
            If _Etiqueta.Pvp = True Then


                'Por cada etiqueta una columna
                For j As Integer = 1 To ColumnasPorPagina
                    Pvp = ""
                    'Sino ha llegado al total de etiquetas
                    If i < cuenta_filas Then
                        'Precios
                        Dim insydd_fila_datos = i - RegistroEmpezar + 1
                        If insydd_fila_datos < 0 Then
                            Pvp = ""
                        Else
                            Pvp = IIf(IsNothing(Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(4).Value), "", Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(4).Value)
                        End If
                        ' Uses the shared counter, so each price slot handled also advances
                        ' overall progress through the labels.
                        If cls_frm_imprimiretiquetas_NumeroEtiquetas < cuenta_filas Then
                            'Solo si no se ha llenado todo el papel
                            If Pvp.Length > 0 Then
                                ' FormatNumber gives two decimals under the current culture, so
                                ' "12.5" becomes 12.50, followed by a space and the currency
                                ' symbol.
                                Pvp = FormatNumber(Pvp, 2) & " " & cls_frm_imprimiretiquetas_Simbolo
                                'Imprime el PVP
                                If _Etiqueta.Pvp_negrita = True Then
                                    If insydd_fila_datos < 0 Then
                                        e.Graphics.DrawString(Pvp, fuenteN, System.Drawing.Brushes.Black, Separacion + 30, fila)
                                    Else
                                        e.Graphics.DrawString(Pvp, fuenteN, System.Drawing.Brushes.Black, Separacion + 30, fila)
                                    End If
                                Else
                                    If insydd_fila_datos < 0 Then
                                        e.Graphics.DrawString(Pvp, fuenteN, System.Drawing.Brushes.Black, Separacion + 30, fila)
                                    Else
                                        ' A non-bold price uses the main text font; a bold one
                                        ' uses fuenteN.
                                        e.Graphics.DrawString(Pvp, fuente, System.Drawing.Brushes.Black, Separacion + 30, fila)
                                    End If
                                End If
                            End If
                            ' x and the shared counter advance even for an empty price, so blank
                            ' leading slots still count toward the slot total.
                            Separacion = Separacion + AnchoCadena + ColumnaNombre
                            cls_frm_imprimiretiquetas_NumeroEtiquetas = cls_frm_imprimiretiquetas_NumeroEtiquetas + 1
                        End If
                    End If
                    i = i + 1
                Next
            Else
                cls_frm_imprimiretiquetas_NumeroEtiquetas = cls_frm_imprimiretiquetas_NumeroEtiquetas + ColumnasPorPagina
            End If

            'imprimir talla y color: (talla: m, color: blanco)
            i = fila_temporal

            'Para volver a empezar con la siguiente fila
            fila = fila + 10
            Separacion = 0 + SeparacionVerticalEtiquetas
            'Por cada etiqueta una columna
            If _Etiqueta.Talla = True Or _Etiqueta.Color = True Then
                For j As Integer = 1 To ColumnasPorPagina
                    Cadena = ""
                    'Sino ha llegado al total de etiquetas
                    If i < cuenta_filas Then
                        'Talla
                        Dim insydd_fila_datos = i - RegistroEmpezar + 1
                        Talla = Nothing
                        If insydd_fila_datos < 0 Then
                            Talla = ""
                            Color = ""
                        Else
                            ' Size comes from cell 2 and colour from cell 3; null cells become
                            ' empty strings.
                            Talla = IIf(IsNothing(Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(2).Value), "", Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(2).Value)
                            Color = IIf(IsNothing(Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(3).Value), "", Me.grid_seleccion_2.Rows(insydd_fila_datos).Cells(3).Value)
                        End If

                        If _Etiqueta.Talla = True Then
                            If insydd_fila_datos < 0 Then
                                Cadena = ""
                            Else
                                If Talla.Length > 0 Then
                                    Cadena = Talla
                                End If
                            End If
                        Else
                            Cadena = ""
                        End If
                        'color
                        If _Etiqueta.Color = True Then
                            If insydd_fila_datos < 0 Then
                                Cadena = ""
                            Else
                                If Color.Length > 0 Then
                                    ' Colour is appended after a comma: size M and colour white
                                    ' give "M, white", and with size disabled the line reads ",
                                    ' white".
                                    Cadena = Cadena & ", " & Color
                                End If
                            End If
                        Else
                            Cadena = Cadena
                        End If

                        'Solo si no se ha llenador todo el papel
                        If unidades_columna_TCL < cuenta_filas Then
                            'Imprime solo si los has seleccionado
                            If _Etiqueta.Talla_negrita = True Or _Etiqueta.Color_negrita = True Then
                                e.Graphics.DrawString(Cadena, fuenteNombreN, System.Drawing.Brushes.Black, Separacion + 30, fila)
                            Else

                                e.Graphics.DrawString(Cadena, fuenteNombre, System.Drawing.Brushes.Black, Separacion + 30, fila)
                            End If
                            Separacion = Separacion + AnchoCadena + ColumnaNombre
                            unidades_columna_TCL = unidades_columna_TCL + 1

                        End If


                    End If
                    i = i + 1
                Next
            End If
            'Siguiente etiqueta (espaciado vertical)
            fila = fila + 10
            ' The next row starts at the slot after this row's last.
            i = fila_temporal + ColumnasPorPagina
            paginas = paginas + 1

        Loop '//hasta acabar
        ' Asks for another page while the shared counter is still below the slot total.
        If cls_frm_imprimiretiquetas_NumeroEtiquetas < cuenta_filas Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub


    ''' <summary>
    ''' Stacks cls_frm_imprimiretiquetas_Columnas labels down a single page: a name wrapped at 37
    ''' characters, a large price, a barcode and a reference line.
    ''' </summary>
    Private Sub printDocument2_PrintPage_opcion2(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'Primer registro mostrado
        Dim registro As Integer = 0
        Dim Fuente As New Font("Arial", 10, System.Drawing.FontStyle.Regular)
        Dim FuentePVPGRANDE As New Font("Arial", 30, System.Drawing.FontStyle.Bold)
        Dim Fuente2 As New Font("Arial", 10, System.Drawing.FontStyle.Regular)
        Dim Fuente2n As New Font("Arial", 10, System.Drawing.FontStyle.Bold)
        Dim Codigodebarras As New Font("Code 128", 20, System.Drawing.FontStyle.Regular)

        'Posicion ultima fila
        Dim fila As Single = 5
        Dim columna As Single = 0

        Dim contador As Integer = 1

        'Espaciado horizonta y vertical
        Dim separacion As Single = 5
        Dim separacionY As Single = 5

        While (contador <= cls_frm_imprimiretiquetas_Columnas)
            'Veces * numero de etiquetas
            Dim cuenta_filas As Integer = 0
            'Cuenta columnas Hasta llegar a la que toca
            For j As Integer = 0 To grid_seleccion.Rows.Count - 1
                cuenta_filas += Me.grid_seleccion.Rows(j).Cells("num_etiquetas").Value
                'Veces * numero de etiquetas que llegue a superar al total que sale
                If (cuenta_filas > cls_frm_imprimiretiquetas_NumeroEtiquetas) Then
                    registro = j
                    Exit For
                End If
            Next


            Dim codigo As String = IIf(IsNothing(Me.grid_seleccion.Rows(registro).Cells(0).Value), "", Me.grid_seleccion.Rows(registro).Cells(0).Value)
            Dim nombre As String = IIf(IsNothing(Me.grid_seleccion.Rows(registro).Cells(1).Value), "", Me.grid_seleccion.Rows(registro).Cells(1).Value)
            Dim pvp As String = IIf(IsNothing(Me.grid_seleccion.Rows(registro).Cells(4).Value), "", Me.grid_seleccion.Rows(registro).Cells(4).Value)
            If pvp.Length = 0 Then
                pvp = "NO DEFINIDO"
            Else
                pvp = FormatNumber(pvp, 2) & " " & cls_frm_imprimiretiquetas_Simbolo
            End If


            If _Etiqueta.Nombre = True Then
                separacionY = ImprimirCadena(e.Graphics, nombre, Fuente, columna, separacionY, 37)
            End If
            If _Etiqueta.Pvp = True Then
                e.Graphics.DrawString(pvp, FuentePVPGRANDE, System.Drawing.Brushes.Black, columna + 70, separacionY)
                separacionY += e.Graphics.MeasureString(pvp, FuentePVPGRANDE).Height
            End If

            If _Etiqueta.Codigobarras = True Then
                codigo = Code128(codigo)
                codigo = "Ć" & codigo & "Ć"
                e.Graphics.DrawString(codigo, Codigodebarras, System.Drawing.Brushes.Black, columna + 70, separacionY)
                separacionY += e.Graphics.MeasureString(codigo, Codigodebarras).Height
            End If
            If _Etiqueta.Nombre = True Or _Etiqueta.Pvp = True Or _Etiqueta.Codigobarras = True Then
                Dim referencia As String = "Ref:10887"
                e.Graphics.DrawString(referencia, Fuente2, System.Drawing.Brushes.Black, 0, separacionY)
                separacionY += e.Graphics.MeasureString(referencia, Fuente2).Height
            End If
            columna = 0
            contador = contador + 1
            cls_frm_imprimiretiquetas_NumeroEtiquetas += 1

        End While

    End Sub

    ''' <summary>
    ''' Greedy word wrap: it adds words to the current line while the trimmed line stays within
    ''' longi characters, then starts a new line. For example, with longi 10, "ABC DEFG HIJKL" gives
    ''' "ABC DEFG" and "HIJKL". It draws at most the first two lines, one below the other at x, and
    ''' returns the y just below the last one drawn.
    ''' </summary>
    Private Function ImprimirCadena(ByVal g As Graphics, ByVal cadena As String, ByVal fuente As Font, ByVal x As Single, ByVal y As Single, ByVal longi As Integer) As Single
        ' Splits on single spaces only.
        Dim palabras() As String = cadena.Split(" ")
        Dim frase As String = ""
        Dim nUlt As New List(Of String)

        For Each palabra As String In palabras
            If (frase & " " & palabra).Trim.Length <= longi Then
                frase = frase & " " & palabra
            Else
                nUlt.Add(frase.Trim)
                frase = palabra
            End If
        Next
        ' Keeps the final partial line if it holds any text.
        If frase.Trim.Length > 0 Then
            nUlt.Add(frase.Trim)
        End If

        Dim con As Integer = 0

        For Each obj As String In nUlt
            ' Stops after two lines, so further wrapped text is not printed.
            If con > 1 Then
                Exit For
            End If
            g.DrawString(obj, fuente, System.Drawing.Brushes.Black, x, y)
            y += g.MeasureString(obj, fuente).Height
            con += 1
        Next

        ' The caller uses this as the top of its next field.
        Return y
    End Function

    ''' <summary>
    ''' Leemos la secuencia de corte
    ''' </summary>
    Private Sub SecuenciaImpresion()
        ' Reads the articulos row whose Codigo equals _CodigoArticulo, with single quotes doubled
        ' inside the literal. Only the first row returned is used, and when no row matches, both
        ' fields keep their previous values.
        Dim reader = ConexionBD.ConsultaBD_DataTableReader("SELECT  *  FROM     articulos    WHERE articulos.Codigo =N'" & Replace(_CodigoArticulo, "'", "''") & "'")
        If reader.Read Then
            ' The column name contains a space, so it is read by its exact string.
            secuenciaCorte = IIf(IsDBNull(reader.Item("secuencia corte")), "", reader.Item("secuencia corte"))
            puerto = IIf(IsDBNull(reader.Item("PuertoCorte")), "", reader.Item("PuertoCorte"))
        End If

    End Sub
End Class
