-- The books database that the export button writes to: one row for each chapter of ZenvaLio.ah.
CREATE TABLE tbl_Konu (IcerikID INTEGER PRIMARY KEY, Konu TEXT);
INSERT INTO tbl_Konu VALUES (1470, '');
INSERT INTO tbl_Konu VALUES (1471, '');
INSERT INTO tbl_Konu VALUES (1472, '');
