' Runs the label-design start screen: it resolves the database connection and installation paths,
' builds and colours the controls, and lists the saved designs of table F_CBDisenos in the grid.
' Clicking bt_diseno starts a timer that shrinks that button in steps before the panel of design
' options is shown beside it. Each option, the generate button and the grid's view column open a
' modal design or print form with the shared connection and settings, reload the grid when that
' form returns OK, and reset the animation state. The grid's delete column removes a design after
' confirmation. Construction order matters: InitializeComponent runs inside lanzarPrincipal, so
' colouring, resizing and translation all follow it.
Imports System.Data.OleDb

Public Class frm_principal

#Region "Variables Locales"
    Private conexion As OleDbConnection
    ''' <summary>
    ''' Built by AbroConexionInformes from TextoBD, the startup path and BBDD_Informes; it is
    ''' created there but not opened.
    ''' </summary>
    Private conexion2 As OleDbConnection
    Private NombreBD As String
    Private oIdioma As Idiomas
    Private oTamaño As Redimensionar
    Private oColor As Colorear
    Private disco As String
    Private procesador As String
    Private Anchura_formulario_original As Double
    Private Altura_formulario_original As Double
    Private rutas_activa As String
    Private idiomaTrad As String
    Private Zoom As Long
    ''' <summary>
    ''' Design codes passed to the child design forms; the option handlers and the grid click reset
    ''' both to 0 after each dialog.
    ''' </summary>
    Public codigolista As Integer
    Public codigolista1 As Integer
    Private RutaAudiosPrograma As String = "CrmHosteleria"

    ''' <summary>
    ''' Set to True when the connection string contains "database=" or "data source=", compared in
    ''' lower case.
    ''' </summary>
    Private EsSQL As Boolean = False

    ''' <summary>
    ''' Kept False while InitializeComponent and translation run, and set back to True once they
    ''' finish.
    ''' </summary>
    Private IniciandoFormulario As Boolean = True
    Private oConexionBD As ConexionBD
    ''' <summary>
    ''' Replaced in lanzarPrincipal by the value that Colorear returns for this form's name.
    ''' </summary>
    Private bRestriccionAcceso As Boolean = True
    ''' <summary>
    ''' Index of the grid row last used for a delete or view action.
    ''' </summary>
    Private Cfila1 As Integer

#End Region


#Region "Constructores y propiedades"
    ''' <summary>
    ''' Keeps the caller's connection and sizing object. oTamaño and conexion must be set before
    ''' lanzarPrincipal, which resizes and colours with them, and translation comes after it because
    ''' the controls must already exist.
    ''' </summary>
    Public Sub New(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, tamaño As Redimensionar, ByVal idiomaTrad As String)
        Me.conexion = conexion
        Me.oConexionBD = New ConexionBD(Me.conexion)
        Me.disco = disco
        Me.procesador = proc
        Me.oTamaño = tamaño
        Me.idiomaTrad = idiomaTrad
        Me.rutas_activa = disco & procesador
        AbroConexionInformes()

        Me.NombreBD = obtenerNombreBD()
        lanzarPrincipal()
        TraducirFormulario()
        Me.Zoom = -1

        If LCase(Me.oConexionBD._conexion.ConnectionString).Contains("database=") Or LCase(Me.oConexionBD._conexion.ConnectionString).Contains("data source=") Then
            EsSQL = True
            RutaAudiosPrograma = "Ay_Etiquetas_CB"
        End If
    End Sub

    ''' <summary>
    ''' Reads disk and processor from the reports database and opens its own connection through
    ''' ConexionBD.AbrirConexion. It builds its own Redimensionar and does not call
    ''' TraducirFormulario.
    ''' </summary>
    Public Sub New()
        ' disco and procesador are passed ByRef, so this call fills the form's fields directly.
        Call ObtenerDisco_Procesador(disco, procesador)
        Me.rutas_activa = disco & procesador
        AbroConexionInformes()
        Me.oConexionBD = ConexionBD.AbrirConexion
        Me.conexion = Me.oConexionBD._conexion
        Me.NombreBD = obtenerNombreBD()

        Me.oTamaño = New Redimensionar(conexion, disco, procesador)

        lanzarPrincipal()

        If LCase(Me.oConexionBD._conexion.ConnectionString).Contains("database=") Or LCase(Me.oConexionBD._conexion.ConnectionString).Contains("data source=") Then
            EsSQL = True
            RutaAudiosPrograma = "Ay_Etiquetas_CB"
        End If
    End Sub


    Private Shared _Frm_principal As frm_principal
    ''' <summary>
    ''' Returns one shared form. On later calls the arguments are ignored and the existing form is
    ''' only activated; Button3_Click clears the shared field so the next call builds a new form.
    ''' </summary>
    Public Shared ReadOnly Property Instance(ByVal conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal tamaño As Redimensionar, ByVal idiomaTrad As String) As frm_principal
        Get

            If _Frm_principal Is Nothing Then
                _Frm_principal = New frm_principal(conexion, disco, proc, tamaño, idiomaTrad)
            Else
                _Frm_principal.Activate()
            End If
            Return _Frm_principal
        End Get

    End Property

#End Region

#Region "Procedimientos"
    Public Sub lanzarPrincipal()

        ' InitializeComponent is called here instead of in the constructor, so every control
        ' exists only after this line.
        IniciandoFormulario = False
        InitializeComponent()
        ' Colorear is keyed by the executing assembly's name, a backslash, and this form's full
        ' type name.
        Me.oColor = New Colorear(Me.conexion, Me.disco, Me.procesador, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & "\" & Me.GetType.ToString)
        IniciandoFormulario = True
        Call Me.oColor.ColorearFormulario(Me)
        ' The form is fitted to the primary screen's working area first, and the original width
        ' and height are recorded only after that.
        Call Me.oTamaño.CambiarTamaño(Me, Me.Width, Me.Height, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height, True)
        Me.Anchura_formulario_original = Me.Width
        Me.Altura_formulario_original = Me.Height
        Me.bRestriccionAcceso = Me.oColor.ObtenerRestriccionModificar(Me.Name)
    End Sub

    Private Sub TraducirFormulario()
        ' "CAS" forms need no translation; any other language code builds an Idiomas and
        ' translates every control from the database.
        If Me.idiomaTrad <> "CAS" Then
            IniciandoFormulario = False
            Me.oIdioma = New Idiomas
            Me.oIdioma.TraducirFormulario(Me.conexion, Me)
            IniciandoFormulario = True
        End If
    End Sub

    Public Sub AbroConexionInformes()
        Dim cadena As String = TextoBD & Application.StartupPath & BBDD_Informes
        Me.Conexion2 = New OleDbConnection(cadena)
    End Sub

    Public Function obtenerNombreBD() As String
        Dim nombreBaseDatos As String = ""

        ' Takes the file name of DataSource up to the first dot and upper-cases it on return; for
        ' example "C:\datos\Hotel.mdb" gives "HOTEL" and "Hotel.v2.mdb" also gives "HOTEL". When
        ' the connection string contains either server keyword, the connection's Database name is
        ' used instead.
        nombreBaseDatos = Split(IO.Path.GetFileName(Me.conexion.DataSource), ".")(0)
        If LCase(Me.conexion.ConnectionString).Contains("database=") Or LCase(Me.conexion.ConnectionString).Contains("data source=") Then
            nombreBaseDatos = Me.conexion.Database
        End If
        Return UCase(nombreBaseDatos)
    End Function

    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""
        Dim cadena As String = TextoBD & Application.StartupPath & BBDD_Informes
        Dim conexionInformes As New OleDbConnection(cadena)
        conexionInformes.Open()
        Dim oConexionInformes As New ConexionBD(conexionInformes)
        ' Only the first row of Configuracion is used; if the table is empty, both values stay as
        ' empty strings.
        Dim oDataTableReader As DataTableReader = oConexionInformes.ConsultaBD_DataTableReader("SELECT * FROM Configuracion")
        If oDataTableReader.Read Then
            disco = CStr(oDataTableReader("Disco"))
            procesador = CStr(oDataTableReader("Procesador"))
        End If
        conexionInformes.Close()
    End Sub


#End Region


#Region "Procedimientos Evento"

    Private Function devolver_color(ByVal tipo_menu As Object) As System.Drawing.Color
        Select Case tipo_menu
            Case 0
                Return Me.oColor.ObtenercolorHijo
            Case 1
                Return Me.oColor.ObtenercolorHijo
            Case 2
                Return Me.oColor.ObtenercolorHijo
            Case 3
                Return Me.oColor.ObtenercolorHijo

        End Select
    End Function
#End Region

#Region "Mis Funciones"
    Public Sub pantallainicial()
        Me.frOpcion.Top = Me.bt_diseno.Top
        Me.LocucionVozMini1.ColorFondoBoton = Me.oColor.ObtenerColor_MarcoBoton
        Me.LocucionVozMini2.ColorFondoBoton = Me.oColor.ObtenerColor_MarcoBoton
        Me.LocucionVozMini3.ColorFondoBoton = Me.oColor.ObtenerColor_MarcoBoton
        Me.LocucionVozMini4.ColorFondoBoton = Me.oColor.ObtenerColor_MarcoBoton

        ' Each voice button is set at the vertical middle of its button and 3 pixels past its
        ' right edge; with the designer values, cmdVer (Top 2, Height 50, Width 262) places it at
        ' Top 27, Left 265.
        LocucionVozMini1.Top = cmdVer.Top + (cmdVer.Height / 2)
        LocucionVozMini1.Left = cmdVer.Left + cmdVer.Width + 3

        LocucionVozMini2.Top = cmdNuevo.Top + (cmdNuevo.Height / 2)
        LocucionVozMini2.Left = cmdNuevo.Left + cmdNuevo.Width + 3

        LocucionVozMini3.Top = cmdGondola.Top + (cmdGondola.Height / 2)
        LocucionVozMini3.Left = cmdGondola.Left + cmdGondola.Width + 3

        LocucionVozMini4.Top = bt_generar.Top + (bt_generar.Height / 2)
        LocucionVozMini4.Left = bt_generar.Left + bt_generar.Width + 3
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from F_CBDisenos sorted by Nombre, and writes only the four text cells, so
    ''' the two image columns keep their designer images.
    ''' </summary>
    Public Sub cargargridetiquetas()
        Dim consult As String
        Dim codigoEtiqueta As Integer
        Dim texto As String
        Dim fechaEtiqueta As Date
        Dim oDataTableReader As DataTableReader
        Dim Num_filas As Integer
        Dim TipoEtiqueta As String
        Dim Tipo As String
        Dim Diseno As String
        'Vacio el Grid
        Do While Me.grid_etiquetas.Rows.Count > 0
            Me.grid_etiquetas.Rows.RemoveAt(0)
        Loop

        consult = "SELECT * From F_CBDisenos Order by Nombre"

        oDataTableReader = Me.oConexionBD.ConsultaBD_DataTableReader(consult)
        Do While oDataTableReader.Read = True
            codigoEtiqueta = oDataTableReader("Codigo")
            texto = IIf(IsDBNull(oDataTableReader("Nombre")), "", oDataTableReader("Nombre"))
            fechaEtiqueta = CDate(oDataTableReader("FechaActualización"))
            ' Formatting to "dd/MM/yyyy" and parsing back leaves only the date part, with no time.
            fechaEtiqueta = CDate(Format(fechaEtiqueta, "dd/MM/yyyy"))
            'Grabo la linea en la fila Num_filas
            Num_filas = Me.grid_etiquetas.RowCount
            Tipo = IIf(IsDBNull(oDataTableReader("DiseñoVigente")), "", oDataTableReader("DiseñoVigente"))
            Diseno = IIf(IsDBNull(oDataTableReader("DiseñoDetallado")), "", oDataTableReader("DiseñoDetallado"))
            TipoEtiqueta = ""
            ' DiseñoVigente "1" to "4" becomes a type name and any other value leaves the cell
            ' empty. For type "3", DiseñoDetallado "1", "2" or "3" adds a suffix, so "3" with "2"
            ' shows "Aulos - Gondola 2".
            If Tipo.Length > 0 Then
                If Tipo = "1" Then
                    TipoEtiqueta = "Planilla"
                ElseIf Tipo = "2" Then
                    TipoEtiqueta = "Obleas"
                ElseIf Tipo = "4" Then
                    TipoEtiqueta = "Aulo - Estanterias"
                ElseIf Tipo = "3" Then
                    TipoEtiqueta = "Aulos - Gondola"
                    If Diseno = "1" Then
                        TipoEtiqueta = TipoEtiqueta & " 1"
                    ElseIf Diseno = "2" Then
                        TipoEtiqueta = TipoEtiqueta & " 2"
                    ElseIf Diseno = "3" Then
                        TipoEtiqueta = TipoEtiqueta & " 3"
                    End If
                End If
            End If
            Me.grid_etiquetas.Rows.Add()
            ' Cell 0 is the hidden Codigo column, which the grid click later reads as the design
            ' code.
            Me.grid_etiquetas.Rows(Num_filas).Cells(0).Value = codigoEtiqueta
            Me.grid_etiquetas.Rows(Num_filas).Cells(1).Value = texto
            Me.grid_etiquetas.Rows(Num_filas).Cells(2).Value = TipoEtiqueta
            Me.grid_etiquetas.Rows(Num_filas).Cells(3).Value = fechaEtiqueta.ToString("dd/MM/yyyy")
        Loop
        oDataTableReader.Close()

    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.esListaCerrada = False
        _Frm_principal = Nothing
        Me.Close()
    End Sub


    Private Sub bt_diseno_Click(sender As Object, e As EventArgs) Handles bt_diseno.Click
        ' The first click makes bt_diseno the animated button and starts the timer. Clicking it
        ' again while it is still botonAnterior does nothing until an option handler clears
        ' botonAnterior.
        esListaCerrada = False

        If botonAnterior Is Nothing Then
            frOpcion.Visible = False
            botonAnterior = sender
            tmrMovBoton.Enabled = True
        ElseIf sender.Name <> botonAnterior.Name Then
            frOpcion.Visible = False
            botonAnterior2 = botonAnterior
            botonAnterior = sender
            tmrMovBoton.Enabled = True
        End If
    End Sub

    Private Sub frm_principal_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Taken in Load, after the constructor has resized the form, so the halving in the timer
        ' uses the scaled width.
        anchoOriginal = bt_diseno.Width

        frOpcion.Top = bt_diseno.Top

        pantallainicial()

        cargargridetiquetas()

        fr_horizontal.BackColor = Me.oColor.ObtenerColor_Barras
    End Sub

    Private Sub bt_generar_Click(sender As Object, e As EventArgs) Handles bt_generar.Click
        Dim frm As New frm_imprimiretiquetas(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cargargridetiquetas()
        End If

        frOpcion.Visible = False
        ' The same reset as in the option handlers: hide the panel, give bt_diseno bt_generar's
        ' width again and clear botonAnterior so the next design click animates.
        bt_diseno.Width = bt_generar.Width
        botonAnterior = Nothing
    End Sub

    Dim botonAnterior As Button = Nothing
    Dim botonAnterior2 As Button = Nothing
    Dim anchoOriginal As Integer

    Private Sub tmrMovBoton_Tick(sender As Object, e As EventArgs) Handles tmrMovBoton.Tick
        ' Each tick removes 10 pixels. With no previous button, it stops at half of anchoOriginal;
        ' for example, 363 goes down to 173 and is then set to 182, because the 181.5 is rounded
        ' to the even integer.
        botonAnterior.Width = botonAnterior.Width - 10

        If botonAnterior2 IsNot Nothing Then
            ' While one button shrinks, the previous one grows by 10 pixels per tick, and the
            ' animation ends when that one is back at anchoOriginal.
            botonAnterior2.Width = botonAnterior2.Width + 10

            If botonAnterior2.Width >= anchoOriginal Then
                botonAnterior2.Width = anchoOriginal
                tmrMovBoton.Enabled = False
                cargarOpciones()
            End If
        Else

            If botonAnterior.Width <= anchoOriginal / 2 Then
                botonAnterior.Width = anchoOriginal / 2
                tmrMovBoton.Enabled = False
                cargarOpciones()
            End If

        End If

    End Sub


    Private Sub cargarOpciones()
        frOpcion.Top = bt_diseno.Top
        ' The options panel is placed 10 pixels to the right of the shrunken button and lined up
        ' with bt_diseno's top.
        frOpcion.Left = botonAnterior.Left + botonAnterior.Width + 10
        frOpcion.Visible = True
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles cmdNuevo.Click

        ' Opens frmDiseñoFolio with codigolista and reloads the grid only when the dialog returns
        ' OK.
        Dim frm As New frmDiseñoFolio(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cargargridetiquetas()
        End If

        frOpcion.Visible = False
        bt_diseno.Width = bt_generar.Width
        botonAnterior = Nothing
    End Sub


    Private Sub cmdVer_Click(sender As Object, e As EventArgs) Handles cmdVer.Click

        Dim frm As New frmDiseñoEtiqueta(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista1)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cargargridetiquetas()
        End If
        codigolista = 0
        codigolista1 = 0
        frOpcion.Visible = False
        bt_diseno.Width = bt_generar.Width
        botonAnterior = Nothing
    End Sub



    Private Sub cmdGondola_Click(sender As Object, e As EventArgs) Handles cmdGondola.Click
        ' The final False opens the plain gondola design; cmdGondola40 passes True, just as the
        ' grid does for types "3" and "4".
        Dim frm As New frmDiseñoGondola(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista1, False)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cargargridetiquetas()
        End If
        codigolista = 0
        codigolista1 = 0
        frOpcion.Visible = False
        bt_diseno.Width = bt_generar.Width
        botonAnterior = Nothing
    End Sub

    Private esListaCerrada As Boolean = False
    Private Sub grid_etiquetas_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grid_etiquetas.CellClick
        ' Defaults to "4", so if no row is found for the code, the view branch opens the gondola
        ' form with True.
        Dim Tipo As String = "4"
        ' A row index of -1 is the header, so header clicks are ignored.
        If e.RowIndex > -1 Then
            If e.ColumnIndex = grid_etiquetas.Columns("Eliminar").Index Then
                Cfila1 = Me.grid_etiquetas.CurrentRow.Index
                ' The design code comes from the hidden column 0 of the clicked row.
                codigolista = CInt(grid_etiquetas.Rows(Cfila1).Cells(0).Value.ToString)
                If MsgBox("¿Está usted seguro que desea eliminar la etiqueta " + grid_etiquetas.Rows(Cfila1).Cells(1).Value.ToString + " ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Deletes with the filter "codigo=" plus the code, so a code of 12 gives
                    ' "codigo=12".
                    Me.oConexionBD.Delete_BD_Local("F_CBDisenos", "", False, "codigo=" & codigolista & "")
                    pantallainicial()

                End If
            ElseIf e.ColumnIndex = grid_etiquetas.Columns("VerDiseno").Index Then
                esListaCerrada = True
                Cfila1 = Me.grid_etiquetas.CurrentRow.Index
                codigolista = CInt(grid_etiquetas.Rows(Cfila1).Cells(0).Value.ToString)
                codigolista1 = CInt(grid_etiquetas.Rows(Cfila1).Cells(0).Value.ToString)
                Dim oDataTableReader As DataTableReader = Me.oConexionBD.ConsultaBD_DataTableReader("Select DiseñoVigente from F_CBDisenos where codigo=" & codigolista & "")
                If oDataTableReader.Read = True Then
                    Tipo = oDataTableReader("DiseñoVigente").ToString
                End If
                ' DiseñoVigente picks the editor: "2" opens frmDiseñoFolio, "1" opens
                ' frmDiseñoEtiqueta, and "3" and "4" open frmDiseñoGondola with False and True.
                ' Any other value opens nothing.
                If Tipo = "2" Then
                    Dim frm_ver As New frmDiseñoFolio(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista1)
                    If frm_ver.ShowDialog = Windows.Forms.DialogResult.OK Then
                        pantallainicial()

                    End If
                ElseIf Tipo = "1" Then
                    Dim frm_ver As New frmDiseñoEtiqueta(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista)
                    If frm_ver.ShowDialog = Windows.Forms.DialogResult.OK Then
                        pantallainicial()
                    End If
                ElseIf Tipo = "3" Then
                    Dim frm_ver As New frmDiseñoGondola(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista, False)
                    If frm_ver.ShowDialog = Windows.Forms.DialogResult.OK Then
                        pantallainicial()
                    End If
                ElseIf Tipo = "4" Then
                    Dim frm_ver As New frmDiseñoGondola(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista, True)
                    If frm_ver.ShowDialog = Windows.Forms.DialogResult.OK Then
                        pantallainicial()
                    End If
                End If


            End If


            ' Runs after any click on a data row, including a declined delete or a click on a text
            ' column, so the grid always shows the table as it is now.
            cargargridetiquetas()
            codigolista = 0
            codigolista1 = 0
        End If
    End Sub

    Private Sub cmdGondola40_Click(sender As Object, e As EventArgs) Handles cmdGondola40.Click
        ' The 40 cm variant is the only difference from cmdGondola_Click: the last argument is
        ' True, which the grid also uses for type "4".
        Dim frm As New frmDiseñoGondola(Me.conexion, Me.disco, Me.procesador, Me.oTamaño, idiomaTrad, codigolista1, True)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cargargridetiquetas()
        End If
        codigolista = 0
        codigolista1 = 0
        frOpcion.Visible = False
        bt_diseno.Width = bt_generar.Width
        botonAnterior = Nothing
    End Sub

#End Region
End Class
