-- Benutzerdaten: die Datenbank der Benutzerverwaltung (002 bnNETBenVerwSrv).
-- INT-Spalten kommen als Int32 zurück (die Rechte werden per DirectCast in enumRechte gewandelt),
-- Ja/Nein-Felder sind 0/1, Texte haben '' als Vorgabe.
CREATE TABLE logBenutzer (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  Anmeldekuerzel TEXT NOT NULL,
  Vorname TEXT DEFAULT '',
  Nachname TEXT DEFAULT '',
  AdrNrGes TEXT DEFAULT '',
  EigeneRechte INT DEFAULT 0,
  Grunddaten INT DEFAULT 0,
  Passwort TEXT DEFAULT '',
  LetzterLogOn DATETIME,
  LetzterLogOff DATETIME,
  winLogin TEXT DEFAULT '',
  LoginInfo TEXT DEFAULT '',
  useSync INT DEFAULT 0,
  syncURL TEXT DEFAULT '',
  syncDomain TEXT DEFAULT '',
  syncPasswort TEXT DEFAULT '',
  syncBenutzerName TEXT DEFAULT '',
  syncEmailAdresse TEXT DEFAULT '',
  syncAdresse INT DEFAULT 0,
  syncAdresseSQL TEXT DEFAULT '',
  syncAdresseSQLExpert INT DEFAULT 0,
  Aktiv INT DEFAULT 1,
  Bild BLOB
);
CREATE TABLE logGruppen (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Gruppenname TEXT NOT NULL,
  Beschreibung TEXT DEFAULT ''
);
CREATE TABLE logGruppenZugang (BenutzerID INT NOT NULL, GruppenID INT NOT NULL);
-- Gruppenrecht <> 0: BenutzerID hält die ID der Gruppe.
CREATE TABLE logRechte (RechteID INT NOT NULL, BenutzerID INT NOT NULL, Gruppenrecht INT DEFAULT 0, Recht INT NOT NULL);
-- Typ: 0 Projekte, 1 Aufmaß, 2 Adressen, 9 Online; Gruppenzugang <> 0: BenutzerID hält die ID der Gruppe.
CREATE TABLE logZugriffe (BenutzerID INT NOT NULL, Typ INT NOT NULL, Zugriff TEXT DEFAULT '', Gruppenzugang INT DEFAULT 0);
CREATE TABLE logFirmen (
  FirmenID INTEGER PRIMARY KEY AUTOINCREMENT,
  FirmenKuerzel TEXT NOT NULL,
  FirmenBezeichnung TEXT DEFAULT ''
);
CREATE TABLE logFirmenZugang (BenutzerID INT NOT NULL, FirmenID INT NOT NULL);
CREATE TABLE logGrunddaten (GrdFeld TEXT NOT NULL, GrdInhalt TEXT DEFAULT '');
INSERT INTO logBenutzer (Anmeldekuerzel, Nachname) VALUES ('ADMIN', 'Administrator');
