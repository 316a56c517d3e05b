-- Benutzer.db (DBArten.Benutzerdaten): die Datenbank der Benutzerverwaltung (002 bnNETBenVerwSrv).
-- INT-Spalten kommen als Int32 zurück (die Rechte werden per DirectCast in enumRechte gewandelt),
-- Ja/Nein-Felder sind 0/1. Felder mit Vorgabe erhalten sie auch, wenn NULL geschrieben wird (ON CONFLICT
-- REPLACE): die Klassen lesen sie ohne DBNull-Prüfung in String-, Integer- und Boolean-Eigenschaften.
-- Das Anmeldekürzel ist eindeutig (ohne Groß-/Kleinschreibung, wie die Suche danach); die Zugangstabellen
-- verweisen auf Benutzer und Firmen (REFERENCES): eine Firma mit Benutzern lässt sich nicht löschen.
CREATE TABLE logBenutzer (
  id INTEGER PRIMARY KEY AUTOINCREMENT,
  Anmeldekuerzel TEXT NOT NULL COLLATE NOCASE UNIQUE,
  Vorname TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  Nachname TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  AdrNrGes TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  EigeneRechte INT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Grunddaten INT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Passwort TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  LetzterLogOn TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  LetzterLogOff TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  winLogin TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  LoginInfo TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  useSync INT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  syncURL TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  syncDomain TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  syncPasswort TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  syncBenutzerName TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  syncEmailAdresse TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  syncAdresse INT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  syncAdresseSQL TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '',
  syncAdresseSQLExpert INT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  Aktiv INT NOT NULL ON CONFLICT REPLACE DEFAULT 1,
  Bild BLOB
);
CREATE TABLE logGruppen (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Gruppenname TEXT NOT NULL,
  Beschreibung TEXT NOT NULL ON CONFLICT REPLACE DEFAULT ''
);
CREATE TABLE logGruppenZugang (BenutzerID INT NOT NULL REFERENCES logBenutzer (id), GruppenID INT NOT NULL);
-- Gruppenrecht <> 0: BenutzerID hält die ID der Gruppe.
CREATE TABLE logRechte (RechteID INT NOT NULL, BenutzerID INT NOT NULL, Gruppenrecht INT NOT NULL ON CONFLICT REPLACE DEFAULT 0, Recht INT NOT NULL);
-- Typ: 0 Projekte, 1 Aufmaß, 2 Adressen, 9 Online; Gruppenzugang <> 0: BenutzerID hält die ID der Gruppe.
CREATE TABLE logZugriffe (BenutzerID INT NOT NULL, Typ INT NOT NULL, Zugriff TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '', Gruppenzugang INT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
CREATE TABLE logFirmen (
  FirmenID INTEGER PRIMARY KEY AUTOINCREMENT,
  FirmenKuerzel TEXT NOT NULL,
  FirmenBezeichnung TEXT NOT NULL ON CONFLICT REPLACE DEFAULT ''
);
CREATE TABLE logFirmenZugang (BenutzerID INT NOT NULL REFERENCES logBenutzer (id), FirmenID INT NOT NULL REFERENCES logFirmen (FirmenID));
CREATE TABLE logGrunddaten (GrdFeld TEXT NOT NULL, GrdInhalt TEXT NOT NULL ON CONFLICT REPLACE DEFAULT '');
INSERT INTO logBenutzer (Anmeldekuerzel, Nachname) VALUES ('ADMIN', 'Administrator');
