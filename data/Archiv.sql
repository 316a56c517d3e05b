-- Archivdatenbank des Archivservers (001): Archive, Einträge, Dateien und Revisionen, Verzeichnisse,
-- Bezüge, Stempel und die Tabellen der Revisionssicherheit. Die Dateien selbst liegen als ZIP unter
-- Archive.Pfad (Typ 0) oder als Blob im SQL-Archiv (Typ 1, Tabelle ArchivDateiBlob).
CREATE TABLE Archive (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Name VARCHAR(255), Pfad VARCHAR(255), Typ INTEGER DEFAULT 0, Bemerkung VARCHAR(255), Attribut INTEGER DEFAULT 0,
  ErstelltVon VARCHAR(50), ErstelltAm DATETIME, GeaendertVon VARCHAR(50), GeaendertAm DATETIME,
  IndizierungVon VARCHAR(50), IndizierungAm DATETIME, IndizierungArt INTEGER DEFAULT 0);

CREATE TABLE ArchivHeader (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Betreff VARCHAR(255), Bemerkung TEXT, DokumentTyp VARCHAR(100), StrukturFix INTEGER DEFAULT -1,
  HVorgangsArt INTEGER DEFAULT -1, HVorgangsNr VARCHAR(50),
  HAdrNrGes1 VARCHAR(50), HAdrNrGes2 VARCHAR(50), HAdrNrGes3 VARCHAR(50),
  HBezugsArt1 INTEGER DEFAULT -1, HBezugsNr1 VARCHAR(50), HBezugsArt2 INTEGER DEFAULT -1, HBezugsNr2 VARCHAR(50),
  Kategorie VARCHAR(100),
  Benutzerfeld1 VARCHAR(255), Benutzerfeld2 VARCHAR(255), Benutzerfeld3 VARCHAR(255), Benutzerfeld4 VARCHAR(255), Benutzerfeld5 VARCHAR(255),
  Privat BIT DEFAULT 0, ManuellArchiviert BIT DEFAULT 0, Geloescht BIT DEFAULT 0,
  GeaendertVon VARCHAR(50), GeaendertAm DATETIME, ErstelltVon VARCHAR(50), ErstelltAm DATETIME);

CREATE TABLE ArchivFiles (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  fkArchivHeader INTEGER, NurLink BIT DEFAULT 0);

CREATE TABLE ArchivFilesRevision (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  fkArchivFiles INTEGER, fkArchive INTEGER, Revision INTEGER, Dateiname VARCHAR(255), DateiLfdNr INTEGER,
  Dateiendung VARCHAR(20), ZipName VARCHAR(255), ZipLocked BIT DEFAULT 0, Bemerkung TEXT, NurLinkURL VARCHAR(255),
  Alt BIT DEFAULT 0, AltURL VARCHAR(255), AltInfo VARCHAR(255), ErstelltVon VARCHAR(50), ErstelltAm DATETIME);

CREATE TABLE ArchivRelations (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  fkArchivHeader INTEGER, BezugsArt INTEGER, BezugsNr VARCHAR(100), BezugsBemerkung VARCHAR(255),
  GeaendertVon VARCHAR(50), GeaendertAm DATETIME, ErstelltVon VARCHAR(50), ErstelltAm DATETIME);

CREATE TABLE ArchivVerzeichnis (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  ParentID INTEGER DEFAULT 0, Bezeichnung VARCHAR(255), Beschreibung VARCHAR(255), Rechte TEXT,
  GeaendertVon VARCHAR(50), GeaendertAm DATETIME, ErstelltVon VARCHAR(50), ErstelltAm DATETIME);

CREATE TABLE ArchivVerzeichnisLink (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  fkArchivHeader INTEGER, fkArchivVerzeichnis INTEGER, LinkTyp INTEGER DEFAULT 0);

CREATE TABLE ArchivStempel (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  Bezeichnung VARCHAR(255), Daten TEXT, Zugriff INTEGER DEFAULT 0, Kennung INTEGER DEFAULT 0,
  GeaendertVon VARCHAR(50), GeaendertAm DATETIME, ErstelltVon VARCHAR(50), ErstelltAm DATETIME);

CREATE TABLE ArchivDateiBlob (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  fkArchivFilesRevision INTEGER, fkArchive INTEGER, Datei BLOB, DateiGuid VARCHAR(36),
  ErstelltVon VARCHAR(50), ErstelltAm DATETIME, CheckHash VARCHAR(100), ServerTime DATETIME);

CREATE TABLE ALVEDORLizenz (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  LizenzNr INTEGER, HashValue VARCHAR(1000), StrukturId VARCHAR(2000));

CREATE TABLE CleanupLog (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  TaskID INTEGER, EAN VARCHAR(255));
