-- Rechnungsliste: die Abteilungen (Erlösgruppen), Text der Nachschlagetabelle "Abteilung" (004 clsLookUp).
CREATE TABLE ErlGrp (AbtNr INT PRIMARY KEY, AbtText VARCHAR(50));
INSERT INTO ErlGrp VALUES (1, 'Heizung');
INSERT INTO ErlGrp VALUES (2, 'Sanitär');
INSERT INTO ErlGrp VALUES (3, 'Elektro');
