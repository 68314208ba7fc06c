' Shared constants that the forms read: the reports database (Configuracion table with the disk
' and path of the working database), the default language, the working modes, and the values of
' the sheet designer's save (frmDiseñoFolio).
Public Module Constantes

    ''' <summary>
    ''' Ends in "Data Source=", so a database path is appended directly after this text to make a
    ''' connection string.
    ''' </summary>
    Public Const TextoBD As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Public Const BBDD_Informes As String = "\Datos\Datos.mdb"
    ''' <summary>
    ''' Same value as TextoBD, just as RUTA_BASE_DATOS_INFORMES repeats BBDD_Informes, so either
    ''' name gives the same text.
    ''' </summary>
    Public Const PROVEEDOR_BASE_DATOS As String = TextoBD
    Public Const RUTA_BASE_DATOS_INFORMES As String = BBDD_Informes
    Public Const CONSULTA_RUTA_BD As String = "SELECT * FROM Configuracion"
    Public Const CAMPO_DISCO As String = "Disco"
    ''' <summary>
    ''' The working database's path is read from the column named Procesador.
    ''' </summary>
    Public Const CAMPO_RUTA As String = "Procesador"
    Public Const EXTENSION_FICHERO_MDB As String = ".mdb"
    Public Const CODIGO_IDIOMA_TRADUCIR_DEFECTO As String = "CAS"

    Public Const MODO_TITULAR As String = "titular"
    Public Const MODO_AFORO As String = "aforo"
    Public Const FORMULARIO_ORIGEN_PRINCIPAL_TITULAR_AFORO As String = "frm_principal_titular_aforo"

    Public Const Fuente_Texto As String = "Microsoft Sans Serif"
    Public Const fsi As Boolean = True
    Public Const fcr_encendido As String = "1"
    Public Const fcr_apagado As String = "0"
    Public Const fcr_alto_etiqueta As Integer = 0
    Public Const fcr_ancho_etiqueta As Integer = 0
    Public Const fcr_bd_folio As String = "FOLIO"
    Public Const fcr_bd_etiqueta As String = "ETIQUETA"
    Public Const fcr_grabacion As String = "FOLIO"
    Public Const fcr_no_nombre_etiqueta As String = "Debe indicar un Nombre para la etiqueta"
    Public Const fcr_update_etiquetas As String = "REIMP_ETIQUETAS_DISENOS"
    Public Const fcr_insertar_sql As String = "ETIQUETA_DISE_NOMBRE="
    Public Const fcr_comma As String = ""
    Public Const fcr_comilla As String = "|*|"
    Public Const fcr_delante_parentesis As String = "(TIQUETA_DISE_CODIGO="
    Public Const fcr_comilla_dobles_parenteis As String = ")"
    ''' <summary>
    ''' Returns one column, codigoetiquetas, holding the highest label code in CODIGO_BARRAS. On an
    ''' empty table, MAX gives NULL.
    ''' </summary>
    Public Const fbd_ConsultaGirarEtiquetas As String = "SELECT MAX(num_codigo_etiqueta) AS codigoetiquetas FROM CODIGO_BARRAS"
    ''' <summary>
    ''' Turns every code flagged '0' (fcr_apagado) into '1' (fcr_encendido). Running it a second
    ''' time changes no rows.
    ''' </summary>
    Public Const ffo_GrabaFolio As String = "UPDATE CODIGO_BARRAS SET Activa_codigo = '1' WHERE Activa_codigo = '0'"

End Module
