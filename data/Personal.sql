-- Personal: Mitarbeiter, Text der Nachschlagetabelle "Personal" (004 clsLookUp); Urlaubstage: Urlaubsanspruch im Jahr (bnNetPersonal getUrlaubstage).
CREATE TABLE Personal (PersonalNr INT PRIMARY KEY, Name VARCHAR(60), Urlaubstage DOUBLE);
INSERT INTO Personal VALUES (12, 'Klein', 30);
INSERT INTO Personal VALUES (17, 'Lange', 28);
