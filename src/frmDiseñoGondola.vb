' Lets staff define how a shelf label is laid out and which printer prints it. The constructors
' store the connection and paths, build the controls through lanzarPrincipal, and apply
' translation. On Load, CargarDatosIniciales uses codigoEtiqueta to pick a mode. A value of 0
' starts a blank new design. Any other value loads the stored design read-only until
' cmd_modificar_Click unlocks it and sets accion. The switch and checkbox handlers update preview
' text boxes and reveal the save button. GuardoDiseño then either inserts a new row (accion empty)
' or updates the existing one. Printer buttons are built from the installed printers, and clicking
' one records impresoraElegida.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Public Class frmDiseñoGondola
    Private conexion As OleDbConnection
    Private conexion2 As OleDbConnection
    Private red As Redimensionar
    Private colorea As Colorear
    Private disco As String
    Private procesador As String
    Dim anchoform As Double
    Dim altoform As Double
    Private idiomaTrad As String
    Private rutabasedatosMasProc As String
    Private nombreBD As String
    Private idi As Idiomas
    Private codigoListaActual As Long
    ''' <summary>
    ''' Key of the design being shown: 0 selects new-design mode in CargarDatosIniciales, anything
    ''' else is used as the filter when reading the stored design. Only the parameterised
    ''' constructor sets it, so the parameterless constructor always opens in new-design mode.
    ''' </summary>
    Private codigoEtiqueta As Integer
    Private ConexionServidorBDcentral As String = ""
    ''' <summary>
    ''' Set to True by both constructors when the lower-cased connection string contains either of
    ''' two provider markers; ConexionServidorBDcentral then receives a fixed name, otherwise both
    ''' keep these defaults.
    ''' </summary>
    Private EsServidorInformix As Boolean = False
    ''' <summary>
    ''' When True, both save paths write "PD40" to doc_Comparacion instead of the default code built
    ''' from character codes.
    ''' </summary>
    Private isGondola_40 As Boolean = False
    ''' <summary>
    ''' Single shared form used by Instance; cmd_Salir_Click sets it back to Nothing so the next
    ''' Instance call builds a fresh form.
    ''' </summary>
    Private Shared instancia As frmDiseñoGondola

    Private codigoproducto As String
    ''' <summary>
    ''' Printer name for the design. Set either by a printer button click in AccionesRaton_Imps or,
    ''' on the edit save path, from lb_impresora.Text. The insert path and the test print read it.
    ''' </summary>
    Private impresoraElegida As String
    ''' <summary>
    ''' Empty string means GuardoDiseño inserts a new row; cmd_modificar_Click sets it to the edit
    ''' marker, which makes GuardoDiseño update instead and lets every change handler show the save
    ''' button. No shown code resets it to empty afterwards.
    ''' </summary>
    Private accion As String = ""
    Private conexionBase As ConexionBD
    ''' <summary>
    ''' Lowered to False while InitializeComponent and translation run, then raised again.
    ''' </summary>
    Private cambiosDatosProcesoUsuario As Boolean = True
    Private permitirModificar As Boolean = True
    ''' <summary>
    ''' Stays -1 unless CargarDatosIniciales reads a non-null value.
    ''' </summary>
    Private idProveedor As Long = -1
    ''' <summary>
    ''' Incremented each time a line switch is turned on; turning a switch off does not decrease it.
    ''' </summary>
    Private cont_lineas As Integer = 0
    Private numerocolumnas As Integer = 78
    ''' <summary>
    ''' Starts at 78 and grows by the name preview line's height each time the name switch is turned
    ''' on.
    ''' </summary>
    Private numerofilas As Integer = 78
    Public secuenciaCorte As String = ""
    Public puerto As String = ""
    ''' <summary>
    ''' Written to NUMERO_LETRA by both save paths; CargarDatosIniciales resets it to 1 in
    ''' new-design mode.
    ''' </summary>
    Private numeroletra As Integer = 1
    ''' <summary>
    ''' Reassigned for every printer inside cargaImpresoras, so after loading it refers to the last
    ''' button created.
    ''' </summary>
    Friend WithEvents objpanel_Imp As ObjetoPanel

    ''' <summary>
    ''' The order of these steps matters. conexion, disco, procesador and red must all be set before
    ''' lanzarPrincipal, because Colorear and CambiarTamaño use them there. lanzarPrincipal must run
    ''' before traducir, since InitializeComponent creates the controls that translation walks.
    ''' </summary>
    Public Sub New(ByVal conexion As OleDbConnection, disco As String, proc As String, ByVal tamaño As Redimensionar, idiomaTrad As String, codigolista As Integer, Optional _gondola_40 As Boolean = False)

        Me.conexion = conexion
        conexionBase = New ConexionBD(Me.conexion)
        Me.disco = disco
        Me.procesador = proc
        red = tamaño
        Me.idiomaTrad = idiomaTrad
        Me.isGondola_40 = _gondola_40
        Me.codigoEtiqueta = codigolista
        ' Prefix placed before the function name in the CargarDatosIniciales query; for example
        ' disco "D" and procesador "P1" give "DP1".
        Me.rutabasedatosMasProc = Me.disco & Me.procesador
        AbroConexionInformes()
        ' Needs conexion already assigned, since obtenerNombreBD reads its DataSource and
        ' ConnectionString.
        Me.nombreBD = Me.obtenerNombreBD
        Me.lanzarPrincipal()
        traducir()
        codigoListaActual = -1

        'Datos de conexión
        If LCase(conexionBase._conexion.ConnectionString).Contains(Chr(97) & Chr(99) & Chr(99) & Chr(101) & Chr(115) & Chr(115) & Chr(46)) Or LCase(conexionBase._conexion.ConnectionString).Contains(Chr(105) & Chr(98) & Chr(109) & Chr(100) & Chr(98) & Chr(46)) Then
            ' Either marker is enough; both checks run on the lower-cased connection string, so
            ' upper or lower case in the string makes no difference.
            EsServidorInformix = True
            ConexionServidorBDcentral = Chr(105) & Chr(98) & Chr(109) & Chr(100) & Chr(97) & Chr(46) & Chr(80) & Chr(65) & Chr(76) & Chr(66) & Chr(65)
        End If
    End Sub
    ''' <summary>
    ''' Used when no caller supplies the context. It reads disco and procesador from a local
    ''' configuration database and opens its own connection through ConexionBD.AbrirConexion. It
    ''' also builds its own Redimensionar. codigoEtiqueta and isGondola_40 keep their defaults, so
    ''' the form opens in new-design mode.
    ''' </summary>
    Public Sub New()
        ' Any failure to open the configuration database propagates out of this constructor,
        ' because ObtenerDisco_Procesador has no error handling.
        ObtenerDisco_Procesador(disco, procesador)
        rutabasedatosMasProc = disco & procesador
        AbroConexionInformes()
        conexionBase = ConexionBD.AbrirConexion()
        ' conexion must be set here, before obtenerNombreBD and the Redimensionar constructor
        ' below read it.
        Me.conexion = conexionBase._conexion
        conexion = conexionBase._conexion
        conexion = conexionBase._conexion
        conexion = conexionBase._conexion
        Me.nombreBD = Me.obtenerNombreBD
        ' Created here because lanzarPrincipal calls red.CambiarTamaño and this constructor
        ' receives no Redimensionar.
        red = New Redimensionar(conexion, disco, procesador)
        lanzarPrincipal()
        traducir()

        'Datos de conexión
        If LCase(conexionBase._conexion.ConnectionString).Contains(Chr(97) & Chr(99) & Chr(99) & Chr(101) & Chr(115) & Chr(115) & Chr(46)) Or LCase(conexionBase._conexion.ConnectionString).Contains(Chr(105) & Chr(98) & Chr(109) & Chr(100) & Chr(98) & Chr(46)) Then
            EsServidorInformix = True
            ConexionServidorBDcentral = Chr(105) & Chr(98) & Chr(109) & Chr(100) & Chr(97) & Chr(46) & Chr(80) & Chr(65) & Chr(76) & Chr(66) & Chr(65)
        End If
    End Sub
    ''' <summary>
    ''' Returns the single open form, creating it on first access. When a form already exists, it is
    ''' only activated and the arguments are ignored. For example, a second call with a different
    ''' codigolista still returns the form showing the first design.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDbConnection, disco As String, proc As String, ByVal tamaño As Redimensionar, idiomaTrad As String, codigolista As Integer, Optional _gondola_40 As Boolean = False) As frmDiseñoGondola
        Get
            If instancia Is Nothing Then
                instancia = New frmDiseñoGondola(conexion, disco, proc, tamaño, idiomaTrad, codigolista, _gondola_40)
            Else
                instancia.Activate()
            End If
            Return instancia
        End Get
    End Property
    ''' <summary>
    ''' Builds the controls and then applies colours and screen sizing to them. The Colorear key
    ''' joins the assembly name and the form's full type name with a separator character. anchoform
    ''' and altoform capture the size after CambiarTamaño has scaled the form to the primary
    ''' screen's working area.
    ''' </summary>
    Public Sub lanzarPrincipal()
        cambiosDatosProcesoUsuario = False
        InitializeComponent()
        colorea = New Colorear(conexion, disco, procesador, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & Chr(45) & Me.GetType.ToString)
        cambiosDatosProcesoUsuario = True
        colorea.ColorearFormulario(Me)
        red.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True)
        anchoform = Me.Width
        altoform = Me.Height
        permitirModificar = colorea.ObtenerRestriccionModificar(Me.Name)
    End Sub
    ''' <summary>
    ''' Both ByRef outputs are reset first, so the caller gets empty strings when the
    ''' Configuraciones table has no rows. The connection string is built from character codes
    ''' around Application.StartupPath. Only the first row's disco and procesador columns are used.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        Dim rutaCentral As String
        rutaCentral = Chr(80) + Chr(114) + Chr(111) + Chr(118) + Chr(105) + Chr(100) + Chr(101) + Chr(114) + Chr(61) + Chr(77) + Chr(105) + Chr(99) + Chr(114) + Chr(111) + Chr(115) + Chr(111) + Chr(102) + Chr(116) + Chr(46) + Chr(74) + Chr(101) + Chr(116) + Chr(46) + Chr(79) + Chr(76) + Chr(69) + Chr(68) + Chr(66) + Chr(46) + Chr(52) + Chr(46) + Chr(48) + Chr(59) + Chr(68) + Chr(97) + Chr(116) + Chr(97) + Chr(32) + Chr(83) + Chr(111) + Chr(117) + Chr(114) + Chr(99) + Chr(101) + Chr(61) + Application.StartupPath + Chr(92) + Chr(68) + Chr(97) + Chr(116) + Chr(111) + Chr(115) + Chr(92) + Chr(68) + Chr(97) + Chr(116) + Chr(111) + Chr(115) + Chr(46) + Chr(109) + Chr(100) + Chr(98)
        Dim conexionCentral As New OleDbConnection(rutaCentral)
        conexionCentral.Open()
        Dim conBase As ConexionBD = New ConexionBD(conexionCentral)
        Dim dtrConfiguraciones As DataTableReader = conBase.ConsultaBD_DataTableReader("Select * from Configuraciones")
        If dtrConfiguraciones.Read Then
            disco = dtrConfiguraciones!disco
            procesador = dtrConfiguraciones!procesador
        End If
        ' The configuration connection is opened and closed within this call; only the two output
        ' strings survive it.
        conexionCentral.Close()
    End Sub

    ''' <summary>
    ''' Translation runs only when idiomaTrad differs from a fixed language code. The flag is
    ''' lowered around TraducirFormulario, which walks the form's controls and therefore needs
    ''' InitializeComponent to have run.
    ''' </summary>
    Private Sub traducir()
        If Me.idiomaTrad <> Chr(101) & Chr(115) Then
            Me.cambiosDatosProcesoUsuario = False
            idi = New Idiomas
            idi.TraducirFormulario(conexion, Me)
            Me.cambiosDatosProcesoUsuario = True
        End If
    End Sub

    ''' <summary>
    ''' Creates conexion2 with the same local database path used by ObtenerDisco_Procesador, but
    ''' does not open it.
    ''' </summary>
    Public Sub AbroConexionInformes()
        Dim rutaCentral As String
        rutaCentral = Chr(80) + Chr(114) + Chr(111) + Chr(118) + Chr(105) + Chr(100) + Chr(101) + Chr(114) + Chr(61) + Chr(77) + Chr(105) + Chr(99) + Chr(114) + Chr(111) + Chr(115) + Chr(111) + Chr(102) + Chr(116) + Chr(46) + Chr(74) + Chr(101) + Chr(116) + Chr(46) + Chr(79) + Chr(76) + Chr(69) + Chr(68) + Chr(66) + Chr(46) + Chr(52) + Chr(46) + Chr(48) + Chr(59) + Chr(68) + Chr(97) + Chr(116) + Chr(97) + Chr(32) + Chr(83) + Chr(111) + Chr(117) + Chr(114) + Chr(99) + Chr(101) + Chr(61) + Application.StartupPath + Chr(92) + Chr(68) + Chr(97) + Chr(116) + Chr(111) + Chr(115) + Chr(92) + Chr(68) + Chr(97) + Chr(116) + Chr(111) + Chr(115) + Chr(46) + Chr(109) + Chr(100) + Chr(98)
        conexion2 = New OleDbConnection(rutaCentral)
    End Sub
    ''' <summary>
    ''' Takes the data source's file name and keeps the part before the first separator character.
    ''' For the two server providers also detected by the constructors, it uses conexion.Database
    ''' instead. The result is upper-cased in both cases.
    ''' </summary>
    Public Function obtenerNombreBD() As String
        Dim bb As String = ""
        bb = Split(System.IO.Path.GetFileName(conexion.DataSource), Chr(46))(0)
        'Datos de conexión
        If LCase(conexion.ConnectionString).Contains(Chr(97) & Chr(99) & Chr(99) & Chr(101) & Chr(115) & Chr(115) & Chr(46)) Or LCase(conexion.ConnectionString).Contains(Chr(105) & Chr(98) & Chr(109) & Chr(100) & Chr(98) & Chr(46)) Then
            bb = conexion.Database
        End If
        Return UCase(bb)
    End Function
    ''' <summary>
    ''' Called from Load, once the controls and colorea exist. It first reads one row of defaults
    ''' through a table function prefixed by rutabasedatosMasProc. It then prepares either the blank
    ''' new-design screen or the read-only view of the stored design.
    ''' </summary>
    Public Sub CargarDatosIniciales()
        Dim dtrDatos As DataTableReader = conexionBase.ConsultaBD_DataTableReader(Chr(83) & Chr(69) & Chr(76) & Chr(69) & Chr(67) & Chr(84) & Chr(32) & Chr(42) & Chr(32) & Chr(70) & Chr(82) & Chr(79) & Chr(77) & Chr(32) & rutabasedatosMasProc & Chr(46) & Chr(80) & Chr(82) & Chr(79) & Chr(86) & Chr(69) & Chr(69) & Chr(68) & Chr(79) & Chr(82) & Chr(83) & Chr(95) & Chr(77) & Chr(73) & Chr(83) & Chr(84) & Chr(69) & Chr(88) & Chr(84) & Chr(79) & Chr(82) & Chr(40) & Chr(41))
        If dtrDatos.Read Then
            ' A null value falls back to -1; IIf evaluates both branches, so the column is read
            ' twice either way.
            idProveedor = IIf(IsDBNull(dtrDatos.Item(Chr(80) & Chr(82) & Chr(79) & Chr(86) & Chr(69) & Chr(69) & Chr(68) & Chr(79) & Chr(82) & Chr(95) & Chr(73) & Chr(68))), -1, dtrDatos.Item(Chr(80) & Chr(82) & Chr(79) & Chr(86) & Chr(69) & Chr(69) & Chr(68) & Chr(79) & Chr(82) & Chr(95) & Chr(73) & Chr(68)))
            ' A null product column falls back to 1, stored in the string field codigoproducto;
            ' this value becomes the first member of each printer button's Datos_panel_imp.
            codigoproducto = IIf(IsDBNull(dtrDatos.Item(Chr(80) & Chr(82) & Chr(79) & Chr(68) & Chr(85) & Chr(67) & Chr(84) & Chr(79) & Chr(95) & Chr(73) & Chr(68))), 1, dtrDatos.Item(Chr(80) & Chr(82) & Chr(79) & Chr(68) & Chr(85) & Chr(67) & Chr(84) & Chr(79) & Chr(95) & Chr(73) & Chr(68)))
        End If
        dtrDatos.Close()
        ' New design: all line switches start off and cut starts on, so the spacing box is hidden.
        ' The groups stay hidden until a name is typed, which runs txt_nombreetiqueta_TextChanged.
        ' The printer group appears once a line switch is turned on.
        If codigoEtiqueta = 0 Then
            bt_on_codigobarras.Valor = False
            bt_on_nombre.Valor = False
            bt_on_pvp.Valor = False
            bt_on_corte.Valor = True
            If bt_on_corte.Valor = True Then
                txt_e.Visible = False
                lb_distanciaetiquetas.Visible = False
            End If
            numeroletra = 1
            txt_e.Text = 0
            ' Printer buttons are built before their panel is hidden, so they already exist when a
            ' switch later makes the panel visible.
            cargaImpresoras()
            Me.Group_datos.Visible = False
            Me.Group_impresora.Visible = False
            Me.panelImpresoras.Visible = False
            Me.Group_diseno.Visible = False
            Me.cmdGuardarDiseño.Visible = False

            txt_nombreetiqueta.BackColor = colorea.ObtenerColor_Foco
            txt_nombreetiqueta.Focus()
        Else
            Me.Group_impresora.Visible = True
            Me.panelImpresoras.Visible = True
            cargaImpresoras()
            mostrarDatosImpresoraActual()
            Me.cmd_modificar.Visible = True
            Me.cmdGuardarDiseño.Visible = False
            desactivoDatos()
        End If

        ' The name label is AutoSize and may have been translated, so the text box is placed right
        ' after its current width. With the designer values, Left 32 and width 207 give 239.
        txt_nombreetiqueta.Left = lb_nombreetiqueta.Left + lb_nombreetiqueta.Width
    End Sub

    ''' <summary>
    ''' Clearing instancia lets Instance build a new form next time instead of activating this
    ''' closed one.
    ''' </summary>
    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        instancia = Nothing
        Me.DialogResult = DialogResult.OK
        txt_nombreetiqueta.Text = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for typed text and for text set by code, such as when mostrarDatosImpresoraActual loads
    ''' the name. It reveals the data and preview groups. The save button is hidden again unless the
    ''' form is in edit mode. In new-design mode the button comes back only when a printer is
    ''' clicked.
    ''' </summary>
    Private Sub txt_nombreetiqueta_TextChanged(sender As Object, e As EventArgs) Handles txt_nombreetiqueta.TextChanged
        Me.cmdGuardarDiseño.Visible = False
        Me.Group_datos.Visible = True
        Me.Group_diseno.Visible = True

        If accion = Chr(78) Then
            Me.cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Reads the rows whose design key equals codigoEtiqueta and copies each one into the switches,
    ''' checkboxes, spacing box and printer label. If several rows match, the last one read wins. If
    ''' none match, the controls keep their defaults. Stored flags are compared with 1, so any other
    ''' value counts as off.
    ''' </summary>
    Private Sub mostrarDatosImpresoraActual()
        Me.Group_datos.Visible = True
        Me.Group_diseno.Visible = True

        Me.Group_impresora.Visible = True
        Me.panelImpresoras.Visible = True
        Dim valor As String
        Dim valor2 As String

        Dim dtr As DataTableReader

        dtr = conexionBase.ConsultaBD_DataTableReader(Chr(83) & Chr(69) & Chr(76) & Chr(69) & Chr(67) & Chr(84) & Chr(32) & Chr(42) & Chr(32) & Chr(70) & Chr(82) & Chr(79) & Chr(77) & Chr(32) & Chr(67) & Chr(79) & Chr(68) & Chr(73) & Chr(71) & Chr(79) & Chr(76) & Chr(73) & Chr(83) & Chr(84) & Chr(65) & Chr(32) & Chr(87) & Chr(72) & Chr(69) & Chr(82) & Chr(69) & Chr(32) & Chr(67) & Chr(79) & Chr(68) & Chr(73) & Chr(71) & Chr(79) & Chr(95) & Chr(69) & Chr(84) & Chr(73) & Chr(81) & Chr(85) & Chr(69) & Chr(84) & Chr(65) & Chr(61) & codigoEtiqueta & "")
        ' The hidden label keeps the key so the edit save path can read it back with Val for its
        ' Where clause.
        lb_codigoetiqueta.Text = codigoEtiqueta


        While dtr.Read
            txt_nombreetiqueta.Text = dtr.Item(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69) & Chr(95) & Chr(69) & Chr(84) & Chr(73) & Chr(81) & Chr(85) & Chr(69) & Chr(84) & Chr(65))

            valor = dtr.Item(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69) & Chr(95) & Chr(69) & Chr(78) & Chr(95) & Chr(73) & Chr(77) & Chr(80) & Chr(82) & Chr(69) & Chr(83) & Chr(79) & Chr(82) & Chr(65))
            If valor = 1 Then
                bt_on_nombre.Valor = True
                txtLinea_nombre.Visible = True
            Else
                bt_on_nombre.Valor = False

            End If
            valor2 = dtr.Item(Chr(67) & Chr(69) & Chr(78) & Chr(84) & Chr(82) & Chr(65) & Chr(68) & Chr(79) & Chr(95) & Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69))
            If valor2 = 1 Then
                check_nombre_neg.Checked = True
            Else
                check_nombre_neg.Checked = False
            End If

            ' With cut on, the spacing controls are hidden. With cut off, they are shown and
            ' filled with the stored distance.
            valor = dtr.Item(Chr(67) & Chr(79) & Chr(82) & Chr(84) & Chr(69))
            If valor = 1 Then
                bt_on_corte.Valor = True
                lb_distanciaetiquetas.Visible = False
                txt_e.Visible = False
            Else
                bt_on_corte.Valor = False
                lb_distanciaetiquetas.Visible = True
                txt_e.Visible = True
                txt_e.Text = dtr.Item(Chr(68) & Chr(73) & Chr(83) & Chr(84) & Chr(65) & Chr(78) & Chr(67) & Chr(73) & Chr(65) & Chr(95) & Chr(69) & Chr(78) & Chr(84) & Chr(82) & Chr(69) & Chr(95) & Chr(69) & Chr(84) & Chr(73) & Chr(81) & Chr(85) & Chr(69) & Chr(84) & Chr(65) & Chr(83))
            End If
            valor = dtr.Item(Chr(80) & Chr(78) & Chr(79) & Chr(92) & Chr(80) & Chr(86) & Chr(80))
            If valor = 1 Then
                bt_on_pvp.Valor = True
                txtLinea_pvp.Visible = True
            Else
                bt_on_pvp.Valor = False

            End If
            valor2 = dtr.Item(Chr(80) & Chr(78) & Chr(79) & Chr(92) & Chr(69) & Chr(78) & Chr(84) & Chr(82) & Chr(65) & Chr(68) & Chr(79))
            If valor2 = 1 Then
                check_pvp_neg.Checked = True
            Else
                check_pvp_neg.Checked = False
            End If

            valor = dtr.Item(Chr(67) & Chr(80) & Chr(78) & Chr(79) & Chr(95) & Chr(78) & Chr(70) & Chr(73) & Chr(67) & Chr(72) & Chr(65) & Chr(83) & Chr(83))
            If valor = 1 Then
                bt_on_codigobarras.Valor = True
                txtCodBarras.Visible = True
            Else
                bt_on_codigobarras.Valor = False
            End If
            valor2 = dtr.Item(Chr(67) & Chr(79) & Chr(68) & Chr(69) & Chr(95) & Chr(71) & Chr(79) & Chr(78) & Chr(68) & Chr(79) & Chr(76) & Chr(65) & Chr(95) & Chr(78) & Chr(69) & Chr(71) & Chr(82) & Chr(65))
            If valor2 = 1 Then
                check_codigo_neg.Checked = True
            Else
                check_codigo_neg.Checked = False
            End If


            valor = dtr.Item(Chr(67) & Chr(79) & Chr(82) & Chr(84) & Chr(69))
            If valor = 1 Then
                bt_on_corte.Valor = True
            Else
                bt_on_corte.Valor = False
            End If

            ' Whatever text this label holds at save time in edit mode becomes impresoraElegida in
            ' GuardoDiseño, unless a printer button click has replaced it.
            lb_impresora.Text = "ZDesigner ZP 450 CPCL" & dtr.Item(Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69) & Chr(95) & Chr(73) & Chr(77) & Chr(80) & Chr(82) & Chr(69) & Chr(83) & Chr(79) & Chr(82) & Chr(65))
            ' The distance is copied whatever the cut flag is, so txt_e holds the stored value
            ' even while hidden.
            txt_e.Text = dtr.Item(Chr(68) & Chr(73) & Chr(83) & Chr(84) & Chr(65) & Chr(78) & Chr(67) & Chr(73) & Chr(65) & Chr(95) & Chr(69) & Chr(78) & Chr(84) & Chr(82) & Chr(69) & Chr(95) & Chr(69) & Chr(84) & Chr(73) & Chr(81) & Chr(85) & Chr(69) & Chr(84) & Chr(65) & Chr(83))
        End While
    End Sub
    ''' <summary>
    ''' Locks every input that affects the saved design; activoDatos below is its exact mirror, and
    ''' neither touches the hidden centring checkboxes.
    ''' </summary>
    Private Sub desactivoDatos()
        bt_on_nombre.Enabled = False
        bt_on_pvp.Enabled = False
        bt_on_codigobarras.Enabled = False
        bt_on_corte.Enabled = False
        check_nombre_neg.Enabled = False
        check_pvp_neg.Enabled = False
        check_codigo_neg.Enabled = False
        panelImpresoras.Enabled = False
        txt_e.Enabled = False
        bt_on_corte.Enabled = False
        lb_distanciaetiquetas.Enabled = False
    End Sub

    Private Sub activoDatos()
        bt_on_nombre.Enabled = True
        bt_on_pvp.Enabled = True
        bt_on_corte.Enabled = True
        bt_on_codigobarras.Enabled = True
        check_nombre_neg.Enabled = True
        check_pvp_neg.Enabled = True
        check_codigo_neg.Enabled = True
        panelImpresoras.Enabled = True
        txt_e.Enabled = True
        bt_on_corte.Enabled = True
        lb_distanciaetiquetas.Enabled = True
    End Sub

    ''' <summary>
    ''' Turning the name switch on shows its preview line, adds to cont_lineas and grows numerofilas
    ''' by the line's height, and reveals the printer choice. Turning it off only hides the preview
    ''' line. The save button appears only in edit mode.
    ''' </summary>
    Private Sub bt_on_nombre_CambiaValor() Handles bt_on_nombre.CambiaValor
        If bt_on_nombre.Valor Then
            txtLinea_nombre.Visible = True
            cont_lineas = cont_lineas + 1
            numerofilas = numerofilas + txtLinea_nombre.Height
            Me.Group_impresora.Visible = True
            Me.panelImpresoras.Visible = True
        Else
            txtLinea_nombre.Visible = False
        End If

        If accion = Chr(78) Then
            Me.cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the name switch, for the barcode preview; numerofilas is not changed here.
    ''' </summary>
    Private Sub bt_on_codigobarras_CambiaValor() Handles bt_on_codigobarras.CambiaValor
        If bt_on_codigobarras.Valor Then
            txtCodBarras.Visible = True
            cont_lineas = cont_lineas + 1
            Me.Group_impresora.Visible = True
            Me.panelImpresoras.Visible = True
        Else
            txtCodBarras.Visible = False
        End If

        If accion = Chr(78) Then
            Me.cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the name switch, for the price preview line.
    ''' </summary>
    Private Sub bt_on_pvp_CambiaValor() Handles bt_on_pvp.CambiaValor
        If bt_on_pvp.Valor Then
            txtLinea_pvp.Visible = True
            cont_lineas = cont_lineas + 1
            Me.Group_impresora.Visible = True
            Me.panelImpresoras.Visible = True
        Else
            txtLinea_pvp.Visible = False
        End If

        If accion = Chr(78) Then
            Me.cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' New Font(font, style) replaces the whole style, so checking sets exactly Bold and unchecking
    ''' sets exactly Regular on the preview line.
    ''' </summary>
    Private Sub check_nombre_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_nombre_neg.CheckedChanged
        If check_nombre_neg.Checked Then : txtLinea_nombre.Font = New Font(txtLinea_nombre.Font, FontStyle.Bold) : Else : txtLinea_nombre.Font = New Font(txtLinea_nombre.Font, FontStyle.Regular) : End If
    End Sub
    ''' <summary>
    ''' Centres the name preview when checked and left-aligns it otherwise; this checkbox is hidden
    ''' in the designer.
    ''' </summary>
    Private Sub check_nombre_cen_CheckedChanged(sender As Object, e As EventArgs) Handles check_nombre_cen.CheckedChanged
        If check_nombre_cen.Checked Then : txtLinea_nombre.TextAlign = HorizontalAlignment.Center : Else : txtLinea_nombre.TextAlign = HorizontalAlignment.Left : End If
    End Sub
    Private Sub check_pvp_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_pvp_neg.CheckedChanged
        If check_pvp_neg.Checked Then : txtLinea_pvp.Font = New Font(txtLinea_pvp.Font, FontStyle.Bold) : Else : txtLinea_pvp.Font = New Font(txtLinea_pvp.Font, FontStyle.Regular) : End If
    End Sub
    ''' <summary>
    ''' Changes only the barcode preview's style; the stored value is written as a separate flag by
    ''' GuardoDiseño.
    ''' </summary>
    Private Sub check_codigo_neg_CheckedChanged(sender As Object, e As EventArgs) Handles check_codigo_neg.CheckedChanged
        If check_codigo_neg.Checked Then : txtCodBarras.Font = New Font(txtCodBarras.Font, FontStyle.Bold) : Else : txtCodBarras.Font = New Font(txtCodBarras.Font, FontStyle.Regular) : End If
    End Sub
    Private Sub check_pvp_cen_CheckedChanged(sender As Object, e As EventArgs) Handles check_pvp_cen.CheckedChanged
        If check_pvp_cen.Checked Then : txtLinea_pvp.TextAlign = HorizontalAlignment.Center : Else : txtLinea_pvp.TextAlign = HorizontalAlignment.Left : End If
    End Sub

    ''' <summary>
    ''' Cut and spacing exclude each other on screen: cut on hides the spacing box, cut off shows
    ''' it. Turning cut on also counts a line and reveals the printer choice.
    ''' </summary>
    Private Sub bt_on_corte_CambiaValor() Handles bt_on_corte.CambiaValor
        If bt_on_corte.Valor Then
            txt_e.Visible = False
            lb_distanciaetiquetas.Visible = False
            cont_lineas = cont_lineas + 1
            Me.Group_impresora.Visible = True
            Me.panelImpresoras.Visible = True
        Else
            lb_distanciaetiquetas.Visible = True
            txt_e.Visible = True
        End If

        If accion = Chr(78) Then
            Me.cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Switches to edit mode. It unlocks the inputs and swaps the modify button for the save
    ''' button. It also sets accion, which makes GuardoDiseño update the row keyed by
    ''' lb_codigoetiqueta instead of inserting a new one.
    ''' </summary>
    Private Sub cmd_modificar_Click(sender As Object, e As EventArgs) Handles cmd_modificar.Click
        activoDatos()
        Me.cmd_modificar.Visible = False
        Me.cmdGuardarDiseño.Visible = True
        accion = Chr(78)
    End Sub

    ''' <summary>
    ''' Any change to the spacing value in edit mode offers the save button again.
    ''' </summary>
    Private Sub txt_e_TextChanged(sender As Object, e As EventArgs) Handles txt_e.TextChanged
        If accion = Chr(78) Then
            Me.cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' An empty name shows a message and moves focus back, with nothing saved. Otherwise the result
    ''' is set to OK before saving; when the form is shown modally, this closes it after the handler
    ''' returns. Clearing the name afterwards runs txt_nombreetiqueta_TextChanged.
    ''' </summary>
    Private Sub cmdGuardarDiseño_Click(sender As Object, e As EventArgs) Handles cmdGuardarDiseño.Click
        If txt_nombreetiqueta.Text.Length = 0 Then
            MsgBox(Chr(80) & Chr(82) & Chr(73) & Chr(77) & Chr(69) & Chr(82) & Chr(79) & Chr(32) & Chr(65) & Chr(71) & Chr(82) & Chr(69) & Chr(71) & Chr(65) & Chr(32) & Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69) & Chr(32) & Chr(65) & Chr(32) & Chr(76) & Chr(65) & Chr(32) & Chr(69) & Chr(84) & Chr(73) & Chr(81) & Chr(85) & Chr(69) & Chr(84) & Chr(65))
            txt_nombreetiqueta.Focus()
        Else
            Me.DialogResult = DialogResult.OK
            GuardoDiseño()
            Me.cmd_modificar.Visible = True
            txt_nombreetiqueta.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Saves the current screen as a design. The next key is computed first as the highest existing
    ''' code plus one. With accion empty, a full new row is inserted through a data adapter. In edit
    ''' mode, a space-separated list of column=value pairs is passed to Update_BD_Local for the row
    ''' keyed by lb_codigoetiqueta.
    ''' </summary>
    Private Sub GuardoDiseño()

        Dim linea As String = ""
        Dim max As String
        Dim linea_nombre As String
        Dim linea_nombre_neg As String
        Dim linea_nombre_cen As String
        Dim linea_codigo_cen As String
        Dim linea_pvp_cen As String
        Dim linea_fuente As String
        Dim linea_pvp As String
        Dim linea_corte As String
        Dim linea_pvp_neg As String
        Dim linea_codigo As String
        Dim linea_codigo_neg As String
        Dim di_pn As Integer
        Dim dn_pn As Integer
        Dim coli_pn As Integer
        Dim cold_pn As Integer
        Dim filai_pn As Integer
        Dim fild_pn As Integer
        Dim coli_nm As Integer
        Dim cold_nm As Integer
        Dim filai_nm As Integer
        Dim fild_nm As Integer
        Dim tam_nm As Integer
        Dim sql As String = Chr(83) & Chr(69) & Chr(76) & Chr(69) & Chr(67) & Chr(84) & Chr(32) & Chr(77) & Chr(65) & Chr(88) & Chr(40) & Chr(67) & Chr(79) & Chr(68) & Chr(73) & Chr(71) & Chr(79) & Chr(95) & Chr(80) & Chr(68) & Chr(73) & Chr(83) & Chr(69) & Chr(78) & Chr(79) & Chr(41) & Chr(32) & Chr(32) & Chr(70) & Chr(82) & Chr(79) & Chr(77) & Chr(32) & Chr(80) & Chr(82) & Chr(79) & Chr(68) & Chr(95) & Chr(68) & Chr(73) & Chr(83) & Chr(69) & Chr(78) & Chr(79)
        Dim dtr As DataTableReader
        dtr = conexionBase.ConsultaBD_DataTableReader(sql)
        Dim numerosecuencia As Integer
        If dtr.Read Then
            ' An empty table gives a null maximum, treated as 0, so the first design gets key 1.
            numerosecuencia = IIf(IsDBNull(dtr.Item(Chr(77) & Chr(65) & Chr(88) & Chr(95) & Chr(67) & Chr(79) & Chr(68) & Chr(73) & Chr(71) & Chr(79) & Chr(95) & Chr(80) & Chr(68) & Chr(73) & Chr(83) & Chr(69) & Chr(78) & Chr(79))), 0, dtr.Item(Chr(77) & Chr(65) & Chr(88) & Chr(95) & Chr(67) & Chr(79) & Chr(68) & Chr(73) & Chr(71) & Chr(79) & Chr(95) & Chr(80) & Chr(68) & Chr(73) & Chr(83) & Chr(69) & Chr(78) & Chr(79)))
        Else
            numerosecuencia = 0
        End If
        ' For example, a highest existing code of 7 gives max "8".
        max = CStr(numerosecuencia + 1)

        Dim dtTbEtiquetas As DataTable
        Dim daTbEtiquetas As OleDbDataAdapter
        Dim cbTbEtiquetas As OleDbCommandBuilder
        Dim drNuevaFila As DataRow
        ' Insert path. Fill loads the whole table so NewRow has its schema. The command builder
        ' produces the INSERT statement, and GetInsertCommand(True) names its parameters after the
        ' columns. Each switch or checkbox is stored as "1" or "0".
        If accion = "" Then
            dtTbEtiquetas = New DataTable()
            daTbEtiquetas = New OleDbDataAdapter("SELECT * FROM Diseno_Etiquetas", conexionBase._conexion)
            cbTbEtiquetas = New OleDbCommandBuilder(daTbEtiquetas)
            daTbEtiquetas.InsertCommand = cbTbEtiquetas.GetInsertCommand(True)
            daTbEtiquetas.Fill(dtTbEtiquetas)
            drNuevaFila = dtTbEtiquetas.NewRow()
            drNuevaFila("CODIGO_ETIQUETA") = max
            ' cmdGuardarDiseño_Click, the only caller shown, has already rejected an empty name,
            ' so the name is assigned on that path.
            If txt_nombreetiqueta.Text = "" Then
                MsgBox(Chr(80) & Chr(82) & Chr(73) & Chr(77) & Chr(69) & Chr(82) & Chr(79) & Chr(32) & Chr(65) & Chr(71) & Chr(82) & Chr(69) & Chr(71) & Chr(65) & Chr(32) & Chr(78) & Chr(79) & Chr(77) & Chr(66) & Chr(82) & Chr(69) & Chr(32) & Chr(65) & Chr(32) & Chr(76) & Chr(65) & Chr(32) & Chr(69) & Chr(84) & Chr(73) & Chr(81) & Chr(85) & Chr(69) & Chr(84) & Chr(65))
            Else
                drNuevaFila("NOMBRE_ETIQUETA") = IIf(IsDBNull(txt_nombreetiqueta.Text), txt_nombreetiqueta.Text, txt_nombreetiqueta.Text)
            End If
            If bt_on_nombre.Valor = True Then : drNuevaFila("NOMBRE_EN_IMPRESORA") = "1" : Else : drNuevaFila("NOMBRE_EN_IMPRESORA") = "0" : End If
            If bt_on_corte.Valor = True Then : drNuevaFila("CORTE") = "1" : Else : drNuevaFila("CORTE") = "0" : End If
            If check_nombre_neg.Checked Then : drNuevaFila("CENTRADO_NOMBRE") = "1" : Else : drNuevaFila("CENTRADO_NOMBRE") = "0" : End If
            If check_nombre_cen.Checked Then : drNuevaFila("NOMBRE_CENTRADO") = "1" : Else : drNuevaFila("NOMBRE_CENTRADO") = "0" : End If
            ' These columns are always written as 0 on insert, whatever the screen shows.
            drNuevaFila("PVP") = "0"
            drNuevaFila("PNO\VPP") = "0"
            drNuevaFila("GSTESIZE") = "0"
            drNuevaFila("FONTSIZE") = "0"
            drNuevaFila("PRODUCTO_ID") = "0"
            drNuevaFila("FONTSTYLE") = "0"
            If bt_on_pvp.Valor = True Then : drNuevaFila("PNO\PVP") = "1" : Else : drNuevaFila("PNO\PVP") = "0" : End If
            If check_pvp_neg.Checked Then : drNuevaFila("PNO\ENTRADO") = "1" : Else : drNuevaFila("PNO\ENTRADO") = "0" : End If
            If check_pvp_cen.Checked Then : drNuevaFila("PNO\CENTRADO") = "1" : Else : drNuevaFila("PNO\CENTRADO") = "0" : End If
            If bt_on_codigobarras.Valor = True Then : drNuevaFila("CPNO_NFICHASS") = "1" : Else : drNuevaFila("CPNO_NFICHASS") = "0" : End If
            If check_codigo_neg.Checked Then : drNuevaFila("CODE_GONDOLA_NEGRA") = "1" : Else : drNuevaFila("CODE_GONDOLA_NEGRA") = "0" : End If
            If check_codigo_cen.Checked Then : drNuevaFila("CODE_GONDOLA_CENTRA") = "1" : Else : drNuevaFila("CODE_GONDOLA_CENTRA") = "0" : End If
            Dim cpd = Chr(80) & Chr(68)
            ' Same choice as the edit path below: default code, or "PD40" when isGondola_40 is
            ' set.
            If isGondola_40 = True Then cpd = "PD40"
            drNuevaFila("NUEVO_PRODUCTO_SN") = "0"
            drNuevaFila("LHEIGHT_SN") = "0"
            drNuevaFila("UPPER_LBH_SN") = "0"
            drNuevaFila("LOWER_LBH_SN") = "0"
            ' Val reads the leading number of the spacing text, so "12mm" stores 12 and "abc"
            ' stores 0. Val never returns DBNull, so the fallback branch is not used.
            drNuevaFila(Chr(68) & Chr(73) & Chr(83) & Chr(84) & Chr(65) & Chr(78) & Chr(67) & Chr(73) & Chr(65) & Chr(95) & Chr(69) & Chr(78) & Chr(84) & Chr(82) & Chr(69) & Chr(95) & Chr(69) & Chr(84) & Chr(73) & Chr(81) & Chr(85) & Chr(69) & Chr(84) & Chr(65) & Chr(83)) = IIf(IsDBNull(Val(txt_e.Text)), Chr(48), Val(txt_e.Text))
            drNuevaFila("FLECHAS") = "0"
            ' Fixed layout constants; the edit path writes the same 10, 20, 10, 20 values for
            ' these last four columns.
            drNuevaFila("IMAR_CB") = "1"
            drNuevaFila("NUMERO_LETRA") = numeroletra
            drNuevaFila("SCAN_FIN_SECUENCIA") = "10"
            drNuevaFila("YCODEBAR") = "20"
            drNuevaFila("YCODEFONT") = "10"
            drNuevaFila("YLINECOD") = "20"
            drNuevaFila("NOMBRE_IMPRESORA") = IIf(IsDBNull(impresoraElegida), "", impresoraElegida)
            ' The date is stored as text in the current culture's short date format.
            drNuevaFila("FECHA") = Today.ToShortDateString
            drNuevaFila("doc_Comparacion") = cpd
            dtTbEtiquetas.Rows.Add(drNuevaFila)
            ' Sends the single added row to the database through the generated INSERT.
            daTbEtiquetas.Update(dtTbEtiquetas)
            dtTbEtiquetas.Dispose()
            cbTbEtiquetas.Dispose()
            daTbEtiquetas.Dispose()
            ' No Where clause, so this resets the flag on every row of the Etiquetas table after
            ' each insert.
            conexionBase.GrabacionBD(" Update Etiquetas set NEW_PRODUCTO_SN= 0 ")
            cmdGuardarDiseño.Visible = False
        ElseIf accion = Chr(78) Then
            If bt_on_nombre.Valor = True Then : linea_nombre = "1" : Else : linea_nombre = "0" : End If
            If check_nombre_neg.Checked Then : linea_nombre_neg = "1" : Else : linea_nombre_neg = "0" : End If
            linea_nombre_cen = "0"
            linea_codigo_cen = "0"
            linea_pvp_cen = "0"
            linea_fuente = "0"
            If bt_on_pvp.Valor = True Then : linea_pvp = "1" : Else : linea_pvp = "0" : End If
            If bt_on_corte.Valor = True Then : linea_corte = "1" : Else : linea_corte = "0" : End If
            If check_pvp_neg.Checked Then : linea_pvp_neg = "1" : Else : linea_pvp_neg = "0" : End If
            If bt_on_codigobarras.Valor = True Then : linea_codigo = "1" : Else : linea_codigo = "0" : End If
            If check_codigo_neg.Checked Then : linea_codigo_neg = "1" : Else : linea_codigo_neg = "0" : End If
            cold_nm = CInt("10")
            filai_nm = CInt("20")
            fild_nm = CInt("10")
            tam_nm = CInt("20")
            ' Takes the printer from the label's current text, whether it was loaded from the
            ' stored row or set by a printer click.
            impresoraElegida = Me.lb_impresora.Text
            Dim alineaCodigoBarras As String = Chr(80) & Chr(68)
            If isGondola_40 Then alineaCodigoBarras = "PD40"
            linea = "NOMBRE_ETIQUETA=" & Me.txt_nombreetiqueta.Text & " "
            linea = linea & "NOMBRE_EN_IMPRESORA=" & linea_nombre & " "
            linea = linea & "CENTRADO_NOMBRE=" & linea_nombre_neg & " "
            linea = linea & "NOMBRE_CENTRADO=" & linea_nombre_cen & " "
            linea = linea & "PVP=" & linea_codigo_cen & " "
            linea = linea & "PNO\VPP=" & linea_pvp_cen & " "
            linea = linea & "GSTESIZE=" & linea_fuente & " "
            linea = linea & "PNO\PVP=" & linea_pvp & " "
            linea = linea & "PNO\ENTRADO=" & linea_pvp_neg & " "
            linea = linea & "CPNO_NFICHASS=" & linea_codigo & " "
            linea = linea & "CODE_GONDOLA_NEGRA=" & linea_codigo_neg & " "
            linea = linea & "XLINENAME=" & di_pn & " "
            linea = linea & "YLINENAME=" & dn_pn & " "
            linea = linea & "SIZENAME=" & coli_pn & " "
            linea = linea & "XLINEPVP=" & cold_pn & " "
            linea = linea & "YLINEPVP=" & filai_pn & " "
            linea = linea & "BNEGPVP=" & fild_pn & " "
            linea = linea & "SIZEPVP=" & coli_nm & " "
            linea = linea & "NUMERO_LETRA=" & numeroletra & " "
            linea = linea & "SCAN_FIN_SECUENCIA=" & cold_nm & " "
            linea = linea & "YCODEBAR=" & filai_nm & " "
            linea = linea & "YCODEFONT=" & fild_nm & " "
            linea = linea & "YLINECOD=" & tam_nm & " "
            linea = linea & "doc_Comparacion=" & alineaCodigoBarras & " "
            linea = linea & "CORTE=" & linea_corte & " "
            linea = linea & "NOMBRE_IMPRESORA=" & impresoraElegida & " "
            ' The Where clause is built from the hidden key label; a key of "12" gives " Where
            ' CODIGO_ETIQUETA=12".
            conexionBase.Update_BD_Local(Chr(67) & Chr(80) & Chr(95) & Chr(77) & Chr(79) & Chr(68) & Chr(69) & Chr(76) & Chr(79), linea, "", False, " Where CODIGO_ETIQUETA=" & Val(lb_codigoetiqueta.Text) & "", False, "", "", "", -1)
        End If
        ' Both paths end with the modify button shown and the save button hidden; accion is left
        ' as it was.
        cmdGuardarDiseño.Visible = False
        cmd_modificar.Visible = True
    End Sub

    '
    ' Carga de impresoras en la comanada
    '
    Private Sub cargaImpresoras()
        ' Creates one touch button per installed printer. The colour index cycles through numCol
        ' Mod 4, so six printers get 0, 1, 2, 3, 0, 1. Each button carries a Datos_panel_imp with
        ' codigoproducto and the printer name, and clicks go to AccionesRaton_Imps. With no
        ' printers installed, an empty list is shown.
        Dim numCol = 0
        Dim lista As New List(Of Object)
        For Each impresora As String In PrinterSettings.InstalledPrinters
            objpanel_Imp = New ObjetoPanel
            Dim numColor As Integer = numCol Mod 4
            objpanel_Imp.ColorBoton = colorAleatorio(numColor)
            objpanel_Imp.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objpanel_Imp.ColorLetraLabel = Me.lblTitulo.ForeColor
            objpanel_Imp.VisibleLabel = False
            objpanel_Imp.MostrarImagen = False
            objpanel_Imp.TextoBoton = impresora.ToString
            objpanel_Imp.FuenteTextoBoton = New Font(Chr(67) & Chr(51) & Chr(57) & Chr(72) & Chr(114) & Chr(80) & Chr(55) & Chr(50) & Chr(68) & Chr(104) & Chr(84) & Chr(116), 9, FontStyle.Bold)
            objpanel_Imp.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            objpanel_Imp.ColorMarcoBoton = colorea.ObtenerColor_MarcoBoton
            Dim valor As New Datos_panel_imp(codigoproducto, impresora.ToString)
            objpanel_Imp.Valor = valor
            AddHandler objpanel_Imp.ClickBoton, AddressOf AccionesRaton_Imps
            lista.Add(objpanel_Imp)
            numCol += 1
        Next
        ' The panel lays the buttons out in the 4 columns by 2 rows set in the designer, with
        ' arrows to move between pages.
        panelImpresoras.MostrarLista(lista)
    End Sub
    ''' <summary>
    ''' Pairs two strings for a printer button: Valor returns the first constructor argument
    ''' (codigoproducto here), and Lin_maximas returns the second (the printer name).
    ''' </summary>
    Private Class Datos_panel_imp
        Private menu As String
        Private punto_venta As String
        Public Sub New(menu As String, punto_venta As String)
            Me.menu = menu
            Me.punto_venta = punto_venta
        End Sub
        Public ReadOnly Property Valor() As String
            Get
                Return menu
            End Get
        End Property
        Public ReadOnly Property Lin_maximas() As String
            Get
                Return punto_venta
            End Get
        End Property
    End Class
    ''' <summary>
    ''' The event's second argument is the clicked ObjetoPanel, whose Valor holds the
    ''' Datos_panel_imp built in cargaImpresoras. The printer name is shown with a prefix in
    ''' lb_impresora and stored bare in impresoraElegida. The save button is shown in every mode,
    ''' which is how the new-design flow reaches it.
    ''' </summary>
    Private Sub AccionesRaton_Imps(ByVal sender As System.Object, ByVal e As System.Object)
        Dim objImp As New ObjetoPanel
        objImp = e
        Dim Valor As Datos_panel_imp

        ' para obtener los datos de la impresora  eligida
        Valor = objImp.Valor
        lb_impresora.Text = Chr(73) & Chr(109) & Chr(112) & Chr(114) & Chr(101) & Chr(115) & Chr(111) & Chr(114) & Chr(97) & Chr(32) & Chr(101) & Chr(108) & Chr(101) & Chr(103) & Chr(105) & Chr(100) & Chr(97) & Chr(58) & Chr(32) & Valor.Lin_maximas
        impresoraElegida = Valor.Lin_maximas
        Me.cmdGuardarDiseño.Visible = True
        If accion = Chr(78) Then
            Me.cmdGuardarDiseño.Visible = True
        End If

    End Sub
    '
    'Funciones para colorear botones de impresoras
    '
    Private Function colorAleatorio(ByVal l As Object) As Color
        ' All four cases return the focus colour, so every printer button gets the same colour. A
        ' value outside 0 to 3 returns the default Color, which the Mod 4 in cargaImpresoras rules
        ' out.
        Select Case l
            Case 0
                colorAleatorio = colorea.ObtenerColor_Foco
            Case 1
                colorAleatorio = colorea.ObtenerColor_Foco
            Case 2
                colorAleatorio = colorea.ObtenerColor_Foco
            Case 3
                colorAleatorio = colorea.ObtenerColor_Foco
        End Select
    End Function

    ''' <summary>
    ''' Splits secuencia on a separator character and takes up to five tokens. Each token is turned
    ''' into one character by Val then Chr, and the five characters are sent raw to the printer.
    ''' Absent tokens stay empty and become Chr(0). "1 2 3 4 5" sends codes 1 to 5, and a single
    ''' token "7" sends code 7 and four Chr(0).
    ''' </summary>
    Public Sub CortarTicket(ByVal impresora As String, ByVal secuencia As String, ByVal puerto As String)
        Dim xx As String = ""
        Dim xxx As String = ""
        Dim xxxx As String = ""
        Dim xxxxx As String = ""
        Dim xxxxxx As String = ""

        If UBound(Split(secuencia, Chr(32))) >= 0 Then
            xx = Split(secuencia, Chr(32))(0)
        End If
        If UBound(Split(secuencia, Chr(32))) >= 1 Then
            xxx = Split(secuencia, Chr(32))(1)
        End If
        If UBound(Split(secuencia, Chr(32))) >= 2 Then
            xxxx = Split(secuencia, Chr(32))(2)
        End If
        If UBound(Split(secuencia, Chr(32))) >= 3 Then
            xxxxx = Split(secuencia, Chr(32))(3)
        End If
        If UBound(Split(secuencia, Chr(32))) < 4 Then

        Else
            xxxxxx = Split(secuencia, Chr(32))(4)
        End If

        ' Val turns each empty or non-numeric token into 0, so exactly five characters are always
        ' sent.
        RawPrinterHelper.SendStringToPrinter(impresora, Chr(Val(xx)) & Chr(Val(xxx)) & Chr(Val(xxxx)) & Chr(Val(xxxxx)) & Chr(Val(xxxxxx)))

    End Sub
    'Funciones para pruebas de impresión al pulsar los imprimir
    Private Sub etimp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Declare new object of PrintDocument.
        Try
            ' Print raises PrintPage once and draws through PrintPage22222 on impresoraElegida;
            ' any exception, including an unknown printer name, ends in a fixed message box.
            Dim pd As New PrintDocument

            pd.PrinterSettings.PrinterName = impresoraElegida

            AddHandler pd.PrintPage, AddressOf PrintPage22222
            pd.Print()
        Catch ex As Exception

            MsgBox(Chr(83) & Chr(111) & Chr(114) & Chr(114) & Chr(121) & Chr(32) & Chr(115) & Chr(117) & Chr(99) & Chr(104) & Chr(32) & Chr(112) & Chr(114) & Chr(105) & Chr(110) & Chr(116) & Chr(101) & Chr(114) & Chr(32) & Chr(119) & Chr(114) & Chr(111) & Chr(110) & Chr(103) & Chr(32) & Chr(110) & Chr(97) & Chr(109) & Chr(101) & Chr(44) & Chr(32) & Chr(112) & Chr(108) & Chr(101) & Chr(97) & Chr(115) & Chr(101) & Chr(32) & Chr(116) & Chr(114) & Chr(121) & Chr(32) & Chr(97) & Chr(103) & Chr(97) & Chr(105) & Chr(110))

        End Try
    End Sub
    ''' <summary>
    ''' Draws sample lines for two labels side by side, using the same switches as the design. The
    ''' first pass starts at x 0 and the second at half the paper width. Both start at y 5, and each
    ''' enabled line moves y down by its measured height. A paper width of 400 gives a second column
    ''' at x 200.
    ''' </summary>
    Private Sub PrintPage(ByVal o As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim font As New Font(Chr(67) & Chr(111) & Chr(117) & Chr(114) & Chr(105) & Chr(101) & Chr(114), 9, FontStyle.Regular)
        Dim font2 As New Font(Chr(67) & Chr(50) & Chr(68) & Chr(77) & Chr(51) & Chr(65) & Chr(34), 20, FontStyle.Regular) 'PhoneCode  fuente codigo de barras
        Dim x As Single = 5
        Dim y As Single = 0
        Dim vuelta As Integer = 1

        Dim ln_cod_bar As String = Chr(49) & Chr(50) & Chr(51) & Chr(52) & Chr(53) & Chr(54) & Chr(55) & Chr(56)
        Dim ln_nombre As String = Chr(84) & Chr(69) & Chr(83) & Chr(84)
        Dim ln_pvp As String = Chr(51) & Chr(46) & Chr(57) & Chr(57) & Chr(32) & Chr(69) & Chr(85) & Chr(82) & Chr(79) & Chr(83)
        Dim ln_uds As String = Chr(32) & Chr(121) & Chr(115)
        Dim ln_linea As String = Chr(32) & Chr(35) & Chr(83) & Chr(105) & Chr(101) & Chr(109) & Chr(112) & Chr(114) & Chr(101) & Chr(32) & Chr(119) & Chr(101) & Chr(32) & Chr(115) & Chr(97) & Chr(110) & Chr(32) & Chr(100) & Chr(101) & Chr(32) & Chr(65) & Chr(114) & Chr(116) & Chr(105) & Chr(99) & Chr(117) & Chr(108) & Chr(111)
        ' vuelta runs 1 and 2; the even pass is the right-hand label.
        While vuelta <= 2 ' ESTO ES PORQUE HACEMOS DOS ETIQUETAS DE Y ES EL ESPACIO ENTRE ELLAS Y DE X EL DISTANCIAD ENTRE ETIQUETA Y ETIQUETA
            y = 5

            If vuelta Mod 2 = 0 Then
                x = CDbl(e.PageSettings.PaperSize.Width / 2)

            Else
                x = 0
            End If

            If bt_on_nombre.Valor = True Then
                e.Graphics.DrawString(ln_nombre, font, Brushes.Black, x, y)
                y = y + e.Graphics.MeasureString(ln_nombre, font).Height
            End If
            If bt_on_pvp.Valor = True Then
                e.Graphics.DrawString(ln_pvp, font, Brushes.Black, x, y)
                y = y + e.Graphics.MeasureString(ln_pvp, font).Height
            End If

            If bt_on_codigobarras.Valor = True Then
                e.Graphics.DrawString(ln_cod_bar, font2, Brushes.Black, x, y)
                y = y + e.Graphics.MeasureString(ln_cod_bar, font2).Height
            End If

            x = 0
            vuelta = vuelta + 1
        End While
    End Sub
    ''' <summary>
    ''' Single-label test page at the left edge. The name uses a small bold font, the price a large
    ''' bold font and the barcode its own font. Each enabled line is stacked under the previous one
    ''' by its measured height.
    ''' </summary>
    Private Sub PrintPage22222(ByVal o As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim font As New Font(Chr(67) & Chr(111) & Chr(117) & Chr(114) & Chr(105) & Chr(101) & Chr(114), 12, FontStyle.Regular)
        Dim font23 As New Font(Chr(67) & Chr(111) & Chr(117) & Chr(114) & Chr(105) & Chr(101) & Chr(114), 10, FontStyle.Bold)
        Dim fontpargo As New Font(Chr(67) & Chr(111) & Chr(117) & Chr(114) & Chr(105) & Chr(101) & Chr(114), 20, FontStyle.Bold)
        Dim font2 As New Font(Chr(67) & Chr(50) & Chr(68) & Chr(77) & Chr(51) & Chr(65) & Chr(34), 20, FontStyle.Regular) 'PhoneCode  fuente codigo de barras
        Dim x As Single = 5
        Dim y As Single = 0
        Dim vuelta As Integer = 1

        Dim ln_cod_bar As String = Chr(49) & Chr(50) & Chr(51) & Chr(52) & Chr(53) & Chr(54) & Chr(55) & Chr(56)
        Dim ln_nombre As String = Chr(84) & Chr(69) & Chr(83) & Chr(84)
        Dim ln_pvp As String = Chr(51) & Chr(46) & Chr(57) & Chr(57) & Chr(32) & Chr(69) & Chr(85) & Chr(82) & Chr(79) & Chr(83)
        Dim ln_uds As String = Chr(32) & Chr(121) & Chr(115)
        Dim ln_linea As String = Chr(32) & Chr(35) & Chr(83) & Chr(105) & Chr(101) & Chr(109) & Chr(112) & Chr(114) & Chr(101) & Chr(32) & Chr(119) & Chr(101) & Chr(32) & Chr(115) & Chr(97) & Chr(110) & Chr(32) & Chr(100) & Chr(101) & Chr(32) & Chr(65) & Chr(114) & Chr(116) & Chr(105) & Chr(99) & Chr(117) & Chr(108) & Chr(111)

        y = 5
        x = 0

        If bt_on_nombre.Valor = True Then
            e.Graphics.DrawString(ln_nombre, font23, Brushes.Black, x, y)
            y = y + e.Graphics.MeasureString(ln_nombre, font23).Height
        End If
        If bt_on_pvp.Valor = True Then
            e.Graphics.DrawString(ln_pvp, fontpargo, Brushes.Black, x, y)
            y = y + e.Graphics.MeasureString(ln_pvp, fontpargo).Height
        End If

        If bt_on_codigobarras.Valor = True Then
            e.Graphics.DrawString(ln_cod_bar, font2, Brushes.Black, x, y)
            y = y + e.Graphics.MeasureString(ln_cod_bar, font2).Height
        End If
        x = 0

    End Sub

    ''' <summary>
    ''' Loading data here rather than in the constructor means the controls and colorea from
    ''' lanzarPrincipal already exist when CargarDatosIniciales uses them.
    ''' </summary>
    Private Sub frmDiseñoGondola_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CargarDatosIniciales()
    End Sub
End Class
