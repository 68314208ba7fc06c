' Turns one scanned or typed code into label rows in grid_productos by trying up to three lookups
' in order, each running only if the earlier ones found nothing. For companies in the first
' identifier group, it looks for a kardex entry with maneja_kardex 'True', then for one with
' 'False' (newest document first). Only if neither matches does it search the product table, with
' a query shaped by which identifier group identificador_empresa matches. When validardocumento
' accepts the document number found, every line of that document becomes a row with brand and
' reference filled in; otherwise each match becomes one row with those two cells blank. The
' form-level kardex_documento carries the current document number into validardocumento and into
' column 5 of each row, and codigo_buscar must hold the code before the call.
Partial Public Class frm_imprimiretiquetas
    Inherits Form

    ''' <summary>
    ''' Reads codigo_buscar, identificador_empresa and kardex_documento from the form and only
    ''' appends rows to grid_productos; rows already in the grid are never cleared or checked, so
    ''' scanning the same code twice adds its rows twice.
    ''' </summary>
    Sub Buscarproductoporcodigo()

        ' Holders for the values of the row being built; each branch below fills them from its own
        ' reader before writing the six grid cells.
        Dim _producto As String
        Dim _precio As String
        Dim _codigo As String
        Dim _referencia As String
        Dim _marca As String

        ' Holds the "brand/reference" text built in SQL; when it is not empty it is the preferred
        ' text for column 0.
        Dim _marca_referencia As String

        ' Text of the kardex entry found; when not empty it replaces the product description on
        ' every document line added from that entry.
        Dim _kardex As String = ""

        ' Reset so a number from an earlier scan cannot carry over; if no lookup matches, it stays
        ' 0.
        kardex_documento = 0

        ' The first flag is set by the kardex lookup with maneja_kardex 'True', the second by the
        ' one with 'False'. A flag is set as soon as an entry is read, even if its document then
        ' yields no lines, so a match with an empty document adds nothing and still skips the
        ' later lookups.
        Dim _estado_kardex As Boolean = False
        Dim _estado_kardex_analitico As Boolean = False

        ' Grid index of the row being filled, read from RowCount just before each Rows.Add.
        Dim _fila As Integer

        ' Each single quote is doubled so the code can sit inside the quoted SQL literals below
        ' without ending them early, e.g. O'NEIL is sent as O''NEIL.
        Dim codigo_consulta As String = Replace(codigo_buscar, "'", "''")

        'Consulte el kardex
        If _estado_kardex = False Then

            ' The kardex lookups run only for this identifier group; for any other company the
            ' code drops straight to the product-table search.
            If identificador_empresa.Contains("4532") Or identificador_empresa.Contains("4560") Or identificador_empresa.Contains("12728") Or identificador_empresa.Contains("4579") Then

                ' Matches the code against the kardex entry's barcode, the product reference or
                ' the product barcode, among active entries with maneja_kardex 'True'. TOP (1)
                ' with no ORDER BY means that when several entries match, the query does not fix
                ' which one is returned. marca_ref joins brand and reference with a slash and
                ' keeps at most 150 characters, e.g. brand BRAND and reference X10 give BRAND/X10.
                Dim consulta_kardex As String = "SELECT TOP (1) [kardex].[kardex],[kardex].[codigo_documento],[producto].[codigo_interno],[producto].[descripcion],[producto].[precio_1],SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_ref] FROM [kardex] INNER JOIN [producto] ON [kardex].[codigo_interno_referencia]=[producto].[codigo_interno] WHERE [kardex].[estado]=1 and [kardex].[maneja_kardex]='True' and ([kardex].[codigo_barras]='" & codigo_consulta & "' or [producto].[referencia]='" & codigo_consulta & "' or [producto].[codigo_barras]='" & codigo_consulta & "')"

                Dim DR_Kardex As System.Data.DataTableReader

                DR_Kardex = ConexionBD.ConsultaBD_DataTableReader(consulta_kardex)

                ' Only the first matching entry is read; when there is none, the flag stays False
                ' and the second kardex lookup runs.
                If DR_Kardex.Read = True Then ' datareader esta leyendo datos

                    ' Stores the entry's document number in the form field, where validardocumento
                    ' and column 5 of each row read it.
                    kardex_documento = DR_Kardex("codigo_documento")
                    ' A NULL kardex text becomes an empty string, so the description fallback on
                    ' the document lines applies.
                    _kardex = IIf(IsDBNull(DR_Kardex("kardex")) = True, "", DR_Kardex("kardex"))

                    _estado_kardex = True

                    If identificador_empresa.Contains("4532") Or identificador_empresa.Contains("4560") Or identificador_empresa.Contains("12728") Or identificador_empresa.Contains("4579") Then

                        ' The result of validardocumento picks the shape of the output: the true
                        ' path lists all lines of the document, the false path lists only the
                        ' matched product.
                        If validardocumento(kardex_documento) = True Then

                            Dim consulta_kardex_documento As String

                            ' Lists the active lines whose own document number or referenced
                            ' document equals kardex_documento, so lines of documents that point
                            ' back to this one are included too. Each line's price comes from
                            ' producto_kardex, not from the catalogue's precio_1.
                            consulta_kardex_documento = "SELECT [producto_kardex].[cantidad_producto],[producto].[codigo_interno] as [codigo_producto],[producto].[descripcion] as [producto],[producto].[marca],[producto].[referencia],[producto_kardex].[precio],SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_referencia],[linea].[linea] FROM [producto_kardex] INNER JOIN [producto] ON [producto_kardex].[codigo_interno_referencia]=[producto].[codigo_interno] INNER JOIN [linea] ON [producto].[codigo_linea]=[linea].[codigo_linea] WHERE [producto_kardex].[estado]=1 and ([producto_kardex].[codigo_documento]='" & kardex_documento & "' or [producto_kardex].[documento_referencia]='" & kardex_documento & "')"

                            Dim dr_kardex_documento As System.Data.DataTableReader

                            dr_kardex_documento = ConexionBD.ConsultaBD_DataTableReader(consulta_kardex_documento)

                            ' One grid row is added per document line; a document with no active
                            ' lines adds nothing.
                            While dr_kardex_documento.Read = True

                                _codigo = dr_kardex_documento("codigo_producto")
                                _referencia = IIf(IsDBNull(dr_kardex_documento("referencia")), "", dr_kardex_documento("referencia"))
                                _marca = IIf(IsDBNull(dr_kardex_documento("marca")), "", dr_kardex_documento("marca"))
                                _precio = dr_kardex_documento("precio")

                                If _kardex <> "" Then
                                    _producto = _kardex
                                Else
                                    _producto = dr_kardex_documento("producto")
                                End If
                                ' marca_referencia is NULL in SQL Server, under its default null
                                ' handling, when either brand or reference is NULL; that case
                                ' becomes an empty string here.
                                _marca_referencia = IIf(IsDBNull(dr_kardex_documento("marca_referencia")) = True, "", dr_kardex_documento("marca_referencia"))

                                ' RowCount is read before Rows.Add; when the grid shows no
                                ' placeholder new row, this is the index the added row gets, e.g.
                                ' with 3 rows present the new row is row 3.
                                _fila = grid_productos.RowCount
                                Me.grid_productos.Rows.Add()

                                If _marca_referencia <> "" Then
                                    grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                                Else
                                    grid_productos.Rows(_fila).Cells(0).Value = _producto
                                End If

                                grid_productos.Rows(_fila).Cells(0).Value = _producto
                                grid_productos.Rows(_fila).Cells(1).Value = _codigo
                                ' Document lines fill brand and reference in their own columns,
                                ' unlike the single-product rows that leave columns 2 and 3 empty.
                                grid_productos.Rows(_fila).Cells(2).Value = _marca
                                grid_productos.Rows(_fila).Cells(3).Value = _referencia
                                grid_productos.Rows(_fila).Cells(4).Value = _precio
                                grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                            End While

                            ' Read to the end and closed before the outer reader is closed further
                            ' down.
                            dr_kardex_documento.Close()

                        Else

                            ' The document was not accepted, so only the product joined to the
                            ' kardex entry is shown, at its catalogue precio_1 and with brand and
                            ' reference only as the combined text in column 0.
                            _codigo = DR_Kardex("codigo_interno")
                            _producto = DR_Kardex("descripcion")
                            _marca_referencia = IIf(IsDBNull(DR_Kardex("marca_ref")), "", DR_Kardex("marca_ref"))
                            _precio = DR_Kardex("precio_1")

                            _fila = grid_productos.RowCount
                            Me.grid_productos.Rows.Add()

                            If _marca_referencia <> "" Then
                                grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                            Else
                                grid_productos.Rows(_fila).Cells(0).Value = _producto
                            End If

                            grid_productos.Rows(_fila).Cells(1).Value = _codigo
                            grid_productos.Rows(_fila).Cells(2).Value = ""
                            grid_productos.Rows(_fila).Cells(3).Value = ""
                            grid_productos.Rows(_fila).Cells(4).Value = _precio
                            grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                        End If

                    Else

                        ' Same single-product row as above; this branch is reached only if the
                        ' identifier group test no longer holds here.
                        _codigo = DR_Kardex("codigo_interno")
                        _producto = DR_Kardex("descripcion")
                        _marca_referencia = IIf(IsDBNull(DR_Kardex("marca_ref")), "", DR_Kardex("marca_ref"))
                        _precio = DR_Kardex("precio_1")

                        _fila = grid_productos.RowCount
                        Me.grid_productos.Rows.Add()

                        If _marca_referencia <> "" Then
                            grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                        Else
                            grid_productos.Rows(_fila).Cells(0).Value = _producto
                        End If

                        grid_productos.Rows(_fila).Cells(1).Value = _codigo
                        grid_productos.Rows(_fila).Cells(2).Value = ""
                        grid_productos.Rows(_fila).Cells(3).Value = ""
                        grid_productos.Rows(_fila).Cells(4).Value = _precio
                        grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                    End If

                End If

                ' Closed on both outcomes, whether or not a row was read.
                DR_Kardex.Close()

            End If

        End If

        ' Runs only when the first kardex lookup found nothing.
        If _estado_kardex = False Then

            If identificador_empresa.Contains("4532") Or identificador_empresa.Contains("4560") Or identificador_empresa.Contains("12728") Or identificador_empresa.Contains("4579") Then

                ' Differs from the first lookup: it looks for entries with maneja_kardex 'False',
                ' matches the entry barcode or the product's internal code rather than reference
                ' or product barcode, and ORDER BY codigo_documento DESC makes TOP (1) return the
                ' entry with the highest document number, e.g. documents 120 and 87 both matching
                ' yields 120.
                Dim consulta_kardex_2 As String = "SELECT TOP (1) [kardex].[kardex],[kardex].[codigo_documento],[producto].[codigo_interno],[producto].[descripcion],[producto].[precio_1],SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_ref] FROM [kardex] INNER JOIN [producto] ON [kardex].[codigo_interno_referencia]=[producto].[codigo_interno] WHERE [kardex].[estado]=1 and [kardex].[maneja_kardex]='False' and ([kardex].[codigo_barras]='" & codigo_consulta & "' or [producto].[codigo_interno]='" & codigo_consulta & "') ORDER BY [kardex].[codigo_documento] DESC"

                Dim DR_Kardex_2 As System.Data.DataTableReader

                DR_Kardex_2 = ConexionBD.ConsultaBD_DataTableReader(consulta_kardex_2)

                If DR_Kardex_2.Read = True Then ' datareader esta leyendo datos

                    kardex_documento = DR_Kardex_2("codigo_documento")
                    _kardex = IIf(IsDBNull(DR_Kardex_2("kardex")) = True, "", DR_Kardex_2("kardex"))

                    ' Sets the second flag only, which together with the first flag keeps the
                    ' product-table search from running.
                    _estado_kardex_analitico = True

                    If identificador_empresa.Contains("4532") Or identificador_empresa.Contains("4560") Or identificador_empresa.Contains("12728") Or identificador_empresa.Contains("4579") Then

                        ' From here the handling mirrors the first lookup: either all lines of the
                        ' accepted document or one row for the matched product.
                        If validardocumento(kardex_documento) = True Then

                            Dim consulta_kardex_documento_2 As String

                            ' Uses documento_referencia just as the first lookup's document query
                            ' does.
                            consulta_kardex_documento_2 = "SELECT [producto_kardex].[cantidad_producto],[producto].[codigo_interno] as [codigo_producto],[producto].[descripcion] as [producto],[producto].[marca],[producto].[referencia],[producto_kardex].[precio],SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_referencia],[linea].[linea] FROM [producto_kardex] INNER JOIN [producto] ON [producto_kardex].[codigo_interno_referencia]=[producto].[codigo_interno] INNER JOIN [linea] ON [producto].[codigo_linea]=[linea].[codigo_linea] WHERE [producto_kardex].[estado]=1 and ([producto_kardex].[codigo_documento]='" & kardex_documento & "' or [producto_kardex].[documento_referencia]='" & kardex_documento & "')"

                            Dim dr_kardex_documento_2 As System.Data.DataTableReader

                            dr_kardex_documento_2 = ConexionBD.ConsultaBD_DataTableReader(consulta_kardex_documento_2)

                            While dr_kardex_documento_2.Read = True

                                _codigo = dr_kardex_documento_2("codigo_producto")
                                _referencia = IIf(IsDBNull(dr_kardex_documento_2("referencia")), "", dr_kardex_documento_2("referencia"))
                                _marca = IIf(IsDBNull(dr_kardex_documento_2("marca")), "", dr_kardex_documento_2("marca"))
                                _precio = dr_kardex_documento_2("precio")

                                ' As in the first lookup, a non-empty kardex text replaces each
                                ' line's product description.
                                If _kardex <> "" Then
                                    _producto = _kardex
                                Else
                                    _producto = dr_kardex_documento_2("producto")
                                End If
                                _marca_referencia = IIf(IsDBNull(dr_kardex_documento_2("marca_referencia")) = True, "", dr_kardex_documento_2("marca_referencia"))

                                _fila = grid_productos.RowCount
                                Me.grid_productos.Rows.Add()

                                If _marca_referencia <> "" Then
                                    grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                                Else
                                    grid_productos.Rows(_fila).Cells(0).Value = _producto
                                End If

                                grid_productos.Rows(_fila).Cells(0).Value = _producto
                                grid_productos.Rows(_fila).Cells(1).Value = _codigo
                                grid_productos.Rows(_fila).Cells(2).Value = _marca
                                grid_productos.Rows(_fila).Cells(3).Value = _referencia
                                grid_productos.Rows(_fila).Cells(4).Value = _precio
                                grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                            End While

                            dr_kardex_documento_2.Close()

                        Else

                            ' Document not accepted: one row from the kardex entry's product, with
                            ' brand and reference cells left blank.
                            _codigo = DR_Kardex_2("codigo_interno")
                            _producto = DR_Kardex_2("descripcion")
                            _marca_referencia = IIf(IsDBNull(DR_Kardex_2("marca_ref")), "", DR_Kardex_2("marca_ref"))
                            _precio = DR_Kardex_2("precio_1")

                            _fila = grid_productos.RowCount
                            Me.grid_productos.Rows.Add()

                            If _marca_referencia <> "" Then
                                grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                            Else
                                grid_productos.Rows(_fila).Cells(0).Value = _producto
                            End If

                            grid_productos.Rows(_fila).Cells(1).Value = _codigo
                            grid_productos.Rows(_fila).Cells(2).Value = ""
                            grid_productos.Rows(_fila).Cells(3).Value = ""
                            grid_productos.Rows(_fila).Cells(4).Value = _precio
                            grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                        End If

                    Else

                        ' Single-product row used when the identifier group test fails at this
                        ' point.
                        _codigo = DR_Kardex_2("codigo_interno")
                        _producto = DR_Kardex_2("descripcion")
                        _marca_referencia = IIf(IsDBNull(DR_Kardex_2("marca_ref")), "", DR_Kardex_2("marca_ref"))
                        _precio = DR_Kardex_2("precio_1")

                        _fila = grid_productos.RowCount
                        Me.grid_productos.Rows.Add()

                        If _marca_referencia <> "" Then
                            grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                        Else
                            grid_productos.Rows(_fila).Cells(0).Value = _producto
                        End If

                        grid_productos.Rows(_fila).Cells(1).Value = _codigo
                        grid_productos.Rows(_fila).Cells(2).Value = ""
                        grid_productos.Rows(_fila).Cells(3).Value = ""
                        grid_productos.Rows(_fila).Cells(4).Value = _precio
                        grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                    End If

                End If

                ' Closed whether or not an entry was read.
                DR_Kardex_2.Close()

            End If

        End If

        ' Catalogue search used when no kardex entry matched, and for every company outside the
        ' first identifier group.
        If _estado_kardex = False And _estado_kardex_analitico = False Then

            Dim consulta_producto As String

            ' Every query built here exposes the same column names (codigo_interno, descripcion,
            ' linea, precio_1, marca_ref, codigo_documento), so the reading loop below serves all
            ' identifier groups alike.
            If identificador_empresa.Contains("4532") Or identificador_empresa.Contains("4560") Or identificador_empresa.Contains("12728") Or identificador_empresa.Contains("4579") Then

                ' Matches barcode, reference or internal code among active products;
                ' codigo_documento is the constant 0, so each row written from this search carries
                ' document number 0.
                consulta_producto = "SELECT [producto].[codigo_interno], [producto].[descripcion], [linea].[linea], [producto].[precio_1], SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_ref], 0 as [codigo_documento] FROM [producto] INNER JOIN [linea] ON [producto].[codigo_linea]=[linea].[codigo_linea] WHERE [producto].[estado]=1 and ([producto].[codigo_barras]='" & codigo_consulta & "' or [producto].[referencia]='" & codigo_consulta & "' or [producto].[codigo_interno]='" & codigo_consulta & "')"

            ElseIf identificador_empresa.Contains("27779") Or identificador_empresa.Contains("27794") Or identificador_empresa.Contains("27807") Then

                ' For this group the code is matched against iditem or codigo_interno, and idemp
                ' and precio1 are renamed to the shared column names; results come back sorted by
                ' description.
                consulta_producto = "SELECT [idemp] as [codigo_interno],[descripcion], [linea].[linea], [precio1] as [precio_1], SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_ref], 0 as [codigo_documento] FROM [producto] INNER JOIN [linea] ON [producto].[codigo_linea]=[linea].[codigo_linea] WHERE [producto].[estado]=1 and ([iditem]='" & codigo_consulta & "' or [producto].[codigo_interno]='" & codigo_consulta & "') ORDER BY [descripcion]"

            ElseIf identificador_empresa.Contains("28318") Or identificador_empresa.Contains("28339") Or identificador_empresa.Contains("28356") Then

                ' For this group id_item, item_des and precio0 are renamed to the shared names,
                ' and the code is matched against id_item or codigo_interno.
                consulta_producto = "SELECT [id_item] as [codigo_interno],[item_des] as [descripcion], [linea].[linea], [precio0] as [precio_1], SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150) as [marca_ref], 0 as [codigo_documento] FROM [producto] INNER JOIN [linea] ON [producto].[codigo_linea]=[linea].[codigo_linea] WHERE [producto].[estado]=1 and ([id_item]='" & codigo_consulta & "' or [producto].[codigo_interno]='" & codigo_consulta & "')"

            Else

                ' Any company not in the listed groups uses the same query as the first group.
                consulta_producto = "SELECT [producto].[codigo_interno], [producto].[descripcion], [linea].[linea], [producto].[precio_1], SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_ref], 0 as [codigo_documento] FROM [producto] INNER JOIN [linea] ON [producto].[codigo_linea]=[linea].[codigo_linea] WHERE [producto].[estado]=1 and ([producto].[codigo_barras]='" & codigo_consulta & "' or [producto].[referencia]='" & codigo_consulta & "' or [producto].[codigo_interno]='" & codigo_consulta & "')"

            End If

            Dim DR_producto As System.Data.DataTableReader

            DR_producto = ConexionBD.ConsultaBD_DataTableReader(consulta_producto)

            ' Unlike the kardex lookups, every matching product is read, so one code matching
            ' several products adds several rows.
            While DR_producto.Read = True

                ' Always 0 here, because each query above selects the constant 0 as
                ' codigo_documento; validardocumento and column 5 therefore get 0.
                kardex_documento = DR_producto("codigo_documento")

                _marca_referencia = True

                If identificador_empresa.Contains("4532") Or identificador_empresa.Contains("4560") Or identificador_empresa.Contains("12728") Or identificador_empresa.Contains("4579") Then

                    ' For the first group the choice between document lines and a single row is
                    ' made with kardex_documento, which is 0 at this point.
                    If validardocumento(kardex_documento) = True Then

                        Dim consulta_producto_documento As String

                        ' This document query matches documento_origen where the kardex lookups
                        ' match documento_referencia.
                        consulta_producto_documento = "SELECT [producto_kardex].[cantidad_producto],[producto].[codigo_interno] as [codigo_producto],[producto].[descripcion] as [producto],[producto].[marca],[producto].[referencia],[producto_kardex].[precio],SUBSTRING([producto].[marca]+''+'/'+''+[producto].[referencia],1,150)as [marca_referencia],[linea].[linea] FROM [producto_kardex] INNER JOIN [producto] ON [producto_kardex].[codigo_interno_referencia]=[producto].[codigo_interno] INNER JOIN [linea] ON [producto].[codigo_linea]=[linea].[codigo_linea] WHERE [producto_kardex].[estado]=1 and ([producto_kardex].[codigo_documento]='" & kardex_documento & "' or [producto_kardex].[documento_origen]='" & kardex_documento & "')"

                        Dim dr_producto_documento As System.Data.DataTableReader

                        dr_producto_documento = ConexionBD.ConsultaBD_DataTableReader(consulta_producto_documento)

                        While dr_producto_documento.Read = True

                            _codigo = dr_producto_documento("codigo_producto")
                            _referencia = dr_producto_documento("referencia")
                            _marca = dr_producto_documento("marca")
                            _precio = dr_producto_documento("precio")
                            ' Unlike the kardex paths, the line's own product description is
                            ' always used, as no kardex text applies here.
                            _producto = dr_producto_documento("producto")
                            _marca_referencia = IIf(IsDBNull(dr_producto_documento("marca_referencia")) = True, "", dr_producto_documento("marca_referencia"))

                            _fila = grid_productos.RowCount
                            Me.grid_productos.Rows.Add()

                            If _marca_referencia <> "" Then
                                grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                            Else
                                grid_productos.Rows(_fila).Cells(0).Value = _producto
                            End If

                            grid_productos.Rows(_fila).Cells(1).Value = _codigo
                            grid_productos.Rows(_fila).Cells(2).Value = _marca
                            grid_productos.Rows(_fila).Cells(3).Value = _referencia
                            grid_productos.Rows(_fila).Cells(4).Value = _precio
                            grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                        End While

                        dr_producto_documento.Close()

                    Else

                        ' NULL code becomes empty text and NULL price becomes "0", so a catalogue
                        ' row with missing data still yields a grid row.
                        _codigo = IIf(IsDBNull(DR_producto("codigo_interno")) = True, "", DR_producto("codigo_interno"))
                        _producto = DR_producto("descripcion")
                        _marca_referencia = IIf(IsDBNull(DR_producto("marca_ref")) = True, "", DR_producto("marca_ref"))
                        ' When brand/reference is empty, the product line name is shown instead,
                        ' e.g. no brand but line SHOES puts SHOES in column 0; the description is
                        ' used only if both are empty.
                        If _marca_referencia = "" Then
                            _marca_referencia = IIf(IsDBNull(DR_producto("linea")) = True, "", DR_producto("linea"))
                        End If
                        _precio = IIf(IsDBNull(DR_producto("precio_1")) = True, "0", DR_producto("precio_1"))

                        _fila = grid_productos.RowCount
                        Me.grid_productos.Rows.Add()

                        If _marca_referencia <> "" Then
                            grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                        Else
                            grid_productos.Rows(_fila).Cells(0).Value = _producto
                        End If

                        grid_productos.Rows(_fila).Cells(1).Value = _codigo
                        ' Single catalogue rows keep brand and reference only inside column 0, so
                        ' columns 2 and 3 stay blank.
                        grid_productos.Rows(_fila).Cells(2).Value = ""
                        grid_productos.Rows(_fila).Cells(3).Value = ""
                        grid_productos.Rows(_fila).Cells(4).Value = _precio
                        grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                    End If

                Else

                    ' Reached by every company outside the first identifier group, and it is the
                    ' only path that adds rows for them.
                    _codigo = IIf(IsDBNull(DR_producto("codigo_interno")) = True, "", DR_producto("codigo_interno"))

                    ' For these two identifier groups the description is blanked, so column 0
                    ' shows brand/reference, else the line name, else nothing.
                    If identificador_empresa.Contains("27779") Or identificador_empresa.Contains("27794") Or identificador_empresa.Contains("27807") Or identificador_empresa.Contains("28318") Or identificador_empresa.Contains("28339") Or identificador_empresa.Contains("28356") Then
                        _producto = ""
                    Else
                        _producto = DR_producto("descripcion")
                    End If

                    ' Same fallback order as the first group: brand/reference, then line name,
                    ' then description.
                    _marca_referencia = IIf(IsDBNull(DR_producto("marca_ref")) = True, "", DR_producto("marca_ref"))
                    If _marca_referencia = "" Then
                        _marca_referencia = IIf(IsDBNull(DR_producto("linea")) = True, "", DR_producto("linea"))
                    End If
                    _precio = IIf(IsDBNull(DR_producto("precio_1")) = True, "0", DR_producto("precio_1"))

                    _fila = grid_productos.RowCount
                    Me.grid_productos.Rows.Add()

                    If _marca_referencia <> "" Then
                        grid_productos.Rows(_fila).Cells(0).Value = _marca_referencia
                    Else
                        grid_productos.Rows(_fila).Cells(0).Value = _producto
                    End If

                    grid_productos.Rows(_fila).Cells(1).Value = _codigo
                    grid_productos.Rows(_fila).Cells(2).Value = ""
                    grid_productos.Rows(_fila).Cells(3).Value = ""
                    grid_productos.Rows(_fila).Cells(4).Value = _precio
                    grid_productos.Rows(_fila).Cells(5).Value = kardex_documento

                End If

            End While

            ' Closed after all matching products have been turned into rows.
            DR_producto.Close()

        End If

    End Sub

    ''' <summary>A document number found in the kardex is taken when it is neither empty nor 0.</summary>
    Private Function validardocumento(ByVal documento As String) As Boolean
        Return documento <> "" And documento <> "0"
    End Function

End Class
