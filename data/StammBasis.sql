-- Stammbasis (Adressen): die Tabelle AdrAdressen, die das Beispiel der Steuerelemente (004) lädt und filtert.
CREATE TABLE AdrAdressen (
  AdrNrGes INT PRIMARY KEY, Name VARCHAR(100), Ort VARCHAR(60), Abteilung INT, Aktiv BOOLEAN,
  Angelegt DATETIME, Umsatz DOUBLE, Bemerkung TEXT);
INSERT INTO AdrAdressen VALUES (1, 'Bauer GmbH', 'Berlin', 1, 1, '2023-11-14 00:00:00', 1250.5, 'Stammkunde');
INSERT INTO AdrAdressen VALUES (2, 'Meyer & Söhne', 'Hamburg', 2, 1, '2023-12-01 00:00:00', 310, 'Rahmenvertrag');
INSERT INTO AdrAdressen VALUES (3, 'Müller Haustechnik', 'München', 1, 0, '2024-02-10 00:00:00', 0, NULL);
INSERT INTO AdrAdressen VALUES (4, 'Schulz KG', 'Berlin', 3, 1, '2024-03-05 00:00:00', 8700.25, 'Stammkunde');
INSERT INTO AdrAdressen VALUES (5, 'Wagner Bau', 'Köln', 2, 1, '2024-03-05 00:00:00', 455, 'Neukunde');
INSERT INTO AdrAdressen VALUES (6, 'Becker Elektro', 'Hamburg', 3, 0, NULL, 99.9, NULL);
INSERT INTO AdrAdressen VALUES (7, 'Hoffmann Dach', 'München', 1, 1, '2024-05-20 00:00:00', 2100, 'Rahmenvertrag');
