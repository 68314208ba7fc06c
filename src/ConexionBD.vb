Imports System.Text.RegularExpressions
Imports System.Threading

Public Class ConexionBD
    Public Property _conexion() As OleDb.OleDbConnection    ' Conexion a la BD
    Private separadorDecimal As String                      ' Separador Decimal Usado
    Private _isSQLite As Boolean = False                    ' Indica si la base es SQLite

    Public Sub New(ByVal Conexion As OleDb.OleDbConnection)
        _conexion = Conexion
        separadorDecimal = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        '
        ' Activamos la detección de SQLite
        '
        If (LCase(Conexion.ConnectionString).Contains("microsoft.jet") Or LCase(Conexion.ConnectionString).Contains("dbo_remoto")) Then
            _isSQLite = True
        End If
    End Sub

    ' Con este metodo realizamos la conexion a la base de datos
    Public Shared Function AbrirConexion() As ConexionBD
        Dim tipoPrograma As String = ""
        Dim rutaExe As String = ""
        '
        ' Pedimos la base de datos a la que conectar
        '
        rutaExe = InputBox("Introduzca el PREFIJO de la Base de Datos (componente del nombre de las tablas) a la que desea conectar. ", "Gestión de Bases de Datos")
        Select Case Trim(rutaExe)
            Case "dbo_remoto"
                tipoPrograma = "dbo_remoto"

            Case "Activos"
                tipoPrograma = "Activos"

            Case "CodigoBarras"
                tipoPrograma = "CodigoBarras"

            Case "dbo_prueba"
                tipoPrograma = "dbo_remoto"

            Case "NominaTaquilla"
                tipoPrograma = "NominaTaquilla"

            Case "PrestamoTaquillas"
                tipoPrograma = "PrestamoTaquillas"

            Case "Reservas"
                tipoPrograma = "Reservas"

            Case "VistaConsultas"
                tipoPrograma = "VistaConsultas"

            Case "Incidencias"
                tipoPrograma = "Incidencias"

            Case "Tesoreria"
                tipoPrograma = "Tesoreria"

            Case "Presupuestos"
                tipoPrograma = "Presupuestos"

            Case "Humanos"
                tipoPrograma = "Humanos"

            Case "EPI"
                tipoPrograma = "EPI"

            Case "Amortizaciones"
                tipoPrograma = "Amortizaciones"

            Case "Almacen"
                tipoPrograma = "Almacen"

            Case Else
                ' Esperamos: [NombreTienda].mdb
                tipoPrograma = rutaExe

        End Select
        Dim conex As String = ""
        Dim oConex As OleDb.OleDbConnection
        ' Rellenamos cadena de conexion
        If tipoPrograma.Length > 0 Then
            conex = "Provider=Microsoft.ACE.OLEDB.12.0; data Source=" & tipoPrograma & ".mdb"
            ' creamos la conexion a la base de datos
            oConex = New OleDb.OleDbConnection(conex)
            Try
                oConex.Open()
                AbrirConexion = New ConexionBD(oConex)
            Catch ex As Exception
                AbrirConexion = Nothing
            End Try
        Else
            AbrirConexion = Nothing
        End If
    End Function

    ' Con este metodo realizamos la conexion a la base de datos del tipo de programa indicado
    Public Shared Function AbrirConexionXTipoPrograma(ByVal tipoPrograma As String) As ConexionBD
        Dim conex As String = ""
        Dim oConex As OleDb.OleDbConnection
        ' Rellenamos cadena de conexion
        If tipoPrograma.Length > 0 Then
            conex = "Provider=Microsoft.ACE.OLEDB.12.0; data Source=" & Application.StartupPath & "\" & tipoPrograma & ".mdb"
            ' creamos la conexion a la base de datos
            oConex = New OleDb.OleDbConnection(conex)
            Try
                oConex.Open()
                AbrirConexionXTipoPrograma = New ConexionBD(oConex)
            Catch ex As Exception
                AbrirConexionXTipoPrograma = Nothing
            End Try
        Else
            AbrirConexionXTipoPrograma = Nothing
        End If
    End Function

    ' Ejecuta una consulta que tiene que devolvernos un dataReader
    Public Function ConsultaBD(ByVal consulta As String) As OleDb.OleDbDataReader
        '
        ' Si es necesario incluimos las modifiaciones necesarias para SQLite
        '
        ConsultaBD = Nothing
        If _isSQLite = True Then
            '
            ' Modificaciones para crear el adaptador de SQLite
            ' - Funciones LEN por funcion LENGTH
            ' - El separador "|*|" por ",|,"
            ' - Like por LIKE (caso insensitivo)
            '
            consulta = consulta.Replace("LEN(", "LENGTH(")
            consulta = consulta.Replace("|*|", ",|,")
            consulta = Regex.Replace(consulta, "Like", " LIKE ", RegexOptions.IgnoreCase)
            consulta = Regex.Replace(consulta, "\bNot(\s|\t)*Like", " NOT LIKE ", RegexOptions.IgnoreCase)
        End If
        Dim oComando_bd As OleDb.OleDbCommand = Nothing

        Try
            oComando_bd = New OleDb.OleDbCommand(consulta, _conexion)
            ConsultaBD = oComando_bd.ExecuteReader()
        Catch ex As OleDb.OleDbException
        Catch ex As Exception
        End Try
        If oComando_bd IsNot Nothing Then
            oComando_bd.Dispose()
        End If

    End Function
    '
    ' Con este metodo realizamos consultas a la base de datos, y nos devuelve un DataTableReader
    ' ejemplo: "select * from NOMBRETABLA"
    '
    Public Function ConsultaBD_DataTableReader(ByVal consulta As String) As DataTableReader
        '
        ' Si es necesario incluimos las modifiaciones necesarias para SQLite
        '
        ConsultaBD_DataTableReader = Nothing
        If _isSQLite = True Then
            '
            ' Modificaciones para crear el adaptador de SQLite
            ' - Funciones LEN por funcion LENGTH
            ' - El separador "|*|" por ",|,"
            ' - Like por LIKE (caso insensitivo)
            '
            consulta = consulta.Replace("LEN(", "LENGTH(")
            consulta = consulta.Replace("|*|", ",|,")
            consulta = Regex.Replace(consulta, "Like", " LIKE ", RegexOptions.IgnoreCase)
            consulta = Regex.Replace(consulta, "\bNot(\s|\t)*Like", " NOT LIKE ", RegexOptions.IgnoreCase)
        End If
        Dim da As OleDb.OleDbDataAdapter
        Dim dt As DataTable
        Try
            da = New OleDb.OleDbDataAdapter(consulta, _conexion)  ' realizamos la consulta a la tabla
            dt = New DataTable                  ' creamos un datatable
            da.Fill(dt)                              ' paso el resulado al table
            ConsultaBD_DataTableReader = dt.CreateDataReader()  ' retornamos un data reader de respuesta
        Catch ex As OleDb.OleDbException
            If _isSQLite Then
                ' Si es SQLite, facilitamos la información sobre el error
                MsgBox("ERROR. CONSULTA:" & consulta & vbCrLf & _
                       "ERROR:" & ex.ToString & vbCrLf & _
                       "EXCEPCION DE TIPO: " & CStr(ex.ErrorCode), vbInformation, "ERROR CONSULTA BD")
            End If
        Catch ex As Exception
        End Try

    End Function

    ' Con este metodo realizamos consultas a la base de datos, y nos devuelve un Datatable
    ' ejemplo: "select * from NOMBRETABLA"
    Public Function ConsultaBD_DataTable(ByVal consulta As String) As DataTable
        '
        ' Si es necesario incluimos las modifiaciones necesarias para SQLite
        '
        ConsultaBD_DataTable = Nothing
        If _isSQLite = True Then
            '
            ' Modificaciones para crear el adaptador de SQLite
            ' - Funciones LEN por funcion LENGTH
            ' - El separador "|*|" por ",|,"
            ' - Like por LIKE (caso insensitivo)
            '
            consulta = consulta.Replace("LEN(", "LENGTH(")
            consulta = consulta.Replace("|*|", ",|,")
            consulta = Regex.Replace(consulta, "Like", " LIKE ", RegexOptions.IgnoreCase)
            consulta = Regex.Replace(consulta, "\bNot(\s|\t)*Like", " NOT LIKE ", RegexOptions.IgnoreCase)
        End If
        Dim da As OleDb.OleDbDataAdapter
        Try
            da = New OleDb.OleDbDataAdapter(consulta, _conexion) ' realizamos la consulta a la tabla
            ConsultaBD_DataTable = New DataTable                ' creamos el datatable de respuesta
            da.Fill(ConsultaBD_DataTable)                       ' paso el resulado al table
        Catch ex As OleDb.OleDbException
        Catch ex As Exception
        End Try

    End Function


    ' Con este metodo realizamos una consulta de grabacion contra la base de datos
    Public Function GrabacionBD(ByVal consulta As String) As Integer
        '
        ' Si es necesario incluimos las modifiaciones necesarias para SQLite
        '
        GrabacionBD = 0
        If _isSQLite = True Then
            '
            ' Modificaciones para crear el adaptador de SQLite
            ' - Funciones LEN por funcion LENGTH
            ' - El separador "|*|" por ",|,"
            ' - Like por LIKE (caso insensitivo)
            '
            consulta = consulta.Replace("LEN(", "LENGTH(")
            consulta = consulta.Replace("|*|", ",|,")
            consulta = Regex.Replace(consulta, "Like", " LIKE ", RegexOptions.IgnoreCase)
            consulta = Regex.Replace(consulta, "\bNot(\s|\t)*Like", " NOT LIKE ", RegexOptions.IgnoreCase)
        End If
        Dim oComando_bd As OleDb.OleDbCommand = Nothing
        Try
            oComando_bd = New OleDb.OleDbCommand(consulta, _conexion)
            GrabacionBD = oComando_bd.ExecuteNonQuery
        Catch ex As OleDb.OleDbException
            GrabacionBD = -1
        Catch ex As Exception
            GrabacionBD = -1
        End Try
        If oComando_bd IsNot Nothing Then
            oComando_bd.Dispose()
        End If
    End Function

    ' Con este metodo realizamos una grabacion en BD local
    Public Sub Insert_BD_Local(ByVal Tabla As String, _
                                             ByVal Campos_Valores As String, _
                                             ByVal tienda As String, ByVal Migracion As Boolean, Optional ByVal condicion As String = "")
        Dim ind As Integer
        Dim campos_valores_bPuros() As String   ' Campo+valores en estado puro
        Dim campos() As String                  ' Campos puros
        Dim valores() As String                 ' Valores puros
        Dim sConsulta As String = "("
        ' Separamos los campos de los valores
        campos_valores_bPuros = Split(Campos_Valores, "|*|")
        ' Unimos al anterior los trozos sin "="
        For ind = 0 To UBound(campos_valores_bPuros) - 1
            If InStr(campos_valores_bPuros(ind), "=") = False Then
                campos_valores_bPuros(ind - 1) = campos_valores_bPuros(ind - 1) & campos_valores_bPuros(ind)
                campos_valores_bPuros(ind) = ""
            End If
        Next
        ' Dimensionamos el array de campos y valores puros
        ReDim campos(UBound(campos_valores_bPuros))
        ReDim valores(UBound(campos_valores_bPuros))
        'Separamos campos y valores
        For ind = 0 To UBound(campos_valores_bPuros) - 1
            If campos_valores_bPuros(ind) <> "" Then
                campos(ind) = Split(campos_valores_bPuros(ind), "=")(0)
                valores(ind) = Replace(Split(campos_valores_bPuros(ind), "=")(1), "|*|", " ", 1, -1, CompareMethod.Binary)
                ' construimos los campos de la consulta
                If ind < (UBound(campos_valores_bPuros) - 1) Then
                    sConsulta = sConsulta & campos(ind) & ","
                Else
                    If tienda.Length > 0 Then
                        sConsulta = sConsulta & campos(ind) & ",IDTIENDA)"             ' Si es migracion : se añade IDTIENDA
                    Else
                        sConsulta = sConsulta & campos(ind) & ")"                      ' Si es  Normal :  el parentesis
                    End If
                End If
            End If
        Next
        Dim GRL As String = ""
        Dim sql_final As String = ""
        GRL = obt_GRL(Tabla, campos, valores)
        If GRL.Length > 0 Then
            If tienda.Length > 0 Then
                GRL = Mid(GRL, 1, Len(GRL) - 1)
                GRL = GRL & ", '" & tienda & "')"
            End If
            sql_final = "insert into " & Tabla & " " & sConsulta & " values " & GRL
            If GrabacionBD(sql_final) <> -1 And Migracion = True Then
                Actualizador_BD_Remota(sql_final, tienda)
            End If
        End If
    End Sub
    ' Con este metodo realizamos una actualizacion en BD local
    Public Sub Update_BD_Local(ByVal Tabla As String, _
                                             ByVal Campos_Valores As String, _
                                             ByVal tienda As String, ByVal Migracion As Boolean, _
                                             Optional ByVal condicion As String = "", _
                                             Optional ByVal GeneraIncidencia As Boolean = False, _
                                             Optional ByVal CodIncidencia As String = "", _
                                             Optional ByVal DetalleModificacion As String = "", _
                                             Optional ByVal textolibreincidencia As String = "", _
                                             Optional ByVal codEmpleado_autor As Long = -1)
        Dim ind As Integer
        Dim campos_valores_bPuros() As String   ' Campo=valor en estado puro
        Dim campos() As String
        Dim valores() As String
        Dim sql As String = "("
        ' Separamos los campos de los valores
        campos_valores_bPuros = Split(Campos_Valores, "|*|")
        ' Unimos al anterior los trozos sin "="
        For ind = 0 To UBound(campos_valores_bPuros) - 1
            If InStr(campos_valores_bPuros(ind), "=") = False Then
                campos_valores_bPuros(ind - 1) = campos_valores_bPuros(ind - 1) & campos_valores_bPuros(ind)
                campos_valores_bPuros(ind) = ""
            End If
        Next
        ' Dimensionamos el array de campos y valores puros
        ReDim campos(UBound(campos_valores_bPuros))
        ReDim valores(UBound(campos_valores_bPuros))
        'Separamos campos y valores
        For ind = 0 To UBound(campos_valores_bPuros) - 1
            If campos_valores_bPuros(ind) <> "" Then
                campos(ind) = Split(campos_valores_bPuros(ind), "=")(0)
                valores(ind) = Replace(Split(campos_valores_bPuros(ind), "=")(1), "|*|", " ", 1, -1, CompareMethod.Binary)
                ' construimos los campos de la consulta
                If ind < (UBound(campos_valores_bPuros) - 1) Then
                    sql = sql & campos(ind) & ","
                Else
                    sql = sql & campos(ind) & ")"
                End If
            End If
        Next
        Dim GRL As String = ""
        Dim sql_final As String = ""
        '
        ' SI ES SQLITE
        '
        If _isSQLite Then
            GRL = obt_GRL_update(Tabla, campos, valores)
            If tienda.Length > 0 Then
                GRL = GRL & ", IDTIENDA='" & tienda & "'"
            End If
            If condicion = "" Then
                sql_final = "update " & Tabla & " SET " & GRL
            Else
                sql_final = "update " & Tabla & " SET " & GRL & " WHERE " & condicion
            End If
        Else
            '
            ' SI ES SQL_Server
            '
            GRL = obt_GRL_updateRegistro(Tabla, campos, valores)
            If tienda.Length > 0 Then
                GRL = GRL & ", registro.IDTIENDA='" & tienda & "'"
            End If
            If condicion = "" Then
                Dim c As String = "[" & Tabla & "] AS registro"
                sql_final = "update " & c & " SET " & GRL

            Else
                Dim c As String = "[" & Tabla & "] AS registro"
                sql_final = "update " & c & " SET " & GRL

                If LCase(condicion).Contains(" or ") Then

                    Dim separador() As String = {" or "}
                    Dim c_or() As String = condicion.Split(separador, StringSplitOptions.None)
                    Dim cadenaCondicionOR As String = ""
                    For ind = 0 To c_or.Count - 1
                        If ind = (c_or.Count - 1) Then
                            cadenaCondicionOR = cadenaCondicionOR & c_or(ind).ToString
                        Else
                            cadenaCondicionOR = cadenaCondicionOR & c_or(ind).ToString & " or "
                        End If
                    Next
                    sql_final = sql_final & " WHERE " & cadenaCondicionOR

                Else
                    sql_final = sql_final & " WHERE " & condicion
                End If
            End If
        End If

        If GeneraIncidencia Then
            '
            ' Guardamos la modificacion en el log (TABLA INCIDENCIAS)
            GenerarIncidencia(Tabla, condicion, GRL, DetalleModificacion, CodIncidencia, codEmpleado_autor, textolibreincidencia)
        End If
        If GrabacionBD(sql_final) <> -1 And Migracion = True Then
            Actualizador_BD_Remota(sql_final, tienda)
        End If
    End Sub
    ' Con este metodo realizamos una actualizacion de borrado en BD local
    Public Sub Delete_BD_Local(ByVal Tabla As String, _
                                         ByVal tienda As String, ByVal Migracion As Boolean, Optional ByVal condicion As String = "")
        Dim sql_final As String
        If condicion = "" Then
            sql_final = "DELETE FROM " & Tabla
        Else
            sql_final = "DELETE FROM " & Tabla & " WHERE " & condicion
        End If

        If GrabacionBD(sql_final) <> -1 And Migracion = True Then
            Actualizador_BD_Remota(sql_final, tienda)
        End If
    End Sub

    '---- Con esta funcion montamos la lista de valores GRL
    Private Function obt_GRL(ByVal Tabla As String, ByVal campos() As String, ByVal valores() As String) As String
        Dim ind As Integer
        obt_GRL = ""
        Dim GRL As String = ""
        ' Averiguo los campos de esa tabla
        Dim ds As New DataSet
        Dim da As New OleDb.OleDbDataAdapter("select * from " & Tabla, _conexion)
        ds.Reset()
        da.Fill(ds, "tabla")
        ' recorremos los campos de la tabla
        For ind = 0 To UBound(campos) - 1
            If campos(ind) <> "" Then
                '
                ' PARA QUE NO DUPLIQUE COMILLAS EN NOTAS
                '
                If valores(ind) IsNot Nothing Then
                    If valores(ind).Contains("'") Then
                        valores(ind) = valores(ind).Replace("'", "|COMILLAESP|")
                    End If
                End If
                '
                '
                Select Case ds.Tables("tabla").Columns(campos(ind)).DataType.ToString
                    Case "System.Boolean"
                        GRL = GRL & valores(ind) & ","
                    Case "System.Byte" ' numerico
                        GRL = GRL & valores(ind) & ","
                    Case "System.Decimal" ' numerico decimal*
                        GRL = GRL & valores(ind) & ","
                    Case "System.Int32" ' numerico
                        GRL = GRL & valores(ind) & ","
                    Case "System.Double" ' numerico decimal
                        Dim valorDecimal As String = valores(ind)
                        If separadorDecimal = "," Then
                            valorDecimal = valorDecimal.Replace(".", "")
                            valorDecimal = valorDecimal.Replace(",", ".")
                        Else
                            valorDecimal = valorDecimal.Replace(",", "")
                        End If
                        GRL = GRL & valorDecimal & ","
                    Case "System.Int64" ' numerico
                        GRL = GRL & IIf(valores(ind).Length = 0, 0, valores(ind)) & ","
                    Case "System.DateTime" ' fecha
                        GRL = GRL & "'" & valores(ind) & "',"
                    Case "System.String" ' cadena
                        GRL = GRL & "'" & valores(ind) & "',"
                    Case "System.Int16"
                        GRL = GRL & "'" & valores(ind) & "',"
                    Case Else : GRL = GRL & "'" & valores(ind) & "',"
                End Select
            End If
        Next ' proximo campo
        GRL = Mid(GRL, 1, Len(GRL) - 1)
        GRL = "(" & GRL & ")"
        obt_GRL = GRL
    End Function
    ' Con esta funcion montamos GRL_update
    Private Function obt_GRL_update(ByVal Tabla As String, ByVal campos() As String, ByVal valores() As String) As String
        ' ejemplo general de cadena generada:
        ' "CAMPO1='VALOR1',CAMPO2=VALOR2,CAMPO3..n='VALOR3..n'"
        Dim ind As Integer
        obt_GRL_update = ""
        Dim GRL As String = ""
        ' Averiguo los campos de esa tabla
        Dim ds As New DataSet
        Dim da As New OleDb.OleDbDataAdapter("select * from " & Tabla, _conexion)
        ds.Reset()
        da.Fill(ds, "tabla")
        ' recorremos los campos de la tabla
        For ind = 0 To UBound(campos) - 1
            If campos(ind) <> "" Then
                '
                ' PARA QUE NO DUPLIQUE COMILLAS EN NOTAS
                '
                If valores(ind) IsNot Nothing Then
                    If valores(ind).Contains("'") Then
                        valores(ind) = valores(ind).Replace("'", "|COMILLAESP|")
                    End If
                End If
                '
                '
                Select Case ds.Tables("tabla").Columns(campos(ind)).DataType.ToString
                    Case "System.Boolean"
                        GRL = GRL & campos(ind) & "=" & valores(ind) & ","
                    Case "System.Byte" ' numerico
                        GRL = GRL & campos(ind) & "=" & valores(ind) & ","
                    Case "System.Decimal" ' numerico decimal*
                        GRL = GRL & campos(ind) & "=" & valores(ind) & ","
                    Case "System.Int32" ' numerico
                        GRL = GRL & campos(ind) & "=" & valores(ind) & ","
                    Case "System.Double" ' numerico decimal
                        Dim valorDecimal As String = valores(ind)
                        If separadorDecimal = "," Then
                            valorDecimal = valorDecimal.Replace(".", "")
                            valorDecimal = valorDecimal.Replace(",", ".")
                        Else
                            valorDecimal = valorDecimal.Replace(",", "")
                        End If
                        GRL = GRL & campos(ind) & "=" & valorDecimal & ","
                    Case "System.Int64" ' numerico
                        GRL = GRL & campos(ind) & "=" & IIf(valores(ind).Length = 0, 0, valores(ind)) & ","
                    Case "System.DateTime" ' fecha
                        GRL = GRL & campos(ind) & "=" & "'" & valores(ind) & "',"
                    Case "System.String" ' cadena
                        GRL = GRL & campos(ind) & "=" & "'" & valores(ind) & "',"
                    Case "System.Int16"
                        GRL = GRL & campos(ind) & "=" & "'" & valores(ind) & "',"
                    Case Else : GRL = GRL & campos(ind) & "=" & "'" & valores(ind) & "',"
                End Select
            End If
        Next ' proximo campo
        GRL = Mid(GRL, 1, Len(GRL) - 1)
        obt_GRL_update = GRL
    End Function
    ' Con esta funcion montamos GRL_update con los campos referidos al alias del registro
    Private Function obt_GRL_updateRegistro(ByVal Tabla As String, ByVal campos() As String, ByVal valores() As String) As String
        ' ejemplo general de cadena generada:
        ' "registro.CAMPO1='VALOR1',registro.CAMPO2=VALOR2,registro.CAMPO3..n='VALOR3..n'"
        Dim aliasTabla As String = "registro"
        Dim ind As Integer
        obt_GRL_updateRegistro = ""
        Dim GRL As String = ""
        ' Averiguo los campos de esa tabla
        Dim ds As New DataSet
        Dim da As New OleDb.OleDbDataAdapter("select * from " & Tabla, _conexion)
        ds.Reset()
        da.Fill(ds, "tabla")
        ' recorremos los campos de la tabla
        For ind = 0 To UBound(campos) - 1
            If campos(ind) <> "" Then
                '
                ' PARA QUE NO DUPLIQUE COMILLAS EN NOTAS
                '
                If valores(ind) IsNot Nothing Then
                    If valores(ind).Contains("'") Then
                        valores(ind) = valores(ind).Replace("'", "|COMILLAESP|")
                    End If
                End If
                '
                '
                Select Case ds.Tables("tabla").Columns(Trim(campos(ind))).DataType.ToString
                    Case "System.Boolean"
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "=" & Trim(valores(ind)) & ","
                    Case "System.Byte" ' numerico
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "=" & Trim(valores(ind)) & ","
                    Case "System.Decimal" ' numerico decimal*
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "=" & Trim(valores(ind)) & ","
                    Case "System.Int32" ' numerico
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "=" & Trim(valores(ind)) & ","
                    Case "System.Double" ' numerico decimal
                        Dim valorDecimal As String = Trim(valores(ind))
                        If separadorDecimal = "," Then
                            valorDecimal = valorDecimal.Replace(".", "")
                            valorDecimal = valorDecimal.Replace(",", ".")
                        Else
                            valorDecimal = valorDecimal.Replace(",", "")
                        End If
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "=" & valorDecimal & ","
                    Case "System.Int64" ' numerico
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "=" & IIf(valores(ind).Length = 0, 0, Trim(valores(ind))) & ","
                    Case "System.DateTime" ' fecha
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "='" & Trim(valores(ind)) & "',"
                    Case "System.String" ' cadena
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "='" & Trim(valores(ind)) & "',"
                    Case "System.Int16"
                        GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "='" & Trim(valores(ind)) & "',"
                    Case Else : GRL = GRL & aliasTabla & "." & Trim(campos(ind)) & "='" & Trim(valores(ind)) & "',"
                End Select
            End If
        Next ' proximo campo
        GRL = Mid(GRL, 1, Len(GRL) - 1)
        obt_GRL_updateRegistro = GRL
    End Function
    '

    ' Con esta funcion generamos el registro de incidencia de la modificación de la fila indicada
    Public Sub GenerarIncidencia(ByVal Tabla As String, ByVal condicion As String, ByVal cadenaValores As String, ByVal DetalleModificacion As String, _
                                 ByVal codigoIncidencia As String, ByVal codEmpleado_Autor As Long, Optional ByVal textolibreincidencia As String = "")
        Dim consulta As String = ""
        '
        Dim valor1_anterior As String = ""
        Dim valor1_nuevo As String = ""
        Dim valor2_anterior As String = ""
        Dim valor2_nuevo As String = ""
        Dim valor3_anterior As String = ""
        Dim valor3_nuevo As String = ""
        '
        Dim campo1_incidencia As String = ""
        Dim campo2_incidencia As String = ""
        Dim campo3_incidencia As String = ""
        '
        ' Caso de que no se detalle la modificación, simplemente incidenciamos que existe una modificación de ese registro
        '
        If DetalleModificacion = "" Then
            '
            ' Generamos el registro de la incidencia
            '
            consulta = "insert into Incidencias values(?,?,?,?,?,?," & codEmpleado_Autor & ")"
            '
            ' Almacenamos la incidencia
            '
            GrabacionIncidencia(consulta, Date.Now.ToShortDateString, Date.Now.ToShortTimeString, codigoIncidencia, _
                                Tabla, Replace(condicion, "'", """"), textolibreincidencia)
            '
            ' Pasamos a marcar los campos que se pasen en DETALLE MODIFICACION
            '
        Else
            campo1_incidencia = Split(DetalleModificacion, "|*|")(0)
            campo2_incidencia = Split(DetalleModificacion, "|*|")(1)
            campo3_incidencia = Split(DetalleModificacion, "|*|")(2)
            '
            If Buscar(Tabla, condicion, cadenaValores, campo1_incidencia, valor1_anterior, valor1_nuevo, campo2_incidencia, valor2_anterior, valor2_nuevo, _
                      campo3_incidencia, valor3_anterior, valor3_nuevo) = True Then
                '
                ' Generamos el registro de la incidencia
                '
                consulta = "insert into Incidencias values(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?," & codEmpleado_Autor & ")"
                '
                ' Almacenamos la incidencia
                '
                GrabacionIncidencia(consulta, Date.Now.ToShortDateString, Date.Now.ToShortTimeString, codigoIncidencia, _
                                    Tabla, Replace(condicion, "'", """"), campo1_incidencia, valor1_anterior, valor1_nuevo, _
                                    campo2_incidencia, valor2_anterior, valor2_nuevo, _
                                    campo3_incidencia, valor3_anterior, valor3_nuevo, textolibreincidencia)
            End If
        End If
    End Sub
    ' Generamos la incidencia de eliminacion de fila ---
    Public Sub GuardarIncidenciaModificacionEliminacion(ByVal Tabla As String, ByVal condicion As String, _
                                                        ByVal dato1_anterior As String, ByVal dato1_nuevo As String, _
                                                        ByVal codigoIncidencia As String, ByVal codEmpleado_Autor As Long, Optional ByVal textolibreincidencia As String = "")
        Dim consulta As String = ""
        '
        ' Obtenemos el siguiente codigo de posicion de incidencia
        Dim codigoLinia As Long = obtenerCodigoIncidencia(codigoIncidencia, condicion)
        '
        ' Generamos el registro de la incidencia
        '
        consulta = "insert into Incidencias values(?,?,?,?,?," & codigoLinia & ",?,?,?," & codEmpleado_Autor & ")"
        '
        ' Almacenamos la incidencia
        '
        GrabacionIncidencia(consulta, Date.Now.ToShortDateString, Date.Now.ToShortTimeString, codigoIncidencia, _
                            Tabla, Replace(condicion, "'", """"), dato1_anterior, dato1_nuevo, textolibreincidencia)
    End Sub
    ' Ejecuta una grabacion de incidencia con sus valores pasados como parametros
    Private Function GrabacionIncidencia(ByVal consulta As String, ByVal ParamArray valores() As String) As Integer
        GrabacionIncidencia = 0
        Dim oComando_bd As OleDb.OleDbCommand = Nothing
        Try
            oComando_bd = New OleDb.OleDbCommand(consulta, _conexion)
            For Each valor As String In valores
                oComando_bd.Parameters.AddWithValue("?", If(valor, ""))
            Next
            GrabacionIncidencia = oComando_bd.ExecuteNonQuery
        Catch ex As OleDb.OleDbException
        Catch ex As Exception
        End Try
        If oComando_bd IsNot Nothing Then
            oComando_bd.Dispose()
        End If
    End Function
    ' Obtenemos el maximo de lineas que va teniendo una misma incidencia para un mismo registro
    Friend Function obtenerCodigoIncidencia(ByVal codigoIncidencia As String, ByVal condIncidencia As String) As Long
        obtenerCodigoIncidencia = 1
        Dim consulta As String = "Select Max(CodigoPosicionModificacion) as maximo from [Incidencias] where CodigoIncidencia = ? and [CondicionRegistroIncidencia]= ?"
        '
        Dim dr As DataTableReader = Nothing
        Try
            Dim da As New OleDb.OleDbDataAdapter(consulta, _conexion)
            da.SelectCommand.Parameters.AddWithValue("?", If(codigoIncidencia, ""))
            da.SelectCommand.Parameters.AddWithValue("?", If(condIncidencia, ""))
            Dim dt As New DataTable
            da.Fill(dt)
            dr = dt.CreateDataReader()
        Catch ex As OleDb.OleDbException
        Catch ex As Exception
        End Try
        If dr.Read Then
            If Not IsDBNull(dr("maximo")) Then
                obtenerCodigoIncidencia = dr("maximo") + 1
            End If
        End If
    End Function
    ' -----------

    ' Buscamos en el registro que se modifica cual es el valor de los campos indicados
    Private Function Buscar(ByVal tabla As String, ByVal condicion As String, ByVal cadenaNuevosValores As String, _
                            ByVal campo1_reg_incidencia As String, ByRef valor1_anterior As String, ByRef valor1_nuevo As String, _
                            ByVal campo2_reg_incidencia As String, ByRef valor2_anterior As String, ByRef valor2_nuevo As String, _
                            ByVal campo3_reg_incidencia As String, ByRef valor3_anterior As String, ByRef valor3_nuevo As String) As Boolean
        Buscar = False
        Dim Consulta As String = "SELECT " & campo1_reg_incidencia
        If campo2_reg_incidencia <> "" Then
            Consulta = Consulta & "," & campo2_reg_incidencia
        End If
        If campo3_reg_incidencia <> "" Then
            Consulta = Consulta & "," & campo3_reg_incidencia
        End If
        Consulta = Consulta & " FROM " & tabla & " WHERE " & condicion
        Dim valor_nuevo As String
        '
        ' Aplicamos la consulta y recuperamos el registro modificado
        Dim dr As DataTableReader
        dr = ConsultaBD_DataTableReader(Consulta)
        If dr.Read Then
            valor_nuevo = obtener_valor_campo_segunCadena(cadenaNuevosValores, campo1_reg_incidencia)
            '
            On Error Resume Next
            Err.Clear()
            '
            ' Si el valor actual es igual al Nuevo Valor, no hay modificacion de ese campo
            '
            If Trim(UCase(Str(dr(0)))) = Trim(valor_nuevo) Then
                ' No registra incidencia
            Else
                valor1_anterior = UCase(Str(dr(0)))
                valor1_nuevo = valor_nuevo
                Buscar = True
            End If
            If Err() IsNot Nothing Then
                If Trim(UCase(dr(0))) = Trim(valor_nuevo) Then
                    ' No registra incidencia
                Else
                    valor1_anterior = UCase(dr(0))
                    valor1_nuevo = valor_nuevo
                    Buscar = True
                End If
            End If
            On Error GoTo 0
            If campo2_reg_incidencia <> "" Then
                valor_nuevo = obtener_valor_campo_segunCadena(cadenaNuevosValores, campo2_reg_incidencia)
                '
                On Error Resume Next
                Err.Clear()
                '
                If Trim(UCase(Str(dr(1)))) = Trim(valor_nuevo) Then
                    ' No registra incidencia
                Else
                    valor2_anterior = UCase(Str(dr(1)))
                    valor2_nuevo = valor_nuevo
                    Buscar = True
                End If
                If Err() IsNot Nothing Then
                    If Trim(UCase(dr(1))) = Trim(valor_nuevo) Then
                        ' No registra incidencia
                    Else
                        valor2_anterior = UCase(dr(1))
                        valor2_nuevo = valor_nuevo
                        Buscar = True
                    End If
                End If
                On Error GoTo 0
            End If
            If campo3_reg_incidencia <> "" Then
                valor_nuevo = obtener_valor_campo_segunCadena(cadenaNuevosValores, campo3_reg_incidencia)
                '
                On Error Resume Next
                Err.Clear()
                '
                If Trim(UCase(Str(dr(2)))) = Trim(valor_nuevo) Then
                    ' No registra incidencia
                Else
                    valor3_anterior = UCase(Str(dr(2)))
                    valor3_nuevo = valor_nuevo
                    Buscar = True
                End If
                If Err() IsNot Nothing Then
                    If Trim(UCase(dr(2))) = Trim(obtener_valor_campo_segunCadena(cadenaNuevosValores, campo3_reg_incidencia)) Then
                        ' No registra incidencia
                    Else
                        valor3_anterior = UCase(dr(2))
                        valor3_nuevo = valor_nuevo
                        Buscar = True
                    End If
                End If
                On Error GoTo 0
            End If
        End If
        dr.Close()
        valor1_anterior = Replace(valor1_anterior, "'", """")
        valor2_anterior = Replace(valor2_anterior, "'", """")
        valor3_anterior = Replace(valor3_anterior, "'", """")
    End Function
    ' Obtenemos de la cadena de nuevos valores el valor del campo indicado
    Private Function obtener_valor_campo_segunCadena(ByVal cadenaNuevosValores As String, ByVal campo1_reg_incidencia As String) As String
        Dim campos() As String = Split(cadenaNuevosValores, "|*|")
        Dim ind As Integer
        Dim encontrado As Boolean = False
        obtener_valor_campo_segunCadena = ""
        ind = 0
        If UBound(campos) > 0 Then
            While ind < UBound(campos) And Not encontrado
                If Trim(UCase(Split(campos(ind), "=")(0))) = UCase(campo1_reg_incidencia) Then
                    obtener_valor_campo_segunCadena = UCase(Split(campos(ind), "=")(1))
                    obtener_valor_campo_segunCadena = Trim(obtener_valor_campo_segunCadena)
                    If Left(obtener_valor_campo_segunCadena, 1) = "'" Then
                        obtener_valor_campo_segunCadena = Mid(obtener_valor_campo_segunCadena, 2)
                    End If
                    If Right(obtener_valor_campo_segunCadena, 1) = "'" Then
                        obtener_valor_campo_segunCadena = Mid(obtener_valor_campo_segunCadena, 1, Len(obtener_valor_campo_segunCadena) - 1)
                    End If
                    encontrado = True
                Else
                    ind = ind + 1
                End If
            End While
        Else
            If Trim(UCase(Split(campos(ind), "=")(0))) = UCase(campo1_reg_incidencia) Then
                obtener_valor_campo_segunCadena = UCase(Split(campos(ind), "=")(1))
                obtener_valor_campo_segunCadena = Trim(obtener_valor_campo_segunCadena)
                If Left(obtener_valor_campo_segunCadena, 1) = "'" Then
                    obtener_valor_campo_segunCadena = Mid(obtener_valor_campo_segunCadena, 2)
                End If
                If Right(obtener_valor_campo_segunCadena, 1) = "'" Then
                    obtener_valor_campo_segunCadena = Mid(obtener_valor_campo_segunCadena, 1, Len(obtener_valor_campo_segunCadena) - 1)
                End If
            End If
        End If
    End Function
    '
    ' Con esta funcion guardamos la consulta para actualizar la BD remota
    '
    Private Sub Actualizador_BD_Remota(ByVal cadenaSql As String, ByVal tienda As String)
        '
        ' Por si las moscas, le quitamos los separadores
        cadenaSql = Replace(cadenaSql, "|*|", "", 1)
        ' Llamamos al generador de ruta donde sacar los comandos de actualizacion a la BD remota
        Dim rutaMigracion = ObtenerRuta(False)
        Dim archMigracion As String
        If tienda = "NOLIMIT" Then
            archMigracion = IO.Path.Combine(rutaMigracion, "micosto2")
        Else
            archMigracion = IO.Path.Combine(rutaMigracion, "actualizador_bd_remota.txt")
        End If
        Dim sw As New System.IO.StreamWriter(archMigracion, True)
        sw.WriteLine(cadenaSql)
        sw.Close()

    End Sub

    Public Function obtenerNombreBD() As String
        Dim arrayNombresBaseDatos() As String
        obtenerNombreBD = ""
        arrayNombresBaseDatos = Split(IO.Path.GetFileName(_conexion.DataSource), "|*|")
        obtenerNombreBD = arrayNombresBaseDatos(0)
        '
        If LCase(_conexion.ConnectionString).Contains("microsoft.jet") Or LCase(_conexion.ConnectionString).Contains("dbo_remoto") Then
            obtenerNombreBD = _conexion.Database
        End If
        '
        obtenerNombreBD = UCase(obtenerNombreBD)
    End Function
    '
    ' Función que retorna la ruta raiz de la instalación referente a la subcarpeta Bin donde
    ' se sitúa el ejecutable
    '
    Private Function ObtenerRuta(Optional ByVal fijoReemplazo As Boolean = False) As String
        ObtenerRuta = IO.Path.GetDirectoryName(Reflection.Assembly.GetCallingAssembly.Location)
        If fijoReemplazo Then
            ObtenerRuta = ObtenerRuta & "\temp_Crp"
        End If
    End Function
End Class
