' Implements a help search screen over a stored tree of instructions. A keyword search rebuilds a
' per-user ARBOL_ table from matching rows and climbs each row's parent chain, advancing a
' progress bar as rows are read. A second, in-memory path filters and prunes the TreeView nodes by
' their Categoria description. An on-screen keyboard writes into whichever search box last had
' focus, tracked in txtBuscar1. Timers reveal the answer text one character at a time from
' Textoslocucion/iniciolocucion and blink a button. Further buttons open links and start the updater or
' maintenance programs.
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft.Reporting.WinForms
Imports CodigoBarras.frmArbol

Partial Public Class frmArbol
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Clears this user's ARBOL_ table, then copies every instruction row whose Descripcion
    ''' contains any search word, recursing through each matching row's ancestors. It opens its own
    ''' connection, and each ExisteNodoPadre call opens another one.
    ''' </summary>
    Public Sub BuscarTablaArbol(texto As String)
        Dim Con As ConexionBD = Nothing
        Dim ConBD As OleDbConnection = Nothing
        If AbrirConexionNuevo(ConBD) Then
            Con = New ConexionBD(ConBD)
            ' Emptying the per-user table first makes every search start from nothing, so results
            ' never mix with the previous search.
            Con.GrabacionBD("DELETE FROM [ARBOL_" & Me.idUsuario & "]")
            Dim sql As String = "SELECT * FROM [" & Tabla & "_" & idGrupo & "_" & idSubgrupo & "] Where idInstrucciones>0 AND ("
            Dim valores() As String = texto.Split(" ")
            ' Each space-separated word becomes one OR'd LIKE term, with single quotes doubled.
            ' For example, "tarjeta pago" gives [Descripcion] LIKE '%tarjeta%' OR [Descripcion]
            ' LIKE '%pago%'. Two spaces in a row give an empty word, and its '%%' term matches
            ' every non-null description.
            sql = sql & String.Join(" OR ", valores.[Select](Of String)(Function(s) "[Descripcion] LIKE '%" & s.Replace("'", "''") & "%'"))
            sql = sql & ")"

            Dim dr As DataTableReader = Con.ConsultaBD_DataTableReader(sql)
            Do While dr.Read()
                pgBuscar.Refresh()
                ' Each row read adds 10, and the bar wraps to 0 on reaching 100, so it cycles
                ' every ten rows instead of showing real progress.
                pgBuscar.Value += 10
                If pgBuscar.Value >= 100 Then
                    pgBuscar.Value = 0
                End If
                Dim id As Integer = dr("idInstrucciones")
                Dim idPadre As Integer = dr("idPadre")
                Dim Descripcion As String = dr("Descripcion")
                ' A null Orden or esFolder is stored as -1, so the INSERT text never contains an
                ' empty value.
                Dim orden As Integer = IIf(IsDBNull(dr("Orden")), -1, dr("Orden"))
                Dim esFolder As Integer = IIf(IsDBNull(dr("esFolder")), -1, dr("esFolder"))
                Dim sqlInsert = "INSERT INTO [ARBOL_" & Me.idUsuario & "] (idInstrucciones,idPadre,Descripcion,color,Orden,esFolder) VALUES (" & idPadre & "," & id & ",'" & Replace(Descripcion, "'", "''") & "'," & 1 & "," & orden & "," & esFolder & ")"
                ' The row is inserted only when ExisteNodoPadre finds no row in the ARBOL_ table
                ' keyed by this row's idPadre value.
                If Not ExisteNodoPadre(idPadre) Then
                    Con.GrabacionBD(sqlInsert)
                End If

                ' Positive ids start the ancestor walk, which stops at the first id already
                ' present in the ARBOL_ table.
                If id > 0 Then
                    If Not ExisteNodoPadre(id) Then
                        GuardarPadreTablaArbol(id)
                    End If
                End If
            Loop
            dr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the user's ARBOL_ table already has a row whose idInstrucciones equals the
    ''' given value. It reads only the first row, so duplicates make no difference.
    ''' </summary>
    Public Function ExisteNodoPadre(idPadre As Integer) As Boolean
        Dim bExiste As Boolean = False
        Dim Con As ConexionBD = Nothing
        Dim ConBD As OleDbConnection = Nothing

        If AbrirConexionNuevo(ConBD) Then
            Con = New ConexionBD(ConBD)
            Dim sql As String = "SELECT * FROM [ARBOL_" & Me.idUsuario & "] Where idInstrucciones=" & idPadre
            Dim dr As DataTableReader = Con.ConsultaBD_DataTableReader(sql)
            If dr.Read Then
                bExiste = True
            End If
        End If
        Return bExiste
    End Function

    ''' <summary>
    ''' Looks up one row by id in the Tabla_idUsuario table, inserts it into the ARBOL_ table and
    ''' recurses upward. For example, with row 7 whose parent is 3, and row 3 whose parent is 0: row
    ''' 7 is inserted; 3 is checked and, if absent, row 3 is inserted; its parent is 0, so the walk
    ''' stops there. If the id is not found, nothing is inserted.
    ''' </summary>
    Public Sub GuardarPadreTablaArbol(idPadre As Integer)
        Dim Con As ConexionBD = Nothing
        Dim ConBD As OleDbConnection = Nothing
        If AbrirConexionNuevo(ConBD) Then
            Con = New ConexionBD(ConBD)
            Dim sql As String = "SELECT * FROM [" & Tabla & "_" & idUsuario & "] Where idInstrucciones=" & idPadre
            Dim dr As DataTableReader = Con.ConsultaBD_DataTableReader(sql)
            If dr.Read() Then
                Dim id As Integer = dr("idInstrucciones")
                Dim idPadre2 As Integer = dr("idPadre")
                Dim Descripcion As String = dr("Descripcion")
                Dim orden As Integer = IIf(IsDBNull(dr("Orden")), -1, dr("Orden"))
                Dim esFolder As Integer = IIf(IsDBNull(dr("esFolder")), -1, dr("esFolder"))

                Dim sqlInsert = "INSERT INTO [ARBOL_" & Me.idUsuario & "] (idInstrucciones,idPadre,Descripcion,color,Orden,esFolder) VALUES (" & idPadre2 & "," & id & ",'" & Replace(Descripcion, "'", "''") & "'," & 1 & "," & orden & "," & esFolder & ")"
                Con.GrabacionBD(sqlInsert)
                ' A parent id of 0 or less ends the climb. The existence check keeps shared
                ' ancestors from being copied twice when several matches share them.
                If idPadre2 > 0 Then
                    If Not ExisteNodoPadre(idPadre2) Then
                        GuardarPadreTablaArbol(idPadre2)
                    End If
                End If
            End If
            dr.Close()
        End If
    End Sub


    ''' <summary>
    ''' Loads the positive-id rows of the group/subgroup table, sorted by Orden, into the shared dst
    ''' DataSet as table INSTRUCCIONES. It replaces any earlier DataSet.
    ''' </summary>
    Private Sub cargarTabla()
        Dim conect As OleDb.OleDbConnection = Nothing
        If AbrirConexionNuevo(conect) Then
            Dim consultaSql = "SELECT * FROM [" & idGrupo & "_" & idSubgrupo & "] Where idInstrucciones>0 ORDER by Orden ASC"

            Dim adp As New OleDbDataAdapter(consultaSql, conect)

            dst = New DataSet("DSINSTRUCCIONES")
            dst.Reset()
            adp.Fill(dst, "INSTRUCCIONES")

        End If
    End Sub

#Region "INICIALIZAR EL TREEVIEW"

    ''' <summary>
    ''' Filters the TreeView in three passes. First it collects matching nodes into
    ''' arrListFilteredNodes. Then it clears the tree and re-adds the collected nodes. Finally it
    ''' prunes non-matching leaves.
    ''' </summary>
    Private Sub BuscarTreeView(texto As String)
        arrListFilteredNodes.Clear()

        'Filter the list first.
        For Each node As TreeNode In trvEnlaces.Nodes
            If (node IsNot Nothing) Then
                Dim x As Categoria = DirectCast(node.Tag, Categoria)
                ' Only Descripcion is lowercased, so texto must already be lowercase for uppercase
                ' input to match.
                If (x.Descripcion.ToLower().Contains(texto)) Then
                    arrListFilteredNodes.Add(node)
                End If

                FilterNodes(node, texto, False)
            End If
        Next

        'Update UI
        trvEnlaces.Nodes.Clear()

        For Each node As TreeNode In arrListFilteredNodes
            ' Find searches the whole tree by Name, so a node already placed, for example as a
            ' descendant of an earlier root, is not added a second time.
            Dim result As TreeNode() = trvEnlaces.Nodes.Find(node.Name, True)

            If (result.Length = 0) Then
                'This search is in name but you can also write the logic for other search criteria.
                trvEnlaces.Nodes.Add(node)
            End If
        Next

        'Filter the tree
        For Each node As TreeNode In trvEnlaces.Nodes
            ' On this pass FilterNodes runs with removeNodeFlag True, so it removes nodes instead
            ' of collecting them.
            If (node IsNot Nothing) Then
                Dim x As Categoria = DirectCast(node.Tag, Categoria)
                If (x.Descripcion.ToLower().Contains(texto)) Then
                    arrListFilteredNodes.Add(node)
                End If

                FilterNodes(node, texto, True)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Visits a node and, recursively, all of its children. In collect mode (removeNodeFlag False)
    ''' it adds matching nodes to arrListFilteredNodes. In remove mode it removes nodes that do not
    ''' match.
    ''' </summary>
    Private Sub FilterNodes(tnode As TreeNode, searchKeyword As String, removeNodeFlag As Boolean)
        Dim current As Categoria = DirectCast(tnode.Tag, Categoria)
        If (current.Descripcion.ToLower().Contains(searchKeyword)) Then
            If Not removeNodeFlag Then
                arrListFilteredNodes.Add(tnode)
            End If
        Else
            'remove the node from tree view
            If removeNodeFlag Then
                ' Only leaf nodes are removed, so a non-matching folder with children stays in the
                ' tree to keep its matching descendants reachable.
                If tnode.Nodes.Count = 0 Then tnode.Remove()
            End If
        End If

        'Parse through child nodes recursively.
        If tnode.Nodes.Count > 0 Then
            For Each node As TreeNode In tnode.Nodes
                If (node IsNot Nothing) Then
                    Dim x As Categoria = DirectCast(node.Tag, Categoria)
                    If (x.Descripcion.ToLower().Contains(searchKeyword)) Then
                        If Not removeNodeFlag Then
                            arrListFilteredNodes.Add(tnode)
                        End If
                    Else
                        'remove the node from tree view
                        If removeNodeFlag Then
                            If node.Nodes.Count = 0 Then node.Remove()
                        End If
                    End If

                    ' The child is tested above and again inside this recursive call, so one
                    ' matching child can add entries more than once in collect mode.
                    FilterNodes(node, searchKeyword, removeNodeFlag)
                End If
            Next
        End If
    End Sub


#End Region


    Private Sub txtBuscar_GotFocus(sender As Object, e As EventArgs) Handles txtBuscar.GotFocus
        ' Records the focused box so that EscribirTeclado knows where on-screen keys should type.
        ' The yellow background marks that box.
        txtBuscar1 = CType(sender, TextBox)
        sender.BackColor = Color.Yellow
    End Sub

    Private Sub txtBuscar_lostFocus(sender As Object, e As EventArgs) Handles txtBuscar.LostFocus
        sender.BackColor = Color.White
    End Sub

    Private Sub txtBuscar_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtBuscar.KeyPress
        ' Character 13 is Enter, so pressing Enter runs the same search as the search button.
        If e.KeyChar = Convert.ToChar(13) Then
            cmdBuscar_Click(cmdBuscar, Nothing)
        End If
    End Sub

    Private Sub limpiar()
        txtRespuestaCliente.Text = ""
        txtRespuestaTexto.Text = ""
        lblPregunta.Text = "Aquí podrás ver la respuesta que buscas."
        lblNoEncontrado.Visible = False
    End Sub

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        limpiar()
        txtBuscar.Text = ""
        trvEnlaces.Nodes.Clear()
        ' The tree is rebuilt from scratch, and then the selection handler is called directly with
        ' no event data.
        Actualizar_TreeView()
        trvEnlaces_AfterSelect(0, Nothing)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If txtRespuestaCliente.Text.Length > 0 Then
            ' The answer text is handed to the shell, so it opens with whatever program is
            ' registered for that link or path.
            System.Diagnostics.Process.Start(txtRespuestaCliente.Text)
        End If
    End Sub

    Private Sub frmArbol_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        mi_frm_formularioHijo = Nothing
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim url As String = Aplicacion_URL
        ' The news address is the application base URL with the path returned by webNoticiaURL
        ' appended.
        url = url & webNoticiaURL()
        System.Diagnostics.Process.Start(url)
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub


    Private Sub frmArbol_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Each activation focuses the search box, which through GotFocus also makes it the
        ' keyboard target.
        txtBuscar.Focus()
    End Sub

    Private Sub tmrBarra_Tick(sender As Object, e As EventArgs) Handles tmrBarra.Tick
        ' Cycles the bar in steps of 10 and wraps to 0 after reaching 100.
        If pgBuscar.Value >= 100 Then
            pgBuscar.Value = 0
        Else
            pgBuscar.Value += 10
        End If
    End Sub

    Private Sub tmrLectura_Tick(sender As Object, e As EventArgs) Handles tmrLectura.Tick
        ' Appends the next character of Textoslocucion on each tick until iniciolocucion passes the last index,
        ' then stops the timer. The tick interval therefore sets the reading speed.
        If iniciolocucion <= Textoslocucion.Length - 1 Then
            txtRespuestaTexto.AppendText(Textoslocucion(iniciolocucion))
            iniciolocucion += 1
        Else
            tmrLectura.Enabled = False
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

    End Sub

    Private Sub tmrResalto_Tick(sender As Object, e As EventArgs) Handles tmrResalto.Tick
        ' Alternates Button4 between the highlight color and the normal button color on each tick,
        ' so it blinks. A button that starts in neither color turns to the highlight color first.
        If Button4.BackColor = _coloreado.ObtenerColor_Resalto Then
            Button4.BackColor = _coloreado.ObtenercolorFondoBoton
        Else
            Button4.BackColor = _coloreado.ObtenerColor_Resalto
        End If
    End Sub

    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        lblNumVelocidad.Text = TrackBar1.Value
        ' Timer.Interval is in milliseconds, so a higher slider value reveals the answer more
        ' slowly.
        tmrLectura.Interval = TrackBar1.Value
    End Sub

    ''' <summary>
    ''' Every on-screen key shares this handler. Each button's Tag holds the character to type or a
    ''' code for a special key.
    ''' </summary>
    Private Sub tecla_Click(sender As Object, e As EventArgs) _
        Handles Button24.Click, Button25.Click, Button26.Click, Button27.Click,
                Button28.Click, Button32.Click, Button33.Click, Button11.Click,
                Button13.Click, Button10.Click, Button14.Click, Button9.Click,
                Button15.Click, Button16.Click, Button17.Click, Button21.Click,
                Button22.Click, Button34.Click, Button35.Click, Button36.Click,
                Button23.Click, Button29.Click, Button30.Click, Button31.Click,
                Button12.Click, Button8.Click, Button7.Click, Button19.Click,
                Button20.Click, Button37.Click

        'aqui escribe en el textbox
        EscribirTeclado(sender)
    End Sub

    ''' <summary>
    ''' Types the pressed key's Tag into txtBuscar1 and does nothing when no box has had focus yet.
    ''' </summary>
    Sub EscribirTeclado(ByVal tecla)
        Dim n As Integer
        If txtBuscar1 Is Nothing Then Exit Sub
        ' When the whole text is selected, as it can be right after focusing, the first key
        ' replaces it instead of appending.
        If txtBuscar1.SelectionLength = txtBuscar1.Text.Length Then
            txtBuscar1.Text = ""
        End If
        txtBuscar1.SelectionStart = txtBuscar1.Text.Length
        Dim B As Button = tecla
        ' Tags longer than one character are special keys: backspace, space, or a key that runs
        ' the search and hides the keyboard.
        If B.Tag.Length > 1 Then
            If B.Tag = ChrW(175) Then
                n = Keys.Back
            Else
                If B.Tag = ChrW(173) Then
                    n = Keys.Space
                Else
                    If B.Tag = ChrW(171) Then
                        cmdBuscar_Click(cmdBuscar, Nothing)
                        PanelTeclado.Visible = False
                    End If
                End If
            End If
        Else
            Dim c As Char = CType(B.Tag, Char)
            ' Asc and the later Chr use the same code page, so a single-character Tag round-trips
            ' to that same character.
            n = Asc(c)
        End If
        ' Errors while editing the box are ignored, so a failed key press leaves the text
        ' unchanged instead of raising.
        On Error Resume Next
        If Not (txtBuscar1.ReadOnly) Then
            ' 8 is Keys.Back and removes the last character. Enter is never appended.
            If n = 8 And Len(txtBuscar1.Text) > 0 Then
                txtBuscar1.Text = txtBuscar1.Text.Substring(0, Len(txtBuscar1.Text) - 1)
            ElseIf Not n = 8 And Not n = Keys.Enter Then
                txtBuscar1.Text = txtBuscar1.Text & Chr(n)
            End If
            txtBuscar1.BackColor = Color.Yellow
        End If
        On Error GoTo 0

    End Sub

    Private Sub btnMostrarTeclado_Click(sender As Object, e As EventArgs) Handles btnMostrarTeclado.Click
        If PanelTeclado.Visible = True Then
            PanelTeclado.Visible = False
        Else
            ' The keyboard panel is placed at the tree's position, covering it while it is shown.
            PanelTeclado.Location = trvEnlaces.Location
            PanelTeclado.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the answer, tree and link controls together. PanelTeclado_VisibleChanged
    ''' passes the opposite of the keyboard's visibility, so these controls are hidden while the
    ''' keyboard is shown.
    ''' </summary>
    Private Sub OcultarControlOtro(val As Boolean)
        Label2.Visible = val
        lblPregunta.Visible = val
        TrackBar1.Visible = val
        lblNumVelocidad.Visible = val
        txtRespuestaTexto.Visible = val
        txtRespuestaCliente.Visible = val
        Label14.Visible = val
        Button2.Visible = val
        trvEnlaces.Visible = val
        Button3.Visible = val
        LocucionVozTextoLectura.Visible = val
    End Sub

    Private Sub PanelTeclado_VisibleChanged(sender As Object, e As EventArgs) Handles PanelTeclado.VisibleChanged
        If PanelTeclado.Visible = False Then
            btnMostrarTeclado.Text = "MOSTRAR TECLADO"
        Else
            btnMostrarTeclado.Text = "OCULTAR TECLADO"
        End If
        ' The keyboard and the answer area are never shown at the same time.
        OcultarControlOtro(Not PanelTeclado.Visible)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Starts the updater from the Actualizacion folder under the program's directory, passing
        ' "\Actualizacion" as its argument.
        Dim sDireccion As String = Application.StartupPath & "\Actualizacion\Actualizador.exe"
        Dim pArgumentos As String = "\Actualizacion"
        Dim startinfo As New ProcessStartInfo(sDireccion, pArgumentos)
        startinfo.WindowStyle = ProcessWindowStyle.Normal
        Process.Start(startinfo)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim sDireccion As String = Application.StartupPath & "\Actualizacion\Actualizador.exe"
        ' Same updater as Button5, started with "\Temas" instead.
        Dim pArgumentos As String = "\Temas"
        Dim startinfo As New ProcessStartInfo(sDireccion, pArgumentos)
        startinfo.WindowStyle = ProcessWindowStyle.Normal
        Process.Start(startinfo)
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ' Restarts the maintenance program: it stops running copies, then launches a fresh one,
        ' and only when the executable exists.
        Dim filePath As String = Application.StartupPath & "\Actualizacion\Mantenimiento.exe"

        If File.Exists(filePath) Then
            ' Cerrar la aplicación si se está ejecutando
            Dim nombreAplicacion As String = "Mantenimiento"
            ' GetProcessesByName takes the name without ".exe", and it finds nothing when no copy
            ' is running.
            Dim procesos As Process() = Process.GetProcessesByName(nombreAplicacion)
            For Each proceso As Process In procesos
                Try
                    proceso.Kill()
                    ' Waiting for each killed process to exit lets the new start below avoid
                    ' overlapping with a copy that is still shutting down. The one-second sleep
                    ' that follows blocks the screen.
                    proceso.WaitForExit()
                Catch ex As Exception
                    ' No se pudo cerrar la aplicación, puede que ya se haya cerrado o no se encuentre en ejecución
                End Try
            Next
            ' Esperar 1 segundo antes de abrir el archivo
            Threading.Thread.Sleep(1000)
            ' Abrir el archivo
            Dim argumentos As String = "\Actualizacion"
            ' Launches the maintenance program with "\Actualizacion" as its argument.
            Dim startInfo As ProcessStartInfo = New ProcessStartInfo(filePath, argumentos)
            Dim proc As Process = New Process()
            proc.StartInfo = startInfo
            proc.Start()
        End If
    End Sub
End Class
