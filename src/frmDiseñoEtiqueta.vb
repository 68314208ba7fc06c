' Keeps one shared window for editing a single label design, built either through Instance or
' through one of two constructors. Both constructors store the connection, disk and processor
' values, then call lanzarPrincipal and TraducirFormulario; Load later calls CargarDatosIniciales.
' When _CodigoEtiqueta is 0 the form starts empty for a new design. Otherwise the stored row is
' loaded into the toggles and check boxes and locked until Modificar is pressed. The toggle
' handlers update the preview text boxes, and GuardarDatosdiseño picks between inserting a new row
' and updating the loaded one by reading _ModificaDiseño. The printer buttons come from the
' installed printers, and the print handlers draw a sample in one or two columns.
Public Class frmDiseñoEtiqueta

    ''' <summary>
    ''' _DiscoPredeterminado is filled from the first row read in CargarDatosIniciales and becomes
    ''' the first value of every printer button's ParValores. _ImpresoraSeleccionada is set by a
    ''' printer click, or by the update branch of GuardarDatosdiseño from lb_impresora.Text, and is
    ''' used as the print target.
    ''' </summary>
    Private _DiscoPredeterminado As String, _ImpresoraSeleccionada As String
    ''' <summary>
    ''' Holds the mode that GuardarDatosdiseño branches on. The starting value, fetched with 19995,
    ''' selects the insert branch. cmd_modificar_Click replaces it with the value fetched with
    ''' 19378, which selects the update branch and lets every change handler reveal the Save button.
    ''' </summary>
    Private _ModificaDiseño As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19995)
    Private _conexionBD As ConexionBD
    ''' <summary>
    ''' _ConsultaModificar is set to False while InitializeComponent and the translation run, and
    ''' back to True afterwards. _PermisoModificar is taken from objColorear at the end of
    ''' lanzarPrincipal.
    ''' </summary>
    Private _ConsultaModificar As Boolean = True, _PermisoModificar As Boolean = True
    ''' <summary>
    ''' _versionExtendida stays -1 unless CargarDatosIniciales reads a non-null value. _nlineas is
    ''' raised by one each time a field toggle is switched on. _Altura starts at 78 and grows by a
    ''' preview line's height when the name line, or the first of the shared size/colour row, is
    ''' switched on.
    ''' </summary>
    Private _versionExtendida As Long = -1, _nlineas As Integer = 0, _Anchura As Integer = 78, _Altura As Integer = 78
    Public secuenciaCorte As String = "", puerto As String = ""
    ''' <summary>
    ''' Number of label columns, 1 or 2. The column buttons and buscarDatosEtiqueta set it,
    ''' cmdPreImprimir_Etiqueta_Click uses it to pick the page handler, and both save branches store
    ''' it.
    ''' </summary>
    Private _Posicion_X As Integer = 1
    ''' <summary>
    ''' Reassigned for every installed printer inside MantenerImpresorasEnColores, so after the loop
    ''' it refers to the last button built. Clicks reach objpanel_Imp_ClickBoton through AddHandler,
    ''' not through this WithEvents field.
    ''' </summary>
    Friend WithEvents objpanel_Imp As ObjetoPanel
    Private objConexion As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Set by AbroConexionInformes to a new connection object, which is not opened anywhere in this
    ''' class.
    ''' </summary>
    Private objconexioninformes As System.Data.OleDb.OleDbConnection

    Dim objRedimensionar As Redimensionar, objColorear As Colorear, _Disco As String, proces As String
    Dim anchoActual As Double, altoActual As Double
    Dim idiomaTrad As String, _DiscoProcesador As String, _NomBD As String, objidiomas As Idiomas, _Atcodigo As Long
    Dim _CodigoEtiqueta As Integer, _LineasEtiqueta As Integer
    ''' <summary>
    ''' Both values are changed by the constructors when the connection string contains either of
    ''' the two markers they test for.
    ''' </summary>
    Dim _CadenaExe As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(23475), _ArticuloEditable As Boolean = False
    ''' <summary>
    ''' The single cached form returned by Instance. cmd_Salir_Click sets it back to Nothing so that
    ''' the next request builds a fresh form.
    ''' </summary>
    Private Shared _frmDiseñoEtiqueta As frmDiseñoEtiqueta

    ''' <summary>
    ''' Builds the form on the first call only. Later calls bring the existing window to the front
    ''' with Activate and return it, and their arguments, including a different codigolista, are
    ''' ignored until Salir clears the cached instance.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As System.Data.OleDb.OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String, ByVal codigolista As Integer) As frmDiseñoEtiqueta
        Get
            If _frmDiseñoEtiqueta Is Nothing Then
                _frmDiseñoEtiqueta = New frmDiseñoEtiqueta(conexion, disco, proc, tamaño, idiomaTrad, codigolista)
            Else
                _frmDiseñoEtiqueta.Activate()
            End If
            Return _frmDiseñoEtiqueta
        End Get
    End Property

    ''' <summary>
    ''' The order matters here. objConexion must be assigned before obtenerNombreBD reads its
    ''' DataSource, and objRedimensionar, _Disco and proces must be set before lanzarPrincipal uses
    ''' them to colour and resize the form. TraducirFormulario comes after lanzarPrincipal because
    ''' it works on controls that only exist once InitializeComponent has run.
    ''' </summary>
    Public Sub New(ByVal conexion As System.Data.OleDb.OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String, ByVal codigolista As Integer)
        objConexion = conexion
        _conexionBD = New ConexionBD(objConexion)
        _Disco = disco
        proces = proc
        objRedimensionar = tamaño
        Me.idiomaTrad = idiomaTrad
        ' A value of 0 sends CargarDatosIniciales down the new-design path, and any other value is
        ' used as the key of the design to load.
        _CodigoEtiqueta = codigolista
        ' The combined disk and processor text is spliced into the query in CargarDatosIniciales.
        ' For example, a disk "C" and processor "01" give "C01".
        _DiscoProcesador = _Disco & proces

        'Para Abrir la misma instancia 
        AbroConexionInformes()
        ' Must run after objConexion is set, since it reads the connection's DataSource and
        ' ConnectionString.
        _NomBD = obtenerNombreBD()

        lanzarPrincipal()
        'Traduccion
        TraducirFormulario()
        '--------
        _Atcodigo = -1
        ' LCase makes the marker test case-insensitive on the whole connection string. When either
        ' marker is found, the form marks articles as editable and switches _CadenaExe to a fixed
        ' text.
        If LCase(_conexionBD._conexion.ConnectionString).Contains("ub0013") Or LCase(_conexionBD._conexion.ConnectionString).Contains("xv0") Then
            _ArticuloEditable = True
            _CadenaExe = "CodigoBarrasRENVIBEX"
        End If
    End Sub
    ''' <summary>
    ''' Parameterless path used when no caller supplies a connection. It reads disk and processor
    ''' from the local file through ByRef arguments, opens its own connection through
    ''' ConexionBD.AbrirConexion and builds its own Redimensionar. _CodigoEtiqueta keeps its default
    ''' 0, so Load opens the form in new-design mode.
    ''' </summary>
    Public Sub New()
        ObtenerDisco_Procesador(_Disco, proces)
        _DiscoProcesador = _Disco & proces
        AbroConexionInformes()
        _conexionBD = ConexionBD.AbrirConexion()
        objConexion = _conexionBD._conexion
        objConexion = _conexionBD._conexion
        objConexion = _conexionBD._conexion
        objConexion = _conexionBD._conexion
        _NomBD = obtenerNombreBD()
        ' Created only after objConexion is assigned, because lanzarPrincipal calls CambiarTamaño
        ' on it straight away.
        objRedimensionar = New Redimensionar(objConexion, _Disco, proces)

        lanzarPrincipal()

        'Traduccion
        TraducirFormulario()
        '--------

        If LCase(_conexionBD._conexion.ConnectionString).Contains("ub0013") Or LCase(_conexionBD._conexion.ConnectionString).Contains("xv0") Then
            _ArticuloEditable = True
            _CadenaExe = "CodigoBarrasRENVIBEX"
        End If
    End Sub

    ''' <summary>
    ''' Run from the Load handler. It first reads the extended version and the default disk for
    ''' _DiscoProcesador, then prepares the controls either for a new design (_CodigoEtiqueta = 0)
    ''' or for viewing a stored one.
    ''' </summary>
    Public Sub CargarDatosIniciales()
        'Obtenemos la versión extendida y el disco predeterminado
        Dim PathDiscos As System.Data.DataTableReader
        PathDiscos = _conexionBD.ConsultaBD_DataTableReader(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19198) & _DiscoProcesador & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(648))

        ' Only the first row is read. If the query returns no row, _versionExtendida keeps -1 and
        ' _DiscoPredeterminado keeps its current value. Null columns fall back to -1 and 1.
        If PathDiscos.Read() Then
            _versionExtendida = IIf(IsDBNull(PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19344))), -1, PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19344)))
            _DiscoPredeterminado = IIf(IsDBNull(PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19361))), 1, PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19361)))
        End If
        ' The reader is closed before the printer buttons are built, and those buttons already use
        ' the _DiscoPredeterminado read just above.
        PathDiscos.Close()
        'FIN
        'Si se desea crear una diseño de etiqueta nuevo:
        If _CodigoEtiqueta = 0 Then


            ' A new design starts with every field switched off except the cut option.
            bt_on_codigobarras.Valor = False
            bt_on_color.Valor = False
            bt_on_nombre.Valor = False
            bt_on_pvp.Valor = False
            bt_on_talla.Valor = False
            bt_on_corte.Valor = True
            ' With the cut option on, the spacing box and its label are hidden, the same rule that
            ' check_corte_CheckedChanged applies when the toggle changes.
            If (bt_on_corte.Valor = True) Then
                txt_e.Visible = False
                lb_distanciaetiquetas.Visible = False
            End If
            ' Starts in one-column mode. The green background marks the active column button and
            ' the other takes the colour from objColorear.
            _Posicion_X = 1
            cmdUnaColumna.BackColor = Color.LightGreen
            cmdDosColumnas.BackColor = objColorear.ObtenercolorFondoBoton
            txt_e.Text = 0
            ' The printer buttons are built now while their panel stays hidden. A field toggle
            ' handler reveals the panel later by setting Group_impresora and panelImpresoras
            ' visible.
            MantenerImpresorasEnColores()
            ' These assignments rely on implicit conversion from Integer to Boolean: 0 becomes
            ' False and 1 becomes True, here and in the other handlers.
            Group_datos.Visible = 0
            Group_impresora.Visible = 0
            Me.panelImpresoras.Visible = 0
            Group_diseno.Visible = 0
            cmdGuardarDiseño.Visible = 0
            ' With everything else hidden, typing a name raises txt_nombreetiqueta_TextChanged,
            ' which shows the data group and the preview.
            txt_nombreetiqueta.BackColor = objColorear.ObtenerColor_Foco()
            txt_nombreetiqueta.Focus()

        Else
            ' Path for an existing design. The printer panel is shown and filled, then
            ' buscarDatosEtiqueta copies the stored row into the controls. Setting the bold check
            ' boxes there raises their CheckedChanged handlers, so the preview fonts follow the
            ' stored flags.
            Group_impresora.Visible = 1
            Me.panelImpresoras.Visible = 1
            MantenerImpresorasEnColores()
            buscarDatosEtiqueta()
            cmd_modificar.Visible = True
            ' Save is hidden here because loading the name raised txt_nombreetiqueta_TextChanged,
            ' and DeshabilitarBotones then keeps the design read-only until cmd_modificar_Click.
            cmdGuardarDiseño.Visible = 0
            DeshabilitarBotones()

        End If
        ' The label auto-sizes, and its width can change once the text is translated, so the name
        ' box is placed right after the label's current right edge.
        txt_nombreetiqueta.Left = lb_nombreetiqueta.Left + lb_nombreetiqueta.Width


    End Sub

#Region "Salir"


    ''' <summary>
    ''' Clearing the shared field first means Instance builds a new form on its next call instead of
    ''' returning the one being closed.
    ''' </summary>
    Private Sub cmd_Salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Salir.Click
        _frmDiseñoEtiqueta = Nothing
        Me.DialogResult = DialogResult.OK
        txt_nombreetiqueta.Text = ""
        Me.Close()
    End Sub

#End Region

#Region "DiseñoEtiqueta"

    ''' <summary>
    ''' Runs on every change of the name, including the changes made by buscarDatosEtiqueta and by
    ''' the clear after saving. It shows the data and preview groups and decides from _NomBD whether
    ''' the size and colour controls are offered.
    ''' </summary>
    Private Sub txt_nombreetiqueta_TextChanged(sender As Object, e As EventArgs) Handles txt_nombreetiqueta.TextChanged
        cmdGuardarDiseño.Visible = False
        Group_datos.Visible = True
        ' _NomBD comes from obtenerNombreBD, which returns it in upper case.
        If (_NomBD.Contains("L4") Or _NomBD.Contains("LC") Or _NomBD.Contains("ut0006") Or _NomBD.Contains("UT0006")) Then
            bt_on_talla.Visible = True
            bt_on_color.Visible = True
            Me.Label5.Visible = True
            Me.Label11.Visible = True
            Me.check_color_neg.Visible = True
            Me.check_talla_neg.Visible = True
        Else
            bt_on_talla.Visible = False
            bt_on_color.Visible = False
            Me.txtLinea_talla.Visible = False
            Me.txtLinea_color.Visible = False
            Me.Label5.Visible = False
            Me.Label11.Visible = False
            Me.check_color_neg.Visible = False
            Me.check_talla_neg.Visible = False
            ' When the size and colour rows are hidden, the cut toggle moves up into the size
            ' slot. For example, its Top goes from 227 to bt_on_talla's 165, which closes the gap.
            bt_on_corte.Top = bt_on_talla.Top
        End If
        Group_diseno.Visible = True
        ' Only in edit mode does a name change reveal Save. For a new design, Save first appears
        ' when a printer is clicked in objpanel_Imp_ClickBoton.
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub


#Region "Codigo Barras"

    ''' <summary>
    ''' Fills the controls from the design whose code is _CodigoEtiqueta. Every row returned is
    ''' applied in turn, so if the query returned more than one row, the last one would decide the
    ''' final state. Each flag is compared with 1 after implicit conversion, and 1 means switched on
    ''' or bold.
    ''' </summary>
    Private Sub buscarDatosEtiqueta()
        Group_datos.Visible = 1
        Group_diseno.Visible = 1
        Group_impresora.Visible = 1
        Me.panelImpresoras.Visible = 1
        Dim entraNombre As String, negNombre As String
        Dim entraTalla As String, EntraColor As String, EntraPvp As String
        Dim PathDiscos As System.Data.DataTableReader
        PathDiscos = _conexionBD.ConsultaBD_DataTableReader(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19397) & CType(_CodigoEtiqueta, String) & "")
        ' Kept on the form because the update branch of GuardarDatosdiseño identifies the row to
        ' change through Val(lb_codigoetiqueta.Text).
        lb_codigoetiqueta.Text = _CodigoEtiqueta
        While PathDiscos.Read()
            txt_nombreetiqueta.Text = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19474))
            entraNombre = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19503))
            ' Only the switched-on case touches the preview line. The off case leaves its
            ' visibility as it was, and the designer starts it hidden.
            If entraNombre = 1 Then
                bt_on_nombre.Valor = True
                txtLinea_nombre.Visible = 1
            Else
                bt_on_nombre.Valor = False
            End If
            negNombre = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19516))
            If negNombre = 1 Then
                check_nombre_neg.Checked = 1
            Else
                check_nombre_neg.Checked = 0
            End If

            entraTalla = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19545))
            If entraTalla = 1 Then
                bt_on_talla.Valor = True
                txtLinea_talla.Visible = 1
            Else
                bt_on_talla.Valor = False
            End If
            Dim EntraCorte As String
            EntraCorte = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19556))
            ' A stored cut flag of 1 hides the spacing input. Any other value shows the input and
            ' loads the stored spacing into it.
            If EntraCorte = 1 Then
                bt_on_corte.Valor = True
                lb_distanciaetiquetas.Visible = 0
                txt_e.Visible = False
            Else
                bt_on_corte.Valor = False
                lb_distanciaetiquetas.Visible = 1
                txt_e.Visible = 1
                txt_e.Text = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19567))
            End If

            negNombre = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19570))
            If negNombre = 1 Then
                check_talla_neg.Checked = 1
            Else
                check_talla_neg.Checked = 0
            End If

            EntraColor = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19597))
            If EntraColor = 1 Then
                bt_on_color.Valor = True
                txtLinea_color.Visible = 1
            Else
                bt_on_color.Valor = False
            End If
            negNombre = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19608))
            If negNombre = 1 Then
                check_color_neg.Checked = 1
            Else
                check_color_neg.Checked = 0
            End If

            EntraPvp = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19635))
            If EntraPvp = 1 Then
                bt_on_pvp.Valor = True
                txtLinea_pvp.Visible = 1
            Else
                bt_on_pvp.Valor = False
            End If
            negNombre = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19642))
            If negNombre = 1 Then
                check_pvp_neg.Checked = 1
            Else
                check_pvp_neg.Checked = 0
            End If

            Dim Codbarras As String
            Codbarras = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19665))
            If Codbarras = 1 Then
                bt_on_codigobarras.Valor = True
                txtCodBarras.Visible = 1
            Else
                bt_on_codigobarras.Valor = False
            End If
            negNombre = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19690))
            If negNombre = 1 Then
                check_codigo_neg.Checked = 1
            Else
                check_codigo_neg.Checked = 0
            End If

            EntraCorte = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19556))
            If EntraCorte = 1 Then
                bt_on_corte.Valor = True
            Else
                bt_on_corte.Valor = False
            End If

            ' The printer label is a fixed prefix followed by the stored printer name. The update
            ' branch of GuardarDatosdiseño later reads lb_impresora.Text back into
            ' _ImpresoraSeleccionada.
            lb_impresora.Text = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19731) & PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19774))
            txt_e.Text = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19567))
            ' A null column count is treated as one column. A stored 2 highlights the two-column
            ' button, and any other stored value highlights the one-column button.
            If Not IsDBNull(PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19793))) Then
                _Posicion_X = PathDiscos.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19793))
                If _Posicion_X = 2 Then
                    cmdDosColumnas.BackColor = System.Drawing.Color.LightGreen
                    cmdUnaColumna.BackColor = objColorear.ObtenercolorFondoBoton
                Else
                    cmdUnaColumna.BackColor = System.Drawing.Color.LightGreen
                    cmdDosColumnas.BackColor = objColorear.ObtenercolorFondoBoton
                End If
            Else
                _Posicion_X = 1
                cmdUnaColumna.BackColor = Color.LightGreen
                cmdDosColumnas.BackColor = objColorear.ObtenercolorFondoBoton
            End If

        End While
    End Sub

    ''' <summary>
    ''' Puts the loaded design into view-only state. HabilitarBotones reverses it, so a control
    ''' added to one list must also be added to the other. The name box is left editable by both.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        bt_on_nombre.Enabled = 0
        bt_on_talla.Enabled = 0
        bt_on_color.Enabled = 0
        bt_on_pvp.Enabled = 0
        bt_on_codigobarras.Enabled = 0
        bt_on_corte.Enabled = 0
        check_nombre_neg.Enabled = 0
        check_talla_neg.Enabled = 0
        check_color_neg.Enabled = 0
        check_pvp_neg.Enabled = 0
        check_codigo_neg.Enabled = 0
        panelImpresoras.Enabled = False
        txt_e.Enabled = False
        bt_on_corte.Enabled = 0
        lb_distanciaetiquetas.Enabled = 0
        cmdUnaColumna.Enabled = 0
        cmdDosColumnas.Enabled = 0
    End Sub
    Private Sub HabilitarBotones()
        bt_on_nombre.Enabled = 1
        bt_on_talla.Enabled = 1
        bt_on_color.Enabled = 1
        bt_on_pvp.Enabled = 1
        bt_on_corte.Enabled = 1
        bt_on_codigobarras.Enabled = 1
        check_nombre_neg.Enabled = 1
        check_talla_neg.Enabled = 1
        check_color_neg.Enabled = 1
        check_pvp_neg.Enabled = 1
        check_codigo_neg.Enabled = 1
        panelImpresoras.Enabled = True
        txt_e.Enabled = 1
        bt_on_corte.Enabled = 1
        lb_distanciaetiquetas.Enabled = 1
        cmdUnaColumna.Enabled = True
        cmdDosColumnas.Enabled = True
    End Sub

    ''' <summary>
    ''' Switching the name line on shows it in the preview, raises _nlineas by one and _Altura by
    ''' the line height, and reveals the printer panel so that a printer can be chosen once any
    ''' field is present.
    ''' </summary>
    Private Sub check_codigo_NombreCliente_CheckedChanged() Handles bt_on_nombre.CambiaValor
        If bt_on_nombre.Valor Then
            txtLinea_nombre.Visible = True
            _nlineas += 1
            _Altura += txtLinea_nombre.Height
            Group_impresora.Visible = 1
            Me.panelImpresoras.Visible = 1
        Else
            txtLinea_nombre.Visible = 0
        End If
        ' In edit mode, any toggle change offers Save again. In new-design mode, this check leaves
        ' Save alone.
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Size and colour share one preview row at the same height, so the row height is added to
    ''' _Altura only by whichever of the two is switched on first. For example, _Altura 78 becomes
    ''' 92 when size comes first, and colour then adds nothing.
    ''' </summary>
    Private Sub bt_on_talla_CambiaValor() Handles bt_on_talla.CambiaValor
        If bt_on_talla.Valor Then
            txtLinea_talla.Visible = True
            _nlineas += 1
            If txtLinea_color.Visible Then
            Else
                _Altura += txtLinea_talla.Height
            End If
            Group_impresora.Visible = 1
            Me.panelImpresoras.Visible = 1
        Else
            txtLinea_talla.Visible = 0
        End If
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Mirrors the size handler. The height added is txtLinea_talla's because both lines sit on the
    ''' same row and have the same height of 14.
    ''' </summary>
    Private Sub bt_on_color_CambiaValor() Handles bt_on_color.CambiaValor
        If bt_on_color.Valor Then
            txtLinea_color.Visible = True
            _nlineas += 1
            If txtLinea_talla.Visible Then
            Else
                _Altura += txtLinea_talla.Height
            End If
            Group_impresora.Visible = 1
            Me.panelImpresoras.Visible = 1
        Else
            txtLinea_color.Visible = 0
        End If
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Counting the barcode in _nlineas does not change _Altura, unlike the name and size/colour
    ''' lines.
    ''' </summary>
    Private Sub bt_on_codigobarras_CambiaValor() Handles bt_on_codigobarras.CambiaValor
        If bt_on_codigobarras.Valor Then
            txtCodBarras.Visible = True
            _nlineas += 1
            Group_impresora.Visible = 1
            Me.panelImpresoras.Visible = 1
        Else
            txtCodBarras.Visible = 0
        End If
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub
    Private Sub bt_on_pvp_CambiaValor() Handles bt_on_pvp.CambiaValor
        If bt_on_pvp.Valor Then
            txtLinea_pvp.Visible = True
            _nlineas += 1
            Group_impresora.Visible = 1
            Me.panelImpresoras.Visible = 1
        Else
            txtLinea_pvp.Visible = 0
        End If
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Font(Font, FontStyle) builds a new font from the current family and size with only the given
    ''' style. Unticking therefore gives Regular, which removes any other style. Only the preview
    ''' changes here; saving reads the Checked state directly.
    ''' </summary>
    Private Sub check_nombre_neg_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles check_nombre_neg.CheckedChanged
        If check_nombre_neg.Checked Then
            txtLinea_nombre.Font = New System.Drawing.Font(txtLinea_nombre.Font, FontStyle.Bold)
        Else
            txtLinea_nombre.Font = New System.Drawing.Font(txtLinea_nombre.Font, FontStyle.Regular)
        End If
    End Sub
    ''' <summary>
    ''' The centring boxes are hidden in the designer, but their Checked state is still written by
    ''' the insert branch of GuardarDatosdiseño.
    ''' </summary>
    Private Sub check_nombre_cen_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles check_nombre_cen.CheckedChanged
        If check_nombre_cen.Checked Then
            txtLinea_nombre.TextAlign = HorizontalAlignment.Center
        Else
            txtLinea_nombre.TextAlign = HorizontalAlignment.Left
        End If

    End Sub

    Private Sub check_talla_neg_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles check_talla_neg.CheckedChanged
        If check_talla_neg.Checked Then
            txtLinea_talla.Font = New System.Drawing.Font(txtLinea_talla.Font, FontStyle.Bold)
        Else
            txtLinea_talla.Font = New System.Drawing.Font(txtLinea_talla.Font, FontStyle.Regular)
        End If

    End Sub

    Private Sub check_color_neg_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles check_color_neg.CheckedChanged
        If check_color_neg.Checked Then
            txtLinea_color.Font = New System.Drawing.Font(txtLinea_color.Font, FontStyle.Bold)
        Else
            txtLinea_color.Font = New System.Drawing.Font(txtLinea_color.Font, FontStyle.Regular)
        End If

    End Sub
    Private Sub check_pvp_neg_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles check_pvp_neg.CheckedChanged
        If check_pvp_neg.Checked Then
            txtLinea_pvp.Font = New System.Drawing.Font(txtLinea_pvp.Font, FontStyle.Bold)
        Else
            txtLinea_pvp.Font = New System.Drawing.Font(txtLinea_pvp.Font, FontStyle.Regular)
        End If

    End Sub

    ''' <summary>
    ''' Same rebuild as the other bold boxes, applied to the barcode preview box with its larger
    ''' barcode font.
    ''' </summary>
    Private Sub check_codigo_neg_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles check_codigo_neg.CheckedChanged
        If check_codigo_neg.Checked Then
            txtCodBarras.Font = New System.Drawing.Font(txtCodBarras.Font, FontStyle.Bold)
        Else
            txtCodBarras.Font = New System.Drawing.Font(txtCodBarras.Font, FontStyle.Regular)
        End If

    End Sub

    Private Sub check_talla_cen_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles check_talla_cen.CheckedChanged
        If check_talla_cen.Checked Then
            txtLinea_talla.TextAlign = HorizontalAlignment.Center
        Else
            txtLinea_talla.TextAlign = HorizontalAlignment.Left
        End If
    End Sub

    Private Sub check_color_cen_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles check_color_cen.CheckedChanged
        If check_color_cen.Checked Then
            txtLinea_color.TextAlign = HorizontalAlignment.Center
        Else
            txtLinea_color.TextAlign = HorizontalAlignment.Left
        End If
    End Sub
    Private Sub check_pvp_cen_CheckedChanged(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles check_pvp_cen.CheckedChanged
        If check_pvp_cen.Checked Then
            txtLinea_pvp.TextAlign = HorizontalAlignment.Center
        Else
            txtLinea_pvp.TextAlign = HorizontalAlignment.Left
        End If
    End Sub

    ''' <summary>
    ''' Cut on and spacing are alternatives: with cut on, the spacing input is hidden; with cut off,
    ''' it is shown so a distance can be entered.
    ''' </summary>
    Private Sub check_corte_CheckedChanged() Handles bt_on_corte.CambiaValor
        If bt_on_corte.Valor Then
            txt_e.Visible = 0
            lb_distanciaetiquetas.Visible = 0
            _nlineas += 1
            Group_impresora.Visible = 1
            Me.panelImpresoras.Visible = 1
        Else
            lb_distanciaetiquetas.Visible = 1
            txt_e.Visible = 1
        End If
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Unlocks the controls and switches _ModificaDiseño to the edit value. From then on, saving
    ''' goes to the update branch and each change handler shows Save.
    ''' </summary>
    Private Sub cmd_modificar_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles cmd_modificar.Click
        HabilitarBotones()
        cmd_modificar.Visible = 0
        cmdGuardarDiseño.Visible = True
        _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378)
    End Sub
    ''' <summary>
    ''' A typed spacing value shows Save only in edit mode. In new-design mode, Save still depends
    ''' on a printer click.
    ''' </summary>
    Private Sub txt_e_TextChanged(sender As Object, e As EventArgs) Handles txt_e.TextChanged
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' An empty name is rejected with a message and the focus goes back to the box. Otherwise
    ''' DialogResult is set to OK, which closes the form after this handler if it was opened with
    ''' ShowDialog. The design is saved and the name is cleared.
    ''' </summary>
    Private Sub cmdGuardarDiseño_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles cmdGuardarDiseño.Click
        If Me.txt_nombreetiqueta.Text.Length = 0 Then
            MsgBox(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19808))
            txt_nombreetiqueta.Focus()
        Else
            Me.DialogResult = DialogResult.OK
            GuardarDatosdiseño()
            cmd_modificar.Visible = True
            ' Clearing the name raises txt_nombreetiqueta_TextChanged, which hides Save again and
            ' shows it once more only when in edit mode.
            txt_nombreetiqueta.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Writes the design in one of two ways, chosen by _ModificaDiseño. With the starting value, it
    ''' adds a new row through a data adapter. With the edit value, it builds a text of field
    ''' assignments and passes it to Update_BD_Local. Both paths end with Save hidden and Modificar
    ''' shown.
    ''' </summary>
    Private Sub GuardarDatosdiseño()
        Dim sql As String = ""
        Dim codigoNuevagEtiqueta As String
        Dim entraNombre As String
        Dim negNombre As String

        Dim entraTalla As String, entraTalla2 As String
        Dim EntraColor As String, negColor As String

        Dim EntraPvp As String, entraCorte As String, negPvp As String
        Dim EntraCB As String, negCB As String
        Dim entracen As Integer, negcen As Integer, entraalineacion As Integer, enternegrita As Integer, alineital As Integer, negrital As Integer, lin As Integer
        Dim entracen1 As Integer, negcen1 As Integer, entraalineacion1 As Integer, enternegrita1 As Integer

        Dim sqlConsultaDatoscentralizados As String, Reader As System.Data.DataTableReader
        Dim ultimoCodigo As Integer

        'OBTENEMOS EL NUEVO CODIGO PARA LA NUEVA ETIQUETA.
        sqlConsultaDatoscentralizados = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19849)
        ' The next code is the value read here plus one. For example, a stored 41 gives 42, and a
        ' null value or no row at all gives 1. Only the insert branch uses it.
        Reader = _conexionBD.ConsultaBD_DataTableReader(sqlConsultaDatoscentralizados)
        If Reader.Read Then
            ultimoCodigo = IIf(IsDBNull(Reader.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19970))), 0, Reader.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19970)))
        Else
            ultimoCodigo = 0
        End If

        codigoNuevagEtiqueta = ultimoCodigo + 1
        ' Insert path. Fill loads the existing rows so the DataTable gets the table's columns. A
        ' new row is filled control by control, and Update sends just that added row through the
        ' builder's insert command. GetInsertCommand(True) names the parameters after the columns.
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19995) Then
            Dim dt As System.Data.DataTable
            Dim da As System.Data.OleDb.OleDbDataAdapter
            Dim cb As System.Data.OleDb.OleDbCommandBuilder
            Dim dr As DataRow


            dt = New System.Data.DataTable
            da = New System.Data.OleDb.OleDbDataAdapter(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20010), _conexionBD._conexion)
            cb = New System.Data.OleDb.OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand(True)
            da.Fill(dt)

            dr = dt.NewRow()

            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20057)) = codigoNuevagEtiqueta

            If Me.txt_nombreetiqueta.Text = "" Then
                MsgBox(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19808))
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19474)) = IIf(IsDBNull(Me.txt_nombreetiqueta.Text), Me.txt_nombreetiqueta.Text, Me.txt_nombreetiqueta.Text)
            End If

            ' Every on/off pair below writes the value fetched with 4389 when the control is set
            ' and the one fetched with 3437 otherwise. Each column key matches the key that
            ' buscarDatosEtiqueta reads back, so both methods must change together.
            If (bt_on_nombre.Valor = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5360)) Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19503)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19503)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            If (bt_on_corte.Valor = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5360)) Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19556)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19556)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_nombre_neg.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19516)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19516)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            If check_nombre_cen.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20070)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20070)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            If bt_on_talla.Valor = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19545)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19545)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_talla_neg.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19570)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19570)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_talla_cen.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20101)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20101)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If bt_on_color.Valor = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19597)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19597)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_color_neg.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19608)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19608)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_color_cen.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20130)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20130)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If bt_on_pvp.Valor = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19635)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19635)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_pvp_neg.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19642)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19642)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_pvp_cen.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20159)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20159)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If bt_on_codigobarras.Valor = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19665)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19665)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_codigo_neg.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19690)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19690)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If


            If check_codigo_cen.Checked = True Then
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20184)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20184)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            'FILAS Y COLUMNAS 
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20227)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20230)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20233)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20236)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            ' Val reads the leading number of the spacing text. For example, "3mm" gives 3 and
            ' "abc" gives 0. The IsDBNull test on that number is never true, so the Val result is
            ' the value that gets stored.
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19567)) = IIf(IsDBNull(Val(Me.txt_e.Text)), A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437), Val(txt_e.Text))
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20239)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)

            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20242)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            ' Stores the column count, read back by buscarDatosEtiqueta into _Posicion_X.
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19793)) = _Posicion_X

            'FUENTE
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20253)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20278)
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20283)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20310)

            'PON LA FUENTE PARA TODOS LOS CAMPOS
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20315)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20278)
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20334)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20310)

            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19774)) = IIf(IsDBNull(_ImpresoraSeleccionada), "", _ImpresoraSeleccionada)
            ' The date is stored as text in the short date format of the current culture.
            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20355)) = Today.ToShortDateString()

            dr.Item(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20366)) = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4383)

            dt.Rows.Add(dr)
            ' Update runs the generated insert for the single added row. The adapter, builder and
            ' table are then released before the follow-up call on _conexionBD.
            da.Update(dt)
            dt.Dispose()
            cb.Dispose()
            da.Dispose()
            _conexionBD.GrabacionBD(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20393))
            cmdGuardarDiseño.Visible = False

        ElseIf (_ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378)) Then

            ' Update path. Each flag becomes the same pair of values the insert path writes. The
            ' fields are then appended to sql as fixed text, a value and the separator fetched
            ' with 5522, repeated for each field.
            If bt_on_nombre.Valor = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5360) Then
                entraNombre = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                entraNombre = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            If check_nombre_neg.Checked = True Then
                negNombre = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                negNombre = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If
            'TALLA
            'entra
            If (bt_on_talla.Valor = True) Then
                entraTalla = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                entraTalla = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If
            'negrita
            If check_talla_neg.Checked = True Then
                entraTalla2 = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                entraTalla2 = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            'COLOR
            'ENTRA
            If (bt_on_color.Valor = True) Then
                EntraColor = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                EntraColor = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            'NEGRITA

            If check_color_neg.Checked = True Then
                negColor = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                negColor = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If
            'entra
            If (bt_on_pvp.Valor = True) Then
                EntraPvp = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                EntraPvp = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            'entra
            If (bt_on_corte.Valor = True) Then
                entraCorte = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                entraCorte = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            ''PVP NEGRITA
            If check_pvp_neg.Checked = True Then
                negPvp = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                negPvp = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            ''CB ENTRA
            If (bt_on_codigobarras.Valor = True) Then
                EntraCB = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                EntraCB = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If

            ''CB NEGRITA
            If check_codigo_neg.Checked = True Then
                negCB = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4389)
            Else
                negCB = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(3437)
            End If
            ' These four take the same values that the insert branch writes into its font columns,
            ' so both save paths store the same font settings.
            entracen1 = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20278)
            negcen1 = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20310)
            entraalineacion1 = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20278)
            enternegrita1 = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20310)
            ' In edit mode the printer is taken from the label text, which buscarDatosEtiqueta or
            ' a printer click last set.
            _ImpresoraSeleccionada = lb_impresora.Text
            Dim bd As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(4383)
            '-----------CON ESTOS PARAMETROS ACTUALIZAMOS EL DISEÑO DE ETIQUETA
            sql = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20436) & Replace(Me.txt_nombreetiqueta.Text, "'", "''") & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20467) & entraNombre & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20482) & negNombre & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20513) & entraTalla & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20526) & entraTalla2 & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)

            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20555) & EntraColor & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20568) & negColor & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)

            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20597) & EntraPvp & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20606) & negPvp & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)

            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20631) & EntraCB & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20658) & negCB & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)

            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20701) & entracen & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20706) & negcen & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20711) & entraalineacion & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20716) & enternegrita & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20721) & alineital & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20726) & negrital & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20731) & lin & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)

            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20744) & _Posicion_X & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)

            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20761) & entracen1 & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20788) & negcen1 & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20817) & entraalineacion1 & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20838) & enternegrita1 & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20861) & bd & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)
            sql = sql & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20890) & entraCorte & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522)

            ' The row to change is picked with Val(lb_codigoetiqueta.Text), so this path depends
            ' on buscarDatosEtiqueta having put the design's code into that label.
            _conexionBD.Update_BD_Local(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20903), sql, "", False, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20922) & Val(lb_codigoetiqueta.Text) & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(2888), False, "", "", "", -1)

        End If
        cmdGuardarDiseño.Visible = 0
        cmd_modificar.Visible = True
    End Sub

#End Region

#Region "RellenarPanelTactil"

    ''' <summary>
    ''' Builds one touch button per installed printer, in the order
    ''' PrinterSettings.InstalledPrinters lists them. Each button carries a ParValores of the
    ''' default disk and the printer name, and all of them share one click handler. The finished
    ''' list is handed to panelImpresoras, which the designer lays out in 4 columns and 2 rows.
    ''' </summary>
    Private Sub MantenerImpresorasEnColores()

        '------------USO DEL PANEL TACTIL.
        Dim variable As Integer = 0
        Dim listaObjetosTactiles As New List(Of Object)
        For Each Impresora_install As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters

            objpanel_Imp = New ObjetoPanel
            ' The running index wraps every four printers. For example, the fifth printer has
            ' index 4 and gets colour slot 0.
            Dim numero As Integer = variable Mod 4
            objpanel_Imp.ColorBoton = colorNombreFicheroBackup(numero)
            objpanel_Imp.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objpanel_Imp.ColorLetraLabel = lblTitulo.ForeColor
            objpanel_Imp.VisibleLabel = False

            objpanel_Imp.MostrarImagen = False
            objpanel_Imp.TextoBoton = Impresora_install.ToString
            objpanel_Imp.FuenteTextoBoton = New System.Drawing.Font(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20941), 9, FontStyle.Bold)
            objpanel_Imp.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            objpanel_Imp.ColorMarcoBoton = objColorear.ObtenerColor_MarcoBoton()
            ' The click handler reads SecondValue, the printer name. FirstValue carries
            ' _DiscoPredeterminado, which must already be read by the time this runs.
            Dim panelValor As New ParValores(_DiscoPredeterminado, Impresora_install.ToString)
            objpanel_Imp.Valor = panelValor
            AddHandler objpanel_Imp.ClickBoton, AddressOf objpanel_Imp_ClickBoton

            listaObjetosTactiles.Add(objpanel_Imp)
            variable += 1
        Next
        panelImpresoras.MostrarLista(listaObjetosTactiles)

    End Sub
    ''' <summary>
    ''' The clicked object is cast back to ObjetoPanel so that its ParValores can be read. The
    ''' printer name is shown and kept for printing and saving. Save is shown in any mode, which is
    ''' how a new design first becomes saveable.
    ''' </summary>
    Private Sub objpanel_Imp_ClickBoton(ByVal sender As System.Object, ByVal objeto As System.Object)
        Dim Oboton As New ObjetoPanel
        Oboton = objeto
        Dim valorOboton As ParValores = CType(Oboton.Valor, ParValores)
        'Buscamos la impresora seleccionada en vez de seleccionar la Predeterminada
        lb_impresora.Text = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20956) & valorOboton.SecondValue
        _ImpresoraSeleccionada = valorOboton.SecondValue
        'FIN

        cmdGuardarDiseño.Visible = True
        If _ModificaDiseño = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(19378) Then
            cmdGuardarDiseño.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Receives the 0 to 3 index produced by the Mod 4 in MantenerImpresorasEnColores. Each of
    ''' these cases returns objColorear's focus colour.
    ''' </summary>
    Private Function colorNombreFicheroBackup(ByVal numero As Object) As System.Drawing.Color
        Select Case numero
            Case 0
                Return objColorear.ObtenerColor_Foco()
            Case 1
                Return objColorear.ObtenerColor_Foco()
            Case 2
                Return objColorear.ObtenerColor_Foco()
            Case 3
                Return objColorear.ObtenerColor_Foco()
        End Select
    End Function

#End Region

#Region "ImprimirUnaColumna"
    ''' <summary>
    ''' Turns a separated list of numbers into raw characters and sends them straight to the named
    ''' printer. A part is taken when UBound of the split reaches its index. For example, with
    ''' three parts UBound is 2, so char1 to char3 are filled. Any part left empty goes through Val
    ''' to 0 and is sent as Chr(0).
    ''' </summary>
    Public Sub CortarTicket(ByVal impresora As String, ByVal secuencia As String, ByVal puerto As String)
        'Cortar ticket
        Dim char1 As String = ""
        Dim char2 As String = ""
        Dim char3 As String = ""
        Dim char4 As String = ""
        Dim char5 As String = ""

        If UBound(Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))) >= 0 Then char1 = Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))(0)
        If UBound(Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))) >= 1 Then char2 = Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))(1)
        If UBound(Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))) >= 2 Then char3 = Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))(2)
        If UBound(Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))) >= 3 Then char4 = Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))(3)
        If UBound(Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))) >= 4 Then char5 = Split(secuencia, A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5522))(4)

        RawPrinterHelper.SendStringToPrinter(impresora, Chr(CInt(Val(char1))) & Chr(CInt(Val(char2))) & Chr(CInt(Val(char3))) & Chr(CInt(Val(char4))) & Chr(CInt(Val(char5))))

    End Sub
    ''' <summary>
    ''' Prints a sample on _ImpresoraSeleccionada, choosing the page handler from _Posicion_X: 1
    ''' gives one column and any other value gives two. Any failure, such as an unknown printer
    ''' name, is reported with a message instead of being raised.
    ''' </summary>
    Private Sub cmdPreImprimir_Etiqueta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ''Pre-impression de los datos que quiere indicarse---------------------------------
            Dim pd As New System.Drawing.Printing.PrintDocument()
            pd.PrinterSettings.PrinterName = _ImpresoraSeleccionada
            If _Posicion_X = 1 Then
                AddHandler pd.PrintPage, AddressOf PintDocUnaColumna
            Else
                AddHandler pd.PrintPage, AddressOf PintDocDosColumna

            End If
            pd.Print()
        Catch ex As Exception
            MsgBox(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(20999))
        End Try
    End Sub
    ''' <summary>
    ''' Draws the same sample twice across the page. The first pass starts at x 0 and the second at
    ''' half the paper width. For example, a paper width of 400 hundredths of an inch puts the
    ''' second copy at 200. yPos restarts at 5 for each copy, so both copies line up at the top.
    ''' </summary>
    Private Sub PintDocDosColumna(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myFont As New Font(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21090), 9, FontStyle.Regular)
        Dim myFont_cb As New Font(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21105), 20, FontStyle.Regular)

        Dim yPos As Single = 5, xPos As Single = 0
        Dim linea As Integer = 1
        Dim texto_cod_barras As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21130)
        Dim texto_linea1 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21157)
        Dim texto_linea2 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21184)
        Dim texto_linea3 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(8739)
        Dim texto_linea5 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21211)
        ' The lines go down in a fixed order: name, price, barcode, then size and colour side by
        ' side. Each enabled line moves yPos down by its measured height, and the size/colour row
        ' is last, so it does not advance yPos.
        Do Until linea > 2
            yPos = 5
            If (linea Mod 2 = 0) Then
                xPos = e.PageSettings.PaperSize.Width / 2
            Else
                xPos = 0
            End If

            If bt_on_nombre.Valor Then
                e.Graphics.DrawString(texto_linea1, myFont, System.Drawing.Brushes.Black, xPos, yPos)
                yPos += e.Graphics.MeasureString(texto_linea1, myFont).Height
            End If

            If bt_on_pvp.Valor Then
                e.Graphics.DrawString(texto_linea2, myFont, System.Drawing.Brushes.Black, xPos, yPos)
                yPos += e.Graphics.MeasureString(texto_linea2, myFont).Height
            End If
            'LINEA 3 DE LA ETIQUETA
            If bt_on_codigobarras.Valor Then
                e.Graphics.DrawString(texto_cod_barras, myFont_cb, System.Drawing.Brushes.Black, xPos, yPos)
                yPos += e.Graphics.MeasureString(texto_cod_barras, myFont_cb).Height
            End If

            If bt_on_talla.Valor Then
                e.Graphics.DrawString(texto_linea3, myFont, System.Drawing.Brushes.Black, xPos, yPos)
            End If

            ' Colour is placed after the width of the size text plus 5 units, on the same row as
            ' the size text.
            If bt_on_color.Valor Then
                xPos = xPos + e.Graphics.MeasureString(texto_linea3, myFont).Width
                e.Graphics.DrawString(texto_linea5, myFont, System.Drawing.Brushes.Black, xPos + 5, yPos)

            End If

            xPos = 0
            linea += 1
        Loop
    End Sub
    ''' <summary>
    ''' Single-column version of the same layout, with larger fonts: 12 for the text lines and 24
    ''' for the barcode, instead of 9 and 20.
    ''' </summary>
    Private Sub PintDocUnaColumna(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim myFont_column2 As New Font(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21090), 12, FontStyle.Regular)
        Dim myFont_cb_colum2 As New Font(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21105), 24, FontStyle.Regular)

        Dim yPos As Single = 5, xPos As Single = 0
        Dim linea As Integer = 1
        Dim texto_cod_barras As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21130)
        Dim texto_linea1 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21157)
        Dim texto_linea2 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21184)
        Dim texto_linea3 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(8739)
        Dim texto_linea5 As String = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(21211)

        yPos = 5
        xPos = 0

        If bt_on_nombre.Valor Then
            e.Graphics.DrawString(texto_linea1, myFont_column2, System.Drawing.Brushes.Black, xPos, yPos)
            yPos += e.Graphics.MeasureString(texto_linea1, myFont_column2).Height
        End If
        'LINEA 2 DE LA ETIQUETA
        If bt_on_pvp.Valor Then
            e.Graphics.DrawString(texto_linea2, myFont_column2, System.Drawing.Brushes.Black, xPos, yPos)
            yPos += e.Graphics.MeasureString(texto_linea2, myFont_column2).Height
        End If
        'LINEA 3 DE LA ETIQUETA
        If bt_on_codigobarras.Valor Then
            e.Graphics.DrawString(texto_cod_barras, myFont_cb_colum2, System.Drawing.Brushes.Black, xPos, yPos)
            yPos += e.Graphics.MeasureString(texto_cod_barras, myFont_cb_colum2).Height

        End If

        If bt_on_talla.Valor Then
            e.Graphics.DrawString(texto_linea3, myFont_column2, System.Drawing.Brushes.Black, xPos, yPos)
        End If

        If bt_on_color.Valor Then
            xPos = xPos + e.Graphics.MeasureString(texto_linea3, myFont_column2).Width
            e.Graphics.DrawString(texto_linea5, myFont_column2, System.Drawing.Brushes.Black, xPos + 5, yPos)


        End If

        xPos = 0

    End Sub


#End Region


    ''' <summary>
    ''' Loading runs here, not in the constructors, so all controls exist and are coloured and
    ''' translated before they are filled.
    ''' </summary>
    Private Sub frmDiseñoEtiqueta_Load(sender As Object, e As EventArgs) Handles Me.Load
        CargarDatosIniciales()
    End Sub

#End Region


    ''' <summary>
    ''' Column choice is kept only in _Posicion_X and the button colours. It is written to the
    ''' database when the design is next saved.
    ''' </summary>
    Private Sub cmdUnaColumna_Click(sender As Object, e As EventArgs) Handles cmdUnaColumna.Click
        _Posicion_X = 1
        cmdDosColumnas.BackColor = objColorear.ObtenercolorFondoBoton
        cmdUnaColumna.BackColor = Color.LightGreen
    End Sub

    Private Sub cmdDosColumnas_Click(sender As Object, e As EventArgs) Handles cmdDosColumnas.Click
        _Posicion_X = 2
        cmdUnaColumna.BackColor = objColorear.ObtenercolorFondoBoton
        cmdDosColumnas.BackColor = Color.LightGreen
    End Sub

#Region "FUNCIONES_AUXILIARES"
    ''' <summary>
    ''' InitializeComponent has to run before the form is coloured, resized or translated. The
    ''' Colorear key joins the assembly name and the form's type name with a fixed separator. The
    ''' resize fits the form's design size to the primary screen's working area. The resulting size
    ''' is kept in anchoActual and altoActual.
    ''' </summary>
    Public Sub lanzarPrincipal()
        _ConsultaModificar = False 'Si no se pone no muestra el color del form
        InitializeComponent()

        objColorear = New Colorear(objConexion, _Disco, proces, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(1402) & Me.GetType().ToString)
        _ConsultaModificar = True
        objColorear.ColorearFormulario(Me)

        '
        'Pasamos el tamaño del formulario
        '
        objRedimensionar.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True) 'De Pantalla a la que se quiere hacer adaptar
        anchoActual = Me.Width
        altoActual = Me.Height
        '
        'Revisamos si el usuario tiene permisos para modificar datos
        '
        _PermisoModificar = objColorear.ObtenerRestriccionModificar(Me.Name)
    End Sub
    ''' <summary>
    ''' Opens a connection to a database file located through Application.StartupPath and reads disk
    ''' and processor from the first row returned, into the ByRef arguments. If no row comes back,
    ''' both stay empty strings. The connection is closed before returning.
    ''' </summary>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        Dim _conexionaccess As String, connection_access As System.Data.OleDb.OleDbConnection
        _conexionaccess = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5247) & Application.StartupPath & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(7489)
        connection_access = New System.Data.OleDb.OleDbConnection(_conexionaccess)
        connection_access.Open()
        Dim objcon As New ConexionBD(connection_access)
        Dim Reader As System.Data.DataTableReader = objcon.ConsultaBD_DataTableReader(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(7520))

        If Reader.Read Then
            disco = Reader(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(7581))
            procesador = Reader(A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(7592))
        End If
        connection_access.Close()

    End Sub

    ''' <summary>
    ''' Translation is skipped when idiomaTrad equals the value fetched with 7654. Otherwise Idiomas
    ''' translates the controls, with _ConsultaModificar held False while it runs.
    ''' </summary>
    Private Sub TraducirFormulario()
        If (idiomaTrad <> A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(7654)) Then
            _ConsultaModificar = False
            objidiomas = New Idiomas
            objidiomas.TraducirFormulario(objConexion, Me)
            _ConsultaModificar = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the connection from the same path pieces as ObtenerDisco_Procesador, but does not
    ''' open it.
    ''' </summary>
    Public Sub AbroConexionInformes()
        Dim _conexionaccess As String

        _conexionaccess = A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(5247) & Application.StartupPath & A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(7489)
        objconexioninformes = New System.Data.OleDb.OleDbConnection(_conexionaccess)
    End Sub

    ''' <summary>
    ''' The name is the part of the DataSource file name before the separator fetched with 6152. For
    ''' connections containing either marker, the database name from the connection is used instead.
    ''' The result is upper-cased before txt_nombreetiqueta_TextChanged compares it.
    ''' </summary>
    Public Function obtenerNombreBD() As String
        Dim NombreBD As String = ""
        NombreBD = Split(IO.Path.GetFileName(objConexion.DataSource), A.cd188035d643df823d8061b07a78f90de.cb12915521fa73a8e06a79dd9cbd913ee(6152))(0)
        If LCase(objConexion.ConnectionString).Contains("ub0013") Or LCase(objConexion.ConnectionString).Contains("xv0") Then
            NombreBD = objConexion.Database
        End If
        Return UCase(NombreBD)
    End Function

#End Region

    ''' <summary>
    ''' Read-only pair of strings set once in the constructor. The printer buttons keep the default
    ''' disk in the first value and the printer name in the second.
    ''' </summary>
    Private Class ParValores

#Region "Atributos"
        Private _First As String
        Private _Second As String
#End Region

#Region "Constructores"
        Sub New(ByVal primerValor As String, ByVal segundoValor As String)
            Me._First = primerValor
            Me._Second = segundoValor

        End Sub
#End Region

#Region "Propiedades"
        Public ReadOnly Property FirstValue() As String
            Get
                Return Me._First
            End Get
        End Property
        Public ReadOnly Property SecondValue() As String
            Get
                Return Me._Second
            End Get

        End Property
#End Region

    End Class

End Class
