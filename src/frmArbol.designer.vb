Partial Class frmArbol
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmd_Salir As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents fr_SeparacionH1 As System.Windows.Forms.Panel
    Friend WithEvents ImagenTitulo As Button
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblPregunta As System.Windows.Forms.Label
    Friend WithEvents txtRespuestaTexto As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents trvEnlaces As System.Windows.Forms.TreeView
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRespuestaCliente As System.Windows.Forms.TextBox
    Friend WithEvents lblNoEncontrado As Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents pgBuscar As ProgressBar
    Friend WithEvents tmrBarra As Timer
    Friend WithEvents tmrLectura As Timer
    Friend WithEvents Button4 As Button
    Friend WithEvents tmrResalto As Timer
    Friend WithEvents lblNumVelocidad As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents PanelTeclado As Panel
    Friend WithEvents Button24 As Button
    Friend WithEvents Button25 As Button
    Friend WithEvents Button26 As Button
    Friend WithEvents Button27 As Button
    Friend WithEvents Button28 As Button
    Friend WithEvents Button32 As Button
    Friend WithEvents Button33 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button16 As Button

    'Plain layout of the help tree: the title bar, the search with its keyboard and the tree on the
    'left, the question and its answer on the right.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.ImagenTitulo = New System.Windows.Forms.Button()
        Me.cmd_Salir = New System.Windows.Forms.Button()
        Me.fr_SeparacionH1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.cmdBuscar = New System.Windows.Forms.Button()
        Me.btnMostrarTeclado = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblNoEncontrado = New System.Windows.Forms.Label()
        Me.pgBuscar = New System.Windows.Forms.ProgressBar()
        Me.trvEnlaces = New System.Windows.Forms.TreeView()
        Me.PanelTeclado = New System.Windows.Forms.Panel()
        Me.lblPregunta = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.lblNumVelocidad = New System.Windows.Forms.Label()
        Me.txtRespuestaTexto = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtRespuestaCliente = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.LocucionVozMiniTexto1 = New LocucionVoz.LocucionVozMiniTexto()
        Me.LocucionVozTextoLectura = New LocucionVoz.LocucionVozTexto()
        Me.tmrBarra = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLectura = New System.Windows.Forms.Timer(Me.components)
        Me.tmrResalto = New System.Windows.Forms.Timer(Me.components)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.SetBounds(20, 15, 600, 30)
        Me.lblTitulo.Text = "AYUDA"
        Me.Panel1.Controls.Add(Me.lblTitulo)
        Me.ImagenTitulo.Name = "ImagenTitulo"
        Me.ImagenTitulo.SetBounds(900, 5, 50, 50)
        Me.ImagenTitulo.Text = ""
        Me.Panel1.Controls.Add(Me.ImagenTitulo)
        Me.cmd_Salir.Name = "cmd_Salir"
        Me.cmd_Salir.SetBounds(960, 5, 60, 50)
        Me.cmd_Salir.Text = "Salir"
        Me.Panel1.Controls.Add(Me.cmd_Salir)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.SetBounds(0, 0, 1024, 60)
        Me.Controls.Add(Me.Panel1)
        Me.fr_SeparacionH1.Name = "fr_SeparacionH1"
        Me.fr_SeparacionH1.SetBounds(0, 60, 1024, 4)
        Me.Controls.Add(Me.fr_SeparacionH1)
        Me.Label3.Name = "Label3"
        Me.Label3.SetBounds(10, 10, 300, 20)
        Me.Label3.Text = "Escribe tu pregunta"
        Me.Panel2.Controls.Add(Me.Label3)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.SetBounds(10, 35, 300, 25)
        Me.Panel2.Controls.Add(Me.txtBuscar)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.SetBounds(350, 33, 55, 28)
        Me.cmdBuscar.Text = "Buscar"
        Me.Panel2.Controls.Add(Me.cmdBuscar)
        Me.btnMostrarTeclado.Name = "btnMostrarTeclado"
        Me.btnMostrarTeclado.SetBounds(10, 65, 190, 28)
        Me.btnMostrarTeclado.Text = "MOSTRAR TECLADO"
        Me.Panel2.Controls.Add(Me.btnMostrarTeclado)
        Me.Button1.Name = "Button1"
        Me.Button1.SetBounds(210, 65, 190, 28)
        Me.Button1.Text = "Limpiar"
        Me.Panel2.Controls.Add(Me.Button1)
        Me.lblNoEncontrado.Name = "lblNoEncontrado"
        Me.lblNoEncontrado.SetBounds(10, 100, 390, 20)
        Me.lblNoEncontrado.Text = ""
        Me.Panel2.Controls.Add(Me.lblNoEncontrado)
        Me.pgBuscar.Name = "pgBuscar"
        Me.pgBuscar.SetBounds(10, 125, 390, 10)
        Me.Panel2.Controls.Add(Me.pgBuscar)
        Me.trvEnlaces.Name = "trvEnlaces"
        Me.trvEnlaces.SetBounds(10, 140, 390, 480)
        Me.Panel2.Controls.Add(Me.trvEnlaces)
        Me.PanelTeclado.Name = "PanelTeclado"
        Me.PanelTeclado.SetBounds(10, 140, 390, 200)
        Me.Panel2.Controls.Add(Me.PanelTeclado)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.SetBounds(0, 64, 410, 630)
        Me.Controls.Add(Me.Panel2)
        Me.lblPregunta.Name = "lblPregunta"
        Me.lblPregunta.SetBounds(10, 10, 590, 40)
        Me.lblPregunta.Text = "Aquí podrás ver la respuesta que buscas."
        Me.Panel3.Controls.Add(Me.lblPregunta)
        Me.Label2.Name = "Label2"
        Me.Label2.SetBounds(10, 55, 120, 20)
        Me.Label2.Text = "Velocidad"
        Me.Panel3.Controls.Add(Me.Label2)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.SetBounds(130, 50, 200, 30)
        Me.Panel3.Controls.Add(Me.TrackBar1)
        Me.lblNumVelocidad.Name = "lblNumVelocidad"
        Me.lblNumVelocidad.SetBounds(340, 55, 60, 20)
        Me.lblNumVelocidad.Text = ""
        Me.Panel3.Controls.Add(Me.lblNumVelocidad)
        Me.txtRespuestaTexto.Name = "txtRespuestaTexto"
        Me.txtRespuestaTexto.SetBounds(10, 110, 590, 300)
        Me.Panel3.Controls.Add(Me.txtRespuestaTexto)
        Me.Label14.Name = "Label14"
        Me.Label14.SetBounds(10, 420, 590, 20)
        Me.Label14.Text = "Enlace"
        Me.Panel3.Controls.Add(Me.Label14)
        Me.txtRespuestaCliente.Name = "txtRespuestaCliente"
        Me.txtRespuestaCliente.SetBounds(10, 445, 480, 25)
        Me.Panel3.Controls.Add(Me.txtRespuestaCliente)
        Me.Button2.Name = "Button2"
        Me.Button2.SetBounds(500, 443, 100, 28)
        Me.Button2.Text = "Abrir"
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Label1.Name = "Label1"
        Me.Label1.SetBounds(10, 490, 300, 20)
        Me.Label1.Text = "Novedades y mantenimiento"
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Button3.Name = "Button3"
        Me.Button3.SetBounds(10, 515, 112, 40)
        Me.Button3.Text = "Noticias"
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Button4.Name = "Button4"
        Me.Button4.SetBounds(128, 515, 112, 40)
        Me.Button4.Text = "Novedades"
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Button5.Name = "Button5"
        Me.Button5.SetBounds(246, 515, 112, 40)
        Me.Button5.Text = "Actualizar"
        Me.Panel3.Controls.Add(Me.Button5)
        Me.Button6.Name = "Button6"
        Me.Button6.SetBounds(364, 515, 112, 40)
        Me.Button6.Text = "Temas"
        Me.Panel3.Controls.Add(Me.Button6)
        Me.Button18.Name = "Button18"
        Me.Button18.SetBounds(482, 515, 112, 40)
        Me.Button18.Text = "Mantenimiento"
        Me.Panel3.Controls.Add(Me.Button18)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.SetBounds(410, 64, 614, 630)
        Me.Controls.Add(Me.Panel3)
        Me.Button24.Name = "Button24"
        Me.Button24.SetBounds(4, 4, 36, 36)
        Me.Button24.Text = "Q"
        Me.Button24.Tag = "Q"
        Me.PanelTeclado.Controls.Add(Me.Button24)
        Me.Button25.Name = "Button25"
        Me.Button25.SetBounds(42, 4, 36, 36)
        Me.Button25.Text = "W"
        Me.Button25.Tag = "W"
        Me.PanelTeclado.Controls.Add(Me.Button25)
        Me.Button26.Name = "Button26"
        Me.Button26.SetBounds(80, 4, 36, 36)
        Me.Button26.Text = "E"
        Me.Button26.Tag = "E"
        Me.PanelTeclado.Controls.Add(Me.Button26)
        Me.Button27.Name = "Button27"
        Me.Button27.SetBounds(118, 4, 36, 36)
        Me.Button27.Text = "R"
        Me.Button27.Tag = "R"
        Me.PanelTeclado.Controls.Add(Me.Button27)
        Me.Button28.Name = "Button28"
        Me.Button28.SetBounds(156, 4, 36, 36)
        Me.Button28.Text = "T"
        Me.Button28.Tag = "T"
        Me.PanelTeclado.Controls.Add(Me.Button28)
        Me.Button32.Name = "Button32"
        Me.Button32.SetBounds(194, 4, 36, 36)
        Me.Button32.Text = "Y"
        Me.Button32.Tag = "Y"
        Me.PanelTeclado.Controls.Add(Me.Button32)
        Me.Button33.Name = "Button33"
        Me.Button33.SetBounds(232, 4, 36, 36)
        Me.Button33.Text = "U"
        Me.Button33.Tag = "U"
        Me.PanelTeclado.Controls.Add(Me.Button33)
        Me.Button11.Name = "Button11"
        Me.Button11.SetBounds(270, 4, 36, 36)
        Me.Button11.Text = "I"
        Me.Button11.Tag = "I"
        Me.PanelTeclado.Controls.Add(Me.Button11)
        Me.Button13.Name = "Button13"
        Me.Button13.SetBounds(308, 4, 36, 36)
        Me.Button13.Text = "O"
        Me.Button13.Tag = "O"
        Me.PanelTeclado.Controls.Add(Me.Button13)
        Me.Button10.Name = "Button10"
        Me.Button10.SetBounds(346, 4, 36, 36)
        Me.Button10.Text = "P"
        Me.Button10.Tag = "P"
        Me.PanelTeclado.Controls.Add(Me.Button10)
        Me.Button14.Name = "Button14"
        Me.Button14.SetBounds(4, 44, 36, 36)
        Me.Button14.Text = "A"
        Me.Button14.Tag = "A"
        Me.PanelTeclado.Controls.Add(Me.Button14)
        Me.Button9.Name = "Button9"
        Me.Button9.SetBounds(42, 44, 36, 36)
        Me.Button9.Text = "S"
        Me.Button9.Tag = "S"
        Me.PanelTeclado.Controls.Add(Me.Button9)
        Me.Button15.Name = "Button15"
        Me.Button15.SetBounds(80, 44, 36, 36)
        Me.Button15.Text = "D"
        Me.Button15.Tag = "D"
        Me.PanelTeclado.Controls.Add(Me.Button15)
        Me.Button16.Name = "Button16"
        Me.Button16.SetBounds(118, 44, 36, 36)
        Me.Button16.Text = "F"
        Me.Button16.Tag = "F"
        Me.PanelTeclado.Controls.Add(Me.Button16)
        Me.Button17.Name = "Button17"
        Me.Button17.SetBounds(156, 44, 36, 36)
        Me.Button17.Text = "G"
        Me.Button17.Tag = "G"
        Me.PanelTeclado.Controls.Add(Me.Button17)
        Me.Button21.Name = "Button21"
        Me.Button21.SetBounds(194, 44, 36, 36)
        Me.Button21.Text = "H"
        Me.Button21.Tag = "H"
        Me.PanelTeclado.Controls.Add(Me.Button21)
        Me.Button22.Name = "Button22"
        Me.Button22.SetBounds(232, 44, 36, 36)
        Me.Button22.Text = "J"
        Me.Button22.Tag = "J"
        Me.PanelTeclado.Controls.Add(Me.Button22)
        Me.Button34.Name = "Button34"
        Me.Button34.SetBounds(270, 44, 36, 36)
        Me.Button34.Text = "K"
        Me.Button34.Tag = "K"
        Me.PanelTeclado.Controls.Add(Me.Button34)
        Me.Button35.Name = "Button35"
        Me.Button35.SetBounds(308, 44, 36, 36)
        Me.Button35.Text = "L"
        Me.Button35.Tag = "L"
        Me.PanelTeclado.Controls.Add(Me.Button35)
        Me.Button36.Name = "Button36"
        Me.Button36.SetBounds(346, 44, 36, 36)
        Me.Button36.Text = "Ñ"
        Me.Button36.Tag = "Ñ"
        Me.PanelTeclado.Controls.Add(Me.Button36)
        Me.Button23.Name = "Button23"
        Me.Button23.SetBounds(4, 84, 36, 36)
        Me.Button23.Text = "Z"
        Me.Button23.Tag = "Z"
        Me.PanelTeclado.Controls.Add(Me.Button23)
        Me.Button29.Name = "Button29"
        Me.Button29.SetBounds(42, 84, 36, 36)
        Me.Button29.Text = "X"
        Me.Button29.Tag = "X"
        Me.PanelTeclado.Controls.Add(Me.Button29)
        Me.Button30.Name = "Button30"
        Me.Button30.SetBounds(80, 84, 36, 36)
        Me.Button30.Text = "C"
        Me.Button30.Tag = "C"
        Me.PanelTeclado.Controls.Add(Me.Button30)
        Me.Button31.Name = "Button31"
        Me.Button31.SetBounds(118, 84, 36, 36)
        Me.Button31.Text = "V"
        Me.Button31.Tag = "V"
        Me.PanelTeclado.Controls.Add(Me.Button31)
        Me.Button12.Name = "Button12"
        Me.Button12.SetBounds(156, 84, 36, 36)
        Me.Button12.Text = "B"
        Me.Button12.Tag = "B"
        Me.PanelTeclado.Controls.Add(Me.Button12)
        Me.Button8.Name = "Button8"
        Me.Button8.SetBounds(194, 84, 36, 36)
        Me.Button8.Text = "N"
        Me.Button8.Tag = "N"
        Me.PanelTeclado.Controls.Add(Me.Button8)
        Me.Button7.Name = "Button7"
        Me.Button7.SetBounds(232, 84, 36, 36)
        Me.Button7.Text = "M"
        Me.Button7.Tag = "M"
        Me.PanelTeclado.Controls.Add(Me.Button7)
        Me.Button19.Name = "Button19"
        Me.Button19.SetBounds(270, 84, 36, 36)
        Me.Button19.Text = " "
        Me.Button19.Tag = " "
        Me.PanelTeclado.Controls.Add(Me.Button19)
        Me.Button20.Name = "Button20"
        Me.Button20.SetBounds(308, 84, 36, 36)
        Me.Button20.Text = "-"
        Me.Button20.Tag = "-"
        Me.PanelTeclado.Controls.Add(Me.Button20)
        Me.Button37.Name = "Button37"
        Me.Button37.SetBounds(346, 84, 36, 36)
        Me.Button37.Text = "."
        Me.Button37.Tag = "."
        Me.PanelTeclado.Controls.Add(Me.Button37)
        Me.PanelTeclado.Visible = False
        Me.txtRespuestaTexto.Multiline = True
        Me.txtRespuestaTexto.ReadOnly = True
        Me.txtRespuestaTexto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblNoEncontrado.Visible = False
        Me.pgBuscar.Visible = False
        Me.TrackBar1.Minimum = 10
        Me.TrackBar1.Maximum = 200
        Me.TrackBar1.Value = 50
        Me.tmrLectura.Interval = 50
        Me.tmrBarra.Interval = 100
        Me.tmrResalto.Interval = 500
        Me.LocucionVozMiniTexto1.Size = New System.Drawing.Size(30, 25)
        Me.Panel2.Controls.Add(Me.LocucionVozMiniTexto1)
        Me.LocucionVozTextoLectura.Size = New System.Drawing.Size(30, 25)
        Me.Panel3.Controls.Add(Me.LocucionVozTextoLectura)
        Me.ClientSize = New System.Drawing.Size(1024, 694)
        Me.Name = "frmArbol"
        Me.Text = "Ayuda"
    End Sub
End Class
