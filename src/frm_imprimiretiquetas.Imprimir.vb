' Prints product labels for the items in the selection grids on the printer named by the Etiqueta
' template held in Cetiqueta. The print button checks that there is data and a configured printer,
' then picks a print path from prefijo and from the template's column and row counts. It attaches
' the matching PrintPage handler to a new PrintDocument and prints, then sends a paper-cut
' sequence on ticket paths. The page handlers share the done counter with the click handler and
' read quantities from grid_seleccion and label data from grid_seleccion_2. The form then clears
' its shared Instance and label counter and closes.
Imports System.Drawing.Printing
Imports LocucionVoz
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label counter, set back to 0 on every path that finishes printing and closes the form.
    ''' </summary>
    Dim nº_Etiqueta As Integer
    ''' <summary>
    ''' Template that drives every print path: printer name, columns and rows per sheet, millimetre
    ''' measures A to F and AnchoPapel, and flags and bold flags for name, barcode, price, size and
    ''' colour.
    ''' </summary>
    Private Cetiqueta As Etiqueta
    Private totalNombre As Integer
    Private total As Integer
    ''' <summary>
    ''' Read with Val before printing; a value of 0, including non-numeric text, stops printing with
    ''' a message.
    ''' </summary>
    Private visual As String
    ''' <summary>
    ''' Chooses the print path by comparing it with translated strings, so the match depends on the
    ''' text Translate returns.
    ''' </summary>
    Private prefijo As String
    ''' <summary>
    ''' Labels printed so far, shared between the click handler and the page handlers; a page
    ''' handler asks for another page while done is below its total.
    ''' </summary>
    Private done As Integer
    ''' <summary>
    ''' Text appended after the euro sign on every printed price.
    ''' </summary>
    Private postname As String
    Private impresas As Integer
    Private etiquetasimpresas As Integer

#Region "Button Imprimir"
    'Impresion de etiquetas
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'check si hay datos
        If grid_seleccion.Rows.Count > 0 Or grid_seleccion_2.Rows.Count > 0 Then

            'check si hay configuracion de impresora
            If Not IsNothing(Cetiqueta) Then
                ' The checks run in this order: rows in either grid, then a template, then a
                ' printer name, then a non-zero visual. Each failure shows its own message and
                ' prints nothing.
                If Cetiqueta.impresora.Length > 0 Then

                    'sino hay visual no esta bien configurada
                    If Val(visual) = 0 Then
                        MsgBox(Translate(44836))
                    Else

                        ' Four paths: the Translate(9011) sheet path, two ticket paths for
                        ' Translate(9031) and Translate(26525), and a default path split by column
                        ' count.
                        If prefijo = Translate(9011) Then

                            If Not IsNothing(Cetiqueta) Then
                                ' And binds tighter than Or in VB, so this test reads as three
                                ' pairs: 4x11, 3x11 or 3x9.
                                If Cetiqueta.columnas = 4 And Cetiqueta.filas = 11 Or Cetiqueta.columnas = 3 And Cetiqueta.filas = 11 Or Cetiqueta.columnas = 3 And Cetiqueta.filas = 9 Then

                                    ' These counters are reset only on this path; the other paths
                                    ' keep whatever done and impresas held before.
                                    impresas = 0 'etiquetas impresas
                                    done = 0
                                    etiquetasimpresas = 0 'etiquetas impresas en cada certificacion


                                    ' Within this branch this local total hides the field of the
                                    ' same name, so the loop bound counts only the quantities
                                    ' summed here.
                                    Dim total As Integer = 0
                                    For Each row As DataGridViewRow In grid_seleccion.Rows
                                        Dim componente As Integer = row.Cells("Cantidad °").Value
                                        total += componente
                                    Next

                                    'bucle hasta llegar al limite de impresiones
                                    Dim etiquetas As Integer = 1
                                    Dim I As Integer = 1
                                    ' The loop ends only when done reaches total, and nothing in
                                    ' this method changes done, so it relies on
                                    ' ImprimirEtiquetasConFormato advancing it.
                                    While (done < total)

                                        'imprimiendo milimetricamente
                                        If I = 1 Then
                                            ' Only the first pass honours the chosen start
                                            ' position; every later sheet starts at position 1.
                                            etiquetas = Val(txt_empezar.Text)
                                        Else
                                            etiquetas = 1
                                        End If

                                        ImprimirEtiquetasConFormato(etiquetas)
                                        I = I + 1

                                    End While

                                Else

                                    ' The handler is chosen by template size: 4x12 uses
                                    ' pd_imprimirproducto2renglones, 5x12 uses
                                    ' PrintDocument2_PrintPage and 6x20 uses
                                    ' PrintDocument1_PrintPage. Any other size attaches no handler
                                    ' before Print.
                                    Dim preliminar As New PrintDocument
                                    preliminar.PrinterSettings.PrinterName = Cetiqueta.impresora

                                    'segun columnas y filas de la plantilla
                                    If Cetiqueta.columnas = 4 And Cetiqueta.filas = 12 Then
                                        AddHandler preliminar.PrintPage, AddressOf pd_imprimirproducto2renglones
                                    ElseIf Cetiqueta.columnas = 5 And Cetiqueta.filas = 12 Then
                                        AddHandler preliminar.PrintPage, AddressOf PrintDocument2_PrintPage
                                    ElseIf Cetiqueta.columnas = 6 And Cetiqueta.filas = 20 Then
                                        AddHandler preliminar.PrintPage, AddressOf PrintDocument1_PrintPage
                                    End If

                                    ' Print runs the page handler for every page before it
                                    ' returns, so the reset and Close below happen only after the
                                    ' whole job has been sent.
                                    preliminar.Print()

                                    'reset campos del form
                                    instancia = Nothing
                                    nº_Etiqueta = 0
                                    Me.Close()

                                End If

                                'sino se ha elegido ninguna impresora
                            Else
                                MsgBox(Translate(29471), vbInformation, Translate(20903))
                            End If

                        ElseIf prefijo = Translate(9031) Then

                            ' These quantities are added to the field total rather than a local,
                            ' so the sum builds on whatever the field already holds.
                            For Each row As DataGridViewRow In grid_seleccion.Rows
                                Dim componente As Integer = row.Cells("Cantidad °").Value
                                total += componente
                            Next

                            'reset secuencia de corte
                            secuenciaCorte = Translate(29329)

                            ' secuenciaCorte was just reset to Translate(29329), so the cut below
                            ' uses that value unless printDocument2_PrintPage_opcion2 changes it.
                            Dim visPreseleccion As New PrintDocument
                            visPreseleccion.PrinterSettings.PrinterName = Cetiqueta.impresora

                            AddHandler visPreseleccion.PrintPage, AddressOf printDocument2_PrintPage_opcion2
                            visPreseleccion.Print()

                            'si hay secuencia de corte se la aplicamos siempre, sino nos da igual
                            If secuenciaCorte.Length > 0 Then
                                ' The cut is sent only after Print has returned, so it follows the
                                ' last label; an empty sequence skips the cut.
                                CortarTicket(Cetiqueta.impresora, secuenciaCorte, "")
                            End If

                            'reset campos del form
                            instancia = Nothing
                            nº_Etiqueta = 0
                            Me.Close()


                        ElseIf prefijo = Translate(26525) Then

                            For Each row As DataGridViewRow In grid_seleccion.Rows
                                Dim componente As Integer = row.Cells("Cantidad °").Value
                                total += componente
                            Next
                            'reset secuencia de corte
                            secuenciaCorte = Translate(29329)

                            Dim doblePreseleccion As New PrintDocument
                            doblePreseleccion.PrinterSettings.PrinterName = Cetiqueta.impresora

                            ' Same flow as the previous ticket path, but pages are drawn by
                            ' pd_imprimirproducto2renglones.
                            AddHandler doblePreseleccion.PrintPage, AddressOf pd_imprimirproducto2renglones
                            doblePreseleccion.Print()

                            'si hay secuencia de corte se la aplicamos siempre, sino nos da igual
                            If secuenciaCorte.Length > 0 Then
                                CortarTicket(Cetiqueta.impresora, secuenciaCorte, "")
                            End If


                            'reset campos del form
                            instancia = Nothing
                            nº_Etiqueta = 0
                            Me.Close()

                        Else

                            ' Default path: the sum of quantities is halved, rounding up, into
                            ' totalNombre, and the handler is chosen by column count.
                            Dim etiquetasnormal As New PrintDocument

                            'total de etiquetas a imprimir
                            For Each row As DataGridViewRow In grid_seleccion.Rows
                                Dim componente As Integer = row.Cells("Cantidad °").Value
                                total += componente
                            Next

                            totalNombre = total

                            'si la variable total (cantidad de etiquetas que hay que imprimir) es par,
                            'divide entre 2
                            'sino, divide entre 2, lo convierte a entero y suma 1
                            Dim esPar As Double = totalNombre / 2
                            ' esPar minus CInt(esPar) is 0 only when total is even. For total 7,
                            ' esPar is 3.5 and CInt gives 4, so the else branch runs: 7 \ 2 = 3,
                            ' plus 1 gives 4. For total 8 the result is 8 / 2 = 4.
                            If esPar - CInt(esPar) = 0 Then
                                totalNombre = total / 2
                            Else
                                totalNombre = total \ 2
                                totalNombre += 1
                            End If

                            'reset secuencia de corte
                            If prefijo.Length > 0 Then
                                ' The cut sequence is reset only when prefijo matches
                                ' Translate(4383). The same test after printing decides whether a
                                ' cut is sent.
                                If prefijo = Translate(4383) Then
                                    secuenciaCorte = Translate(29329)
                                End If
                            End If

                            etiquetasnormal.PrinterSettings.PrinterName = Cetiqueta.impresora

                            'dependiendo de las columnas hago el bucle
                            If Cetiqueta.columnas = 2 Then
                                ' Two-column templates use imprimeretiquetaspequenias_pagina; every other
                                ' column count uses imprimeretiquetasgrandes_pagina.
                                AddHandler etiquetasnormal.PrintPage, AddressOf imprimeretiquetaspequenias_pagina
                            Else
                                AddHandler etiquetasnormal.PrintPage, AddressOf imprimeretiquetasgrandes_pagina
                            End If

                            etiquetasnormal.Print()

                            'si hay secuencia de corte y es un ticket le aplicamos el corte
                            If prefijo.Length > 0 Then
                                If prefijo = Translate(4383) Then
                                    'si hay secuencia de corte se la aplicamos siempre, sino nos da igual
                                    If secuenciaCorte.Length > 0 Then
                                        CortarTicket(Cetiqueta.impresora, secuenciaCorte, "")
                                    End If
                                End If
                            End If

                            'reset campos del form
                            instancia = Nothing
                            ' The shared Instance and the label counter are cleared before
                            ' closing, as on the other finished paths.
                            nº_Etiqueta = 0
                            Me.Close()

                        End If
                    End If

                    'sino se ha configurado la impresora
                Else
                    MsgBox(Translate(29350), vbInformation, Translate(20903))

                End If

                'sino se ha elegido ninguna impresora
            Else
                MsgBox(Translate(29471), vbInformation, Translate(20903))

            End If

            'sino hay etiquetas registradas para imprimir
        Else

            MsgBox(Translate(44919), vbInformation, Translate(20903))

        End If

    End Sub

    'funcion de impresion de etiquetas de 5 columnas y 12 filas: nombre, codigo de barras, pvp, color + talla
    Private Sub PrintDocument2_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)


        ' Draws one page of a sheet row by row. Each row is drawn in four passes over the same
        ' label slots: name, barcode, price, then size and colour.
        Dim variable As Integer = 0
        Dim etiperlin As Integer = 0
        Dim contNombre As Integer = 0
        Dim contcodigoBarras As Integer = 0
        Dim contcolortalla As Integer = 0
        Dim tallaColor As String
        Dim total As Integer = 0
        Dim pvpbarra As String

        'desplazamiento a derecha de una etiqueta a otra
        Dim width As Single = 0
        Dim he As Single
        Dim margenalto As Single = 8
        Dim margenalto2 As Single = 22
        Dim etiquetas As Integer = 1

        ' Start position: the first etiquetas - 1 slots on the page are left blank.
        etiquetas = Val(txt_empezar.Text)

        'sacar cuanta cantidad representa cada configuracion de la plantilla
        Dim Dx As Integer '*
        Dim Ax As Integer '+
        Dim nombreXY As Integer
        Dim barraXY As Integer
        Dim pvpXY As Integer
        Dim lineasXY As Integer
        Dim altoPapelx As Integer


        ' Each template measure is multiplied by 3.78 and rounded with CInt, for example
        ' AnchoPapel 210 gives 793.8, rounded to 794, and A of 5 gives 18.9, rounded to 19.
        barraXY = CInt(Cetiqueta.D * 3.78)
        Ax = CInt(Cetiqueta.A * 3.78)
        Dx = CInt(Cetiqueta.C * 3.78)
        nombreXY = CInt(Cetiqueta.F * 3.78)
        pvpXY = CInt(Cetiqueta.B * 3.78)
        lineasXY = CInt(Cetiqueta.E * 3.78)
        altoPapelx = CInt(Cetiqueta.AnchoPapel * 3.78)


        '---------establecemos valores de las separaciones y lineas--------
        'COLUMNAS
        Dim columnas As Integer = Cetiqueta.columnas
        'separaciones en X de etiquetas
        Dim margenlateral As Integer = CInt(((Cetiqueta.AnchoPapel - Cetiqueta.A - ((columnas - 1) * Cetiqueta.B)) / columnas) / 2)


        'distanciado entre etis
        Dim tamañoetiqueta As Double = ((altoPapelx - Ax) - barraXY - (((columnas - 1) * pvpXY))) / columnas

        ' Below, each label's x position advances by tamañoetiqueta + pvpXY. With AnchoPapel 210,
        ' A 5, D 5, B 2 and 5 columns this is (794 - 19 - 19 - 4*8) / 5 = 144.8, so each step is
        ' 152.8.
        If tamañoetiqueta >= 150 Then

            he += Dx
        ElseIf tamañoetiqueta < 150 Then

            he += Dx


        End If

        If tamañoetiqueta > 300 Then

            he += Dx

            margenlateral = margenlateral - 10

        End If

        '---------establecemos valores de las separaciones y lineas--------


        'la siguiente línea establece los tipos de letra que se van a utilizar
        Dim arial8 As New Font("Calibri", margenalto)
        ' All fonts are sized from margenalto (8) and margenalto2 (22). The barcode text is drawn
        ' with the "Code 128" font, so the bars appear only if that font is installed.
        Dim arial6 As New Font("Calibri", margenalto - 2)
        Dim arial6N As New Font("Calibri", margenalto - 2, FontStyle.Bold)
        Dim arial8N As New Font("Calibri", margenalto, FontStyle.Bold)
        Dim arial201 As New Font("Code 128", margenalto2, FontStyle.Regular)
        Dim arial22 As New Font("Code 128", margenalto2, FontStyle.Bold)


        'calculamos el alto de la fuente arial8
        he = arial8.GetHeight(e.Graphics)

        'iniciamos cadenas
        Dim IZQ As String = ""
        Dim IMG As String = ""
        Dim poner_pvp As String = ""
        Dim tallaEtiqueta As String = ""
        Dim colorEtiqueta As String = ""

        'iniciamos contadores
        Dim n_etiqueta2 As Integer = 0
        ' pasadas is the sum of all quantities. With start position s, total = pasadas + s - 1
        ' slots, for example 12 labels starting at 1 gives 12 slots.
        Dim pasadas As Integer = 0

        'calculamos el número de etiquetas que vamos a imprimir teniendo en cuenta las que hay que saltarse
        'total es el número total de etiquetas solicitado, que se mantiene constante a lo largo de la impresión
        For Each row As DataGridViewRow In grid_seleccion.Rows
            Dim componente As Integer = row.Cells("Cantidad °").Value
            pasadas += componente
        Next

        'sumamos las que hay que saltarse
        'pasadas  será el número de etiquetas que nos queda por imprimir 
        total = pasadas + etiquetas - 1  ' en el caso de que no salte etiquetas, será el 12+1-1=12


        'inicializamos contadores
        contNombre = 0 'iniciamos contador de etiquetas impresas menos las que voy a saltarme
        contcodigoBarras = 0
        contcolortalla = 0
        Dim i2, j2 As Integer
        ' Each page goes on from the first slot that the pages before did not print.
        i2 = done
        variable = 0
        Dim filas As Double = 0
        filas = Cetiqueta.filas

        'doble bucle, saltos de fila y columnas
        Do While variable < filas And done < total

            'centrado vertical de los datos de cada etiqueta
            Dim Stfnombre As New StringFormat()
            Stfnombre.LineAlignment = StringAlignment.Center

            ' Each field pass starts again at the left offset Ax, and width moves right only when
            ' something is drawn.
            width = 0 + Ax

            ' etiperlin keeps the first slot index of this row, so each of the four passes can go
            ' back over the same slots.
            etiperlin = i2


            For j2 = 1 To (columnas)

                If i2 < total Then

                    ' Maps a slot to a grid_seleccion_2 row. With start position 3, slots 0 and 1
                    ' give -2 and -1 and stay blank, and slot 2 gives row 0.
                    n_etiqueta2 = i2 - etiquetas + 1


                    If n_etiqueta2 < 0 Then

                        IZQ = ""

                    Else

                        IZQ = IIf(IsNothing(grid_seleccion_2.Rows(n_etiqueta2).Cells(1).Value), "", grid_seleccion_2.Rows(n_etiqueta2).Cells(1).Value)

                    End If


                    If contNombre < total Then
                        'SI QUIERO IMPRIMIR NOMBRE DEL PRODUCTO
                        If Cetiqueta.Nombre Then

                            Dim pruebaNombre As String = IZQ
                            If pruebaNombre.Length > 0 Then
                                ' Names longer than 20 characters are cut to the first 20.
                                If pruebaNombre.Length > 20 Then
                                    pruebaNombre = pruebaNombre.Substring(0, 20)
                                End If
                            End If

                            If Cetiqueta.Nombre_negrita Then
                                e.Graphics.DrawString(pruebaNombre, arial8N, Brushes.Black, width, he)
                            Else
                                e.Graphics.DrawString(pruebaNombre, arial8, Brushes.Black, width, he)
                            End If


                            'desplazamiento a derecha de una etiqueta a otra
                            width = width + tamañoetiqueta + pvpXY

                            ' contNombre caps how many names are drawn at total; the barcode and
                            ' size-colour passes have their own counters.
                            contNombre += 1
                        End If
                    End If

                End If

                i2 += 1

            Next

            ' i2 goes back to the row's first slot before the barcode pass.
            i2 = etiperlin

            'salto de linea barra
            he = he + 20
            width = Ax

            'BARRA
            If Cetiqueta.Codigobarras Then

                For j2 = 1 To (columnas)

                    If i2 < total Then

                        n_etiqueta2 = i2 - etiquetas + 1

                        'ESTABLECEMOS LOS VALORES DEL CODIGO DE BARRAS
                        If n_etiqueta2 < 0 Then

                            IMG = ""
                            pvpbarra = ""

                        Else

                            'calculamos el valor del cód. de barras, lo recortamos a 16 caracteres y lo calculamos
                            IMG = IIf(IsNothing(grid_seleccion_2.Rows(n_etiqueta2).Cells(0).Value), "", grid_seleccion_2.Rows(n_etiqueta2).Cells(0).Value)
                            ' The barcode value is cut to 16 characters before Code128 converts
                            ' it.
                            If IMG.Length > 16 Then
                                IMG = IMG.Substring(0, 16)

                            End If

                            'CALCULO EL CODIGO INTERCALADO MEDIANTE UNA FUNCION CODE128
                            IMG = Code128(IMG)
                            ' The converted code gets an Ñ on each side and is then drawn as text
                            ' in the Code 128 font.
                            pvpbarra = "Ñ" & IMG & "Ñ"


                        End If

                        If contcodigoBarras < total Then

                            'SI QUIERO IMPRIMIR CODIGO IMG
                            If Cetiqueta.Codigobarras_negrita Then
                                e.Graphics.DrawString(pvpbarra, arial22, Brushes.Black, width, he)

                            Else
                                e.Graphics.DrawString(pvpbarra, arial201, Brushes.Black, width, he)

                            End If

                            'desplazamiento a derecha de una etiqueta a otra
                            width = width + tamañoetiqueta + pvpXY

                            contcodigoBarras += 1

                        End If


                    End If

                    i2 += 1

                Next

            End If

            i2 = etiperlin

            'salto de linea PVP

            If margenalto2 = 15 Then
                ' margenalto2 is fixed at 22 in this method, so the price line is always 40 units
                ' below the barcode line.
                he = he + 35
                width = 0 + Ax
            Else
                he = he + 40
                width = 0 + Ax
            End If

            'PRECIO DE VENTA
            If Cetiqueta.Pvp Then

                For j2 = 1 To (columnas)

                    If i2 < total Then

                        n_etiqueta2 = i2 - etiquetas + 1


                        'ESTABLECEMOS LOS VALORES DEL PVP
                        If n_etiqueta2 < 0 Then

                            poner_pvp = ""

                        Else


                            ' Cell 4 holds the price; an empty cell leaves the slot without a
                            ' price, but width and done still advance.
                            poner_pvp = IIf(IsNothing(grid_seleccion_2.Rows(n_etiqueta2).Cells(4).Value), "", grid_seleccion_2.Rows(n_etiqueta2).Cells(4).Value)


                        End If

                        If done < total Then
                            If poner_pvp.Length > 0 Then
                                ' FormatNumber gives two decimals in the current culture, so a
                                ' cell value of 12.5 prints as 12.50 (or 12,50 in a comma-decimal
                                ' culture) followed by " €" and postname.
                                poner_pvp = FormatNumber(poner_pvp, 2) & " €" & postname


                                If Cetiqueta.Pvp_negrita Then

                                    If n_etiqueta2 < 0 Then
                                        e.Graphics.DrawString(poner_pvp, arial8N, Brushes.Black, (width + 50), he)

                                    Else
                                        e.Graphics.DrawString(poner_pvp, arial8N, Brushes.Black, (width + 50), he)

                                    End If

                                Else
                                    If n_etiqueta2 < 0 Then
                                        e.Graphics.DrawString(poner_pvp, arial8N, Brushes.Black, (width + 50), he)
                                    Else
                                        e.Graphics.DrawString(poner_pvp, arial8, Brushes.Black, (width + 50), he)

                                    End If

                                End If
                            End If


                            'desplazamiento a derecha de una etiqueta a otra
                            width = width + tamañoetiqueta + pvpXY

                            ' done advances once per label in the price pass, and the HasMorePages
                            ' test at the end depends on it.
                            done += 1
                        End If
                    End If

                    i2 += 1

                Next

            Else
                ' When prices are off, done advances by the row's slots, as the price pass would.
                done += columnas
            End If

            i2 = etiperlin

            'salto linea color y talla
            he = he + 20
            width = 0 + Ax

            'COLOR Y TALLA
            If (Cetiqueta.Talla Or Cetiqueta.Color) Then


                For j2 = 1 To (columnas)
                    ' tallaColor is cleared for each slot so that no text carries over from the
                    ' previous label.
                    tallaColor = ""

                    If i2 < total Then

                        n_etiqueta2 = i2 - etiquetas + 1

                        'ESTABLECEMOS LOS VALORES DEL COLOR Y TALLA
                        If n_etiqueta2 < 0 Then

                            tallaEtiqueta = ""
                            colorEtiqueta = ""

                        Else


                            tallaEtiqueta = IIf(IsNothing(grid_seleccion_2.Rows(n_etiqueta2).Cells(2).Value), "", grid_seleccion_2.Rows(n_etiqueta2).Cells(2).Value)
                            colorEtiqueta = IIf(IsNothing(grid_seleccion_2.Rows(n_etiqueta2).Cells(3).Value), "", grid_seleccion_2.Rows(n_etiqueta2).Cells(3).Value)

                        End If

                        'COMPROBAMOS SI IMPRIMIMOS O NO LA TALLA
                        If Cetiqueta.Talla Then

                            'SI
                            If n_etiqueta2 < 0 Then
                                tallaColor = ""

                            Else
                                If tallaEtiqueta.Length > 0 Then

                                    tallaColor = tallaEtiqueta
                                End If

                            End If
                        Else

                            'NO
                            tallaColor = ""


                        End If

                        'COMPROBAMOS SI IMPRIMIMOS O NO EL COLOR
                        If Cetiqueta.Color = True Then

                            'SI
                            If n_etiqueta2 < 0 Then
                                tallaColor = ""

                            Else
                                If colorEtiqueta.Length > 0 Then

                                    ' With size "M" and colour "Red" this gives "M-Red". With size
                                    ' turned off it gives "-Red".
                                    tallaColor = tallaColor & "-" & colorEtiqueta
                                End If
                            End If
                        Else

                            'NO
                            tallaColor = tallaColor


                        End If


                        If contcolortalla < total Then
                            ' The size-colour line is bold if either the size or the colour bold
                            ' flag is set.
                            If Cetiqueta.Talla_negrita = True Or Cetiqueta.Color_negrita = True Then
                                e.Graphics.DrawString(tallaColor, arial6N, Brushes.Black, width + 40, he)

                            Else
                                e.Graphics.DrawString(tallaColor, arial6, Brushes.Black, width + 40, he)

                            End If
                            'desplazamiento a derecha de una etiqueta a otra
                            width = width + tamañoetiqueta + pvpXY

                            contcolortalla += 1
                        End If

                    End If

                    i2 += 1

                Next

            End If


            'SALTO DE LINEA
            he = he + Dx

            ' Moves to the first slot of the next sheet row after Dx of vertical space has been
            ' added.
            i2 = etiperlin + columnas
            j2 = 1

            variable = variable + 1


        Loop

        ' While done is below total, PrintDocument raises PrintPage again for another page.
        If done < total Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False

        End If
        arial8.Dispose()
        arial6.Dispose()
        arial6N.Dispose()
        arial8N.Dispose()
        arial201.Dispose()
        arial22.Dispose()


    End Sub
#End Region

End Class
