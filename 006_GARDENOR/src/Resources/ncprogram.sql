-- The NcDoc catalogue database (frmSQLDIR.DBPath(), ncprogram.sqlite). A new database is a copy
-- of a database made from this file, which ImageResources.LoadBytes01() hands out from
-- ImageResources.resources (made with sqlite3 and a ResourceWriter, see README).
CREATE TABLE Settings (Var TEXT, Value TEXT);
INSERT INTO Settings (Var, Value) VALUES ('FieldName1', 'Fält 1');
INSERT INTO Settings (Var, Value) VALUES ('FieldName2', 'Fält 2');
INSERT INTO Settings (Var, Value) VALUES ('FieldName3', 'Fält 3');
INSERT INTO Settings (Var, Value) VALUES ('FieldName4', 'Fält 4');
INSERT INTO Settings (Var, Value) VALUES ('FieldName5', 'Fält 5');
INSERT INTO Settings (Var, Value) VALUES ('FieldName6', 'Fält 6');
INSERT INTO Settings (Var, Value) VALUES ('FieldName7', 'Fält 7');
INSERT INTO Settings (Var, Value) VALUES ('FieldName8', 'Fält 8');
INSERT INTO Settings (Var, Value) VALUES ('FieldName9', 'Fält 9');
CREATE TABLE NcData (id INTEGER PRIMARY KEY, path TEXT, Machine TEXT,
  Field1 TEXT DEFAULT '', Field2 TEXT DEFAULT '', Field3 TEXT DEFAULT '', Field4 TEXT DEFAULT '',
  Field5 TEXT DEFAULT '', Field6 TEXT DEFAULT '', Field7 TEXT DEFAULT '', Field8 TEXT DEFAULT '',
  Field9 TEXT DEFAULT '', Field10 TEXT DEFAULT '', size INTEGER, date DATETIME, Memo TEXT DEFAULT '');
CREATE TABLE Links (id INTEGER, file TEXT);
