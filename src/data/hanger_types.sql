-- hanger_types.mdb: CII_hangers lists the output's spring hanger tables by number; hanger maps
-- the model's hanger type (kp_hanger) to that table number, 0 where the output has none.
CREATE TABLE CII_hangers (ID INTEGER PRIMARY KEY, Description TEXT COLLATE NOCASE);
INSERT INTO CII_hangers VALUES (1, 'Anvil');
INSERT INTO CII_hangers VALUES (2, 'Bergen Power');
INSERT INTO CII_hangers VALUES (3, 'Lisega');
INSERT INTO CII_hangers VALUES (4, 'Fronek');
CREATE TABLE hanger (kp_hanger INTEGER PRIMARY KEY, cii_hanger INTEGER, kp_name TEXT COLLATE NOCASE);
INSERT INTO hanger VALUES (1, 1, 'Anvil');
INSERT INTO hanger VALUES (2, 2, 'Bergen Power');
INSERT INTO hanger VALUES (3, 3, 'Lisega');
INSERT INTO hanger VALUES (9, 0, 'Local catalog');
