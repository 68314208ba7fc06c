' Loads a color scheme from the ParametrosAplicacion table and paints a Windows Forms form and its
' nested controls with it. It also disables buttons and date pickers whose names are listed as
' restrictions for the caller's user, form and db key in usr_rest_bd. ColorearFormulario is the
' entry point: it reads the restrictions, picks a scheme number with ObtenerIndicecol and loads
' that scheme's "r;g;b" strings with obtenerColores. It then walks the top-level controls and
' hands each container to colorearConFormHijo, which recurses one nesting level at a time. The
' Obtener... properties expose the same strings as Color values with fixed fallbacks, and
' AumentarIndicecol advances the stored scheme number cyclically.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions


''' <summary>
''' An instance starts with every color string unset until ColorearFormulario loads them through
''' obtenerColores, so the color properties return their fallback colors before that call.
''' </summary>
Public Class Colorear

    ''' <summary>
    ''' Each color field holds a text triple "red;green;blue", for example "255;128;0", copied by
    ''' obtenerColores from one of columns c1 to c22 of the selected ParametrosAplicacion row; a
    ''' null column is stored as "0".
    ''' </summary>
    Private cRGB_VentanaPadre, cRGB_Fondo2, cRGB_Fondo3, cRGB_Fondo4, cRGB_texto1 As String
    Private cRGB_ColorBoton, cRGB_texto2, cRGB_Zoom3, cRGB_Zoom5, cRGB_Zoom6, cRGB_Zoom7 As String
    Private cRGB_Barras, cRGB_Foco, cRGB_Resalto, cRGB_MarcoBoton, cRGB_Color_Letra_Boton As String
    Private cRGB_ZoomFondo, cRGB_Fondo_Lista, cRGB_Cabecera_Grid, cRGB_Color_Letra_Boton_Panel As String
    Private cRGB_Color_Foco_Grid, cRGB_Campo3, cRGB_Campo4 As String
    ''' <summary>
    ''' Captions gathered by ListaCampos while painting, later inserted into the Validar table by
    ''' ReglasValidacion; the shown code only adds to it.
    ''' </summary>
    Private ListaElementosNoColorear As New List(Of String)
    Private Conexion As OleDbConnection
    ''' <summary>
    ''' disco and proc are always used concatenated as the db key in ParametrosAplicacion and
    ''' usr_rest_bd; llamador identifies the caller, its text before the first '-' being the user
    ''' name in the restriction queries.
    ''' </summary>
    Private disco, proc, llamador As String
    ''' <summary>
    ''' Gates caption collection and the Validar inserts; the constructor sets it False and
    ''' ReglasValidacion sets it False again after one run.
    ''' </summary>
    Private listaCambioColor As Boolean = True
    Private NumeroPosicion As Long
    ''' <summary>
    ''' Rest_Text values for the current user, form and db key, filled at the start of
    ''' ColorearFormulario and read by both painting methods to disable controls whose Name matches.
    ''' </summary>
    Private campos_restringir As List(Of String)

    'Constructor
    Sub New(ByVal Conexion As OleDbConnection, ByVal disco As String, ByVal proc As String, ByVal llamador As String)
        Me.llamador = llamador
        Me.Conexion = Conexion
        Me.disco = disco
        Me.proc = proc
        listaCambioColor = False
    End Sub

    ''' <summary>
    ''' Splits cRGB_VentanaPadre on ';' and passes the first three parts to Color.FromArgb, which
    ''' converts them to integers. Example: "240;240;240" gives that gray, while the "0" stored for
    ''' a null column has one part, so subscript 1 throws and WhiteSmoke is returned. Every
    ''' Obtener... property below repeats this with its own field and fallback.
    ''' </summary>
    ReadOnly Property ObtenerColorPadre As System.Drawing.Color
        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_VentanaPadre, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.WhiteSmoke
            End Try
        End Get
    End Property

    'obtener color del hijo
    ReadOnly Property ObtenercolorHijo As System.Drawing.Color

        Get

            Dim cRGB_SubCadena(3) As String
            Try
                ' The Gray fallback is also returned when a part lies outside 0 to 255, because
                ' FromArgb throws ArgumentException for such values.
                cRGB_SubCadena = Split(Me.cRGB_Fondo2, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Gray
            End Try


        End Get

    End Property

    'obtener color del nieto
    ReadOnly Property ObtenercolorNieto As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Fondo3, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.DarkGray
            End Try

        End Get

    End Property

    ReadOnly Property ObtenercolorBisNieto As System.Drawing.Color

        Get

            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Fondo4, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.WhiteSmoke
            End Try
        End Get

    End Property

    ReadOnly Property ObtenercolorTextBox As System.Drawing.Color
        Get

            ' cRGB_texto1 is the same string ColorearFormulario uses as back color for text boxes,
            ' combo boxes and other input controls.
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_texto1, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.White
            End Try


        End Get
    End Property

    ReadOnly Property ObtenercolorFondoBoton As System.Drawing.Color
        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_ColorBoton, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.White
            End Try
        End Get
    End Property

    ReadOnly Property Obtenercolorletra As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                ' cRGB_texto2 is the string applied as ForeColor to labels, check boxes, radio
                ' buttons and track bars.
                cRGB_SubCadena = Split(Me.cRGB_texto2, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Black
            End Try

        End Get
    End Property

    ''' <summary>
    ''' ObtenercolorZoom1 to ObtenercolorZoom4 read cRGB_Zoom3, cRGB_Zoom5, cRGB_Zoom6 and
    ''' cRGB_Zoom7, the strings the painting methods use for btnAceptar, btnAnadir, btnGrabar and
    ''' btnSalir.
    ''' </summary>
    ReadOnly Property ObtenercolorZoom1 As System.Drawing.Color

        Get

            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Zoom3, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Gray
            End Try
        End Get
    End Property

    ReadOnly Property ObtenercolorZoom2 As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Zoom5, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Gray
            End Try
        End Get
    End Property

    ReadOnly Property ObtenercolorZoom3 As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Zoom6, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Gray
            End Try

        End Get
    End Property

    ReadOnly Property ObtenercolorZoom4 As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Zoom7, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Gray
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Barras As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Barras, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Gray
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Foco As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Foco, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Yellow
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Resalto As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Resalto, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Yellow
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_MarcoBoton As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_MarcoBoton, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Silver
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Letra_Boton As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Color_Letra_Boton, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Black
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Cabecera_Grid As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Cabecera_Grid, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Black
            End Try
        End Get

    End Property

    ''' <summary>
    ''' Reads cRGB_ZoomFondo, the string painted as the DataGridView background.
    ''' </summary>
    ReadOnly Property ObtenerColor_Fondo_Grid As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_ZoomFondo, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Black
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Fondo_Lista As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Fondo_Lista, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.White
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Color_Letra_Boton_Panel As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(Me.cRGB_Color_Letra_Boton_Panel, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.Black
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Color_Foco_Grid As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(cRGB_Color_Foco_Grid, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.White
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Campo3 As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(cRGB_Campo3, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.White
            End Try
        End Get
    End Property

    ReadOnly Property ObtenerColor_Campo4 As System.Drawing.Color

        Get
            Dim cRGB_SubCadena(3) As String
            Try
                cRGB_SubCadena = Split(cRGB_Campo4, ";")
                Return Color.FromArgb(cRGB_SubCadena(0), cRGB_SubCadena(1), cRGB_SubCadena(2))
            Catch ex As Exception
                Return Color.White
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Picks the scheme number in two stages: a default derived from the connection's DataSource
    ''' name, then the grupo value stored for this db key, which replaces the default when such a
    ''' row exists.
    ''' </summary>
    Public Function ObtenerIndicecol() As Integer
        Dim procedimiento As String
        Dim NumeroPosicion As Integer = 1
        Dim dr As DataTableReader = Nothing
        ' The checks run in order and a later match overwrites an earlier one, so overlapping
        ' names resolve by position: a DataSource containing "GCALIDAD" also contains "CALIDAD",
        ' is set to 1 at the next line and ends at 2; "SCALIDAD" ends at 4 and "ECALIDAD" at 3.
        ' With no match the number stays 1.
        If Conexion.DataSource.Contains("FSALUD") Then NumeroPosicion = 3
        If Conexion.DataSource.Contains("CALIDAD") Then NumeroPosicion = 1
        If Conexion.DataSource.Contains("GCALIDAD") Then NumeroPosicion = 2

        If Conexion.DataSource.Contains("SCALIDAD") Then NumeroPosicion = 4
        If Conexion.DataSource.Contains("RCALIDAD") Then NumeroPosicion = 4
        If Conexion.DataSource.Contains("KPEDIATRIA") Then NumeroPosicion = 3
        If Conexion.DataSource.Contains("DGRONCOLOGIA") Then NumeroPosicion = 5

        If Conexion.DataSource.Contains("ECALIDAD") Then NumeroPosicion = 3

        If Conexion.DataSource.Contains("DEXCELENCIA") Then NumeroPosicion = 2

        If Conexion.DataSource.Contains("CGESTION") Then NumeroPosicion = 1
        If Conexion.DataSource.Contains("LIQUI") Then NumeroPosicion = 2

        If Conexion.DataSource.Contains("GESTION_COMPETENCIAS") Then NumeroPosicion = 4

        Try
            ' Single quotes in the key are doubled so they stay inside the SQL literal. Fill opens
            ' and closes the connection itself when it is closed.
            procedimiento = "SELECT grupo FROM ParametrosAplicacion WHERE (cAPLICACION = 'COLORES') AND db='" & Replace(disco & proc, "'", "''") & "'"
            Dim da As New OleDb.OleDbDataAdapter(procedimiento, Conexion)
            Dim dt As New DataTable
            da.Fill(dt)
            dr = dt.CreateDataReader
            ' Only the first row is read, and its grupo value is converted implicitly to Integer.
            If dr.Read Then NumeroPosicion = dr.GetValue(0)

        Catch ex As Exception

        End Try
        ' A failed query or conversion is swallowed, leaving the DataSource-based number as the
        ' result; the reader is closed only if it was created.
        If Not dr Is Nothing Then dr.Close()

        Return NumeroPosicion
    End Function

    ''' <summary>
    ''' Loads the row whose grupo equals NumeroPosicion into the color fields, c1 into
    ''' cRGB_VentanaPadre through c22 into cRGB_Campo4. When no row matches or the query fails, the
    ''' fields keep whatever they held before, so an unknown number leaves the previous scheme in
    ''' place.
    ''' </summary>
    Private Sub obtenerColores(ByVal NumeroPosicion As Integer)
        Dim procedimiento As String
        Dim dr As DataTableReader = Nothing
        Try


            procedimiento = "SELECT * FROM ParametrosAplicacion WHERE (cAPLICACION = 'COLORES') AND grupo = " & CStr(NumeroPosicion)
            Dim da As New OleDb.OleDbDataAdapter(procedimiento, Conexion)
            Dim dt As New DataTable
            da.Fill(dt)
            dr = dt.CreateDataReader
            If dr.Read Then
                ' IIf returns the Integer 0 for a null column, which becomes the text "0"; having
                ' a single ';'-separated part, it makes the matching color property return its
                ' fallback.
                Me.cRGB_VentanaPadre = (IIf(IsDBNull(dr("c1")), 0, dr("c1")))
                Me.cRGB_Fondo2 = (IIf(IsDBNull(dr("c2")), 0, dr("c2")))
                Me.cRGB_Fondo3 = (IIf(IsDBNull(dr("c3")), 0, dr("c3")))
                Me.cRGB_Fondo4 = (IIf(IsDBNull(dr("c4")), 0, dr("c4")))

                Me.cRGB_texto1 = (IIf(IsDBNull(dr("c5")), 0, dr("c5")))
                Me.cRGB_texto2 = (IIf(IsDBNull(dr("c6")), 0, dr("c6")))
                Me.cRGB_ColorBoton = (IIf(IsDBNull(dr("c7")), 0, dr("c7")))

                Me.cRGB_Zoom3 = (IIf(IsDBNull(dr("c8")), 0, dr("c8")))
                Me.cRGB_Zoom5 = (IIf(IsDBNull(dr("c9")), 0, dr("c9")))
                Me.cRGB_Zoom6 = (IIf(IsDBNull(dr("c10")), 0, dr("c10")))
                Me.cRGB_Zoom7 = (IIf(IsDBNull(dr("c11")), 0, dr("c11")))

                Me.cRGB_Barras = (IIf(IsDBNull(dr("c12")), 0, dr("c12")))
                Me.cRGB_Foco = (IIf(IsDBNull(dr("c13")), 0, dr("c13")))
                Me.cRGB_Resalto = (IIf(IsDBNull(dr("c14")), 0, dr("c14")))
                Me.cRGB_MarcoBoton = (IIf(IsDBNull(dr("c15")), 0, dr("c15")))

                Me.cRGB_Color_Letra_Boton = (IIf(IsDBNull(dr("c16")), 0, dr("c16")))

                Me.cRGB_ZoomFondo = (IIf(IsDBNull(dr("c17")), 0, dr("c17")))
                Me.cRGB_Cabecera_Grid = (IIf(IsDBNull(dr("c18")), 0, dr("c18")))

                Me.cRGB_Color_Letra_Boton_Panel = (IIf(IsDBNull(dr("c19")), 0, dr("c19")))


                Me.cRGB_Color_Foco_Grid = (IIf(IsDBNull(dr("c20")), 0, dr("c20")))
                Me.cRGB_Campo3 = (IIf(IsDBNull(dr("c21")), 0, dr("c21")))
                Me.cRGB_Campo4 = (IIf(IsDBNull(dr("c22")), 0, dr("c22")))

            End If
            dr.Close()

        Catch ex As Exception

        End Try
        If Not dr Is Nothing Then dr.Close()
    End Sub

    ''' <summary>
    ''' Returns False when usr_rest_bd has any row for this user, form and db key whose rest_text
    ''' contains "modificar", and True otherwise. Example: llamador "ABC-Form_Principal" queries
    ''' user "ABC" with form "Form_Principal", whatever formulario was passed in.
    ''' </summary>
    Public Function ObtenerRestriccionModificar(ByVal formulario As String) As Boolean
        Dim btnReamente As Boolean = True
        Dim usuario As String = llamador
        ' Both sides are lower-cased, so any casing of Form_Principal inside llamador forces the
        ' form name.
        If LCase(llamador).Contains(LCase("Form_Principal")) Then
            formulario = "Form_Principal"
        End If
        ' Only the piece before the first '-' is kept; a llamador with no '-' is used whole as the
        ' user.
        If llamador.Contains("-") Then
            usuario = llamador.Split("-"c)(0)
        End If
        Dim sql As String = "SELECT * FROM usr_rest_bd WHERE rest_text like '%modificar%' and USR='" & Replace(usuario, "'", "''") & "' and form='" & Replace(formulario, "'", "''") & "'" &
                            " and (db='" & Replace(disco & proc, "'", "''") & "')"
        Dim cBD As New ConexionBD(Conexion)
        Dim drr As DataTableReader = cBD.ConsultaBD_DataTableReader(sql)
        If drr.Read Then
            btnReamente = False
        End If
        drr.Close()
        Return btnReamente
    End Function

    ''' <summary>
    ''' Collects every Rest_Text for the user, form and db key. It does not force Form_Principal
    ''' itself; ColorearFormulario does that before calling. An empty result means no control is
    ''' disabled.
    ''' </summary>
    Private Function ObtenerRestricciones(ByVal formulario As String) As List(Of String)
        Dim cnDenegada As New List(Of String)
        Dim usuario As String = llamador
        If llamador.Contains("-") Then
            usuario = llamador.Split("-"c)(0)
        End If
        Dim sql As String = "SELECT Rest_Text FROM usr_rest_bd WHERE USR='" & Replace(usuario, "'", "''") & "' and form='" & Replace(formulario, "'", "''") & "'" &
                            " and (db='" & Replace(disco & proc, "'", "''") & "')"
        Dim cBD As New ConexionBD(Conexion)
        Dim drr As DataTableReader = cBD.ConsultaBD_DataTableReader(sql)
        While drr.Read
            ' The values are later matched to control names with List.Contains, an exact,
            ' case-sensitive comparison.
            cnDenegada.Add(drr.Item("Rest_Text"))
        End While

        drr.Close()
        Return cnDenegada
    End Function

    ''' <summary>
    ''' The order of steps matters: restrictions and colors are loaded before the walk because both
    ''' painting methods read campos_restringir and the color fields. For each top-level control,
    ''' its children are painted first through colorearConFormHijo at level 2, then the control
    ''' itself gets a color chosen by its type and name.
    ''' </summary>
    Public Sub ColorearFormulario(ByRef form As Form)
        Dim ctrl As Control
        Dim cForm As String = form.Name


        If LCase(llamador).Contains(LCase("Form_Principal")) Then
            cForm = "Form_Principal"
        End If
        ' campos_restringir is replaced on every call, so restrictions read for a previous form do
        ' not carry over.
        campos_restringir = ObtenerRestricciones(cForm)


        ' The scheme number is looked up on every call, so a change stored by AumentarIndicecol
        ' shows on the next repaint.
        obtenerColores(ObtenerIndicecol())

        Dim RGB_Subcadena(3) As String
        Dim RGB_SubCadena_Aux(3) As String
        ' The button border color is split once here and shared by every top-level button.
        RGB_SubCadena_Aux = Split(cRGB_MarcoBoton, ";")

        For Each ctrl In form.Controls
            ' Inside the loop an exception moves execution to the next statement instead of ending
            ' the walk; On Error GoTo 0 at the end of each pass switches this off until the next
            ' iteration turns it on again.
            On Error Resume Next
            ' Controls named PictureBox1, btnCerrar or btnAyuda are not descended into, although
            ' they are still colored themselves below.
            If (ctrl.Name <> "PictureBox1") And (ctrl.Name <> "btnCerrar") And (ctrl.Name <> "btnAyuda") Then
                If ctrl.HasChildren = True Then
                    ' Nested containers start at level 2, so a panel placed directly on the form
                    ' gets cRGB_VentanaPadre while a panel inside it gets cRGB_Fondo2.
                    colorearConFormHijo(ctrl, 2)

                End If
            End If
            'pintado de ventanas hijas y por tanto de los subformularios

            If ctrl.Tag.ToString.Contains("NOPROCESAR") = False Then
                ' This block runs only for controls whose Tag lacks NOPROCESAR, and covers
                ' coloring, disabling and the logo load; the caption collection after it runs
                ' regardless.
                If TypeOf ctrl Is Panel Or TypeOf ctrl Is GroupBox Then
                    ' A container whose name contains "buscadores", in any casing, takes the
                    ' cRGB_Barras color instead of the window color.
                    If InStr(1, LCase(ctrl.Name), "buscadores") > 0 Then
                        RGB_Subcadena = Split(cRGB_Barras, ";")
                    Else
                        RGB_Subcadena = Split(cRGB_VentanaPadre, ";")
                    End If


                ElseIf TypeOf ctrl Is TextBox Or TypeOf ctrl Is ComboBox Or
                        TypeOf ctrl Is ProgressBar Or TypeOf ctrl Is MaskedTextBox _
                        Or TypeOf ctrl Is NumericUpDown Then
                    ' Input controls take cRGB_texto1 as their back color in the general case
                    ' below.
                    RGB_Subcadena = Split(cRGB_texto1, ";")
                ElseIf TypeOf ctrl Is ListBox Then
                    RGB_Subcadena = Split(cRGB_Fondo_Lista, ";")
                ElseIf TypeOf ctrl Is Label Or TypeOf ctrl Is CheckBox Or
                        TypeOf ctrl Is RadioButton Or TypeOf ctrl Is TrackBar Then
                    RGB_Subcadena = Split(cRGB_texto2, ";")
                ElseIf TypeOf ctrl Is Button Then

                    ' Four button names get their own colors; every other button takes
                    ' cRGB_ColorBoton.
                    If ctrl.Name = "btnAceptar" Then
                        RGB_Subcadena = Split(cRGB_Zoom3, ";")
                    ElseIf ctrl.Name = "btnAnadir" Then
                        RGB_Subcadena = Split(cRGB_Zoom5, ";")

                    ElseIf (ctrl.Name = "btnGrabar") Then

                        RGB_Subcadena = Split(cRGB_Zoom6, ";")
                    ElseIf (ctrl.Name = "btnSalir") Then

                        RGB_Subcadena = Split(cRGB_Zoom7, ";")
                    Else
                        RGB_Subcadena = Split(cRGB_ColorBoton, ";")
                    End If
                    ' Buttons are re-enabled on every pass and disabled only when their Name is in
                    ' campos_restringir, so a removed restriction takes effect on the next
                    ' repaint.
                    ctrl.Enabled = True
                    If Me.campos_restringir.Contains(ctrl.Name) Then
                        ctrl.Enabled = False
                    End If
                End If

                If TypeOf ctrl Is DateTimePicker Then

                    ' Date pickers are only disabled here and are never re-enabled by this code.
                    If Me.campos_restringir.Contains(ctrl.Name) Then
                        ctrl.Enabled = False
                    End If

                End If

                ' The string chosen above becomes ForeColor for labels and check controls, and
                ' BackColor in the general branch below.
                If TypeOf ctrl Is Label Then
                    ctrl.ForeColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                ElseIf TypeOf ctrl Is CheckBox Or TypeOf ctrl Is RadioButton Or
                TypeOf ctrl Is TrackBar Then
                    ' A transparent back color lets the container's color show behind the text.
                    ctrl.BackColor = Color.Transparent
                    ctrl.ForeColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))
                ElseIf TypeOf ctrl Is DataGridView Then

                    Dim c As DataGridView = CType(ctrl, DataGridView)


                    ' Grids ignore the type-based choice and use three fields of their own, with
                    ' selected text forced to black.
                    RGB_Subcadena = Split(cRGB_ZoomFondo, ";")
                    c.BackgroundColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    RGB_Subcadena = Split(cRGB_Cabecera_Grid, ";")
                    c.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    RGB_Subcadena = Split(cRGB_Color_Foco_Grid, ";")
                    c.DefaultCellStyle.SelectionBackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))
                    c.DefaultCellStyle.SelectionForeColor = Color.Black

                ElseIf TypeOf ctrl Is MonthCalendar Then

                    Dim c As MonthCalendar = CType(ctrl, MonthCalendar)
                    RGB_Subcadena = Split(cRGB_texto1, ";")
                    c.BackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    RGB_Subcadena = Split(cRGB_Barras, ";")
                    c.TitleBackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))


                ElseIf TypeOf ctrl Is PictureBox Then

                    ' Picture boxes stay transparent so the container color shows around the
                    ' image.
                    ctrl.BackColor = Color.Transparent

                Else

                    ctrl.BackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    If TypeOf ctrl Is Button Then
                        Dim btn As Button = CType(ctrl, Button)
                        ' The border color from cRGB_MarcoBoton appears only when the button's
                        ' FlatStyle is Flat; the text color comes from cRGB_Color_Letra_Boton.
                        btn.FlatAppearance.BorderColor = Color.FromArgb(RGB_SubCadena_Aux(0), RGB_SubCadena_Aux(1), RGB_SubCadena_Aux(2))
                        RGB_Subcadena = Split(cRGB_Color_Letra_Boton, ";")
                        btn.ForeColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    ElseIf TypeOf ctrl Is PictureBox Then 'no colorear
                        ctrl.BackColor = Color.Transparent

                    End If

                End If

                If TypeOf ctrl Is PictureBox Then
                    ' Only a PictureBox named BtnLogo loads the logo. Its image is cleared first,
                    ' then the file named in the first Configuracion row's Logo column is loaded
                    ' from the Imagenes folder under the start-up path, and only if it exists; a
                    ' missing file leaves the box empty.
                    If ctrl.Name = "BtnLogo" Then
                        Dim pb As PictureBox = CType(ctrl, PictureBox)
                        Dim cBD As New ConexionBD(Conexion)
                        pb.Image = Nothing

                        Dim dr As DataTableReader = cBD.ConsultaBD_DataTableReader("SELECT Logo AS BtnLogo FROM Configuracion")
                        If dr.Read Then
                            'Cargar imagen del logo
                            If File.Exists(Application.StartupPath & "\Imagenes/" & dr("BtnLogo")) Then
                                pb.Load(Application.StartupPath & "\Imagenes/" & dr("BtnLogo"))
                            End If
                        End If
                    End If

                End If
            End If


            ' Captions are collected for every top-level control, including those tagged
            ' NOPROCESAR.
            If listaCambioColor Then
                ComprobarControlesAPintar(ctrl)
            End If
            On Error GoTo 0

        Next

        ' Once the whole form has been walked, the collected captions are written in a single
        ' pass.
        If listaCambioColor Then
            ReglasValidacion()
        End If

    End Sub

    ''' <summary>
    ''' Paints the children of contenedor with the same type and name rules as ColorearFormulario,
    ''' except that panels and group boxes take the background for nesting level i. Each child
    ''' container recurses with i + 1 before the child itself is colored, so inner controls are
    ''' painted first. Example: form &gt; Panel A &gt; Panel B &gt; Panel C gives A the window
    ''' color, B cRGB_Fondo2 and C cRGB_Fondo3.
    ''' </summary>
    Private Sub colorearConFormHijo(ByRef contenedor As Control, ByVal i As Integer)
        Dim c As Control
        Dim RGB_Subcadena(3) As String
        Dim RGB_SubCadena_Aux(3) As String
        Dim Cadena As String
        RGB_SubCadena_Aux = Split(cRGB_MarcoBoton, ";")
        Select Case i
            Case 1
                Cadena = cRGB_VentanaPadre
            Case 2
                Cadena = cRGB_Fondo2
            Case 3
                Cadena = cRGB_Fondo3
            Case 4
                Cadena = cRGB_Fondo4
            ' Any level above 4 reuses cRGB_Fondo4, so all deeper containers share one color.
            Case Else
                Cadena = cRGB_Fondo4
        End Select

        For Each c In contenedor.Controls
            ' As in ColorearFormulario, an exception moves on to the next statement, and On Error
            ' GoTo 0 switches this off at the end of each pass.
            On Error Resume Next
            If (c.Name <> "PictureBox1") And (c.Name <> "btnCerrar") And (c.Name <> "btnAyuda") Then
                If c.HasChildren = True Then
                    colorearConFormHijo(c, i + 1)
                End If
            End If
            If c.Tag.ToString.Contains("NOPROCESAR") = False Then
                'PANELES

                If TypeOf c Is Panel Or TypeOf c Is GroupBox Then
                    If InStr(1, LCase(c.Name), "buscadores") > 0 Then
                        RGB_Subcadena = Split(cRGB_Barras, ";")
                    Else
                        ' Cadena holds the level color chosen before the loop.
                        RGB_Subcadena = Split(Cadena, ";")
                    End If


                ElseIf TypeOf c Is TextBox Or TypeOf c Is ComboBox Or
                        TypeOf c Is ProgressBar Or TypeOf c Is MaskedTextBox _
                        Or TypeOf c Is NumericUpDown Then
                    RGB_Subcadena = Split(cRGB_texto1, ";")
                ElseIf TypeOf c Is ListBox Then
                    RGB_Subcadena = Split(cRGB_Fondo_Lista, ";")
                ElseIf TypeOf c Is Label Or TypeOf c Is CheckBox Or
                        TypeOf c Is RadioButton Or TypeOf c Is TrackBar Then
                    RGB_Subcadena = Split(cRGB_texto2, ";")
                ElseIf TypeOf c Is Button Then

                    If c.Name = "btnAceptar" Then
                        RGB_Subcadena = Split(cRGB_Zoom3, ";")
                    ElseIf c.Name = "btnAnadir" Then
                        RGB_Subcadena = Split(cRGB_Zoom5, ";")
                    ElseIf (c.Name = "btnGrabar") Then

                        RGB_Subcadena = Split(cRGB_Zoom6, ";")
                    ElseIf (c.Name = "btnSalir") Then
                        RGB_Subcadena = Split(cRGB_Zoom7, ";")
                    Else
                        RGB_Subcadena = Split(cRGB_ColorBoton, ";")
                    End If
                    ' Each button is re-enabled and then disabled again if its Name is among the
                    ' restrictions, matching the top-level rule.
                    c.Enabled = True
                    If Me.campos_restringir.Contains(c.Name) Then
                        c.Enabled = False
                    End If

                End If
                If TypeOf c Is DateTimePicker Then

                    If Me.campos_restringir.Contains(c.Name) Then
                        c.Enabled = False
                    End If

                End If
                If TypeOf c Is Label Then
                    c.ForeColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                ElseIf TypeOf c Is CheckBox Or TypeOf c Is RadioButton Or
                TypeOf c Is TrackBar Then
                    c.BackColor = Color.Transparent
                    c.ForeColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))
                ElseIf TypeOf c Is DataGridView Then
                    Dim dg As DataGridView = CType(c, DataGridView)


                    RGB_Subcadena = Split(cRGB_ZoomFondo, ";")
                    dg.BackgroundColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    RGB_Subcadena = Split(cRGB_Cabecera_Grid, ";")
                    dg.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    RGB_Subcadena = Split(cRGB_Color_Foco_Grid, ";")
                    dg.DefaultCellStyle.SelectionBackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))
                    dg.DefaultCellStyle.SelectionForeColor = Color.Black

                ElseIf TypeOf c Is MonthCalendar Then

                    Dim cm As MonthCalendar = CType(c, MonthCalendar)
                    RGB_Subcadena = Split(cRGB_texto1, ";")
                    cm.BackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    RGB_Subcadena = Split(cRGB_Barras, ";")
                    cm.TitleBackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))


                ElseIf TypeOf c Is PictureBox Then

                    c.BackColor = Color.Transparent

                Else

                    ' Controls not handled above, including text boxes, list boxes and buttons,
                    ' receive the chosen color as BackColor.
                    c.BackColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    If TypeOf c Is Button Then
                        Dim btn As Button = CType(c, Button)
                        btn.FlatAppearance.BorderColor = Color.FromArgb(RGB_SubCadena_Aux(0), RGB_SubCadena_Aux(1), RGB_SubCadena_Aux(2))
                        RGB_Subcadena = Split(cRGB_Color_Letra_Boton, ";")
                        btn.ForeColor = Color.FromArgb(RGB_Subcadena(0), RGB_Subcadena(1), RGB_Subcadena(2))

                    End If

                End If

                If TypeOf c Is PictureBox Then
                    ' The logo is loaded the same way as for a top-level BtnLogo, so a logo nested
                    ' in a panel is found too.
                    If c.Name = "BtnLogo" Then
                        Dim pb As PictureBox = CType(c, PictureBox)
                        Dim cBD As New ConexionBD(Conexion)
                        pb.Image = Nothing
                        Dim dr As DataTableReader = cBD.ConsultaBD_DataTableReader("SELECT Logo AS BtnLogo FROM Configuracion")
                        If dr.Read Then
                            'Cargar imagen del logo
                            If File.Exists(Application.StartupPath & "\Imagenes/" & dr("BtnLogo")) Then
                                pb.Load(Application.StartupPath & "\Imagenes/" & dr("BtnLogo"))
                            End If
                        End If
                    End If

                End If
            End If

            If listaCambioColor Then
                ComprobarControlesAPintar(c)
            End If
            On Error GoTo 0
        Next

    End Sub

    ''' <summary>
    ''' Moves this db key to the next scheme. The number of ParametrosAplicacion rows with
    ''' cAPLICACION 'COLORES' sets the cycle length, and the current number wraps to 0 before 1 is
    ''' added. Example: with 5 such rows, 2 becomes 3 and 5 becomes 1; the new number is used on the
    ''' next ColorearFormulario call.
    ''' </summary>
    Public Sub AumentarIndicecol()
        Dim procedimiento As String
        Dim cm As New OleDbCommand
        Dim dr As DataTableReader = Nothing
        Dim NumeroColor As Integer = 1
        Dim numeroPosicionConfigurada As Integer = ObtenerIndicecol()
        Try

            procedimiento = "SELECT count(*) FROM ParametrosAplicacion WHERE (cAPLICACION = 'COLORES')"
            Dim da As New OleDb.OleDbDataAdapter(procedimiento, Conexion)
            Dim dt As New DataTable
            da.Fill(dt)
            dr = dt.CreateDataReader
            If dr.Read Then
                NumeroColor = dr.GetValue(0)
            End If


            ' Using >= means a number larger than the count, such as 7 with 5 rows, also wraps
            ' back to 1.
            If numeroPosicionConfigurada >= NumeroColor Then
                numeroPosicionConfigurada = 0
            End If

            procedimiento = "UPDATE ParametrosAplicacion SET grupo='" & numeroPosicionConfigurada + 1 & "' WHERE " &
            "(cAPLICACION = 'COLORES') AND db='" & Replace(disco & proc, "'", "''") & "'"
            ' ExecuteNonQuery, unlike Fill, needs Conexion to be open already. Any failure is
            ' swallowed and the stored number stays as it was. Only rows whose db equals the key
            ' change, so a key with no row of its own gets no new number.
            cm = New OleDbCommand(procedimiento, Conexion)
            cm.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        If Not cm Is Nothing Then cm.Dispose()
        If Not dr Is Nothing Then dr.Close()
    End Sub

#Region "listaCampos"

    ''' <summary>
    ''' Feeds captions to ListaCampos. The listed combo box names contribute nothing, a DataGridView
    ''' contributes each non-empty column header, and any other control contributes its Text when
    ''' that is not empty.
    ''' </summary>
    Private Sub ComprobarControlesAPintar(ctrl As Control)

        If ctrl.Name = "cb_ecte" Or
                ctrl.Name = "cb_eprv" Or
                ctrl.Name = "cb_CodigoTributo" Or
                ctrl.Name = "cb_cOrder" Or
                ctrl.Name = "cb_ESubfamilia" Or
                ctrl.Name = "cb_ccta" Or
                ctrl.Name = "cb_mpais" Or
                ctrl.Name = "cb_mpais2" Or
                ctrl.Name = "cb_dper" Or
                ctrl.Name = "cb_eperson" Or
                ctrl.Name = "cb_vcar" _
                            Then
        ElseIf TypeOf ctrl Is DataGridView Then


            Dim c As New DataGridView
            c = CType(ctrl, DataGridView)
            For Each Columna As DataGridViewColumn In c.Columns
                If Columna.HeaderText.Length > 0 Then
                    ListaCampos(Columna.HeaderText)
                End If
            Next


        ElseIf ctrl.Text.Length > 0 Then
            ListaCampos(ctrl.Text)

        End If
    End Sub
    ''' <summary>
    ''' Keeps a caption only if it is longer than one character and the regex finds, in its
    ''' lower-cased form, a single-quoted c followed by digits.
    ''' </summary>
    Private Sub ListaCampos(ByVal cadena As String)
        If cadena.Length > 1 Then
            Dim rx As New Regex("'c[0-9][0-9]*'")
            Dim mc As MatchCollection = rx.Matches(LCase(cadena))
            If mc.Count > 0 Then
                Me.ListaElementosNoColorear.Add(cadena)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes each collected caption to Validar with consecutive CODREG values that follow the
    ''' current maximum: with MAX 41 the first new caption gets 42, and an empty table, whose MAX is
    ''' null, starts at 1. Captions already present as NEMO are skipped without using up a code, so
    ''' a repeated caption is inserted once.
    ''' </summary>
    Private Sub ReglasValidacion()
        On Error Resume Next
        Dim i As Long = 1
        Dim s As String

        Dim cBD As New ConexionBD(Conexion)
        Dim dr As DataTableReader = cBD.ConsultaBD_DataTableReader("SELECT MAX(CODREG) AS MAXIMO FROM VALIDAR")
        If dr.Read Then
            i = IIf(IsDBNull(dr("MAXIMO")), 0, dr("MAXIMO"))
            i += 1
        End If
        dr.Close()
        For Each s In Me.ListaElementosNoColorear
            If s.Length > 1 Then
                ' Text longer than 255 characters is cut to its first 255 before the lookup and
                ' the insert.
                If s.Length > 255 Then
                    s = s.Substring(0, 255)
                End If
                If s.Contains("'") Then
                    s = s.Replace("'", "''")
                End If
                dr = cBD.ConsultaBD_DataTableReader("SELECT NEMO FROM Validar WHERE NEMO ='" & s & "'")
                If dr.Read = False Then

                    dr.Close()
                    cBD.GrabacionBD("INSERT INTO Validar (CODREG,NEMO) VALUES (" & i & ",'" & s & "')")

                    i = i + 1
                End If
            End If
        Next
        ' Turning the flag off stops caption collection and this method from running on later
        ' repaints by this instance.
        Me.listaCambioColor = False

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Returns True and inserts a usr_colores row the first time the full llamador is seen, and
    ''' False on every later call. Unlike the restriction queries, it keeps the text after '-'.
    ''' </summary>
    Private Function ComprobarUsuarioNuevo() As Boolean
        Dim esNuevo As Boolean = True
        Dim cBD As New ConexionBD(Conexion)
        Dim drr As DataTableReader = cBD.ConsultaBD_DataTableReader("SELECT USR FROM usr_colores WHERE USR='" & Replace(llamador, "'", "''") & "'")
        If drr.Read Then
            esNuevo = False
        Else
            cBD.GrabacionBD("INSERT INTO usr_colores (USR) VALUES ('" & Replace(llamador, "'", "''") & "')")
        End If
        drr.Close()
        Return esNuevo
    End Function
#End Region

End Class
