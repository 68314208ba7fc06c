' Shows a tile made of a picture or a flat button covering the same area, with a caption label
' underneath, and passes clicks and mouse movement to the host together with the tile itself. Most
' properties pass straight through to the picture, button or label. MostrarBoton and MostrarImagen
' switch which of the two is visible, and VisibleLabel resizes them to take up the label's space.
' Valor holds any object the host wants to attach, so a handler can reach it through the
' contenedor argument.
Public Class ObjetoPanel

    Private objValor As Object = Nothing

    ''' <summary>
    ''' The button is moved to the corner and given the picture's size, so both occupy the same area
    ''' and only visibility decides which one is seen.
    ''' </summary>
    Public Sub New()
        'Se inicializan los objetos
        InitializeComponent()

        'Se da el estilo del botón
        cmdBoton.Top = 0
        cmdBoton.Left = 0
        cmdBoton.Height = picImagen.Height
        cmdBoton.Width = picImagen.Width


        cmdBoton.Tag = ""
        lblTexto.Tag = ""
        picImagen.Tag = ""
    End Sub

    ''' <summary>
    ''' Valor is never read by the tile itself; it only carries the host's object along to event
    ''' handlers.
    ''' </summary>
    Public Property Valor As Object
        Get
            Return objValor
        End Get
        Set(value As Object)
            objValor = value
        End Set
    End Property

    ''' <summary>
    ''' Without a picture image the button is always shown and the picture hidden, whatever value is
    ''' given. Set ImagenPictureBox first, because assigning an image later does not change
    ''' visibility.
    ''' </summary>
    Public Property MostrarBoton As Boolean
        Get
            Return cmdBoton.Visible
        End Get
        Set(value As Boolean)
            If picImagen.Image Is Nothing Then
                cmdBoton.Visible = True
                picImagen.Visible = False
            Else
                cmdBoton.Visible = value
                picImagen.Visible = Not value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirror of MostrarBoton: True shows the picture and hides the button, but only when the
    ''' picture already has an image.
    ''' </summary>
    Public Property MostrarImagen As Boolean
        Get
            Return picImagen.Visible
        End Get
        Set(value As Boolean)
            If picImagen.Image Is Nothing Then
                cmdBoton.Visible = True
                picImagen.Visible = False
            Else
                cmdBoton.Visible = Not value
                picImagen.Visible = value
            End If
        End Set
    End Property

    Public Property ImagenPictureBox As Image
        Get
            Return picImagen.Image
        End Get
        Set(value As Image)
            'Se establece la imagen para el pictureBox
            picImagen.Image = value
        End Set
    End Property

    Public Property ColorPictureBox As Color
        Get
            Return picImagen.BackColor
        End Get
        Set(value As Color)
            picImagen.BackColor = value
        End Set
    End Property

    Public Property ImagenBoton As Image
        Get
            Return cmdBoton.Image
        End Get
        Set(value As Image)
            'Se establece la imagen para el botón
            cmdBoton.Image = value
        End Set
    End Property

    Public Property ColorBoton As Color
        Get
            Return cmdBoton.BackColor
        End Get
        Set(value As Color)
            cmdBoton.BackColor = value
        End Set
    End Property

    Public Property ColorMarcoBoton As Color
        Get
            Return cmdBoton.FlatAppearance.BorderColor
        End Get
        Set(value As Color)
            cmdBoton.FlatAppearance.BorderColor = value
        End Set
    End Property

    Public Property TextoBoton As String
        Get
            Return cmdBoton.Text
        End Get
        Set(value As String)
            cmdBoton.Text = value
        End Set
    End Property

    Public Property FuenteTextoBoton As Font
        Get
            Return cmdBoton.Font
        End Get
        Set(value As Font)
            cmdBoton.Font = value
        End Set
    End Property

    Public Property ColorLetraBoton As Color
        Get
            Return cmdBoton.ForeColor
        End Get
        Set(value As Color)
            cmdBoton.ForeColor = value
        End Set
    End Property

    Public Property ModoTamañoImagenPictureBox As PictureBoxSizeMode
        Get
            Return picImagen.SizeMode
        End Get
        Set(value As PictureBoxSizeMode)
            'Tamaño de la imagen
            picImagen.SizeMode = value
        End Set
    End Property

    Public Property FuenteLabel As Font
        Get
            Return lblTexto.Font
        End Get
        Set(value As Font)
            lblTexto.Font = value
        End Set
    End Property

    Public Property TextoLabel() As String
        Get
            Return lblTexto.Text
        End Get
        Set(ByVal TextoLabel As String)
            lblTexto.Text = TextoLabel
        End Set
    End Property

    Public Property ColorLetraLabel As Color
        Get
            Return lblTexto.ForeColor
        End Get
        Set(value As Color)
            lblTexto.ForeColor = value
        End Set
    End Property

    Public Property ColorFondoLabel As Color
        Get
            Return lblTexto.BackColor
        End Get
        Set(value As Color)
            lblTexto.BackColor = value
        End Set
    End Property

    Public Property AlineacionTextoLabel As System.Drawing.ContentAlignment
        Get
            Return lblTexto.TextAlign
        End Get
        Set(value As ContentAlignment)
            lblTexto.TextAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Hiding the label gives its height to the picture and button. For a 150-high tile with the
    ''' 26-high label they grow from 124 to 150, and showing the label again shrinks them back to
    ''' 124.
    ''' </summary>
    Public Property VisibleLabel As Boolean
        Get
            Return lblTexto.Visible
        End Get
        Set(value As Boolean)
            lblTexto.Visible = value

            If value = False Then
                picImagen.Height = Me.Height
                cmdBoton.Height = Me.Height

            Else
                picImagen.Height = Me.Height - lblTexto.Height
                cmdBoton.Height = Me.Height - lblTexto.Height

            End If


        End Set
    End Property


    ''''''''''EVENTOS''''''''''''''
    Public Event ClickBoton(ByVal sender As Object, ByVal contenedor As ObjetoPanel)
    Public Event MouseMouveBoton(ByVal sender As Object, ByVal contenedor As ObjetoPanel)

    ''' <summary>
    ''' Both the button and the picture raise ClickBoton. Sender is the inner control that was
    ''' clicked and contenedor is this tile.
    ''' </summary>
    Private Sub cmdBoton_Click(sender As Object, e As EventArgs) Handles cmdBoton.Click, picImagen.Click
        RaiseEvent ClickBoton(sender, Me)
    End Sub

    ''' <summary>
    ''' Only the button's mouse movement is passed on; movement over the picture or label raises
    ''' nothing.
    ''' </summary>
    Private Sub cmdBoton_MouseMove(sender As Object, e As MouseEventArgs) Handles cmdBoton.MouseMove
        RaiseEvent MouseMouveBoton(sender, Me)

    End Sub
End Class
