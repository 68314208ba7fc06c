' Handles entry of label quantities and loads a label's layout for a point-of-sale form. When
' Enter is pressed in the quantity box, the typed quantity is stored in a form field and the
' selected-label routine is called. All entry boxes are then cleared, and focus and highlight move
' back to the product code box. The loading routine reads one Etiquetas row by its ID, turns each
' stored "Si" flag into a Boolean, and falls back to defaults for null numbers and dates. It packs
' the results into an Etiqueta object kept in a form field, sets the unit of measure and
' print-from values, and toggles the print-from panel from the unit.
Option Explicit On
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms
Imports LocucionVoz
Imports Newtonsoft.Json

Partial Public Class frm_imprimiretiquetas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Last layout built by the loader; it is replaced only when a row is found, so an ID with no
    ''' match leaves the previous layout in place.
    ''' </summary>
    Dim ObjetoEtiqueta As Etiqueta

    ''' <summary>
    ''' Set to "Si" or "No" from the label row; when the column is null it keeps whatever value it
    ''' had before.
    ''' </summary>
    Dim Mostraretiquetasapartir As String
    ''' <summary>
    ''' Unit of measure from the last loaded label, empty when the column is null; it decides
    ''' whether the print-from panel is shown.
    ''' </summary>
    Dim Unidadmedida As String


    Private Sub txt_cantidadetiquetas_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_cantidadetiquetas.KeyDown

        ' Only Enter acts; other keys pass through to the box unchanged.
        If e.KeyCode = Keys.Enter Then
            cantidadetiquetastxt = txt_cantidadetiquetas.Text
            ' The boxes are cleared only after this call returns, so the entered product and
            ' quantity are still on the form while it runs.
            cargaretiquetasseleccionada()

            txt_cantidadetiquetas.Text = ""
            txt_nombreproducto.Text = ""
            txt_codigoproducto.Text = ""
            ' The next entry starts at the product code box: it gets the focus colour, and the
            ' quantity box goes back to its normal colour.
            txt_codigoproducto.Focus()
            txt_codigoproducto.BackColor = Colores.ObtenerColor_Foco
            txt_cantidadetiquetas.BackColor = Colores.ObtenercolorTextBox

            lb_nombreproducto.Text = ""
        End If
    End Sub

    Private Sub cargaretiquetasaimprimir(ByVal keyetiqueta As Integer)
        ' The integer ID is joined into the SQL text, e.g. 12 gives a filter of ID_Etiqueta=12.
        Dim lector As DataTableReader = ConexionBD.ConsultaBD_DataTableReader("SELECT * FROM Etiquetas where ID_Etiqueta=" & keyetiqueta)

        ' Only the first row is read; with no match nothing below runs, and only the reader is
        ' closed.
        If lector.Read Then
            Unidadmedida = IIf(IsDBNull(lector("UnidadMedida")), "", lector("UnidadMedida"))

            ' An empty unit leaves the panel as it was; Gramo, Mililitro or Litro hide it, and any
            ' other unit, e.g. Unidad, shows it.
            If Unidadmedida.Length > 0 Then
                If Unidadmedida = "Gramo" Or Unidadmedida = "Mililitro" Or Unidadmedida = "Litro" Then
                    frImprimirAPartir.Visible = False
                Else
                    frImprimirAPartir.Visible = True
                End If
            End If


            ' IIf evaluates both branches, so each column is read either way and the null check
            ' only picks the result; a null product key becomes 0.
            Dim keyProducto As Integer = IIf(IsDBNull(lector("Fk_ID_Producto")), 0, lector("Fk_ID_Producto"))
            Dim mensaje_ As String = IIf(IsDBNull(lector("mensaje")), "", lector("mensaje"))
            ' Each display flag below follows one rule: it is true only when the column is
            ' non-null and equals "Si", so null, "No" or any other text gives false.
            Dim Mostrarfecha As Boolean = False
            If Not IsDBNull(lector("Fecha_vencimiento")) Then
                If lector("Fecha_vencimiento") = "Si" Then
                    Mostrarfecha = True
                End If
            End If


            Dim Mostrarprecio As Boolean = False
            If Not IsDBNull(lector("mostrarprecio")) Then
                If lector("mostrarprecio") = "Si" Then
                    Mostrarprecio = True
                End If
            End If

            Dim Mostrarpreciototal As Boolean = False
            If Not IsDBNull(lector("Mostrarpreciototal")) Then
                If lector("Mostrarpreciototal") = "Si" Then
                    Mostrarpreciototal = True
                End If
            End If

            Dim Mostrarmensaje As Boolean = False

            If Not IsDBNull(lector("Mostrarmensaje")) Then
                If lector("Mostrarmensaje") = "Si" Then
                    Mostrarmensaje = True
                End If
            End If


            Dim Mostrarcodigo As Boolean = False
            If Not IsDBNull(lector("Mostrar_codigo")) Then
                If lector("Mostrar_codigo") = "Si" Then
                    Mostrarcodigo = True
                End If
            End If


            Dim MostrarNombre_Producto As Boolean = False
            If Not IsDBNull(lector("Nombre_Producto")) Then
                If lector("Nombre_Producto") = "Si" Then
                    MostrarNombre_Producto = True
                End If
            End If

            Dim MostrarNombre_Tienda As Boolean = False
            If Not IsDBNull(lector("Nombre_Tienda")) Then
                If lector("Nombre_Tienda") = "Si" Then
                    MostrarNombre_Tienda = True
                End If
            End If

            Dim MostrarInformacioncontacto As Boolean = False
            If Not IsDBNull(lector("InformacionContacto")) Then
                If lector("InformacionContacto") = "Si" Then
                    MostrarInformacioncontacto = True
                End If
            End If

            Dim Mostrarunidadeslbs As Boolean = False
            If Not IsDBNull(lector("Mostrarunidadeslbs")) Then
                If lector("Mostrarunidadeslbs") = "Si" Then
                    Mostrarunidadeslbs = True
                End If
            End If


            Dim Mostrarimagen As Boolean = False
            If Not IsDBNull(lector("Mostrarimagen")) Then
                If lector("Mostrarimagen") = "Si" Then
                    Mostrarimagen = True
                End If
            End If


            Dim MostrarLogotienda As Boolean = False
            If Not IsDBNull(lector("LogoTienda")) Then
                If lector("LogoTienda") = "Si" Then
                    MostrarLogotienda = True
                End If
            End If


            Dim Mostrarobservacion As Boolean = False
            If Not IsDBNull(lector("mostrarobservacion")) Then
                If lector("mostrarobservacion") = "Si" Then
                    Mostrarobservacion = True
                End If
            End If


            Dim Mostrar_codigobarras As Boolean = False
            If Not IsDBNull(lector("Codigo_barras")) Then
                If lector("Codigo_barras") = "Si" Then
                    Mostrar_codigobarras = True
                End If
            End If


            ' Unlike the other flags, this one is stored as text in a form field, and any non-null
            ' value other than "Si" becomes "No".
            If Not IsDBNull(lector("Mostrar_etiquetaAPartir")) Then
                If lector("Mostrar_etiquetaAPartir") = "Si" Then
                    Mostraretiquetasapartir = "Si"
                Else
                    Mostraretiquetasapartir = "No"
                End If
            End If


            Dim MostrarCostado_Codigobarras As Boolean = False
            If Not IsDBNull(lector("MostrarCostado_Codigobarras")) Then
                If lector("MostrarCostado_Codigobarras") = "Si" Then
                    MostrarCostado_Codigobarras = True
                End If
            End If


            Dim MostrarUnidadmedida As Boolean = False
            If Not IsDBNull(lector("Mostrar_UnidadMedida")) Then
                If lector("Mostrar_UnidadMedida") = "Si" Then
                    MostrarUnidadmedida = True
                End If
            End If


            ' Null positions, sizes, margins, day counts and font size fall back to 0.
            Dim X As Integer = IIf(IsDBNull(lector("X")), 0, lector("X"))
            Dim Y As Integer = IIf(IsDBNull(lector("Y")), 0, lector("Y"))
            Dim Width_etiqueta As Integer = IIf(IsDBNull(lector("Width_etiqueta")), 0, lector("Width_etiqueta"))
            Dim Height_etiqueta As Integer = IIf(IsDBNull(lector("Height_etiqueta")), 0, lector("Height_etiqueta"))
            Dim Width_Codigobarras As Integer = IIf(IsDBNull(lector("Width_Codigobarras")), 0, lector("Width_Codigobarras"))
            Dim Heigth_Codigobarras As Integer = IIf(IsDBNull(lector("Heigth_Codigobarras")), 0, lector("Heigth_Codigobarras"))
            Dim MarginTop_etiqueta As Integer = IIf(IsDBNull(lector("MarginTop_etiqueta")), 0, lector("MarginTop_etiqueta"))
            ' The repeat count defaults to 1, not 0, when the column is null.
            Dim CantidadRepetircodErrorinstruccion As Integer = IIf(IsDBNull(lector("CantidadRepetircodErrorinstruccion")), 1, lector("CantidadRepetircodErrorinstruccion"))
            Dim MarginBotton_etiqueta As Integer = IIf(IsDBNull(lector("MarginBotton_etiqueta")), 0, lector("MarginBotton_etiqueta"))
            Dim CantidadDias_FechaVencimiento As Integer = IIf(IsDBNull(lector("CantidadDias_FechaVencimiento")), 0, lector("CantidadDias_FechaVencimiento"))

            Dim Tamañoletra As Integer = IIf(IsDBNull(lector("Tamañoletra")), 0, lector("Tamañoletra"))
            Dim Ancho_tirapapel As Integer = IIf(IsDBNull(lector("Ancho_tirapapel")), 0, lector("Ancho_tirapapel"))
            Dim tipoCodigobarras As String = IIf(IsDBNull(lector("tipoCodigobarras")), 0, lector("tipoCodigobarras"))
            ' A null entry date becomes the current date and time at load, so two loads of the
            ' same row can give different dates.
            Dim Fechaingresoproducto As Date = IIf(IsDBNull(lector("Fechaingreso")), Date.Now, lector("Fechaingreso"))


            ' Arguments are positional, so their order here must match the parameter order of the
            ' Etiqueta constructor.
            ObjetoEtiqueta = New Etiqueta(keyProducto, mensaje_, Mostrarfecha, Mostrarprecio, Mostrarpreciototal, Mostrarmensaje, Mostrarcodigo,
                                          MostrarNombre_Producto, MostrarNombre_Tienda, MostrarInformacioncontacto,
                                          Mostrarunidadeslbs, Mostrarimagen, MostrarLogotienda, Mostrarobservacion, Mostrar_codigobarras, MostrarCostado_Codigobarras, MostrarUnidadmedida,
                                          X, Y, Width_etiqueta, Height_etiqueta, Width_Codigobarras, Heigth_Codigobarras, MarginTop_etiqueta, CantidadRepetircodErrorinstruccion, MarginBotton_etiqueta, CantidadDias_FechaVencimiento, Tamañoletra, Ancho_tirapapel, tipoCodigobarras, Fechaingresoproducto)
            Cetiqueta = ObjetoEtiqueta


        End If

        ' Reached whether or not a row matched, so the reader is closed after both outcomes.
        lector.Close()
    End Sub


End Class
