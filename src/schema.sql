-- Tables of the program's database (an SQLite file named <name>.mdb, opened through the OLE DB
-- stand-in in stubs/). Make one with: sqlite3 CodigoBarras.mdb < src/schema.sql
CREATE TABLE Configuracion (Disco TEXT, Procesador TEXT, Logo TEXT);
CREATE TABLE F_CBDisenos (Codigo INTEGER PRIMARY KEY, Nombre TEXT, FechaActualización DATETIME, DiseñoVigente TEXT, DiseñoDetallado TEXT);
CREATE TABLE ParametrosAplicacion (cAPLICACION TEXT, grupo INTEGER, db TEXT, c1 TEXT, c2 TEXT, c3 TEXT, c4 TEXT, c5 TEXT, c6 TEXT, c7 TEXT, c8 TEXT, c9 TEXT, c10 TEXT, c11 TEXT, c12 TEXT, c13 TEXT, c14 TEXT, c15 TEXT, c16 TEXT, c17 TEXT, c18 TEXT, c19 TEXT, c20 TEXT, c21 TEXT, c22 TEXT);
CREATE TABLE usr_rest_bd (USR TEXT, form TEXT, db TEXT, Rest_Text TEXT);
CREATE TABLE usr_colores (USR TEXT);
CREATE TABLE Validar (CODREG INTEGER, NEMO TEXT);
CREATE TABLE Parametros_generales (moneda TEXT);
CREATE TABLE parametros_hoteleria (moneda_ho TEXT);
CREATE TABLE families (codigo INTEGER PRIMARY KEY, descripcion TEXT, hostelera TEXT, NIF_EMPRESA TEXT, imagen TEXT, color_letra TEXT, color_fondo TEXT);
