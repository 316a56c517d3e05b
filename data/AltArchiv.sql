-- Altes Archiv (vor Version 6), nur gelesen: die Archivverwaltung und die Archiveinträge.
CREATE TABLE ArchivVerw (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name VARCHAR(255), Pfad VARCHAR(255), UserId VARCHAR(50), Datum DATETIME, Bemerkung VARCHAR(255), Attribut VARCHAR(20));

CREATE TABLE Archiv (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  ArchivID INTEGER, Art INTEGER, Dateiname VARCHAR(255), ZipName VARCHAR(255), Datum DATETIME, UserID VARCHAR(50),
  Betreff VARCHAR(255), VorgangsNr VARCHAR(50), BezugsNr VARCHAR(50), BezugsAdr VARCHAR(255), BezugsAdrId INTEGER,
  VorgangsAdr VARCHAR(255), Qualifikation INTEGER, Bemerkung VARCHAR(255), Attribut VARCHAR(20), Vorgang INTEGER,
  Dateiendung VARCHAR(20), AktivitaetenID INTEGER);
