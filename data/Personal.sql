-- Personal: Mitarbeiter, Text der Nachschlagetabelle "Personal" (004 clsLookUp).
CREATE TABLE Personal (PersonalNr INT PRIMARY KEY, Name VARCHAR(60));
INSERT INTO Personal VALUES (12, 'Klein');
INSERT INTO Personal VALUES (17, 'Lange');
