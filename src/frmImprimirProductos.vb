' Shows a borderless pop-up that loads one product's name, reference and price plus the shop
' currency, lists the label layouts stored in the ETIQUETAS table, and prints the requested number
' of labels on the printer named by the chosen layout. Construction wires up the database
' connection, position, controls and optional translation; Load then collapses the window so
' tmrAbrir can slide it open from its bottom edge. Picking a layout in cmbEtiquetas builds
' etiquetaSeleccionada, which the Button1 click handler requires before choosing one of three
' PrintPage handlers by printer type and column count. After a print the shared instance is
' cleared and tmrCerrar slides the window shut and closes it. Product data, layout and quantity
' live in form fields that the print handlers read directly.
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Printing

Public Class frmImprimirProductos
    ''' <summary>
    ''' cnn1 is the shop database used for every product, currency and layout query; cnInformes is
    ''' only created by AbroConexionInformes and points at the local configuration file.
    ''' </summary>
    Dim cnn1, cnInformes As OleDbConnection
    Dim nombreBD As String
    Dim idioma1 As Idiomas
    Dim _redim As Redimensionar
    Dim _col As Colorear
    Dim dirDisco As String
    Dim dirProcesador As String
    Dim Old_Width, old_height As Double
    Dim connectionString As String
    Dim cambioIdioma As String
    Dim linwinprincipal As Long
    ''' <summary>
    ''' codigolista1 is reset to 0 after each successful print.
    ''' </summary>
    Public codigolista, codigolista1 As Integer
    Dim miDir As String = ""
    ''' <summary>
    ''' Set together with miDir when the connection string mentions a driver or provider, checked
    ''' case-insensitively.
    ''' </summary>
    Dim esAccess As Boolean = False
    ''' <summary>
    ''' Single shared window handed out by Instance; it is set back to Nothing after a print so that
    ''' the next Instance call builds a fresh form.
    ''' </summary>
    Private Shared _instancia As frmImprimirProductos
    Dim codProducto As Integer
    Dim miconexion As ConexionBD
    Dim Cantidad As Long = 0
    Dim nombreEtiqueta As String
    ''' <summary>
    ''' Layout loaded by CargarEtiquetas for the selected combo entry; Nothing until a layout has
    ''' been chosen, which the Button1 handler checks before printing.
    ''' </summary>
    Dim etiquetaSeleccionada As Etiqueta
    Dim columnas As Integer = 1
    Dim filasEtiquetas As Integer = 0
    ''' <summary>
    ''' Number of labels to print, parsed from the quantity box just before printing and used as the
    ''' loop bound in every PrintPage handler.
    ''' </summary>
    Dim CantidadEtiqs As Integer = 0
    Dim verCodigoBarras As String
    Friend posicionVentana As Point
    Friend tamanoVentana As Size
    ''' <summary>
    ''' Printer type text read from the layout row; the Button1 handler compares it with exact
    ''' upper-case strings to choose the print path.
    ''' </summary>
    Dim tipo_impresora As String = ""
    ''' <summary>
    ''' Running count of labels drawn, incremented once per label by every PrintPage handler and
    ''' never reset here, so it keeps growing across prints in the same form.
    ''' </summary>
    Dim etiquetasDibujadas As Integer = 0
    Dim moneda As String = ""
    ''' <summary>
    ''' Comma-separated list of decimal character codes handed to CortarTicket after some print
    ''' paths.
    ''' </summary>
    Dim secCierreCaja As String
    ''' <summary>
    ''' Product fields filled by CargarDatosProducto and read by the PrintPage handlers; they start
    ''' empty and keep their last values if a lookup finds no row.
    ''' </summary>
    Dim referencia As String = ""
    Dim nombre As String = ""
    Dim colorProducto As String = ""
    Dim tallaProducto As String = ""
    Dim pvp As String = ""
    ''' <summary>
    ''' Target height and top of the window, saved in Load before the window is collapsed; tmrAbrir
    ''' grows back towards them.
    ''' </summary>
    Dim altoVentanaAbierta As Integer
    Dim topVentanaAbierta As Integer

    ''' <summary>
    ''' Constructor de la clase
    ''' </summary>
    ''' <param name="conexion"></param>
    ''' <param name="disco"></param>
    ''' <param name="proc"></param>
    ''' <param name="tamaño"></param>
    Public Sub New(conexion As OleDbConnection, disco As String, proc As String, tamaño As Redimensionar, idiomaTrad As String, ByVal posicion As Point, ByVal dimensiones As Size, _codProducto As Integer)
        ' The connection is shared with the caller rather than opened here, and ConexionBD wraps
        ' it for all later queries.
        cnn1 = conexion
        miconexion = New ConexionBD(cnn1) 'instancio mi conexion
        dirDisco = disco
        dirProcesador = proc
        _redim = tamaño
        cambioIdioma = idiomaTrad
        connectionString = dirDisco & dirProcesador
        codProducto = _codProducto
        ' The steps run in order because obtenerNombreBD needs cnn1, CambiarTamaño needs _redim,
        ' and RellenoIdiomas needs the controls that lanzarPrincipal creates through
        ' InitializeComponent.
        AbroConexionInformes()
        nombreBD = obtenerNombreBD()
        _redim.CambiarTamaño(Me, Me.Width, Me.Height, dimensiones.Width, dimensiones.Height, False)
        ' The designer sets StartPosition to Manual, so Windows keeps these coordinates when the
        ' form is shown.
        Me.Top = posicion.Y
        Me.Left = posicion.X
        lanzarPrincipal()
        ' Runs after lanzarPrincipal so the translation finds the controls already built.
        RellenoIdiomas()
        linwinprincipal = -1
        ' LCase makes the match case-insensitive, so "Provider=" and "provider=" both count.
        If LCase(miconexion._conexion.ConnectionString).Contains("driver") Or LCase(miconexion._conexion.ConnectionString).Contains("provider") Then
            esAccess = True
            miDir = "0_DIA"
        End If
    End Sub
    ''' <summary>
    ''' Constructor de la clase
    ''' </summary>
    Public Sub New()
        ' Without arguments the disk and processor strings come from the local configuration file,
        ' and the connection comes from ConexionBD.AbrirConexion instead of the caller; no
        ' translation, resizing or positioning is applied on this path.
        ObtenerDisco_Procesador(dirDisco, dirProcesador)
        connectionString = dirDisco & dirProcesador
        AbroConexionInformes()
        miconexion = ConexionBD.AbrirConexion
        cnn1 = miconexion._conexion
        nombreBD = obtenerNombreBD()
        ' Redimensionar is built here from the same connection because no caller supplies one on
        ' this path.
        _redim = New Redimensionar(cnn1, dirDisco, dirProcesador)
        lanzarPrincipal()
        If LCase(miconexion._conexion.ConnectionString).Contains("driver") Or LCase(miconexion._conexion.ConnectionString).Contains("provider") Then
            esAccess = True
            miDir = "0_DIA"
        End If
    End Sub

    ''' <summary>
    ''' Obtengo la instancia de la ventana
    ''' </summary>
    Public Shared ReadOnly Property Instance(conexion As OleDbConnection, disco As String, proc As String, tamaño As Redimensionar, idiomaTrad As String, ByVal posicion As Point, ByVal dimensiones As Size, _codProducto As Integer) As frmImprimirProductos
        Get
            ' First call, or a call after the window was closed, creates the window with the given
            ' arguments; later calls only bring the open window forward and ignore every argument,
            ' including a different product code.
            If _instancia Is Nothing OrElse _instancia.IsDisposed Then
                _instancia = New frmImprimirProductos(conexion, disco, proc, tamaño, idiomaTrad, posicion, dimensiones, _codProducto)
            Else
                _instancia.Activate()
            End If
            Return _instancia
        End Get
    End Property

    ''' <summary>
    ''' Obtengo el tipo de disco y procesador
    ''' </summary>
    ''' <param name="disco">String</param>
    ''' <param name="procesador">String</param>
    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        ' Both ByRef outputs are cleared first, so they stay empty when the configuration table
        ' has no row.
        disco = ""
        procesador = ""
        ' The configuration file sits next to the executable, so the path follows
        ' Application.StartupPath wherever the program is installed.
        Dim Connst As String = "Data Source=" & Application.StartupPath & "\micoco.io"
        Dim Cnetx As New OleDbConnection(Connst)
        Cnetx.Open()
        Dim miConet As New ConexionBD(Cnetx)
        ' Only the first row of configuraciondd is read; its dir and tipo1 columns become the disk
        ' and processor strings.
        Dim valor As DataTableReader = miConet.ConsultaBD_DataTableReader("select dir,tipo1 from configuraciondd limit 1")
        If valor.Read = True Then
            disco = valor("dir")
            procesador = valor("tipo1")
        End If
        ' The connection is closed before returning; the reader is left to be released with it.
        Cnetx.Close()
    End Sub
    ''' <summary>
    ''' Lanzo las funciones iniciales de la ventana
    ''' </summary>
    Public Sub lanzarPrincipal()
        InitializeComponent()
        ' The colouring key joins the assembly name and the form's full type name, so each form
        ' gets its own colour settings.
        _col = New Colorear(cnn1, dirDisco, dirProcesador, Reflection.Assembly.GetExecutingAssembly.GetName.Name & "." & Me.GetType.ToString)
        _col.ColorearFormulario(Me)
        ' Old_Width and old_height capture the size right after the controls are built.
        Old_Width = Me.Width
        old_height = Me.Height
    End Sub


    ''' <summary>
    ''' Abro la conexion para informes
    ''' </summary>
    Public Sub AbroConexionInformes()
        ' The connection is only created, not opened; the same configuration file path is used as
        ' in ObtenerDisco_Procesador.
        Dim Connst As String = "Data Source=" & Application.StartupPath & "\micoco.io"
        cnInformes = New OleDbConnection(Connst)
    End Sub

    ''' <summary>
    ''' Obtengo el nombre de la BD
    ''' </summary>
    ''' <returns>String</returns>
    Public Function obtenerNombreBD() As String
        ' The name is the file name of the data source up to its first dot, upper-cased; for
        ' example a DataSource of C:\datos\tienda.mdb gives TIENDA.
        Dim nombre As String = ""
        'miro si es access mysql
        nombre = Split(IO.Path.GetFileName(cnn1.DataSource), ".")(0)
        ' When the connection string names a driver or provider, the database name reported by the
        ' connection replaces the file-based name.
        If LCase(cnn1.ConnectionString).Contains("driver") Or LCase(cnn1.ConnectionString).Contains("provider") Then
            nombre = cnn1.Database
        End If
        ' Upper-casing lets the Contains checks in CargarDatosProducto and ObtenerMoneda compare
        ' against upper-case names.
        Return UCase(nombre)
    End Function

#Region "Traducir"

    ''' <summary>
    ''' Traduzco los componentes de la pantalla
    ''' </summary>
    Private Sub RellenoIdiomas()

        'Si el idioma es Español no hago nada
        If cambioIdioma = "" Then Exit Sub

        ' Idiomas.TraducirFormulario receives the form itself, so translation happens after every
        ' control exists.
        idioma1 = New Idiomas
        idioma1.TraducirFormulario(cnn1, Me)
    End Sub

#End Region

#Region "Funciones Pantalla"

    ''' <summary>
    ''' Codigo de creacion de pantalla
    ''' </summary>
    Private Sub frmImprimirProductos_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The target top and height are stored before the window is collapsed to zero height with
        ' its top moved down by the full height; the bottom edge stays where it will end up, and
        ' tmrAbrir, enabled in the designer, grows it upwards. For example, top 100 and height 330
        ' become top 430 and height 0.
        topVentanaAbierta = Me.Top
        altoVentanaAbierta = Me.Height
        Me.Height = 0
        Me.Top = Me.Top + altoVentanaAbierta

        ' The background takes the bar colour from Colorear, which lanzarPrincipal has already
        ' created.
        Me.BackColor = _col.ObtenerColor_Barras

        pantallainicial()

    End Sub

    ''' <summary>
    ''' Runs once from Load: currency first, then the list of layouts, then the product row; no
    ''' layout is selected yet, so etiquetaSeleccionada stays Nothing until the user picks one.
    ''' </summary>
    Public Sub pantallainicial()

        ObtenerMoneda()
        CargarComboEtiquetas()
        CargarDatosProducto()

    End Sub

    Public Sub CargarDatosProducto()

        ' Cantidad is reset to 0 on every load of the product.
        Cantidad = 0

        ' The product code is an Integer, so concatenating it cannot inject text into the query.
        Dim Consulta As String = "SELECT NOMBRE,REFERENCIA, PVP FROM ARTICULOS WHERE CODIGO = " & codProducto

        ' For the database names listed here the reference comes from another column aliased as
        ' Referencia, so the reader below always looks up the same names.
        If nombreBD.Contains("QS_A00000548F051") Or nombreBD.Contains("QS_J10421G25I1642") Or nombreBD.Contains("QS_K45783M25L610") Then
            Consulta = "SELECT NOMBRE,COLOR_M as Referencia, PVP FROM ARTICULOS WHERE CODIGO = " & codProducto
        ElseIf nombreBD.Contains("QS_D74400C21169") Or nombreBD.Contains("QS_X53456H52540") Or nombreBD.Contains("QS_Z10479745587") Then
            Consulta = "SELECT NOMBRE, REFARTPROV as Referencia, PVP FROM ARTICULOS WHERE CODIGO = " & codProducto
        End If

        ' Only the first matching row is used; if none matches, nombre, referencia and pvp keep
        ' their previous values, which start empty.
        Dim readerr As DataTableReader = miconexion.ConsultaBD_DataTableReader(Consulta)
        If readerr.Read = True Then
            nombre = readerr("nombre")
            ' A null reference becomes an empty string, which later yields a barcode made only of
            ' the two asterisks.
            referencia = IIf(IsDBNull(readerr("Referencia")), "", readerr("Referencia"))
            pvp = readerr("PVP")

        End If

    End Sub

    ''' <summary>
    ''' Obtengo la moneda original
    ''' </summary>
    Public Sub ObtenerMoneda()

        ' moneda keeps its previous value, empty at first, when EMPRESA has no row or the value is
        ' null.
        Dim conceptos As String = "SELECT MONEDA FROM EMPRESA"
        If nombreBD.Contains("QS_A00000548F051") Or nombreBD.Contains("QS_J10421G25I1642") Or nombreBD.Contains("QS_K45783M25L610") Then
            conceptos = "SELECT MONEDA_BASE as MONEDA FROM EMPRESA"
        End If
        Dim readerr As DataTableReader = miconexion.ConsultaBD_DataTableReader(conceptos)
        If readerr.Read = True Then
            If IsDBNull(readerr("MONEDA")) = False Then
                moneda = readerr("MONEDA")
            End If
        End If
        readerr.Close()
    End Sub

    ''' <summary>
    ''' Relleno Combo con tipos de etiquetas
    ''' </summary>
    Private Sub CargarComboEtiquetas()
        ' Clearing removes the designer's two placeholder entries, so the combo lists only rows
        ' from ETIQUETAS, ordered by CODIGO.
        cmbEtiquetas.Items.Clear()
        Dim tablaal As DataTable = miconexion.ConsultaBD_DataTable("SELECT CODIGO,NOMBRE,COLUMNAS,DISTANCIA_FILAS,DISTANCIA_COLUMNAS FROM ETIQUETAS ORDER BY CODIGO")
        For Each dr As DataRow In tablaal.Rows
            Dim itemText As String = dr("NOMBRE").ToString()
            Dim itemValue As Integer = Convert.ToInt32(dr("CODIGO"))
            ' Each entry carries the layout name for display and its CODIGO as the value that
            ' cmbEtiquetas_SelectedIndexChanged passes to CargarEtiquetas.
            cmbEtiquetas.Items.Add(New ComboBoxItem(itemText, itemValue))
        Next
    End Sub

    ''' <summary>
    ''' Loads one ETIQUETAS row into a new Etiqueta stored in etiquetaSeleccionada and sets
    ''' tipo_impresora; if no row matches, etiquetaSeleccionada and tipo_impresora keep whatever the
    ''' previous selection left.
    ''' </summary>
    Private Sub CargarEtiquetas(ByVal codEtiqueta As Integer)
        Dim tablaal As DataTableReader = miconexion.ConsultaBD_DataTableReader("SELECT * From etiquetas WHERE codigo=" & codEtiqueta & "")

        If tablaal.Read = True Then
            ' A null printer type becomes an empty string, which sends the Button1 handler down
            ' the general paper path.
            tipo_impresora = IIf(IsDBNull(tablaal("tipoImpresora")), "", tablaal("tipoImpresora"))
            Dim lvcodigo As Integer = IIf(IsDBNull(tablaal("CODIGO")), 0, tablaal("CODIGO"))
            Dim lvnombreetiqueta As String = IIf(IsDBNull(tablaal("NOMBRE")), "", tablaal("NOMBRE"))

            ' Each Ver_ column turns a flag on only when its value equals "1"; any other value, or
            ' null, leaves the flag False.
            Dim lvnombre As Boolean = False
            If IsDBNull(tablaal("Ver_Nombre")) = False Then
                If tablaal("Ver_Nombre") = "1" Then lvnombre = True
            End If
            Dim lvnombrenegr As Boolean = False
            If IsDBNull(tablaal("Ver_Nombre_Negrita")) = False Then
                If tablaal("Ver_Nombre_Negrita") = "1" Then lvnombrenegr = True
            End If
            Dim lvnombrecent As Boolean = False
            If IsDBNull(tablaal("Ver_Nombre")) = False Then
                If tablaal("Ver_Nombre") = "1" Then lvnombrecent = True
            End If
            Dim lvtalla As Boolean = False
            If IsDBNull(tablaal("Ver_Talla")) = False Then
                If tablaal("Ver_Talla") = "1" Then lvtalla = True
            End If
            Dim lvtallanegr As Boolean = False
            If IsDBNull(tablaal("Ver_Talla_Negrita")) = False Then
                If tablaal("Ver_Talla_Negrita") = "1" Then lvtallanegr = True
            End If
            Dim lvtallacent As Boolean = False
            If IsDBNull(tablaal("Ver_Talla")) = False Then
                If tablaal("Ver_Talla") = "1" Then lvtallacent = True
            End If
            Dim lvcolor As Boolean = False
            If IsDBNull(tablaal("Ver_Color")) = False Then
                If tablaal("Ver_Color") = "1" Then lvcolor = True
            End If
            Dim lvcolornegr As Boolean = False
            If IsDBNull(tablaal("Ver_Color_Negrita")) = False Then
                If tablaal("Ver_Color_Negrita") = "1" Then lvcolornegr = True
            End If
            Dim lvcolorcent As Boolean = False
            If IsDBNull(tablaal("Ver_Color")) = False Then
                If tablaal("Ver_Color") = "1" Then lvcolorcent = True
            End If
            Dim lvpvp As Boolean = False
            If IsDBNull(tablaal("Ver_pvp")) = False Then
                If tablaal("Ver_pvp") = "1" Then lvpvp = True
            End If
            Dim lvpvpnegr As Boolean = False
            If IsDBNull(tablaal("Ver_pvp_Negrita")) = False Then
                If tablaal("Ver_pvp_Negrita") = "1" Then lvpvpnegr = True
            End If
            Dim lvpvpcent As Boolean = False
            If IsDBNull(tablaal("Ver_pvp")) = False Then
                If tablaal("Ver_pvp") = "1" Then lvpvpcent = True
            End If
            Dim lvcodigobarras As Boolean = False
            If IsDBNull(tablaal("Ver_CodigoBarras")) = False Then
                If tablaal("Ver_CodigoBarras") = "1" Then lvcodigobarras = True
            End If
            ' verCodigoBarras is touched only when the column is not null, so a null value keeps
            ' the setting of the previously selected layout.
            If IsDBNull(tablaal("Ver_CodigoBarras")) = False Then
                If tablaal("Ver_CodigoBarras") = "1" Then
                    verCodigoBarras = "1"
                Else
                    verCodigoBarras = ""
                End If
            End If
            Dim lvcodigobarrasnegr As Boolean = False
            If IsDBNull(tablaal("Ver_CodigoBarras_Negrita")) = False Then
                If tablaal("Ver_CodigoBarras_Negrita") = "1" Then lvcodigobarrasnegr = True
            End If
            Dim lvcodigobarrascent As Boolean = False
            If IsDBNull(tablaal("Ver_CodigoBarras")) = False Then
                If tablaal("Ver_CodigoBarras") = "1" Then lvcodigobarrascent = True
            End If

            Dim lva As Integer = IIf(IsDBNull(tablaal("A")), 0, tablaal("A"))
            Dim lvb As Integer = IIf(IsDBNull(tablaal("B")), 0, tablaal("B"))
            Dim lvc As Integer = IIf(IsDBNull(tablaal("C")), 0, tablaal("C"))
            Dim lvd As Integer = IIf(IsDBNull(tablaal("D")), 0, tablaal("D"))
            Dim lve As Integer = IIf(IsDBNull(tablaal("E")), 0, tablaal("E"))
            Dim lvf As Integer = IIf(IsDBNull(tablaal("F")), 0, tablaal("F"))
            Dim lvfilas As Integer = IIf(IsDBNull(tablaal("FILAS")), 0, tablaal("FILAS"))
            ' A null column count defaults to 1, which makes the Button1 handler use the
            ' single-column PrintPage handler.
            Dim lvcolumnas As Integer = IIf(IsDBNull(tablaal("COLUMNAS")), 1, tablaal("COLUMNAS"))
            Dim lvaltoetiqueta As Integer = IIf(IsDBNull(tablaal("ALTO_ETIQUETA")), 0, tablaal("ALTO_ETIQUETA"))
            Dim lvanchoetiqueta As Integer = IIf(IsDBNull(tablaal("ANCHO_ETIQUETA")), 0, tablaal("ANCHO_ETIQUETA"))
            Dim lvaltopapel As Integer = IIf(IsDBNull(tablaal("ALTO_PAPEL")), 0, tablaal("ALTO_PAPEL"))
            Dim lvanchopapel As Integer = IIf(IsDBNull(tablaal("ANCHO_PAPEL")), 0, tablaal("ANCHO_PAPEL"))
            Dim cImpresora As String = IIf(IsDBNull(tablaal("IMPRESORA")), "", tablaal("IMPRESORA"))
            Dim lvfecha As Date = IIf(IsDBNull(tablaal("FECHA")), DateTime.Now, tablaal("FECHA"))

            ' The Etiqueta is rebuilt on every selection, so etiquetaSeleccionada always reflects the
            ' combo's current entry when one was found.
            etiquetaSeleccionada = New Etiqueta(lvcodigo, lvnombreetiqueta, lvnombre, lvnombrenegr, lvnombrecent, lvtalla, lvtallanegr, lvtallacent, lvcolor, lvcolornegr, lvcolorcent, lvpvp, lvpvpnegr, lvpvpcent,
             lvcodigobarras, lvcodigobarrasnegr, lvcodigobarrascent, lva, lvb, lvc, lvd, lve, lvf, lvfilas, lvcolumnas, lvaltoetiqueta, lvanchoetiqueta, lvaltopapel, lvanchopapel, cImpresora, lvfecha)

        End If

        ' The reader is closed whether or not a row was found.
        tablaal.Close()


    End Sub

    ''' <summary>
    ''' Checks, in order, that a quantity was typed, a layout was chosen and that layout has a
    ''' printer name, showing a message for the first check that fails; only then does it print and
    ''' start the closing animation.
    ''' </summary>
    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If txt_cantidadetiquetas.Text.Length > 0 Then
            If Not IsNothing(etiquetaSeleccionada) Then
                If etiquetaSeleccionada.Impresora.Length > 0 Then

                    ' tipo_impresora must match these strings exactly, including case; an empty or
                    ' unknown type falls through to the general paper path.
                    If tipo_impresora = "CODIGOS DE BARRAS CONECTADAS AL PUERTO USB" Then
                    ElseIf tipo_impresora = "ETIQUETAS" Then
                        ' Val reads the leading number of the text, so "12" gives 12.
                        CantidadEtiqs = Val(txt_cantidadetiquetas.Text)
                        secCierreCaja = "27,100,7"
                        ' Print runs the handler for one page, and the handler never sets
                        ' HasMorePages, so every label is drawn onto that single page.
                        Dim document As PrintDocument = New PrintDocument()
                        document.PrinterSettings.PrinterName = etiquetaSeleccionada.Impresora
                        AddHandler document.PrintPage, AddressOf PrintPageHandler
                        document.Print()
                        'Corto ticket
                        If secCierreCaja.Length > 0 Then
                            ' CortarTicket is always called on this path because secCierreCaja was
                            ' just set to a non-empty list.
                            CortarTicket(etiquetaSeleccionada.Impresora, secCierreCaja, "")
                        End If
                        ' Clearing the shared instance lets Instance build a new window next time,
                        ' while tmrCerrar shrinks and closes this one.
                        _instancia = Nothing
                        codigolista1 = 0
                        tmrCerrar.Enabled = True
                    Else
                        'Imprimo en papel
                        Dim document As PrintDocument = New PrintDocument()
                        CantidadEtiqs = Val(txt_cantidadetiquetas.Text)
                        filasEtiquetas = CantidadEtiqs
                        Dim cantLinEtiqs As Double = filasEtiquetas / 2
                        If Not cantLinEtiqs - CInt(cantLinEtiqs) = 0 Then
                            filasEtiquetas = CantidadEtiqs / 2
                            filasEtiquetas += 1
                        Else
                            filasEtiquetas = CantidadEtiqs / 2
                        End If
                        If tipo_impresora.Length > 0 Then
                            If tipo_impresora = "CODIGOS DE BARRAS" Then
                                secCierreCaja = "27,100,7"
                            End If
                        End If
                        document.PrinterSettings.PrinterName = etiquetaSeleccionada.Impresora
                        ' A layout with exactly two columns uses the two-column handler; every
                        ' other column count, including the default 1, uses the centred
                        ' single-column handler.
                        If etiquetaSeleccionada.Columnas = 2 Then
                            AddHandler document.PrintPage, AddressOf PrintPageHandlerJoyas
                        Else
                            AddHandler document.PrintPage, AddressOf PrintPageHandler_Otros
                        End If
                        document.Print()
                        'Corto ticket
                        If tipo_impresora.Length > 0 Then
                            If tipo_impresora = "CODIGOS DE BARRAS" Then
                                If secCierreCaja.Length > 0 Then
                                    CortarTicket(etiquetaSeleccionada.Impresora, secCierreCaja, "")
                                End If
                            End If
                        End If
                        _instancia = Nothing
                        codigolista1 = 0
                        tmrCerrar.Enabled = True
                    End If
                Else
                    MsgBox("No hay impresora asignada para este tipo de etiquetas.", MsgBoxStyle.Information, "")
                End If
            Else
                MsgBox("Debe seleccionar un tipo de etiqueta a imprimir.", MsgBoxStyle.Information, "")
            End If
        Else
            MsgBox("Debe indicar un número de etiquetas a imprimir.", MsgBoxStyle.Information, "")
            txt_cantidadetiquetas.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Imprimo las etiquetas
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        ' Draws CantidadEtiqs labels stacked down one page; Linea is the running vertical
        ' position, and each label shows, when its layout flag is on, the wrapped name, the price
        ' and the barcode, followed by a dashed separator. Coordinates are in the page's default
        ' units, hundredths of an inch on a printer.
        Dim filaSup As Integer = 0
        Dim fuente As Font = New Font("Courier New", 10, FontStyle.Regular)
        Dim fuente20n As Font = New Font("Courier New", 20, FontStyle.Regular) 'para textos normales
        Dim fuente2 As Font = New Font("Courier New", 30, FontStyle.Bold) 'para el pvp
        'codigos de barras
        Dim fuente10n As Font = New Font("Courier New", 10, FontStyle.Regular) 'para textos normales
        Dim fuente10b As Font = New Font("Courier New", 10, FontStyle.Bold) 'para textos en negrita
        Dim fuente20nb As Font = New Font("Code 39 Barcode", 20, FontStyle.Regular) 'para textos normales
        Dim Linea As Single = 5 'separación respecto a la parte superior de la hoja.
        Dim x As Single = 0
        Dim ctd As Integer = 1
        Dim Linea2 As Single = 5
        Dim Linea1 As Single = 5
        Dim codigobarras As String

        ' ctd runs from 1 to CantidadEtiqs, so a quantity of 0 draws no labels and only the final
        ' dot.
        While ctd <= CantidadEtiqs

            codigobarras = referencia

            Dim precio As String = pvp
            If precio.Length = 0 Then precio = ""
            ' FormatNumber gives two decimals in the current culture and the currency is appended;
            ' for example pvp "12.5" and moneda "EUR" give "12.50 EUR" where the decimal separator
            ' is a point.
            precio = FormatNumber(precio, 2) & " " & moneda

            If etiquetaSeleccionada.Nombre = True Then
                ' The name wraps at 35 characters per line, and the returned value becomes the top
                ' of the next field.
                Linea = DibujarCadenaComoParrafo(ev.Graphics, nombre, fuente20n, x, Linea, 35)
            End If
            If etiquetaSeleccionada.Pvp = True Then
                ev.Graphics.DrawString(precio, fuente2, Brushes.Black, x + 70, Linea)
                Linea += ev.Graphics.MeasureString(precio, fuente2).Height
            End If
            If etiquetaSeleccionada.Codigobarras = True Then
                codigobarras = codigobarras1(codigobarras)
                ' The asterisks are the start and stop characters of Code 39, drawn here with the
                ' font named "Code 39 Barcode".
                codigobarras = "*" & codigobarras & "*"
                ev.Graphics.DrawString(codigobarras, fuente20nb, Brushes.Black, x + 70, Linea)
                Linea += ev.Graphics.MeasureString(codigobarras, fuente20nb).Height
            End If
            ' The separator is drawn only when at least one field is shown, so a layout with none
            ' of these flags adds nothing per label.
            If etiquetaSeleccionada.Nombre = True OrElse etiquetaSeleccionada.Pvp = True OrElse etiquetaSeleccionada.Codigobarras = True Then
                Dim cSep As String = "-----------------------------------------------------------------------------------------"
                ev.Graphics.DrawString(cSep, fuente, Brushes.Black, 0, Linea)
                Linea += ev.Graphics.MeasureString(cSep, fuente).Height
            End If
            x = 0
            ctd += 1
            etiquetasDibujadas += 1
        End While

        ev.Graphics.DrawString(".", fuente20n, Brushes.Black, 0, Linea + 60)

    End Sub

    Private Function DibujarCadenaComoParrafo(ByVal g As Graphics, ByVal texto As String, ByVal fuente As Font, ByVal left As Single, ByVal top As Single, ByVal limite As Integer) As Single

        ' Greedy word wrap: words are added to the current line while the trimmed line stays
        ' within limite characters, then the line is drawn and the next one starts with the word
        ' that did not fit. For example, with limite 35, "CAMISETA ALGODON MANGA LARGA AZUL
        ' MARINO" gives "CAMISETA ALGODON MANGA LARGA AZUL" (33 characters) and "MARINO".
        Dim Pa() As String = texto.Split(" ")
        Dim Sub_frase As String = ""
        Dim Nueva_frase As New List(Of String)

        For Each pal As String In Pa
            If (Sub_frase & " " & pal).Trim.Length <= limite Then
                Sub_frase = Sub_frase & " " & pal
            Else
                Nueva_frase.Add(Sub_frase.Trim)
                ' A single word longer than limite is not split; it gets a line of its own.
                Sub_frase = pal
            End If
        Next

        ' The last partial line is added only if it holds text, so an empty string draws nothing
        ' and the function returns top unchanged.
        If Sub_frase.Trim.Length > 0 Then
            Nueva_frase.Add(Sub_frase.Trim)
        End If

        For Each fr As String In Nueva_frase
            g.DrawString(fr, fuente, Brushes.Black, left, top)
            top += g.MeasureString(fr, fuente).Height
        Next

        ' Returns the position just below the last line drawn, so callers can keep stacking
        ' fields.
        Return top

    End Function

    Public Sub CortarTicket(ByVal impresora As String, ByVal secuencia As String, ByVal puerto As String)

        Dim cval1, cval2, cval3, cval4, cval5 As String
        cval1 = ""
        cval2 = ""
        cval3 = ""
        cval4 = ""
        cval5 = ""

        ' The sequence is split on commas into at most five values; any slot left empty becomes
        ' Val("") = 0, so five characters are always sent.
        If UBound(Split(secuencia, ",")) >= 0 Then cval1 = Split(secuencia, ",")(0)
        If UBound(Split(secuencia, ",")) >= 1 Then cval2 = Split(secuencia, ",")(1)
        If UBound(Split(secuencia, ",")) >= 2 Then cval3 = Split(secuencia, ",")(2)
        If UBound(Split(secuencia, ",")) >= 3 Then cval4 = Split(secuencia, ",")(3)
        If UBound(Split(secuencia, ",")) >= 4 Then cval5 = Split(secuencia, ",")(4)

        ' Each value is read as a decimal number and turned into one character with Chr, and the
        ' five characters go to the printer as a single raw string through RawPrinterHelper.
        RawPrinterHelper.SendStringToPrinter(impresora, Chr(Val(cval1)) & Chr(Val(cval2)) & Chr(Val(cval3)) & Chr(Val(cval4)) & Chr(Val(cval5))) 'corto ticket

    End Sub

    Private Sub AbrirVentanaInforme(ByVal VentanaSeleccionada As String, ByVal tabla As List(Of DatosListados))

        Dim Visor As New frmGrafico
        Visor.tabla = tabla
        Visor.ReportViewer1.LocalReport.ReportEmbeddedResource = VentanaSeleccionada
        Visor.Show()

    End Sub

    'Cuando tengo que rellenas caracteres en los codigos 
    Private Function codigobarras1(ByVal codbar As String) As String

        Dim textoencode As String = codbar
        Dim longitud As Integer = Len(codbar)
        Dim cont As Integer
        For cont = longitud To 6
            textoencode = "" & textoencode
        Next

        Return textoencode

    End Function

    ''' <summary>
    ''' Draws the labels in two columns: odd label numbers go to the left column at x = 0 and even
    ''' ones to the right column at half the paper width. Linea1 and Linea2 are separate vertical
    ''' cursors for the left and right columns, so labels 1, 3 and 5 stack down the left while 2 and
    ''' 4 stack down the right, and every height added to Linea is also added to the cursor of the
    ''' current column.
    ''' </summary>
    Private Sub PrintPageHandlerJoyas(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Dim filaSup As Integer = 0
        Dim fuente9n As Font = New Font("Courier New", 9, FontStyle.Regular) 'para textos normales 
        Dim fuente20n As Font = New Font("Code 39 Barcode", 20, FontStyle.Regular) 'para textos normales 
        Dim fuente20nb As Font = New Font("Code 39 Barcode", 20, FontStyle.Bold) 'para textos en negrita

        Dim Linea As Single = 5 'separación respecto a la parte superior de la hoja.
        Dim x As Single = 0
        Dim ctd As Integer = 1
        Dim Linea2 As Single = 5
        Dim Linea1 As Single = 5
        Dim codigobarras As String

        While ctd <= CantidadEtiqs
            codigobarras = referencia
            'imprimo el nombre del articulo
            If nombre.Length > 17 Then
                ' Truncating writes back to the nombre field, so the name stays cut to 17
                ' characters for any later print in the same window.
                nombre = nombre.Substring(0, 17)
            End If
            Dim conmoneda As String = pvp
            ' The price is printed as stored, without number formatting; for example pvp "12.5"
            ' and moneda "EUR" give "P:12.5 EUR".
            conmoneda = "P:" & conmoneda & " " & moneda

            If ctd Mod 2 = 0 Then
                x = ev.PageSettings.PaperSize.Width / 2
                Linea = Linea2
            Else
                x = 0
                Linea = Linea1
            End If

            If etiquetaSeleccionada.Nombre = True Then

                ev.Graphics.DrawString(nombre, fuente9n, Brushes.Black, x, Linea)
                Linea += ev.Graphics.MeasureString(nombre, fuente9n).Height

                If ctd Mod 2 = 0 Then
                    Linea2 += ev.Graphics.MeasureString(nombre, fuente9n).Height
                Else
                    Linea1 += ev.Graphics.MeasureString(nombre, fuente9n).Height
                End If

            End If
            If etiquetaSeleccionada.Pvp = True Then

                ev.Graphics.DrawString(conmoneda, fuente9n, Brushes.Black, x, Linea)
                Linea += ev.Graphics.MeasureString(conmoneda, fuente9n).Height

                If ctd Mod 2 = 0 Then
                    Linea2 += ev.Graphics.MeasureString(conmoneda, fuente9n).Height
                Else
                    Linea1 += ev.Graphics.MeasureString(conmoneda, fuente9n).Height
                End If

            End If

            If etiquetaSeleccionada.Codigobarras = True Then

                codigobarras = codigobarras1(codigobarras)
                codigobarras = "*" & codigobarras & "*"
                ev.Graphics.DrawString(codigobarras, fuente20n, Brushes.Black, x, Linea)
                Linea += ev.Graphics.MeasureString(codigobarras, fuente20n).Height

                If ctd Mod 2 = 0 Then
                    Linea2 += ev.Graphics.MeasureString(codigobarras, fuente20n).Height
                Else
                    Linea1 += ev.Graphics.MeasureString(codigobarras, fuente20n).Height
                End If

            End If

            If etiquetaSeleccionada.Talla = True Then
                ev.Graphics.DrawString(tallaProducto, fuente9n, Brushes.Black, x, Linea)
                ' When both size and colour are shown they share one line: the size is drawn
                ' without advancing, and the colour block below moves right by the size's width
                ' and then advances.
                If etiquetaSeleccionada.Color = False Then
                    Linea += ev.Graphics.MeasureString(tallaProducto, fuente9n).Height

                    If ctd Mod 2 = 0 Then
                        Linea2 += ev.Graphics.MeasureString(tallaProducto, fuente9n).Height
                    Else
                        Linea1 += ev.Graphics.MeasureString(tallaProducto, fuente9n).Height
                    End If

                End If

            End If
            If etiquetaSeleccionada.Color = True Then
                ' The colour line advances by the height of the size text, which uses the same
                ' font, so both columns keep the same spacing.
                x += ev.Graphics.MeasureString(tallaProducto, fuente9n).Width
                ev.Graphics.DrawString(colorProducto, fuente9n, Brushes.Black, x + 5, Linea)
                Linea += ev.Graphics.MeasureString(tallaProducto, fuente9n).Height
                If ctd Mod 2 = 0 Then
                    Linea2 += ev.Graphics.MeasureString(tallaProducto, fuente9n).Height
                Else
                    Linea1 += ev.Graphics.MeasureString(tallaProducto, fuente9n).Height
                End If
            End If
            ' A dot ends every label and adds one text line of spacing before the next label in
            ' that column.
            ev.Graphics.DrawString(".", fuente9n, Brushes.Black, x, Linea)
            Linea += ev.Graphics.MeasureString(".", fuente9n).Height
            If ctd Mod 2 = 0 Then
                Linea2 += ev.Graphics.MeasureString(".", fuente9n).Height
            Else
                Linea1 += ev.Graphics.MeasureString(".", fuente9n).Height
            End If
            x = 0
            ctd += 1
            etiquetasDibujadas += 1
        End While
        ' The closing dot is placed 50 units below the left column's cursor.
        ev.Graphics.DrawString(".", fuente9n, Brushes.Black, 0, Linea1 + 50)
    End Sub

    ''' <summary>
    ''' Draws the labels in one column, each text centred on the middle of the printable area
    ''' through a centred StringFormat; the name is cut to 35 characters, the price has the "P:"
    ''' prefix, and size and colour share a line to the right of centre.
    ''' </summary>
    Private Sub PrintPageHandler_Otros(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        Dim filaSup As Integer = 0
        Dim fuente As Font = New Font("Courier New", 10, FontStyle.Regular)
        Dim fuenteb As Font = New Font("Courier New", 10, FontStyle.Bold)
        Dim fuente10n As Font = New Font("Courier New", 10, FontStyle.Regular) 'para textos normales 
        Dim fuente10b As Font = New Font("Courier New", 10, FontStyle.Bold) 'para textos en negrita 
        Dim fuente24n As Font = New Font("Code 39 Barcode", 24, FontStyle.Regular) 'para textos normales 
        Dim Linea As Single = 5 'separación respecto a la parte superior de la hoja.
        Dim x As Single = 0
        Dim ctd As Integer = 1
        Dim Linea2 As Single = 5
        Dim Linea1 As Single = 5
        Dim codigobarras As String
        While ctd <= CantidadEtiqs
            codigobarras = referencia
            ' Like the two-column handler, this truncation changes the nombre field itself.
            If nombre.Length > 35 Then nombre = nombre.Substring(0, 35)
            Dim conMoneda As String = pvp
            conMoneda = "P:" & conMoneda & " " & moneda


            If etiquetaSeleccionada.Nombre = True Then
                ' With a centred StringFormat the x given is the centre of the text, so half the
                ' printable width centres it on the page; x is reset to 0 after each field.
                x = ev.PageSettings.PrintableArea.Width / 2
                ev.Graphics.DrawString(nombre, fuente, Brushes.Black, x, Linea, sf)
                x = 0
                Linea += ev.Graphics.MeasureString(nombre, fuente).Height
            End If
            If etiquetaSeleccionada.Pvp = True Then
                x = ev.PageSettings.PrintableArea.Width / 2
                ev.Graphics.DrawString(conMoneda, fuenteb, Brushes.Black, x, Linea, sf)
                x = 0
                Linea += ev.Graphics.MeasureString(conMoneda, fuenteb).Height
            End If

            If etiquetaSeleccionada.Codigobarras = True Then
                codigobarras = codigobarras1(codigobarras)
                codigobarras = "*" & codigobarras & "*"
                x = ev.PageSettings.PrintableArea.Width / 2
                ev.Graphics.DrawString(codigobarras, fuente24n, Brushes.Black, x, Linea, sf)
                x = 0
                Linea += ev.Graphics.MeasureString(codigobarras, fuente24n).Height
            End If

            If etiquetaSeleccionada.Talla = True Then
                x = ev.PageSettings.PrintableArea.Width / 2
                ev.Graphics.DrawString(tallaProducto, fuente10n, Brushes.Black, x + 30, Linea)
                If etiquetaSeleccionada.Color = False Then
                    ' The size or colour line advances the cursor only when either text is
                    ' non-empty, so empty fields leave no blank line.
                    If tallaProducto.Length > 0 Or colorProducto.Length > 0 Then
                        Linea += ev.Graphics.MeasureString(tallaProducto, fuente10n).Height
                    End If
                End If
            End If
            If etiquetaSeleccionada.Color = True Then
                x += ev.Graphics.MeasureString(tallaProducto, fuente10n).Width
                ev.Graphics.DrawString(colorProducto, fuente, Brushes.Black, x + 35, Linea)
                If tallaProducto.Length > 0 Or colorProducto.Length > 0 Then
                    Linea += ev.Graphics.MeasureString(tallaProducto, fuente10n).Height
                End If
            End If

            ' A dot ends each label and adds one line of spacing before the next.
            ev.Graphics.DrawString(".", fuente, Brushes.Black, 0, Linea)
            Linea += ev.Graphics.MeasureString(".", fuente).Height
            x = 0
            ctd += 1
            etiquetasDibujadas += 1
        End While
        ev.Graphics.DrawString(".", fuente, Brushes.Black, 0, Linea + 60)
    End Sub

    ''' <summary>
    '''  Cuando dejo de seleccionar combo de tipos de etiquetas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub cmbEtiquetas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEtiquetas.SelectedIndexChanged
        ' SelectedItem is Nothing when the combo is cleared or nothing is selected, so the layout
        ' is only loaded for a real entry.
        If cmbEtiquetas.SelectedItem IsNot Nothing Then
            Dim elementoSeleccionado As ComboBoxItem = DirectCast(cmbEtiquetas.SelectedItem, ComboBoxItem)
            ' Valor holds the layout's CODIGO, which CargarEtiquetas uses to fetch the row.
            Dim seleccion As Integer = elementoSeleccionado.Valor
            CargarEtiquetas(seleccion)
        End If
    End Sub


#End Region

#Region "formateos textos"


    Private Sub txt_cantidadetiquetas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_cantidadetiquetas.KeyPress
        Dim cp1 As New Comprobaciones
        ' The typed character goes to Comprobaciones.textoSoloNumeros; the box's text is later
        ' read with Val when printing.
        cp1.textoSoloNumeros(e.KeyChar)
    End Sub

#End Region

#Region "Botones"

    ''' <summary>
    ''' Pulso boton Volver
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btn_volver_Click(sender As Object, e As EventArgs) Handles bt_salir_imprimir.Click
        ' Starts the same slide-closed animation used after printing, without printing or clearing
        ' the shared instance.
        tmrCerrar.Enabled = True
    End Sub

#End Region

#Region "Timers"

    Private Sub TimerAbrir_Tick(sender As Object, e As EventArgs) Handles tmrAbrir.Tick
        ' Each 10 ms tick makes the window 5 pixels taller and moves its top up 5 pixels, so the
        ' bottom edge stays put while it opens.
        Me.Height = Me.Height + 5
        Me.Top = Me.Top - 5
        ' The last tick snaps to the saved height and top, which matters when the height is not a
        ' multiple of 5; for example a target of 333 reaches 335 after 67 ticks and is set back to
        ' 333.
        If Me.Height >= altoVentanaAbierta Then
            tmrAbrir.Enabled = False
            Me.Height = altoVentanaAbierta
            Me.Top = topVentanaAbierta
        End If
    End Sub

    Private Sub tmrCerrar_Tick(sender As Object, e As EventArgs) Handles tmrCerrar.Tick

        ' Each tick shrinks the window by 5 pixels and moves its top down by 5, so it closes
        ' towards its bottom edge; a height of 330 reaches 5 after 65 ticks and the form then
        ' closes.
        Me.Height = Me.Height - 5
        Me.Top = Me.Top + 5
        If Me.Height <= 5 Then
            tmrCerrar.Enabled = False
            Me.Close()
        End If
    End Sub

    Private Sub tmrEspera_Tick(sender As Object, e As EventArgs) Handles tmrEspera.Tick
        ' When tmrEspera fires it triggers the same closing path as bt_salir_imprimir.
        btn_volver_Click(sender, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Combo entry pairing a display text with an integer value; overriding ToString makes the
    ''' ComboBox show Texto, since it displays each item's ToString.
    ''' </summary>
    Public Class ComboBoxItem

        Public Sub New(texto As String, valor As Integer)
            Me.Texto = texto
            Me.Valor = valor
        End Sub

        Public Property Texto As String
        Public Property Valor As Integer

        Public Overrides Function ToString() As String
            Return Texto
        End Function

    End Class

    ''' <summary>
    ''' Holds one row of the ETIQUETAS table as loaded by CargarEtiquetas: the visibility, bold and
    ''' centring flag for each field, the grid and paper sizes, and the printer name. The print code
    ''' reads Nombre, Pvp, Codigobarras, Talla, Color, Columnas and Impresora from it.
    ''' </summary>
    Public Class Etiqueta
        ''' <summary>
        ''' The code is kept as a String even though CargarEtiquetas passes an Integer, which the
        ''' implicit conversion turns into its decimal text.
        ''' </summary>
        Private _codigo As String
        Private _nombreetiqueta As String
        Private _nombre As Boolean
        Private _nombre_negrita As Boolean
        Private _nombre_centrado As Boolean
        Private _talla As Boolean
        Private _talla_negrita As Boolean
        Private _talla_centrado As Boolean
        Private _color As Boolean
        Private _color_negrita As Boolean
        Private _color_centrado As Boolean
        Private _pvp As Boolean
        Private _pvp_negrita As Boolean
        Private _pvp_centrado As Boolean
        Private _codigobarras As Boolean
        Private _codigobarras_negrita As Boolean
        Private _codigobarras_centrado As Boolean
        Private _a As Integer
        Private _b As Integer
        Private _c As Integer
        Private _d As Integer
        Private _e As Integer
        Private _f As Integer
        Private _filas As Integer
        ''' <summary>
        ''' Columnas equal to 2 selects the two-column print handler; any other value selects the
        ''' centred single-column one.
        ''' </summary>
        Private _columnas As Integer
        Private _altoetiqueta As Integer
        Private _anchoetiqueta As Integer
        Private _altopapel As Integer
        Private _anchopapel As Integer
        ''' <summary>
        ''' Printer name given to PrintDocument and to CortarTicket; the Button1 handler refuses to
        ''' print when it is empty.
        ''' </summary>
        Private _impresora As String
        Private _fecha As DateTime

        ''' <summary>
        ''' Every argument is stored as given, with no checks or defaults; CargarEtiquetas supplies
        ''' the defaults for null columns before calling.
        ''' </summary>
        Public Sub New(codigo As String, nombreetiqueta As String, nombre As Boolean, nombre_negrita As Boolean, nombre_centrado As Boolean, talla As Boolean, talla_negrita As Boolean, talla_centrado As Boolean, color As Boolean, color_negrita As Boolean, color_centrado As Boolean, pvp As Boolean, pvp_negrita As Boolean, pvp_centrado As Boolean, codigobarras As Boolean, codigobarras_negrita As Boolean, codigobarras_centrado As Boolean, a As Integer, b As Integer, c As Integer, d As Integer, e As Integer, f As Integer, filas As Integer, columnas As Integer, altoetiqueta As Integer, anchoetiqueta As Integer, altopapel As Integer, anchopapel As Integer, impresora As String, fecha As DateTime)
            _codigo = codigo
            _nombreetiqueta = nombreetiqueta
            _nombre = nombre
            _nombre_negrita = nombre_negrita
            _nombre_centrado = nombre_centrado
            _talla = talla
            _talla_negrita = talla_negrita
            _talla_centrado = talla_centrado
            _color = color
            _color_negrita = color_negrita
            _color_centrado = color_centrado
            _pvp = pvp
            _pvp_negrita = pvp_negrita
            _pvp_centrado = pvp_centrado
            _codigobarras = codigobarras
            _codigobarras_negrita = codigobarras_negrita
            _codigobarras_centrado = codigobarras_centrado
            _a = a
            _b = b
            _c = c
            _d = d
            _e = e
            _f = f
            _filas = filas
            _columnas = columnas
            _altoetiqueta = altoetiqueta
            _anchoetiqueta = anchoetiqueta
            _altopapel = altopapel
            _anchopapel = anchopapel
            _impresora = impresora
            _fecha = fecha
        End Sub

        Public Property Codigo As String
            Get
                Return _codigo
            End Get
            Set(value As String)
                _codigo = value
            End Set
        End Property

        Public Property Nombreetiqueta As String
            Get
                Return _nombreetiqueta
            End Get
            Set(value As String)
                _nombreetiqueta = value
            End Set
        End Property

        Public Property Nombre As Boolean
            Get
                Return _nombre
            End Get
            Set(value As Boolean)
                _nombre = value
            End Set
        End Property

        Public Property Nombre_negrita As Boolean
            Get
                Return _nombre_negrita
            End Get
            Set(value As Boolean)
                _nombre_negrita = value
            End Set
        End Property

        Public Property Nombre_centrado As Boolean
            Get
                Return _nombre_centrado
            End Get
            Set(value As Boolean)
                _nombre_centrado = value
            End Set
        End Property

        Public Property Talla As Boolean
            Get
                Return _talla
            End Get
            Set(value As Boolean)
                _talla = value
            End Set
        End Property

        Public Property Talla_negrita As Boolean
            Get
                Return _talla_negrita
            End Get
            Set(value As Boolean)
                _talla_negrita = value
            End Set
        End Property

        Public Property Talla_centrado As Boolean
            Get
                Return _talla_centrado
            End Get
            Set(value As Boolean)
                _talla_centrado = value
            End Set
        End Property

        Public Property Color As Boolean
            Get
                Return _color
            End Get
            Set(value As Boolean)
                _color = value
            End Set
        End Property

        Public Property Color_negrita As Boolean
            Get
                Return _color_negrita
            End Get
            Set(value As Boolean)
                _color_negrita = value
            End Set
        End Property

        Public Property Color_centrado As Boolean
            Get
                Return _color_centrado
            End Get
            Set(value As Boolean)
                _color_centrado = value
            End Set
        End Property

        Public Property Pvp As Boolean
            Get
                Return _pvp
            End Get
            Set(value As Boolean)
                _pvp = value
            End Set
        End Property

        Public Property Pvp_negrita As Boolean
            Get
                Return _pvp_negrita
            End Get
            Set(value As Boolean)
                _pvp_negrita = value
            End Set
        End Property

        Public Property Pvp_centrado As Boolean
            Get
                Return _pvp_centrado
            End Get
            Set(value As Boolean)
                _pvp_centrado = value
            End Set
        End Property

        Public Property Codigobarras As Boolean
            Get
                Return _codigobarras
            End Get
            Set(value As Boolean)
                _codigobarras = value
            End Set
        End Property

        Public Property Codigobarras_negrita As Boolean
            Get
                Return _codigobarras_negrita
            End Get
            Set(value As Boolean)
                _codigobarras_negrita = value
            End Set
        End Property

        Public Property Codigobarras_centrado As Boolean
            Get
                Return _codigobarras_centrado
            End Get
            Set(value As Boolean)
                _codigobarras_centrado = value
            End Set
        End Property

        Public Property A As Integer
            Get
                Return _a
            End Get
            Set(value As Integer)
                _a = value
            End Set
        End Property

        Public Property B As Integer
            Get
                Return _b
            End Get
            Set(value As Integer)
                _b = value
            End Set
        End Property

        Public Property C As Integer
            Get
                Return _c
            End Get
            Set(value As Integer)
                _c = value
            End Set
        End Property

        Public Property D As Integer
            Get
                Return _d
            End Get
            Set(value As Integer)
                _d = value
            End Set
        End Property

        Public Property E As Integer
            Get
                Return _e
            End Get
            Set(value As Integer)
                _e = value
            End Set
        End Property

        Public Property F As Integer
            Get
                Return _f
            End Get
            Set(value As Integer)
                _f = value
            End Set
        End Property

        Public Property Filas As Integer
            Get
                Return _filas
            End Get
            Set(value As Integer)
                _filas = value
            End Set
        End Property

        Public Property Columnas As Integer
            Get
                Return _columnas
            End Get
            Set(value As Integer)
                _columnas = value
            End Set
        End Property

        Public Property Altoetiqueta As Integer
            Get
                Return _altoetiqueta
            End Get
            Set(value As Integer)
                _altoetiqueta = value
            End Set
        End Property

        Public Property Anchoetiqueta As Integer
            Get
                Return _anchoetiqueta
            End Get
            Set(value As Integer)
                _anchoetiqueta = value
            End Set
        End Property

        Public Property Altopapel As Integer
            Get
                Return _altopapel
            End Get
            Set(value As Integer)
                _altopapel = value
            End Set
        End Property

        Public Property Anchopapel As Integer
            Get
                Return _anchopapel
            End Get
            Set(value As Integer)
                _anchopapel = value
            End Set
        End Property

        Public Property Impresora As String
            Get
                Return _impresora
            End Get
            Set(value As String)
                _impresora = value
            End Set
        End Property

        Public Property Fecha As DateTime
            Get
                Return _fecha
            End Get
            Set(value As DateTime)
                _fecha = value
            End Set
        End Property
    End Class

End Class
