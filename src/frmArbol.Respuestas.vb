' Loads a question tree from a local database, shows the answer text and the customer note for the
' picked question, and rebuilds the tree from a search. PrepararRespuesta chooses the table names
' and the two counters from Donde and tabla, then fills dsArbol. LlenarArbol turns dsArbol into
' nodes, starting at parent code 0. A selection reads the text and the note through two query
' functions and hands the text to the speech control and its timer. dsArbol must be filled before
' LlenarArbol runs, and Tabla_Resp must be set before a node is selected.
Imports System.Data.OleDb
Partial Public Class frmArbol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Topic key, compared in upper case against translated texts to set ContadorNivel and
    ''' ContadorHijos.
    ''' </summary>
    Private tabla As String
    Private dsArbol As DataSet
    ''' <summary>
    ''' When True, the next AfterSelect skips all loading, and that handler then sets it back to
    ''' False.
    ''' </summary>
    Private bntOpciones As Boolean
    ''' <summary>
    ''' Section selector: values 1 to 5 each pick a set of three table names, and any other value
    ''' leaves the names as they were.
    ''' </summary>
    Private Donde As Integer

    Dim Tabla_Resp As String
    Dim Tabla_Preg As String
    Dim Tabla_Textos As String

    ''' <summary>
    ''' Both counters are concatenated into the tree query in PrepararRespuesta.
    ''' </summary>
    Dim ContadorNivel As Integer
    Dim ContadorHijos As Integer
    Dim Textoslocucion As String
    Dim iniciolocucion As Integer
    ''' <summary>
    ''' Works out the two counters and the table names, then fills dsArbol with the question rows
    ''' that match them.
    ''' </summary>
    Private Sub PrepararRespuesta()
        ' Tests run in order and the first match wins: a tabla containing both texts gets 3.
        ' Contains is case-sensitive, so only upper-case forms of the texts can match.
        If tabla.ToUpper.Contains(ObtenerTextoTraduccion(13165)) Then
            ContadorNivel = 3
        Else
            If tabla.ToUpper.Contains(ObtenerTextoTraduccion(232)) Then
                ContadorNivel = 2
            Else
                ContadorNivel = 1
            End If
        End If

        ' Only section 1 sets ContadorHijos, so the other sections reuse the last value set (0 on
        ' first use).
        Select Case Donde
            Case 1
                Tabla_Preg = ObtenerTextoTraduccion(13176)
                Tabla_Resp = ObtenerTextoTraduccion(13213)
                Tabla_Textos = ObtenerTextoTraduccion(13248)


                ' If tabla matches none of the three groups, ContadorHijos keeps its earlier
                ' value.
                Select Case tabla.ToUpper
                    Case ObtenerTextoTraduccion(232),
                        ObtenerTextoTraduccion(316),
                        ObtenerTextoTraduccion(462),
                        ObtenerTextoTraduccion(489),
                        ObtenerTextoTraduccion(4436),
                        ObtenerTextoTraduccion(11167),
                        ObtenerTextoTraduccion(11225),
                        ObtenerTextoTraduccion(11339),
                        ObtenerTextoTraduccion(11370),
                        ObtenerTextoTraduccion(11447)
                        ContadorHijos = 1
                    Case ObtenerTextoTraduccion(266),
                        ObtenerTextoTraduccion(293),
                        ObtenerTextoTraduccion(399),
                        ObtenerTextoTraduccion(11030),
                        ObtenerTextoTraduccion(11109),
                        ObtenerTextoTraduccion(11140),
                        ObtenerTextoTraduccion(11260),
                        ObtenerTextoTraduccion(11312),
                        ObtenerTextoTraduccion(11430)
                        ContadorHijos = 2
                    Case ObtenerTextoTraduccion(239),
                        ObtenerTextoTraduccion(341),
                        ObtenerTextoTraduccion(422),
                        ObtenerTextoTraduccion(11053),
                        ObtenerTextoTraduccion(11078),
                        ObtenerTextoTraduccion(11196),
                        ObtenerTextoTraduccion(11287),
                        ObtenerTextoTraduccion(11401)
                        ContadorHijos = 3
                End Select

                Exit Select
            Case 2
                Tabla_Preg = ObtenerTextoTraduccion(13283)
                Tabla_Resp = ObtenerTextoTraduccion(13324)
                Tabla_Textos = ObtenerTextoTraduccion(13363)
                Exit Select
            Case 3
                Tabla_Preg = ObtenerTextoTraduccion(13402)
                Tabla_Resp = ObtenerTextoTraduccion(13443)
                Tabla_Textos = ObtenerTextoTraduccion(13482)
                Exit Select
            Case 4
                Tabla_Preg = ObtenerTextoTraduccion(13521)
                Tabla_Resp = ObtenerTextoTraduccion(13562)
                Tabla_Textos = ObtenerTextoTraduccion(13601)
                Exit Select
            Case 5
                Tabla_Preg = ObtenerTextoTraduccion(13640)
                Tabla_Resp = ObtenerTextoTraduccion(13681)
                Tabla_Textos = ObtenerTextoTraduccion(13720)
                Exit Select
        End Select

        ' When the connection does not open, no query runs and dsArbol keeps its earlier contents.
        Dim miConexion As OleDbConnection = Nothing
        If AbrirConexionNuevo(miConexion) Then


            Dim miComando As String = ObtenerTextoTraduccion(13759) & Tabla_Preg & ObtenerTextoTraduccion(14371) & ContadorHijos & ObtenerTextoTraduccion(14420) & ContadorNivel & ObtenerTextoTraduccion(14489)

            Dim da As New System.Data.OleDb.OleDbDataAdapter(miComando, miConexion)

            ' A new DataSet on each call, so rows from an earlier topic or section never mix into
            ' the tree.
            dsArbol = New DataSet(ObtenerTextoTraduccion(14590))
            dsArbol.Reset()
            ' The table name used here is the one LlenarArbol reads.
            da.Fill(dsArbol, ObtenerTextoTraduccion(14615))
            miConexion.Close()
        End If

    End Sub
    ''' <summary>
    ''' Depth-first recursion: it keeps only the rows whose parent column equals Cod_Nodo_Padre,
    ''' adds a node for each, then recurses with that row's own code. With Nothing as parent, nodes
    ''' go to the tree's top level. The rows must form a tree without cycles, since nothing limits
    ''' the depth.
    ''' </summary>
    Private Sub LlenarArbol(Cod_Nodo_Padre As Integer, ByVal NodoPadre As TreeNode)
        Dim dv As New DataView(dsArbol.Tables(ObtenerTextoTraduccion(14615)))
        dv.RowFilter = (dsArbol.Tables(ObtenerTextoTraduccion(14615)).Columns(ObtenerTextoTraduccion(14636)).ColumnName & ObtenerTextoTraduccion(14669) & Cod_Nodo_Padre.ToString())
        For Each dataRowView As DataRowView In dv
            ' -1 stands for a null in either optional column.
            Dim Condicional1 As Integer = -1
            If Not IsDBNull(dataRowView(ObtenerTextoTraduccion(14676))) Then Condicional1 = Int32.Parse(dataRowView(ObtenerTextoTraduccion(14676)).ToString())

            Dim Condicional2 As Integer = -1
            If Not IsDBNull(dataRowView(ObtenerTextoTraduccion(14691))) Then Condicional2 = Int32.Parse(dataRowView(ObtenerTextoTraduccion(14691)).ToString())

            Dim NodoHijo As New TreeNode
            ' Text and Name both hold the trimmed question, so repeated questions share a Name.
            NodoHijo.Text = dataRowView(ObtenerTextoTraduccion(14706)).ToString().Trim()
            NodoHijo.Name = dataRowView(ObtenerTextoTraduccion(14706)).ToString().Trim()

            ' The Tag carries the seven row values that AfterSelect reads back. Int32.Parse throws
            ' here on a null or non-numeric value, unlike the two optional columns.
            NodoHijo.Tag = New Categoria(Int32.Parse(dataRowView(ObtenerTextoTraduccion(14729)).ToString()), Int32.Parse(dataRowView(ObtenerTextoTraduccion(14636)).ToString()), dataRowView(ObtenerTextoTraduccion(14706)).ToString().Trim(), Int32.Parse(dataRowView(ObtenerTextoTraduccion(14752)).ToString()), Int32.Parse(dataRowView(ObtenerTextoTraduccion(14769)).ToString()), Condicional1, Condicional2)
            If NodoPadre Is Nothing Then
                trvEnlaces.Nodes.Add(NodoHijo)
            Else
                NodoPadre.Nodes.Add(NodoHijo)
            End If

            LlenarArbol(Int32.Parse(dataRowView(ObtenerTextoTraduccion(14729)).ToString()), NodoHijo)

        Next
    End Sub
    ''' <summary>
    ''' Creates a new connection on each call and returns True only if Open succeeds. Any exception
    ''' becomes False, and the connection object is still handed back to the caller.
    ''' </summary>
    Public Function AbrirConexionNuevo(ByRef conexion As OleDbConnection) As Boolean
        Dim strconn As String = ObtenerTextoTraduccion(14792)
        conexion = New OleDbConnection(strconn)
        Dim Abierto As Boolean = True
        Try

            conexion.Open()
        Catch ex As Exception
            Abierto = False
        End Try
        Return Abierto

    End Function
    ''' <summary>
    ''' The cast needs each node's Tag to be a Categoria, which LlenarArbol ensures.
    ''' </summary>
    Private Sub trvEnlaces_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvEnlaces.AfterSelect
        If Not bntOpciones Then
            ComprobarConexionInternet()
            Dim _categoria As Categoria = DirectCast(e.Node.Tag, Categoria)

            txtRespuestaTexto.Tag = _categoria.idTexto

            ' Clears the speech text and stops the timer first, so text from the previous question
            ' is not carried over.
            LocucionVozTextoLectura.TextoAudio = ""
            Textoslocucion = ""
            iniciolocucion = 0
            tmrLectura.Enabled = False

            ' An idTexto of 0 or less means there is no text: the box is emptied and the timer
            ' stays off. A positive id sends the text to the speech control only, not to
            ' txtRespuestaTexto.
            If _categoria.idTexto > 0 Then

                Textoslocucion = ObtenerDatosDeBase(_categoria.idTexto)
                LocucionVozTextoLectura.TextoAudio = Textoslocucion

                iniciolocucion = 0

                tmrLectura.Enabled = True

            Else
                txtRespuestaTexto.Text = ""
            End If
            lblPregunta.Text = e.Node.Text
            ' Uses Tabla_Resp, so PrepararRespuesta must already have set it for the current
            ' section.
            txtRespuestaCliente.Text = ObtenerTextoRespuesta(CType(_categoria.idRespuesta, Long))

            ' A non-empty note is shown in dark red, and an empty one in black.
            If txtRespuestaCliente.Text.Length > 0 Then
                txtRespuestaCliente.ForeColor = Color.DarkRed
            Else
                txtRespuestaCliente.ForeColor = Color.Black
            End If



        End If
        ' Reset on both paths, so the flag suppresses exactly one selection.
        bntOpciones = False


    End Sub

    ''' <summary>
    ''' Joins the chosen column of every returned row into one string. Returns an empty string when
    ''' the connection fails or no rows match.
    ''' </summary>
    Private Function ObtenerTextoRespuesta(ByVal idRespuesta As Long) As String
        Dim aux As String = ""
        Dim miConexion As OleDbConnection = Nothing
        If AbrirConexionNuevo(miConexion) Then
            Dim miComandoSDB As String = ObtenerTextoTraduccion(15164) & Tabla_Resp & ObtenerTextoTraduccion(15179) & Tabla_Resp & ObtenerTextoTraduccion(15212) & Tabla_Resp & ObtenerTextoTraduccion(15251) & Tabla_Resp & ObtenerTextoTraduccion(15280) & idRespuesta
            miComandoSDB &= ObtenerTextoTraduccion(15315) & Tabla_Resp & ObtenerTextoTraduccion(15336)

            Dim da As New System.Data.OleDb.OleDbDataAdapter(miComandoSDB, miConexion)
            Dim ds As New DataTable
            da.Fill(ds)
            Dim reader As DataTableReader
            reader = ds.CreateDataReader()
            While reader.Read

                aux &= reader(ObtenerTextoTraduccion(15359))
            End While
            reader.Close()
            miConexion.Close()

        End If
        Return aux
    End Function

    ''' <summary>
    ''' Same query shape as ObtenerTextoRespuesta, but with a fixed table name, so the result does
    ''' not depend on Donde. Callers pass an idTexto.
    ''' </summary>
    Private Function ObtenerDatosDeBase(ByVal idRespuesta As Long) As String
        Dim Tabla_Texto As String = ObtenerTextoTraduccion(15378)
        Dim aux As String = ""
        Dim miConexion As OleDbConnection = Nothing
        If AbrirConexionNuevo(miConexion) Then
            Dim miComandoSDB As String = ObtenerTextoTraduccion(15164) & Tabla_Texto & ObtenerTextoTraduccion(15179) & Tabla_Texto & ObtenerTextoTraduccion(15212) & Tabla_Texto & ObtenerTextoTraduccion(15251) & Tabla_Texto & ObtenerTextoTraduccion(15280) & idRespuesta
            miComandoSDB &= ObtenerTextoTraduccion(15315) & Tabla_Texto & ObtenerTextoTraduccion(15336)

            Dim da As New System.Data.OleDb.OleDbDataAdapter(miComandoSDB, miConexion)
            Dim ds As New DataTable
            da.Fill(ds)
            Dim reader As DataTableReader
            reader = ds.CreateDataReader()
            While reader.Read
                aux &= reader(ObtenerTextoTraduccion(15359))
            End While
            reader.Close()
            miConexion.Close()

        End If
        Return aux

    End Function
    ''' <summary>
    ''' Does nothing on an empty search box.
    ''' </summary>
    Private Sub cmdBuscar_Click(sender As Object, e As EventArgs) Handles cmdBuscar.Click
        If txtBuscar.Text.Length > 0 Then

            pgBuscar.Value = 0
            pgBuscar.Visible = True
            ' Refresh paints the bar at once, because the search below runs on the UI thread.
            pgBuscar.Refresh()

            ComprobarConexionInternet()

            ' Stop words are removed before the text is lower-cased and trimmed for
            ' BuscarTablaArbol.
            Dim cadena As String = QuitarArticulosYDeterminantes(txtBuscar.Text)

            BuscarTablaArbol(cadena.ToLower.Trim)

            ' LlenarArbol only adds nodes, so the old nodes are removed first.
            trvEnlaces.Nodes.Clear()
            trvEnlaces_EstadoPreguntas()
            LlenarArbol(0, Nothing)
            ' With no nodes, the label embeds the user's original search text.
            If trvEnlaces.Nodes.Count > 0 Then
                lblNoEncontrado.Visible = False
                trvEnlaces.ExpandAll()
            Else
                lblNoEncontrado.Text = ObtenerTextoTraduccion(15413) & txtBuscar.Text & ObtenerTextoTraduccion(15458)
                lblNoEncontrado.Visible = True
            End If
            pgBuscar.Visible = False
            PanelTeclado.Visible = False

        End If
    End Sub
    ''' <summary>
    ''' Splits on single spaces and keeps each word longer than three characters that is not in the
    ''' list. Kept words keep their original case. Example: in "sobre las cajas", "las" is dropped
    ''' by length, and the two five-letter words stay unless they are listed. Runs of spaces give
    ''' empty pieces, which the length test drops.
    ''' </summary>
    Public Function QuitarArticulosYDeterminantes(cadena As String) As String

        Dim hola() As String = {
            ObtenerTextoTraduccion(15664),
            ObtenerTextoTraduccion(15669),
            ObtenerTextoTraduccion(15674),
            ObtenerTextoTraduccion(15681),
            ObtenerTextoTraduccion(15688),
            ObtenerTextoTraduccion(15693),
            ObtenerTextoTraduccion(15700),
            ObtenerTextoTraduccion(15709),
            ObtenerTextoTraduccion(15718),
            ObtenerTextoTraduccion(15727),
            ObtenerTextoTraduccion(15736),
            ObtenerTextoTraduccion(15747),
            ObtenerTextoTraduccion(15758),
            ObtenerTextoTraduccion(15765),
            ObtenerTextoTraduccion(15772),
            ObtenerTextoTraduccion(15781),
            ObtenerTextoTraduccion(15790),
            ObtenerTextoTraduccion(15801),
            ObtenerTextoTraduccion(15816),
            ObtenerTextoTraduccion(15833)
        }

        Dim listaPalabras As String() = cadena.Split(" "c)
        Dim listaLimpia As List(Of String) = New List(Of String)

        For Each palabra In listaPalabras
            ' Contains is an exact match against the lower-cased word, so the list entries must be
            ' lower case to match.
            If (palabra.Length > 3) And Not hola.Contains(palabra.ToLower) Then
                listaLimpia.Add(palabra)

            End If

        Next
        ' The surviving words are joined with the translated separator.
        Return String.Join(ObtenerTextoTraduccion(2888), listaLimpia)
    End Function
    Private idUsuario As Integer
    Private idGrupo As Integer
    Private idSubgrupo As Integer

    ''' <summary>The section of the tree follows the language chosen in Load; the topic is the database in use.</summary>
    Private Sub ObtenerInicializacion()
        Donde = idioma
        tabla = nombreBD
    End Sub

    Private Sub cargaCaracteristicas_Click(sender As Object, e As EventArgs)
        PrepararRespuesta()
        Actualizar_TreeView()
    End Sub

    ''' <summary>Rebuilds the tree from dsArbol; the selection that follows is not taken as the user's.</summary>
    Private Sub Actualizar_TreeView()
        bntOpciones = True
        trvEnlaces.Nodes.Clear()
        If dsArbol IsNot Nothing Then LlenarArbol(0, Nothing)
    End Sub

    ''' <summary>After a search, dsArbol holds the per-user table that BuscarTablaArbol filled.</summary>
    Private Sub trvEnlaces_EstadoPreguntas()
        Dim miConexion As OleDbConnection = Nothing
        If AbrirConexionNuevo(miConexion) Then
            dsArbol = New DataSet
            Dim da As New OleDbDataAdapter("SELECT * FROM [ARBOL_" & idUsuario & "]", miConexion)
            da.Fill(dsArbol, ObtenerTextoTraduccion(14615))
            miConexion.Close()
        End If
    End Sub
End Class
