' Lays out and prints shop product labels from the rows of grid_seleccion. In that grid, the
' column named by the "ND" setting gives how many copies of each row to print.
' imprimeretiquetas_pagina totals those counts, points a PrintDocument at the printer taken from
' the Etiqueta settings in et, and attaches the small-label page handler before printing. The
' large-label handler draws the same data in one centred column. Both page handlers map a running
' label index, kept in the field ed, back to its row and draw only the parts that et switches on.
' grid_seleccion_2 holds one row per unit, in the order of the product rows of grid_seleccion, so
' the removal handlers take a product row with its units, or a unit with one off its product.
Imports System.Configuration
Imports System.Drawing.Printing

Partial Public Class frm_imprimiretiquetas
    Inherits Form

    Dim n_etiquetas As Integer
    ''' <summary>
    ''' Label settings whose Nombre, Pvp, Codigobarras, Talla and Color flags decide which lines
    ''' each label draws; it also supplies the printer name. It must be assigned before printing,
    ''' because every page handler reads it without a check.
    ''' </summary>
    Dim et As Etiqueta
    ''' <summary>
    ''' Copy of the label total; the job is printed only while veces_imprimir is below it.
    ''' </summary>
    Dim tot_tallas As Integer
    ''' <summary>
    ''' Sum of all copy counts; the page events draw labels until ed reaches it.
    ''' </summary>
    Dim tot_etiquetas As Integer
    ''' <summary>
    ''' Counts print calls and keeps its value across calls.
    ''' </summary>
    Dim veces_imprimir As Integer
    ''' <summary>
    ''' Zero-based running label index that survives across page events and moves forward once per
    ''' drawn label; the row lookup turns it into a grid row.
    ''' </summary>
    Dim ed As Integer
    ''' <summary>
    ''' Appended after the price and the "EURO" setting on every label in both layouts.
    ''' </summary>
    Dim cod_barras As String

    ''' <summary>
    ''' Draws the labels in two columns, page after page, using a 9-point text font and a 20-point
    ''' barcode font, both named in settings.
    ''' </summary>
    Private Sub imprimeretiquetaspequenias_pagina(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)


        Dim cont As Integer = 0

        Dim fuente As Font = New Font(ConfigurationSettings.AppSettings("F"), 9, FontStyle.Regular)
        Dim f_b As Font = New Font(ConfigurationSettings.AppSettings("F"), 9, FontStyle.Bold)
        Dim cb As New Font(ConfigurationSettings.AppSettings("F_CB"), 20, FontStyle.Regular)
        Dim cb_b As New Font(ConfigurationSettings.AppSettings("F_CB"), 20, FontStyle.Bold)

        Dim y As Single = 5
        Dim x As Single = 0
        Dim contaux As Integer = 1

        Dim ycontpar As Single = 5
        Dim ycontimpar As Single = 5

        ' Labels are drawn from ed on until the total is reached or the page is full; a full page
        ' asks for another one, which goes on from ed.
        While ed < tot_etiquetas

            Dim tallas As Integer = 0
            ' Finds the row for label ed by adding copy counts until the running sum passes ed.
            ' With counts 2 and 3, ed 0 and 1 give row 0, and ed 2 to 4 give row 1. If no sum
            ' passes ed, cont keeps its earlier value, which starts at 0.
            For c As Integer = 0 To grid_seleccion.Rows.Count - 1
                tallas = tallas + grid_seleccion.Rows(c).Cells(ConfigurationSettings.AppSettings("ND")).Value

                If tallas > ed Then
                    cont = c
                    Exit For
                End If
            Next

            ' A missing cell becomes an empty string, or the "EMPTY" setting for size and colour,
            ' so the string handling below never sees Nothing.
            Dim codigo As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(0).Value), "", grid_seleccion.Rows(cont).Cells(0).Value)
            Dim nombre As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(1).Value), "", grid_seleccion.Rows(cont).Cells(1).Value)
            ' The name is cut to 17 characters so it fits a half-width column; a 20-character name
            ' keeps its first 17.
            If nombre.Length > 17 Then
                nombre = nombre.Substring(0, 17)
            End If
            Dim pvp As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(4).Value), "", grid_seleccion.Rows(cont).Cells(4).Value)
            ' The price text is built as the "E" setting, the cell value, the "EURO" setting and
            ' then cod_barras.
            pvp = ConfigurationSettings.AppSettings("E") & pvp & ConfigurationSettings.AppSettings("EURO") & cod_barras

            Dim valor_talla As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(2).Value), ConfigurationSettings.AppSettings("EMPTY"), grid_seleccion.Rows(cont).Cells(2).Value)

            Dim valor_color As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(3).Value), ConfigurationSettings.AppSettings("EMPTY"), grid_seleccion.Rows(cont).Cells(3).Value)

            ' Odd label numbers go in the left column at x 0 and even numbers in the right column
            ' at half the paper width. Each column keeps its own running y, so labels 1 and 2 sit
            ' side by side, 3 goes under 1 and 4 goes under 2.
            If contaux Mod 2 = 0 Then
                x = e.PageSettings.PaperSize.Width / 2
                y = ycontpar
            Else
                x = 0
                y = ycontimpar
            End If
            Dim inicio As Single = y

            ' Each enabled line is drawn at y. Then both the local y and the running total of the
            ' current column move down by the line's measured height.
            If et.Nombre = True Then
                e.Graphics.DrawString(nombre, fuente, Brushes.Black, x, y)
                y = y + e.Graphics.MeasureString(nombre, fuente).Height
                If contaux Mod 2 = 0 Then
                    ycontpar = ycontpar + e.Graphics.MeasureString(nombre, fuente).Height
                Else
                    ycontimpar = ycontimpar + e.Graphics.MeasureString(nombre, fuente).Height
                End If
            End If

            If et.Pvp = True Then
                e.Graphics.DrawString(pvp, fuente, Brushes.Black, x, y)
                y = y + e.Graphics.MeasureString(pvp, fuente).Height
                If contaux Mod 2 = 0 Then

                    ycontpar = ycontpar + e.Graphics.MeasureString(pvp, fuente).Height

                Else

                    ycontimpar = ycontimpar + e.Graphics.MeasureString(pvp, fuente).Height

                End If


            End If
            If et.Codigobarras = True Then

                ' The code cell is passed through Code39 and wrapped on
                ' both ends with the "asterisk" setting before it is drawn in the barcode font.
                codigo = Code39(codigo)

                codigo = ConfigurationSettings.AppSettings("asterisk") & codigo & ConfigurationSettings.AppSettings("asterisk")
                e.Graphics.DrawString(codigo, cb, Brushes.Black, x, y)
                y = y + e.Graphics.MeasureString(codigo, cb).Height
                If contaux Mod 2 = 0 Then

                    ycontpar = ycontpar + e.Graphics.MeasureString(codigo, cb).Height

                Else

                    ycontimpar = ycontimpar + e.Graphics.MeasureString(codigo, cb).Height

                End If

            End If

            ' Size and colour share one line. The size branch advances y only when colour is off;
            ' otherwise the colour branch does the advance.
            If et.Talla = True Then
                e.Graphics.DrawString(valor_talla, fuente, Brushes.Black, x, y)

                If et.Color = False Then

                    y = y + e.Graphics.MeasureString(valor_talla, fuente).Height
                    If contaux Mod 2 = 0 Then

                        ycontpar = ycontpar + e.Graphics.MeasureString(valor_talla, fuente).Height

                    Else

                        ycontimpar = ycontimpar + e.Graphics.MeasureString(valor_talla, fuente).Height

                    End If

                End If
            End If
            If et.Color = True Then
                ' Colour is placed after the measured width of the size text plus 5 units. The
                ' advance uses the size text's height, so both values share one row.
                x = x + e.Graphics.MeasureString(valor_talla, fuente).Width
                e.Graphics.DrawString(valor_color, fuente, Brushes.Black, x + 5, y)

                y = y + e.Graphics.MeasureString(valor_talla, fuente).Height
                If contaux Mod 2 = 0 Then
                    ycontpar = ycontpar + e.Graphics.MeasureString(valor_talla, fuente).Height
                Else

                    ycontimpar = ycontimpar + e.Graphics.MeasureString(valor_talla, fuente).Height

                End If

            End If

            ' The "EMPTY" setting is drawn as a trailing line, and its height spaces this label
            ' from the next one in the same column.
            e.Graphics.DrawString(ConfigurationSettings.AppSettings("EMPTY"), fuente, Brushes.Black, x, y)

            y = y + e.Graphics.MeasureString(ConfigurationSettings.AppSettings("EMPTY"), fuente).Height

            If contaux Mod 2 = 0 Then
                ycontpar = ycontpar + e.Graphics.MeasureString(ConfigurationSettings.AppSettings("EMPTY"), fuente).Height
            Else

                ycontimpar = ycontimpar + e.Graphics.MeasureString(ConfigurationSettings.AppSettings("EMPTY"), fuente).Height

            End If


            ' x resets for the next label, and ed moves forward so the next lookup lands on the
            ' next copy.
            x = 0
            contaux = contaux + 1
            ed += 1
            ' When the next label's column has no room for another label of this height, the rest
            ' go on a new page.
            If ed < tot_etiquetas And IIf(contaux Mod 2 = 0, ycontpar, ycontimpar) + (y - inicio) > e.PageSettings.PrintableArea.Height Then
                e.HasMorePages = True
                Exit While
            End If

        End While

        ' A final line is drawn 50 units below the bottom of the left column.
        e.Graphics.DrawString(ConfigurationSettings.AppSettings("EMPTY"), fuente, Brushes.Black, 0, ycontimpar + 50)
        fuente.Dispose()
        f_b.Dispose()
        cb.Dispose()
        cb_b.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the same labels in a single centred column, one under another, with a 10-point text
    ''' font, a 24-point barcode font and a 35-character name limit.
    ''' </summary>
    Private Sub imprimeretiquetasgrandes_pagina(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        ' With centred alignment, each x passed below is the horizontal centre of the text, not
        ' its left edge.
        Dim format = New StringFormat() With {
            .Alignment = StringAlignment.Center
        }


        Dim cont As Integer = 0

        Dim fuente As Font = New Font(ConfigurationSettings.AppSettings("F"), 10, FontStyle.Regular)
        Dim f_b As Font = New Font(ConfigurationSettings.AppSettings("F"), 10, FontStyle.Bold)
        Dim fuente2 As Font = New Font(ConfigurationSettings.AppSettings("F"), 10, FontStyle.Regular)
        Dim cb As New Font(ConfigurationSettings.AppSettings("F_CB"), 24, FontStyle.Regular)
        Dim cb_b As New Font(ConfigurationSettings.AppSettings("F_CB"), 24, FontStyle.Bold)

        Dim y As Single = 5
        Dim x As Single = 0
        Dim contaux As Integer = 1

        Dim ycontpar As Single = 5
        Dim ycontimpar As Single = 5

        While ed < tot_etiquetas
            Dim inicio As Single = y

            Dim tallas As Integer = 0
            For c As Integer = 0 To grid_seleccion.Rows.Count - 1
                tallas = tallas + grid_seleccion.Rows(c).Cells(ConfigurationSettings.AppSettings("ND")).Value

                If tallas > ed Then
                    cont = c
                    Exit For
                End If
            Next

            ' Missing cells become empty strings. Here size and colour also default to an empty
            ' string, so the length checks further down can drop their line entirely.
            Dim codigo As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(0).Value), "", grid_seleccion.Rows(cont).Cells(0).Value)
            Dim nombre As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(1).Value), "", grid_seleccion.Rows(cont).Cells(1).Value)

            If nombre.Length > 35 Then
                nombre = nombre.Substring(0, 35)
            End If

            Dim pvp As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(4).Value), "", grid_seleccion.Rows(cont).Cells(4).Value)
            pvp = ConfigurationSettings.AppSettings("E") & pvp & ConfigurationSettings.AppSettings("EURO") & cod_barras

            Dim valor_talla As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(2).Value), "", grid_seleccion.Rows(cont).Cells(2).Value)

            Dim valor_color As String = IIf(IsNothing(grid_seleccion.Rows(cont).Cells(3).Value), "", grid_seleccion.Rows(cont).Cells(3).Value)

            If et.Nombre = True Then
                ' Name is centred on half the printable width. Price and barcode are centred 30
                ' units right of that point, and x returns to 0 after each line.
                x = e.PageSettings.PrintableArea.Width / 2
                e.Graphics.DrawString(nombre, fuente, Brushes.Black, x, y, format)

                x = 0
                y = y + e.Graphics.MeasureString(nombre, fuente).Height
            End If

            If et.Pvp = True Then
                x = e.PageSettings.PrintableArea.Width / 2
                e.Graphics.DrawString(pvp, f_b, Brushes.Black, x + 30, y, format)

                x = 0
                y = y + e.Graphics.MeasureString(pvp, f_b).Height


            End If


            If et.Codigobarras = True Then

                ' The same code transform and "asterisk" wrapping as the small layout, drawn at
                ' the larger barcode size.
                codigo = Code39(codigo)
                codigo = ConfigurationSettings.AppSettings("asterisk") & codigo & ConfigurationSettings.AppSettings("asterisk")
                x = e.PageSettings.PrintableArea.Width / 2
                e.Graphics.DrawString(codigo, cb, Brushes.Black, x + 30, y, format)

                x = 0

                y = y + e.Graphics.MeasureString(codigo, cb).Height


            End If

            If et.Talla = True Then
                ' Size is centred on the quarter mark plus 30, and colour on the three-quarter
                ' mark, giving two columns on one line. y advances only when either value has
                ' text, so a label with neither loses no space.
                x = e.PageSettings.PrintableArea.Width / 4

                e.Graphics.DrawString(valor_talla, fuente2, Brushes.Black, x + 30, y, format)


                If et.Color = False Then
                    If valor_talla.Length > 0 Or valor_color.Length > 0 Then
                        y = y + e.Graphics.MeasureString(valor_talla, fuente2).Height
                    End If

                End If
            End If
            If et.Color = True Then
                x = e.PageSettings.PrintableArea.Width * 0.75

                e.Graphics.DrawString(valor_color, fuente, Brushes.Black, x, y, format)

                If valor_talla.Length > 0 Or valor_color.Length > 0 Then
                    y = y + e.Graphics.MeasureString(valor_talla, fuente2).Height
                End If

            End If

            ' A spacer line from the "EMPTY" setting separates consecutive labels.
            e.Graphics.DrawString(ConfigurationSettings.AppSettings("EMPTY"), fuente, Brushes.Black, 0, y)

            y = y + e.Graphics.MeasureString(ConfigurationSettings.AppSettings("EMPTY"), fuente).Height
            x = 0
            contaux = contaux + 1
            ed += 1
            ' As in the two-column layout, a label that no longer fits goes on a new page.
            If ed < tot_etiquetas And y + (y - inicio) > e.PageSettings.PrintableArea.Height Then
                e.HasMorePages = True
                Exit While
            End If

        End While

        ' A final line is drawn 60 units below the last label.
        e.Graphics.DrawString(ConfigurationSettings.AppSettings("EMPTY"), fuente, Brushes.Black, 0, y + 60)

    End Sub

    ''' <summary>
    ''' Totals the copy counts, sets the printer from et, attaches the small-label page handler and
    ''' prints once. The form is closed after the job.
    ''' </summary>
    Private Sub imprimeretiquetas_pagina(sender As Object, e As System.EventArgs)


        Dim pd As New PrintDocument


        ' tot_etiquetas is added to rather than reset, so it also carries any total left from an
        ' earlier call.
        For Each Fila As DataGridViewRow In grid_seleccion.Rows
            Dim etiquetas_fila As Integer = Fila.Cells(ConfigurationSettings.AppSettings("ND")).Value
            tot_etiquetas += etiquetas_fila

        Next

        tot_tallas = tot_etiquetas

        ' The page handler draws every label, page after page, so the job is printed once, from
        ' the first label; then the shared instancia is cleared, n_etiquetas reset and the form
        ' closed.
        If veces_imprimir < tot_tallas Then

            pd.PrinterSettings.PrinterName = et.Impresora

            ' Only the two-column handler is attached here; the large-label handler is not wired
            ' in this method.
            AddHandler pd.PrintPage, AddressOf imprimeretiquetaspequenias_pagina

            ed = 0
            pd.Print()
            instancia = Nothing
            n_etiquetas = 0

            Me.Close()
            veces_imprimir += 1

        End If

    End Sub


    Private Sub grid_seleccion_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_seleccion.CellContentClick

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Sub grid_seleccion_2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_seleccion_2.CellClick

        ' RowIndex -1 is the header row, so header clicks are ignored.
        If e.RowIndex > -1 Then

            ' Only a click in the column named by the "col_eliminar" setting deletes a row: one
            ' unit, taken off its product row too.
            If e.ColumnIndex = grid_seleccion_2.Columns(ConfigurationSettings.AppSettings("col_eliminar")).Index Then
                QuitarEtiqueta(e.RowIndex)
            End If

        End If

    End Sub

    ''' <summary>
    ''' A click in the column named by the "col_eliminar_2" setting removes that product row and its
    ''' units in grid_seleccion_2.
    ''' </summary>
    Private Sub grid_seleccion_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_seleccion.CellClick

        If e.RowIndex > -1 Then

            If e.ColumnIndex = grid_seleccion.Columns(ConfigurationSettings.AppSettings("col_eliminar_2")).Index Then
                QuitarProducto(e.RowIndex)
            End If

        End If


    End Sub

    ''' <summary>
    ''' A double click on any data cell of grid_seleccion removes that product row and its units.
    ''' </summary>
    Private Sub grid_seleccion_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_seleccion.CellDoubleClick
        If e.RowIndex > -1 Then

            QuitarProducto(e.RowIndex)

        End If
    End Sub

    ''' <summary>
    ''' A double click on cell content in grid_seleccion_2 removes that unit, as its delete column
    ''' does.
    ''' </summary>
    Private Sub grid_seleccion_2_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_seleccion_2.CellContentDoubleClick

        If e.RowIndex > -1 Then

            QuitarEtiqueta(e.RowIndex)

        End If

    End Sub

    ''' <summary>
    ''' Removes a product row of grid_seleccion together with its units in grid_seleccion_2.
    ''' </summary>
    Private Sub QuitarProducto(ByVal fila As Integer)
        Dim primera As Integer = 0
        For p As Integer = 0 To fila - 1
            primera += Val(grid_seleccion.Rows(p).Cells("cantidad_sel").Value)
        Next
        For u As Integer = 1 To Val(grid_seleccion.Rows(fila).Cells("cantidad_sel").Value)
            grid_seleccion_2.Rows.RemoveAt(primera)
        Next
        grid_seleccion.Rows.RemoveAt(fila)
    End Sub

    ''' <summary>
    ''' Removes one unit of grid_seleccion_2 and takes it off the quantity of the product row it
    ''' belongs to, which goes when no unit is left.
    ''' </summary>
    Private Sub QuitarEtiqueta(ByVal fila As Integer)
        grid_seleccion_2.Rows.RemoveAt(fila)
        Dim hasta As Integer = 0
        For Each producto As DataGridViewRow In grid_seleccion.Rows
            hasta += Val(producto.Cells("cantidad_sel").Value)
            If hasta > fila Then
                producto.Cells("cantidad_sel").Value = CStr(Val(producto.Cells("cantidad_sel").Value) - 1)
                If Val(producto.Cells("cantidad_sel").Value) = 0 Then grid_seleccion.Rows.Remove(producto)
                Exit For
            End If
        Next
    End Sub

    Partial Public Class Etiqueta

        ''' <summary>
        ''' Template settings: for each of name, size, colour, price and barcode there is a show
        ''' flag plus bold and centred flags. These are followed by spacing, margin values, grid
        ''' rows and columns, label and paper dimensions, printer name and a date.
        ''' </summary>
        Dim _codigo As String
        Dim _nombreetiqueta As String
        Dim _nombre As Boolean
        Dim _nombre_negrita As Boolean
        Dim _nombre_centrado As Boolean
        Dim _talla As Boolean
        Dim _talla_negrita As Boolean
        Dim _talla_centrado As Boolean
        Dim _color As Boolean
        Dim _color_negrita As Boolean
        Dim _color_centrado As Boolean
        Dim _pvp As Boolean
        Dim _pvp_negrita As Boolean
        Dim _pvp_centrado As Boolean
        Dim _codigobarras As Boolean
        Dim _codigobarras_negrita As Boolean
        Dim _codigobarras_centrado As Boolean
        Dim _espacio As Integer
        Dim _margenconstante As Integer
        Dim _margencodigodetodoslosdemas As Integer
        Dim _margentalla_color As Integer
        Dim _margenpvp As Integer
        Dim _margencod_detodoslosdemas As Integer
        Dim _filas As Integer
        Dim _columnas As Integer
        Dim _altoetiqueta As Integer
        Dim _anchoetiqueta As Integer
        Dim _altopapel As Integer
        Dim _anchopapel As Integer
        Dim _impresora As String
        Dim _fecha As Date

        ''' <summary>
        ''' Copies every argument into its field with no checks; the arguments come in the same
        ''' order as the fields.
        ''' </summary>
        Sub New(codigo As String, nombreetiqueta As String, nombre As Boolean,
                nombre_negrita As Boolean, nombre_centrado As Boolean, talla As Boolean,
                talla_negrita As Boolean, talla_centrado As Boolean, color As Boolean,
                color_negrita As Boolean, color_centrado As Boolean, pvp As Boolean,
                pvp_negrita As Boolean, pvp_centrado As Boolean, codigobarras As Boolean,
                codigobarras_negrita As Boolean, codigobarras_centrado As Boolean, espacio As Integer,
                margenconstante As Integer, margencodigodetodoslosdemas As Integer, margentalla_color As Integer, margenpvp As Integer,
                margencod_detodoslosdemas As Integer, filas As Integer, columnas As Integer,
                altoetiqueta As Integer, anchoetiqueta As Integer, altopapel As Integer,
                anchopapel As Integer, impresora As String, fecha As Date)

            Me._codigo = codigo
            Me._nombreetiqueta = nombreetiqueta
            Me._nombre = nombre
            Me._nombre_negrita = nombre_negrita
            Me._nombre_centrado = nombre_centrado
            Me._talla = talla
            Me._talla_negrita = talla_negrita
            Me._talla_centrado = talla_centrado
            Me._color = color
            Me._color_negrita = color_negrita
            Me._color_centrado = color_centrado
            Me._pvp = pvp
            Me._pvp_negrita = pvp_negrita
            Me._pvp_centrado = pvp_centrado
            Me._codigobarras = codigobarras
            Me._codigobarras_negrita = codigobarras_negrita
            Me._codigobarras_centrado = codigobarras_centrado
            Me._espacio = espacio
            Me._margenconstante = margenconstante
            Me._margencodigodetodoslosdemas = margencodigodetodoslosdemas
            Me._margentalla_color = margentalla_color
            Me._margenpvp = margenpvp
            Me._margencod_detodoslosdemas = margencod_detodoslosdemas
            Me._filas = filas
            Me._columnas = columnas
            Me._altoetiqueta = altoetiqueta
            Me._anchoetiqueta = anchoetiqueta
            Me._altopapel = altopapel
            Me._anchopapel = anchopapel
            Me._impresora = impresora
            Me._fecha = fecha

        End Sub


        ''' <summary>
        ''' This property and those below are plain read-write wrappers over the fields, with no
        ''' validation.
        ''' </summary>
        Public Property Codigo As String

            Get
                Return _codigo
            End Get

            Set(value As String)
                _codigo = value
            End Set

        End Property

        Public Property Nombreetiqueta As String

            Get
                Return _nombreetiqueta
            End Get

            Set(value As String)
                _nombreetiqueta = value
            End Set

        End Property


        ''' <summary>
        ''' Both layouts read this flag to decide whether to draw the name line.
        ''' </summary>
        Public Property Nombre As Boolean

            Get
                Return _nombre
            End Get

            Set(value As Boolean)
                _nombre = value
            End Set

        End Property

        Public Property Nombre_negrita As Boolean

            Get
                Return _nombre_negrita
            End Get

            Set(value As Boolean)
                _nombre_negrita = value
            End Set

        End Property

        Public Property Nombre_centrado As Boolean

            Get
                Return _nombre_centrado
            End Get

            Set(value As Boolean)
                _nombre_centrado = value
            End Set

        End Property

        ''' <summary>
        ''' When true, the size is drawn; with Color also on, size and colour share one line.
        ''' </summary>
        Public Property Talla As Boolean

            Get
                Return _talla
            End Get

            Set(value As Boolean)
                _talla = value
            End Set

        End Property

        Public Property Talla_negrita As Boolean

            Get
                Return _talla_negrita
            End Get

            Set(value As Boolean)
                _talla_negrita = value
            End Set

        End Property

        Public Property Talla_centrado As Boolean

            Get
                Return _talla_centrado
            End Get

            Set(value As Boolean)
                _talla_centrado = value
            End Set

        End Property

        ''' <summary>
        ''' When true, the colour is drawn beside the size, and this branch makes the line's
        ''' vertical advance.
        ''' </summary>
        Public Property Color As Boolean

            Get
                Return _color
            End Get

            Set(value As Boolean)
                _color = value
            End Set

        End Property

        Public Property Color_negrita As Boolean

            Get
                Return _color_negrita
            End Get

            Set(value As Boolean)
                _color_negrita = value
            End Set

        End Property

        Public Property Color_centrado As Boolean

            Get
                Return _color_centrado
            End Get

            Set(value As Boolean)
                _color_centrado = value
            End Set

        End Property

        ''' <summary>
        ''' When true, the composed price text is drawn, in bold in the large layout.
        ''' </summary>
        Public Property Pvp As Boolean

            Get
                Return _pvp
            End Get

            Set(value As Boolean)
                _pvp = value
            End Set

        End Property

        Public Property Pvp_negrita As Boolean

            Get
                Return _pvp_negrita
            End Get

            Set(value As Boolean)
                _pvp_negrita = value
            End Set

        End Property

        Public Property Pvp_centrado As Boolean

            Get
                Return _pvp_centrado
            End Get

            Set(value As Boolean)
                _pvp_centrado = value
            End Set

        End Property

        ''' <summary>
        ''' When true, the transformed and wrapped code is drawn in the barcode font.
        ''' </summary>
        Public Property Codigobarras As Boolean

            Get
                Return _codigobarras
            End Get

            Set(value As Boolean)
                _codigobarras = value
            End Set

        End Property

    End Class

End Class
