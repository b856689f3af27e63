-- material.mdb: CII_material lists the output's materials by number; Material maps the model's
-- material description to that number, 0 where the output has none.
CREATE TABLE CII_material (ID INTEGER PRIMARY KEY, Description TEXT COLLATE NOCASE);
INSERT INTO CII_material VALUES (1, 'Low Carbon Steel');
INSERT INTO CII_material VALUES (3, 'Carbon Moly Steel');
INSERT INTO CII_material VALUES (4, 'Low Chrome Moly Steel');
INSERT INTO CII_material VALUES (6, 'Austenitic Stainless');
CREATE TABLE Material (CAEPIPEmat TEXT PRIMARY KEY COLLATE NOCASE, CAESARmat INTEGER);
INSERT INTO Material VALUES ('A106 Grade B', 1);
INSERT INTO Material VALUES ('A335 P11', 4);
INSERT INTO Material VALUES ('A312 TP304', 6);
INSERT INTO Material VALUES ('User defined', 0);
