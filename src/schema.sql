-- Tables of the program's database (an SQLite file named <name>.mdb, opened through the OLE DB
-- stand-in in stubs/). Make one with: sqlite3 CodigoBarras.mdb < src/schema.sql
CREATE TABLE Configuracion (Disco TEXT, Procesador TEXT, Logo TEXT);
CREATE TABLE F_CBDisenos (Codigo INTEGER PRIMARY KEY, Nombre TEXT, FechaActualización DATETIME, DiseñoVigente TEXT, DiseñoDetallado TEXT);
