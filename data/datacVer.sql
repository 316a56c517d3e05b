-- Mengeneinheiten (004 bnNETUnitInput, frmUnits): Bezeichnung, Einheiten (Haupteinheit zuerst, je mit ";" abgeschlossen)
-- und Nachkommastellen.
CREATE TABLE MengenEh (MengenD5 VARCHAR(50), MengenInt VARCHAR(255), MengenNk INT);
INSERT INTO MengenEh VALUES ('Gewicht', 'kg;g;t;', 3);
INSERT INTO MengenEh VALUES ('Länge', 'm;cm;mm;', 2);
INSERT INTO MengenEh VALUES ('Stück', 'Stk;St;', 0);
INSERT INTO MengenEh VALUES ('Pauschal', '', 0);
