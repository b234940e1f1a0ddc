-- Import definition of articles from a CSV file, as the import engine (001 BEImportaciones) reads it:
-- the import, its file (';'-separated, header in row 1, the path chosen when importing), the detail
-- that adds the rows to ARTICULOS (the table class that Sistema.GetTabla creates) and its fields
-- (CODIGO is the key; a row without it is skipped).
INSERT INTO IMPORTACIONES (NUMERO_, NOMBRE_, DESCRI_, SISTEMA_, TIPREP_, SEPARA_, TIPVAR_) VALUES (1, 'ARTICULOS CSV', 'Alta de articulos desde un CSV con las columnas CODIGO;DESCRIPCION;PRECIO', 0, 1, ';', 0);
INSERT INTO ARCHIVOSIMP (NUMERO_, NOMBRE_, TIPO_, CONCAB_, PATH_, FILACAB_, FILACOM_) VALUES (1, 'ARTICULOS', 'CSV', 1, NULL, 1, 0);
INSERT INTO DETIMPORTACIONES (NUMERO_, NUMIMP_, NUMARC_, TABLA_, ACCION_, ORDEN_) VALUES (1, 1, 1, 'SylaVel.ARTICULOS', 'INSERT', 1);
INSERT INTO CAMPOSIMP (NUMERO_, CAMPO_, CAMPDB_, TIPDAT_, DETIMP_, ESPK_, ESCONS_) VALUES (1, 'CODIGO', 'CODIGO_', 'String', 1, 1, 0);
INSERT INTO CAMPOSIMP (NUMERO_, CAMPO_, CAMPDB_, TIPDAT_, DETIMP_, ESPK_, ESCONS_) VALUES (2, 'DESCRIPCION', 'DESCRI_', 'String', 1, 0, 0);
INSERT INTO CAMPOSIMP (NUMERO_, CAMPO_, CAMPDB_, TIPDAT_, DETIMP_, ESPK_, ESCONS_) VALUES (3, 'PRECIO', 'PRELIS_', 'Decimal', 1, 0, 0);
