-- Lager: die Läger, Text der Nachschlagetabelle "Lager" (004 clsLookUp).
CREATE TABLE Lager (LagerID INT PRIMARY KEY, Bezeichnung VARCHAR(60));
INSERT INTO Lager VALUES (1, 'Hauptlager');
INSERT INTO Lager VALUES (2, 'Fahrzeug 1');
