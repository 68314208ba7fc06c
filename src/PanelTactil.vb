' Pages a list of tile controls across three TableLayoutPanels that sit side by side inside
' panelMovimiento: one is shown at Left 0 and the others wait off either edge. MostrarLista puts
' the first page in Panel_2, the second in Panel_3 and the last in Panel_1, so the arrows can wrap
' around in both directions. Each arrow click either swaps panels at once or starts a timer that
' slides them 10 pixels per tick. idPanelMostrándose and the page indices change only once the new
' panel is in place. With more than three pages, the panel that the next move will bring in is
' refilled from the list after each move, so the three panels keep holding the previous, current
' and next pages.
Imports System
Imports System.Windows.Forms


Public Class PanelTactil
    ''' <summary>
    ''' Backing field for MovimientoActivado. When True, arrow clicks slide the panels with the
    ''' timers; when False, they swap the panels immediately.
    ''' </summary>
    Private cantidadMovimientoActivado As Boolean = True
    ''' <summary>
    ''' Backing field for ColorActivado. The setter pushes this value to the tiles that the three
    ''' panels hold at that moment.
    ''' </summary>
    Private cantidadColorActivado As Boolean = True
    'Variable que almacena el num filas y columnas del panel interno donde se mostrarán los botones
    Dim NumFilasPanel_x_NumColumnasPanel As Integer = 4
    ' Variable que almacena el Id el panel que se está mostrando
    Dim idPanelMostrándose As Integer
    ' Variable que almacena el potencial número de paneles
    Dim potencialNumPaneles As Double
    ''' <summary>
    ''' Its items are added to TableLayoutPanel.Controls and later cast to ObjetoPanel, so each item
    ''' must be an ObjetoPanel control.
    ''' </summary>
    Dim listaVisualizarMovimiento As List(Of Object)
    ''' <summary>
    ''' Index in listaVisualizarMovimiento of the first tile on the page now shown; indiceFinLista
    ''' holds the index of the last one. With 10 tiles and 4 per page, the pages are 0–3, 4–7 and
    ''' 8–9. After MostrarLista is given an empty list, indiceFinLista is -1.
    ''' </summary>
    Dim indiceInicioLista As Long
    Dim indiceFinLista As Long

    ''' <summary>
    ''' Raised only by the label click handler, not when ColorActivado is set from code, and it
    ''' passes on the label's own sender and EventArgs.
    ''' </summary>
    Public Event ColorActivadoChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' colocarPaneles must run after InitializeComponent because it reads the designer-built panel
    ''' sizes. It also sets idPanelMostrándose to 2; without that, obtenerNumObjetoMostrados would
    ''' return 0 while the field is still at its default.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.colocarPaneles()
    End Sub

    ''' <summary>
    ''' The getter returns only the control's own BackColor. The setter copies the colour to the
    ''' container and to all three pages, so every panel shows it while sliding in.
    ''' </summary>
    Public Property ColorFondoPanel() As Color
        Get
            Return Me.BackColor
        End Get
        Set(ByVal value As Color)
            Me.BackColor = value
            panelMovimiento.BackColor = value
            Panel_1.BackColor = value
            Panel_2.BackColor = value
            Panel_3.BackColor = value
        End Set
    End Property


    ''' <summary>
    ''' The setter also rewrites the label text, which keeps the label and the field in step; the
    ''' label click handler decides what to toggle from that text.
    ''' </summary>
    Public Property MovimientoActivado() As Boolean
        Get
            Return Me.cantidadMovimientoActivado
        End Get
        Set(ByVal value As Boolean)
            Me.cantidadMovimientoActivado = value
            If (value = True) Then
                Me.lbl_SelMovimiento.Text = "Movimiento Activado"
            Else
                Me.lbl_SelMovimiento.Text = "Movimiento Desactivado"
            End If
        End Set
    End Property
    Public Property ColorActivado() As Boolean
        Get
            Return Me.cantidadColorActivado
        End Get
        Set(ByVal value As Boolean)
            ' Besides updating the label, this sets MostrarBoton on every tile now in Panel_1,
            ' Panel_2 and Panel_3, off-screen pages included. Tiles loaded later by MostrarLista
            ' are not touched by this setter.
            Me.cantidadColorActivado = value
            If (value = True) Then
                Me.lbl_SelColor.Text = "Color Activado"
                mostrarBotonesColores(True)
            Else
                Me.lbl_SelColor.Text = "Color Desactivado"
                mostrarBotonesColores(False)
            End If
        End Set
    End Property

    Public Property MovimientoVisible() As Boolean
        Get
            Return Me.lbl_SelMovimiento.Visible
        End Get
        Set(ByVal value As Boolean)
            lbl_SelMovimiento.Visible = value
        End Set
    End Property

    Public Property ColorVisible() As Boolean
        Get
            Return Me.lbl_SelColor.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.lbl_SelColor.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' MostrarLista sets both arrows' Visible itself, so values given through FlechaIzqVisible and
    ''' FlechaDerVisible are overwritten on each call.
    ''' </summary>
    Public Property FlechaIzqVisible() As Boolean
        Get
            Return Me.cmd_Izq.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.cmd_Izq.Visible = value
        End Set
    End Property

    Public Property FlechaDerVisible() As Boolean
        Get
            Return Me.cmd_Der.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.cmd_Der.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads Panel_1 only. The setter keeps all three panels at the same row count.
    ''' </summary>
    Public Property NumFilasPanelInterno() As Integer
        Get
            Return Me.Panel_1.RowCount
        End Get
        Set(ByVal value As Integer)
            ' RowCount must be assigned before cambiarPorcentajeFilas runs, because it reads
            ' NumFilasPanelInterno (Panel_1.RowCount) to decide how many row styles to add.
            Me.Panel_1.RowCount = value
            Me.Panel_2.RowCount = value
            Me.Panel_3.RowCount = value
            ' Each row gets an equal share of the height; for example, a value of 3 gives 33.33
            ' percent per row.
            Dim porcentajeAlturaFila As Single = 100 / value
            cambiarPorcentajeFilas(Me.Panel_1, porcentajeAlturaFila)
            cambiarPorcentajeFilas(Me.Panel_2, porcentajeAlturaFila)
            cambiarPorcentajeFilas(Me.Panel_3, porcentajeAlturaFila)
            ' This keeps the tiles-per-page count equal to the number of cells. With 3 rows and 2
            ' columns a page holds 6 tiles, and mostrarTableLayOut never adds more than that, so
            ' the FixedSize panels are not overfilled.
            Me.NumFilasPanel_x_NumColumnasPanel = value * Me.NumColumnasPanelInterno
        End Set
    End Property

    ''' <summary>
    ''' Replaces every row style with one Percent style per row, so the rows share the panel height
    ''' equally.
    ''' </summary>
    Private Sub cambiarPorcentajeFilas(ByVal panel As TableLayoutPanel, ByVal porcentajeAlturaFila As Single)
        ' Se ellimina los elementos de la tableLayoutPanel con estilo = porcentaje
        While panel.RowStyles.Count > 0
            panel.RowStyles.RemoveAt(0)
        End While
        ' Se crea un estilo tipo fila de estilo ajustable con el porcentaje de filas recalculado
        For i As Integer = 0 To Me.NumFilasPanelInterno - 1
            panel.RowStyles.Add(New RowStyle(SizeType.Percent, porcentajeAlturaFila))
        Next
    End Sub

    Public Property NumColumnasPanelInterno() As Integer
        Get
            Return Me.Panel_1.ColumnCount
        End Get
        Set(ByVal value As Integer)
            ' ColumnCount must be set on Panel_1 before cambiarPorcentajeColumnas runs, since that
            ' method reads NumColumnasPanelInterno from Panel_1.
            Me.Panel_1.ColumnCount = value
            Me.Panel_2.ColumnCount = value
            Me.Panel_3.ColumnCount = value
            Dim porcentajeAnchoColumna As Single = 100 / value
            cambiarPorcentajeColumnas(Me.Panel_1, porcentajeAnchoColumna)
            cambiarPorcentajeColumnas(Me.Panel_2, porcentajeAnchoColumna)
            cambiarPorcentajeColumnas(Me.Panel_3, porcentajeAnchoColumna)
            ' This is the same product as in NumFilasPanelInterno, computed from the column side.
            Me.NumFilasPanel_x_NumColumnasPanel = value * Me.NumFilasPanelInterno
        End Set
    End Property


    Private Sub cambiarPorcentajeColumnas(ByVal panel As TableLayoutPanel, ByVal porcentajeAnchoColumna As Single)
        ' Se ellimina los elementos de la tableLayoutPanel con estilo = porcentaje
        While panel.ColumnStyles.Count > 0
            panel.ColumnStyles.RemoveAt(0)
        End While
        ' Se crea un estilo tipo columna de estilo ajustable con el porcentaje de columnas recalculado
        For i As Integer = 0 To Me.NumColumnasPanelInterno - 1
            panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, porcentajeAnchoColumna))
        Next
    End Sub

    Private Sub lbl_SelMovimiento_Click(sender As Object, e As EventArgs) Handles lbl_SelMovimiento.Click
        ' The current state is read from the label text, not from the field. The property setter
        ' then writes the same text again.
        If (Me.lbl_SelMovimiento.Text = "Movimiento Activado") Then
            Me.lbl_SelMovimiento.Text = "Movimiento Desactivado"
            Me.MovimientoActivado = False
        Else
            Me.lbl_SelMovimiento.Text = "Movimiento Activado"
            Me.MovimientoActivado = True
        End If
    End Sub

    Private Sub lbl_colores_Click(sender As Object, e As EventArgs) Handles lbl_SelColor.Click
        ' The label text decides the toggle, as in lbl_SelMovimiento_Click. Setting the property
        ' also refreshes MostrarBoton on the loaded tiles.
        If (Me.lbl_SelColor.Text = "Color Activado") Then
            Me.lbl_SelColor.Text = "Color Desactivado"
            Me.ColorActivado = False
        Else
            Me.lbl_SelColor.Text = "Color Activado"
            Me.ColorActivado = True
        End If
        RaiseEvent ColorActivadoChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Applies one MostrarBoton value to the tiles in all three panels, whether or not each panel
    ''' is on screen.
    ''' </summary>
    Private Sub mostrarBotonesColores(ByVal mostrarBoton As Boolean)
        mostrarBotonesColoresPanel(Me.Panel_1, mostrarBoton)
        mostrarBotonesColoresPanel(Me.Panel_2, mostrarBoton)
        mostrarBotonesColoresPanel(Me.Panel_3, mostrarBoton)
    End Sub

    Private Sub mostrarBotonesColoresPanel(ByVal tablaLayOut As TableLayoutPanel, ByVal mostrarBoton As Boolean)
        For Each ctrl As Control In tablaLayOut.Controls
            ' CType throws InvalidCastException if any control in the panel is not an ObjetoPanel.
            CType(ctrl, ObjetoPanel).MostrarBoton = mostrarBoton
        Next
    End Sub

    Private Sub anadirControlTableLayout(ByVal tablaLayOut As TableLayoutPanel, ByVal objetoTactil As Object)
        ' objetoTactil is narrowed to Control at run time. In Windows Forms a control has one
        ' parent, so adding a tile here removes it from any other panel that held it.
        tablaLayOut.Controls.Add(objetoTactil)
    End Sub

    ''' <summary>
    ''' Loads one page into a panel: it empties the panel, then adds at most one page's worth of
    ''' items starting at indiceVisualizar, stopping early at the end of the list. With 10 items, 4
    ''' per page and index 8, only items 8 and 9 are added.
    ''' </summary>
    Private Sub mostrarTableLayOut(ByVal tablaLayOut As TableLayoutPanel, ByVal indiceVisualizar As Integer)
        Dim i As Integer = 0
        Dim j As Integer = indiceVisualizar
        ' The panel is emptied first so that the new page, together with any earlier tiles, cannot
        ' exceed the FixedSize cell count.
        While tablaLayOut.Controls.Count > 0
            tablaLayOut.Controls.RemoveAt(0)
        End While
        While (i < Me.NumFilasPanel_x_NumColumnasPanel And j < Me.listaVisualizarMovimiento.Count)
            Me.anadirControlTableLayout(tablaLayOut, Me.listaVisualizarMovimiento(j))
            j = j + 1
            i = i + 1
        End While
    End Sub


    Public Sub MostrarLista(ByVal lista As List(Of Object))
        Dim numObjetos As Long = lista.Count
        Dim lambda As Long = 0

        ' Double division keeps partial pages. For example, 10 items at 4 per page give 2.5, which
        ' is over 2, so all three panels are used. 4 items give 1.0, which means a single page and
        ' no arrows. An empty list gives 0.
        Me.potencialNumPaneles = CDbl(numObjetos) / CDbl(Me.NumFilasPanel_x_NumColumnasPanel)

        Me.listaVisualizarMovimiento = lista
        ' A new list starts on Panel_2 at Left 0, whatever panel the previous list was showing.
        Me.colocarPaneles()
        ' by default se muestra el contenedor de en medio con los primeros objetos de la lista
        mostrarTableLayOut(Me.Panel_2, lambda)

        ' si hay objetos mas a la derecha
        If (Me.potencialNumPaneles > 1) Then
            ' se muestra por defecto en el contenedor de la derecha con los siguientes objetos
            lambda = Me.NumFilasPanel_x_NumColumnasPanel
            ' Panel_3 is the right-hand neighbour, so the second page, starting at one page's
            ' worth of tiles, goes there.
            mostrarTableLayOut(Me.Panel_3, lambda)
            ' si hay objetos mas a la tercera posición del primer al último panel ( 1, 2 y 3 )
            If (Me.potencialNumPaneles > 2) Then
                ' Panel_1 is the left-hand neighbour and takes the last page, so moving left from
                ' the first page wraps to the end. With 10 items, 10 mod 4 = 2, so it starts at 8.
                ' With 12 items the remainder is 0, so it starts at 12 − 4 = 8.
                Dim objetosRestantes As Long = numObjetos Mod Me.NumFilasPanel_x_NumColumnasPanel
                If (objetosRestantes > 0) Then
                    lambda = numObjetos - objetosRestantes
                Else
                    lambda = numObjetos - Me.NumFilasPanel_x_NumColumnasPanel
                End If
                mostrarTableLayOut(Me.Panel_1, lambda)
            End If
            ' Como hay más objetos se activan las flechas a los lados
            Me.cmd_Izq.Visible = True
            Me.cmd_Der.Visible = True
        Else
            ' no hay mas objetos, no hay que mirar a los lados, se desactivan,
            ' no se puede salir y el contenedor central se pone en su posición
            Me.cmd_Izq.Visible = False
            Me.cmd_Der.Visible = False
            Me.Panel_1.Visible = False
            Me.Panel_3.Visible = False
            Me.Panel_2.Visible = True
            ' On a single page, Panel_2 is shown and put back at Left 0, whatever position the
            ' previous list left it in.
            Me.Panel_2.Left = 0
        End If

        ' el indice del fin de la lista se actualiza
        Me.indiceFinLista = Me.Panel_2.Controls.Count - 1
        ' el indice del inicio de la lista va al principio
        Me.indiceInicioLista = 0
    End Sub

    Private Sub cmd_Der_Click(sender As Object, e As EventArgs) Handles cmd_Der.Click
        moverPanelesDerecha()
    End Sub

    ''' <summary>
    ''' Moves the page indices forward after a right move. It must run after idPanelMostrándose
    ''' names the new panel, because the end index grows by that panel's tile count. With 10 items
    ''' and 4 per page: fin 3 becomes inicio 4, fin 7; then inicio 8, fin 9; then inicio 10, which
    ''' is past 9, so it wraps to inicio 0, fin 3. With more than three pages, it then refills the
    ''' panel ahead.
    ''' </summary>
    Private Sub irSiguienteDeBoton()
        ' se comprueba si hay botones mas allá de un panel
        If (Me.potencialNumPaneles <= 1) Then
            ' si no hay más, no se hace nada
        Else
            ' si hay objetos más a la derecha

            Me.indiceInicioLista = Me.indiceFinLista + 1
            Me.indiceFinLista = Me.indiceFinLista + Me.obtenerNumObjetoMostrados()

            ' si el inicio supera el final de la lista se vuelve al principio
            If ((Me.indiceInicioLista) > (Me.listaVisualizarMovimiento.Count - 1)) Then
                ' After wrapping, the panel now shown holds the first page, so its tile count
                ' gives the new end index.
                Me.indiceInicioLista = 0
                Me.indiceFinLista = Me.obtenerNumObjetoMostrados() - 1
            End If
        End If

        ' si hay tres paneles o menos ya están todos cargados
        If (Me.potencialNumPaneles <= 3) Then
            ' no moverse y mostrar el mismo listado
        Else
            ' si hay más de tres paneles es necesario cargar los objetos del siguiente panel
            Me.cargarObjetosSiguientePanel()
        End If
    End Sub

    ''' <summary>
    ''' Returns the tile count of the panel named by idPanelMostrándose, or 0 for any other id.
    ''' </summary>
    Private Function obtenerNumObjetoMostrados() As Integer
        Select Case Me.idPanelMostrándose
            Case 1
                Return Me.Panel_1.Controls.Count
            Case 2
                Return Me.Panel_2.Controls.Count
            Case 3
                Return Me.Panel_3.Controls.Count
            Case Else
                Return 0
        End Select
    End Function


    ''' <summary>
    ''' Refills the panel that the next right move will show, following the order 1→2→3→1, with the
    ''' page after indiceFinLista.
    ''' </summary>
    Private Sub cargarObjetosSiguientePanel()
        Dim indiceVisualizar As Integer = Me.indiceFinLista + 1
        ' Past the end, it wraps to the first page. For example, with 20 items on the last page
        ' (16–19), index 20 becomes 0.
        If (indiceVisualizar > Me.listaVisualizarMovimiento.Count - 1) Then
            indiceVisualizar = 0
        End If
        Select Case Me.idPanelMostrándose 'identificador panel que se esta mostrando
            Case 1
                mostrarTableLayOut(Me.Panel_2, indiceVisualizar)
            Case 2
                mostrarTableLayOut(Me.Panel_3, indiceVisualizar)
            Case 3
                mostrarTableLayOut(Me.Panel_1, indiceVisualizar)
        End Select
    End Sub


    ''' <summary>
    ''' Refills the panel that the next left move will show, following the order 2→1→3→2, with the
    ''' page before indiceInicioLista.
    ''' </summary>
    Private Sub cargarObjetosSiguienteAnteriorPanel()
        Dim indiceVisualizar As Integer = Me.indiceInicioLista - Me.NumFilasPanel_x_NumColumnasPanel
        ' en el caso de que sea una lista con menos objetos del total de Piezas a mostrar por pantalla
        ' nos salimos si nos ponemos a 0 y nos calculamos el resto
        If (indiceVisualizar < 0) Then
            Dim resto As Integer
            Dim numObjetos As Long = Me.listaVisualizarMovimiento.Count
            ' Going back from the first page wraps to the start of the last page. With 20 items at
            ' 4 per page, 20 mod 4 = 0, which gives 16. With 18 items the remainder is 2, which
            ' also gives 16.
            resto = numObjetos Mod Me.NumFilasPanel_x_NumColumnasPanel
            If (resto > 0) Then
                indiceVisualizar = numObjetos - resto
            Else
                ' por ejemplo, si el total de objetos es menor o igual a la cantidad a mostrar por pantalla
                indiceVisualizar = numObjetos - Me.NumFilasPanel_x_NumColumnasPanel
            End If
        End If
        Select Case Me.idPanelMostrándose 'identificador panel que se esta mostrando
            Case 1
                mostrarTableLayOut(Me.Panel_3, indiceVisualizar)
            Case 2
                mostrarTableLayOut(Me.Panel_1, indiceVisualizar)
            Case 3
                mostrarTableLayOut(Me.Panel_2, indiceVisualizar)
        End Select
    End Sub


    ''' <summary>
    ''' Sets the resting layout: Panel_1 sits one width to the left of the view, Panel_2 is in view
    ''' and Panel_3 sits one width to the right, all at panelMovimiento's size.
    ''' </summary>
    Private Sub colocarPaneles()
        Me.Panel_1.Top = 0
        Me.Panel_2.Top = 0
        Me.Panel_3.Top = 0
        ' Se coloca a la izquierda fuera del PanelList
        Me.Panel_1.Left = -Me.Panel_1.Width
        ' Se coloca en centro visible del Panel List
        Me.Panel_2.Left = 0
        ' Se coloca a la derecha fuera del PanelList
        Me.Panel_3.Left = Me.panelMovimiento.Width

        ' se colocan de modo que ocupen la misma altura
        Me.Panel_1.Height = Me.panelMovimiento.Height
        Me.Panel_2.Height = Me.panelMovimiento.Height
        Me.Panel_3.Height = Me.panelMovimiento.Height

        ' se colocan de modo que ocupen la misma anchura
        Me.Panel_1.Width = Me.panelMovimiento.Width
        Me.Panel_2.Width = Me.panelMovimiento.Width
        Me.Panel_3.Width = Me.panelMovimiento.Width

        Me.Panel_1.Visible = False
        Me.Panel_2.Visible = True
        Me.Panel_3.Visible = False
        ' The id must match the visible panel, because every move and index update chooses panels
        ' by this value.
        Me.idPanelMostrándose = 2

    End Sub

    Private Sub cmd_Izq_Click(sender As Object, e As EventArgs) Handles cmd_Izq.Click
        moverPanelesIzquierda()
    End Sub

    ''' <summary>
    ''' Moves the page indices back after a left move. Like irSiguienteDeBoton, it needs
    ''' idPanelMostrándose to name the newly shown panel, because the new start is the end minus
    ''' that panel's tile count plus 1. With 10 items, moving left from 0–3 gives fin 9 and inicio 9
    ''' − 2 + 1 = 8. Moving left from 8–9 gives fin 7 and inicio 4.
    ''' </summary>
    Private Sub irAnteriorDeBoton()
        ' se comprueba si hay botones mas allá de un panel
        If (Me.potencialNumPaneles <= 1) Then
            ' si no hay más, no se hace nada
        Else
            ' Si estoy en el primer bloque de objetos
            If (Me.indiceInicioLista = 0) Then
                Me.indiceFinLista = Me.listaVisualizarMovimiento.Count - 1
                Me.indiceInicioLista = Me.indiceFinLista - Me.obtenerNumObjetoMostrados() + 1
            Else
                Me.indiceFinLista = Me.indiceInicioLista - 1
                Me.indiceInicioLista = Me.indiceFinLista - Me.obtenerNumObjetoMostrados() + 1
            End If
        End If
        ' Reloading is needed only when there are more than three pages, as in irSiguienteDeBoton.
        If (Me.potencialNumPaneles > 3) Then
            Me.cargarObjetosSiguienteAnteriorPanel()
        End If
    End Sub

    ''' <summary>
    ''' Starts a right move. With more than two pages the panels rotate 1→2→3→1. With more than one
    ''' but at most two pages, only Panel_2 and Panel_3 swap. With one page or fewer, no panel
    ''' moves. When animating, the incoming panel is placed one width to the right and the timer
    ''' finishes the move. Without animation, the swap happens here.
    ''' </summary>
    Private Sub moverPanelesDerecha()
        If (Me.potencialNumPaneles > 2) Then
            Select Case Me.idPanelMostrándose
                Case 1
                    If (Me.MovimientoActivado) Then
                        Me.Panel_3.Visible = False
                        Me.Panel_2.Left = Me.panelMovimiento.Width
                        Me.Panel_2.Visible = True
                        Me.tmrMovDerecha.Enabled = True
                    Else
                        Me.Panel_2.Left = 0
                        Me.Panel_2.Visible = True
                        Me.Panel_1.Visible = False
                        Me.idPanelMostrándose = 2
                    End If
                Case 2
                    If (Me.MovimientoActivado) Then
                        Me.Panel_1.Visible = False
                        Me.Panel_3.Left = Me.panelMovimiento.Width
                        Me.Panel_3.Visible = True
                        Me.tmrMovDerecha.Enabled = True
                    Else
                        Me.Panel_3.Left = 0
                        Me.Panel_3.Visible = True
                        Me.Panel_2.Visible = False
                        Me.idPanelMostrándose = 3
                    End If
                Case 3
                    If (Me.MovimientoActivado) Then
                        Me.Panel_2.Visible = False
                        Me.Panel_1.Left = Me.panelMovimiento.Width
                        Me.Panel_1.Visible = True
                        Me.tmrMovDerecha.Enabled = True
                    Else
                        Me.Panel_1.Left = 0
                        Me.Panel_1.Visible = True
                        Me.Panel_3.Visible = False
                        Me.idPanelMostrándose = 1
                    End If
            End Select
        ElseIf (Me.potencialNumPaneles > 1) Then
            ' MostrarLista fills Panel_1 only when there are more than two pages, so it stays
            ' hidden in this range.
            Me.Panel_1.Visible = False
            Select Case Me.idPanelMostrándose
                Case 2
                    If (Me.MovimientoActivado) Then
                        Me.Panel_3.Left = Me.panelMovimiento.Width
                        Me.Panel_3.Visible = True
                        Me.tmrMovDerecha.Enabled = True
                    Else
                        Me.Panel_3.Left = 0
                        Me.Panel_3.Visible = True
                        Me.Panel_2.Visible = False
                        Me.idPanelMostrándose = 3
                    End If
                Case 3
                    If (Me.MovimientoActivado) Then
                        Me.Panel_2.Left = Me.panelMovimiento.Width
                        Me.Panel_2.Visible = True
                        Me.tmrMovDerecha.Enabled = True
                    Else
                        Me.Panel_2.Left = 0
                        Me.Panel_2.Visible = True
                        Me.Panel_3.Visible = False
                        Me.idPanelMostrándose = 2
                    End If
            End Select
        End If
        ' Without animation, the swap has already happened above, so the indices move on at once.
        ' With animation, tmrMovDerecha_Tick calls irSiguienteDeBoton once the panel arrives.
        If (Not Me.MovimientoActivado) Then
            Me.irSiguienteDeBoton()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of moverPanelesDerecha: the panels rotate 2→1→3→2, and the incoming panel starts one
    ''' width to the left.
    ''' </summary>
    Private Sub moverPanelesIzquierda()
        If (Me.potencialNumPaneles > 2) Then
            Select Case Me.idPanelMostrándose
                Case 1
                    If (Me.MovimientoActivado) Then
                        Me.Panel_2.Visible = False
                        Me.Panel_3.Left = -Me.Panel_3.Width
                        Me.Panel_3.Visible = True
                        Me.tmrMovIzquierda.Enabled = True
                    Else
                        Me.Panel_3.Left = 0
                        Me.Panel_3.Visible = True
                        Me.Panel_1.Visible = False
                        Me.idPanelMostrándose = 3
                    End If
                Case 2
                    If (Me.MovimientoActivado) Then
                        Me.Panel_3.Visible = False
                        Me.Panel_1.Left = -Me.Panel_1.Width
                        Me.Panel_1.Visible = True
                        Me.tmrMovIzquierda.Enabled = True
                    Else
                        Me.Panel_1.Left = 0
                        Me.Panel_1.Visible = True
                        Me.Panel_2.Visible = False
                        Me.idPanelMostrándose = 1
                    End If
                Case 3
                    If (Me.MovimientoActivado) Then
                        Me.Panel_1.Visible = False
                        Me.Panel_2.Left = -Me.Panel_2.Width
                        Me.Panel_2.Visible = True
                        Me.tmrMovIzquierda.Enabled = True
                    Else
                        Me.Panel_2.Left = 0
                        Me.Panel_2.Visible = True
                        Me.Panel_3.Visible = False
                        Me.idPanelMostrándose = 2
                    End If
            End Select
        ElseIf (Me.potencialNumPaneles > 1) Then
            Me.Panel_1.Visible = False
            Select Case Me.idPanelMostrándose
                Case 2
                    If (Me.MovimientoActivado) Then
                        ' All three panels share panelMovimiento's width (see colocarPaneles and
                        ' the Resize handler), so Panel_1's width gives the same starting offset.
                        Me.Panel_3.Left = -Me.Panel_1.Width
                        Me.Panel_3.Visible = True
                        Me.tmrMovIzquierda.Enabled = True
                    Else
                        Me.Panel_3.Left = 0
                        Me.Panel_3.Visible = True
                        Me.Panel_2.Visible = False
                        Me.idPanelMostrándose = 3
                    End If
                Case 3
                    If (Me.MovimientoActivado) Then
                        Me.Panel_2.Left = -Me.Panel_2.Width
                        Me.Panel_2.Visible = True
                        Me.tmrMovIzquierda.Enabled = True
                    Else
                        Me.Panel_2.Left = 0
                        Me.Panel_2.Visible = True
                        Me.Panel_3.Visible = False
                        Me.idPanelMostrándose = 2
                    End If
            End Select
        End If
        ' As in moverPanelesDerecha, irAnteriorDeBoton runs now only when there is no animation;
        ' otherwise tmrMovIzquierda_Tick calls it.
        If (Not Me.MovimientoActivado) Then
            Me.irAnteriorDeBoton()
        End If
    End Sub

    ''' <summary>
    ''' Each tick moves the current panel and the incoming panel 10 pixels left together. When the
    ''' incoming panel reaches 0, it is snapped there, the timer stops, the id is updated and
    ''' irSiguienteDeBoton runs. At a width of 550, this takes 55 ticks. A width of 555 reaches −5
    ''' on tick 56 and is snapped to 0. The outgoing panel ends about one width to the left, where
    ''' it serves as the left-hand neighbour.
    ''' </summary>
    Private Sub tmrMovDerecha_Tick(sender As Object, e As EventArgs) Handles tmrMovDerecha.Tick
        ' This flag marks the move as finished, so the index update runs once, after the Select.
        Dim lambda As Boolean = False
        If (Me.potencialNumPaneles > 2) Then
            Select Case Me.idPanelMostrándose
                Case 1
                    Me.Panel_1.Left = Me.Panel_1.Left - 10 'panel izquierdo
                    Me.Panel_2.Left = Me.Panel_2.Left - 10 'panel central
                    If (Me.Panel_2.Left <= 0) Then
                        Me.Panel_2.Left = 0
                        Me.tmrMovDerecha.Enabled = False
                        Me.idPanelMostrándose = 2
                        lambda = True
                    End If
                Case 2
                    Me.Panel_2.Left = Me.Panel_2.Left - 10  'panel central
                    Me.Panel_3.Left = Me.Panel_3.Left - 10  'panel derecho
                    If (Me.Panel_3.Left <= 0) Then
                        Me.Panel_3.Left = 0
                        Me.tmrMovDerecha.Enabled = False
                        Me.idPanelMostrándose = 3
                        lambda = True
                    End If
                Case 3
                    Me.Panel_3.Left = Me.Panel_3.Left - 10
                    Me.Panel_1.Left = Me.Panel_1.Left - 10
                    If (Me.Panel_1.Left <= 0) Then
                        Me.Panel_1.Left = 0
                        Me.tmrMovDerecha.Enabled = False
                        Me.idPanelMostrándose = 1
                        lambda = True
                    End If
            End Select

        Else
            ' With two pages, Panel_2 and Panel_3 both move on every tick, whichever is current.
            ' The id only chooses which panel must reach 0.
            If (Me.potencialNumPaneles > 1) Then
                Me.Panel_2.Left = Me.Panel_2.Left - 10
                Me.Panel_3.Left = Me.Panel_3.Left - 10
                Select Case Me.idPanelMostrándose
                    Case 2 'el panel central lo sustituye el panel derecho
                        If (Me.Panel_3.Left <= 0) Then
                            Me.Panel_3.Left = 0 'el panel derecho se queda en su posición fija de visualización
                            Me.tmrMovDerecha.Enabled = False
                            Me.idPanelMostrándose = 3
                            lambda = True
                        End If
                    Case 3 'el panel dercho lo sustituye el panel central
                        If (Me.Panel_2.Left <= 0) Then
                            Me.Panel_2.Left = 0 'el panel central se queda en su posición fija de visualización
                            Me.tmrMovDerecha.Enabled = False
                            Me.idPanelMostrándose = 2
                            lambda = True
                        End If
                End Select
            End If
        End If
        If (lambda = True) Then
            Me.irSiguienteDeBoton()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of tmrMovDerecha_Tick: the panels move 10 pixels right per tick from −width until the
    ''' incoming panel reaches 0, then irAnteriorDeBoton runs.
    ''' </summary>
    Private Sub tmrMovIzquierda_Tick(sender As Object, e As EventArgs) Handles tmrMovIzquierda.Tick
        Dim lambda As Boolean = False
        If (Me.potencialNumPaneles > 2) Then
            Select Case Me.idPanelMostrándose

                Case 1
                    Me.Panel_1.Left = Me.Panel_1.Left + 10
                    Me.Panel_3.Left = Me.Panel_3.Left + 10
                    If (Me.Panel_3.Left >= 0) Then
                        Me.Panel_3.Left = 0
                        Me.tmrMovIzquierda.Enabled = False
                        Me.idPanelMostrándose = 3
                        lambda = True
                    End If
                Case 2
                    Me.Panel_2.Left = Me.Panel_2.Left + 10
                    Me.Panel_1.Left = Me.Panel_1.Left + 10
                    If (Me.Panel_1.Left >= 0) Then
                        Me.Panel_1.Left = 0
                        Me.tmrMovIzquierda.Enabled = False
                        Me.idPanelMostrándose = 1
                        lambda = True
                    End If
                Case 3
                    Me.Panel_3.Left = Me.Panel_3.Left + 10
                    Me.Panel_2.Left = Me.Panel_2.Left + 10
                    If (Me.Panel_2.Left >= 0) Then
                        Me.Panel_2.Left = 0
                        Me.tmrMovIzquierda.Enabled = False
                        Me.idPanelMostrándose = 2
                        lambda = True
                    End If
            End Select
        Else
            ' As in the right-hand tick, both panels move on every tick, and the id picks which
            ' one must arrive at 0.
            If (Me.potencialNumPaneles > 1) Then
                Me.Panel_3.Left = Me.Panel_3.Left + 10
                Me.Panel_2.Left = Me.Panel_2.Left + 10

                Select Case Me.idPanelMostrándose

                    Case 2
                        If (Me.Panel_3.Left >= 0) Then
                            Me.Panel_3.Left = 0
                            Me.tmrMovIzquierda.Enabled = False
                            Me.idPanelMostrándose = 3
                            lambda = True
                        End If
                    Case 3
                        If (Me.Panel_2.Left >= 0) Then
                            Me.Panel_2.Left = 0
                            Me.tmrMovIzquierda.Enabled = False
                            Me.idPanelMostrándose = 2
                            lambda = True
                        End If
                End Select
            End If
        End If
        If (lambda = True) Then
            Me.irAnteriorDeBoton()
        End If
    End Sub

    ''' <summary>
    ''' Only the sizes follow panelMovimiento here. Each move sets the incoming panel's Left when it
    ''' starts, and the shown panel rests at 0.
    ''' </summary>
    Private Sub PanelTactil_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Panel_1.Height = Me.panelMovimiento.Height
        Me.Panel_2.Height = Me.panelMovimiento.Height
        Me.Panel_3.Height = Me.panelMovimiento.Height
        Me.Panel_1.Width = Me.panelMovimiento.Width
        Me.Panel_2.Width = Me.panelMovimiento.Width
        Me.Panel_3.Width = Me.panelMovimiento.Width
    End Sub

End Class
