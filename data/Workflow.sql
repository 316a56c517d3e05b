-- Workflow-Datenbank (Aktivitäten-Management, 012 renvoNix; 010 und 011 schreiben über 012).
-- Tabellen und Spalten, die der Code liest und schreibt; Ja/Nein-Felder als BIT (-1/0 wie Access).
CREATE TABLE wflowAktivitaeten (
  AktivitaetenId INTEGER PRIMARY KEY AUTOINCREMENT, AdrNrGes TEXT, Vorgang INTEGER, VorgangsNr TEXT, VorgangsNr2 TEXT,
  Art INTEGER, Status INTEGER, Betreff TEXT, Prioritaet INTEGER,
  BenutzerFeld1 TEXT, BenutzerFeld2 TEXT, BenutzerFeld3 TEXT, BenutzerFeld4 TEXT, BenutzerFeld5 TEXT,
  BenutzerFeld6 TEXT, BenutzerFeld7 TEXT, BenutzerFeld8 TEXT, BenutzerFeld9 TEXT, BenutzerFeld10 TEXT,
  BenutzerFeld11 BIT, BenutzerFeld12 BIT, BenutzerFeld13 BIT, BenutzerFeld14 BIT, BenutzerFeld15 BIT,
  BenutzerFeld16 BIT, BenutzerFeld17 BIT, BenutzerFeld18 BIT, BenutzerFeld19 BIT, BenutzerFeld20 BIT,
  AbteilungsNr INTEGER, Selekt INTEGER,
  DatumErfasst DATETIME, UserErfasst TEXT, DatumAenderung DATETIME, UserAenderung TEXT, DatumErledigt DATETIME, UserErledigt TEXT,
  DatumWiedervorlage DATETIME, Eigentuemer TEXT, VorherigerEigentuemer TEXT, TerminId INTEGER, CheckListe INTEGER,
  AktiveRueckmeldungArt TEXT, AktiveRueckmeldungUser TEXT, DatumZuErledigenBis DATETIME, UserZuErledigenBis TEXT,
  ArchivId INTEGER, WorkItemId INTEGER, ProjektAmpelKennzeichen TEXT, ProjektAmpelSortierung INTEGER, ProjektAmpelAnzahlTage INTEGER,
  Privat BIT, ErfassungsArt INTEGER);
CREATE TABLE wflowArten (
  ArtId INTEGER PRIMARY KEY AUTOINCREMENT, Art TEXT, HintergrundFarbe INTEGER, TextFarbe INTEGER, TerminAktivitaet INTEGER,
  Betreff TEXT, CheckListe BIT,
  BenutzerFeld1Bezeichnung TEXT, BenutzerFeld2Bezeichnung TEXT, BenutzerFeld3Bezeichnung TEXT, BenutzerFeld4Bezeichnung TEXT,
  BenutzerFeld5Bezeichnung TEXT, BenutzerFeld6Bezeichnung TEXT, BenutzerFeld7Bezeichnung TEXT, BenutzerFeld8Bezeichnung TEXT,
  BenutzerFeld9Bezeichnung TEXT, BenutzerFeld10Bezeichnung TEXT, BenutzerFeld11Bezeichnung TEXT, BenutzerFeld12Bezeichnung TEXT,
  BenutzerFeld13Bezeichnung TEXT, BenutzerFeld14Bezeichnung TEXT, BenutzerFeld15Bezeichnung TEXT, BenutzerFeld16Bezeichnung TEXT,
  BenutzerFeld17Bezeichnung TEXT, BenutzerFeld18Bezeichnung TEXT, BenutzerFeld19Bezeichnung TEXT, BenutzerFeld20Bezeichnung TEXT,
  BenutzerFeld1Format INTEGER, BenutzerFeld2Format INTEGER, BenutzerFeld3Format INTEGER, BenutzerFeld4Format INTEGER,
  BenutzerFeld5Format INTEGER, BenutzerFeld6Format INTEGER, BenutzerFeld7Format INTEGER, BenutzerFeld8Format INTEGER,
  BenutzerFeld9Format INTEGER, BenutzerFeld10Format INTEGER,
  FormularPfad TEXT, AutoArchivierung INTEGER, ArchivOrdnerId INTEGER);
CREATE TABLE wflowPrioritaeten (PrioritaetenId INTEGER PRIMARY KEY AUTOINCREMENT, Prioritaet INTEGER, Bezeichnung TEXT, Icon TEXT);
CREATE TABLE wflowSelekts (SelektId INTEGER PRIMARY KEY AUTOINCREMENT, Selekt TEXT);
CREATE TABLE wflowAdressen (AdressId INTEGER PRIMARY KEY AUTOINCREMENT, AktivitaetenId INTEGER, AdrNrGes TEXT, Bemerkung TEXT);
CREATE TABLE wflowInfos (
  InfoId INTEGER PRIMARY KEY AUTOINCREMENT, AktivitaetenId INTEGER, Info TEXT, InfoUser TEXT, InfoArt INTEGER, InfoDatum DATETIME,
  UserErfasst TEXT, DatumErfasst DATETIME, UserAenderung TEXT, DatumAenderung DATETIME);
CREATE TABLE wflowUsers (
  UserId INTEGER PRIMARY KEY AUTOINCREMENT, AktivitaetenId INTEGER, BenutzerId TEXT, OK BIT, TerminAnlegen BIT, DatumWiedervorlage DATETIME);
CREATE TABLE wflowTermine (AktivitaetenId INTEGER, Von DATETIME);
CREATE TABLE wflowAutoAktivitaeten (
  AutoAktivitaetenId INTEGER PRIMARY KEY AUTOINCREMENT, BenutzerId TEXT, ArtId INTEGER, Art INTEGER, Betreff TEXT, Info1 TEXT,
  Wiedervorlage INTEGER,
  BenutzerFeld1 TEXT, BenutzerFeld2 TEXT, BenutzerFeld3 TEXT, BenutzerFeld4 TEXT, BenutzerFeld5 TEXT,
  BenutzerFeld6 TEXT, BenutzerFeld7 TEXT, BenutzerFeld8 TEXT, BenutzerFeld9 TEXT, BenutzerFeld10 TEXT,
  BenutzerFeld11 BIT, BenutzerFeld12 BIT, BenutzerFeld13 BIT, BenutzerFeld14 BIT, BenutzerFeld15 BIT,
  BenutzerFeld16 BIT, BenutzerFeld17 BIT, BenutzerFeld18 BIT, BenutzerFeld19 BIT, BenutzerFeld20 BIT,
  AbteilungsNr INTEGER, Selekt INTEGER, AnlegenBei INTEGER,
  DatumErfasst DATETIME, UserErfasst TEXT, DatumAenderung DATETIME, UserAenderung TEXT,
  ProjektAmpelKennzeichen TEXT, ProjektAmpelSortierung INTEGER, ProjektAmpelAnzahlTage INTEGER);
CREATE TABLE wflowAutoAktivitaetenAdressen (AdressId INTEGER PRIMARY KEY AUTOINCREMENT, AutoAktivitaetenId INTEGER, AdrNrGes TEXT, Bemerkung TEXT);
CREATE TABLE wflowAutoAktivitaetenWorkFlow (WorkFlowKey TEXT PRIMARY KEY, AutoAktivitaetenIdParent INTEGER, AutoAktivitaetenIdChild INTEGER);
CREATE TABLE wflowAktivitaetenToAutoAktivitaeten (AktivitaetenToAutoAktivitaetenKey TEXT PRIMARY KEY, AktivitaetenId INTEGER, AutoAktivitaetenId INTEGER);
CREATE TABLE wflowEreignisAktivitaeten (
  EreignisAktivitaetenId INTEGER PRIMARY KEY AUTOINCREMENT, BenutzerId TEXT, Vorgang TEXT, Aktion TEXT, Art INTEGER,
  Betreff TEXT, Info1 TEXT, Wiedervorlage INTEGER, WiedervorlageUhrzeit TEXT, Anlegen INTEGER, Anzeigen INTEGER,
  BenutzerFeld1 TEXT, BenutzerFeld2 TEXT, BenutzerFeld3 TEXT, BenutzerFeld4 TEXT, BenutzerFeld5 TEXT,
  BenutzerFeld6 TEXT, BenutzerFeld7 TEXT, BenutzerFeld8 TEXT, BenutzerFeld9 TEXT, BenutzerFeld10 TEXT,
  BenutzerFeld11 BIT, BenutzerFeld12 BIT, BenutzerFeld13 BIT, BenutzerFeld14 BIT, BenutzerFeld15 BIT,
  BenutzerFeld16 BIT, BenutzerFeld17 BIT, BenutzerFeld18 BIT, BenutzerFeld19 BIT, BenutzerFeld20 BIT,
  Adressen TEXT, Users TEXT, AbteilungsNr INTEGER, Selekt INTEGER,
  ProjektAmpelKennzeichen TEXT, ProjektAmpelSortierung INTEGER, ProjektAmpelAnzahlTage INTEGER, ArchivItemId INTEGER,
  DatumErfasst DATETIME, UserErfasst TEXT, DatumAenderung DATETIME, UserAenderung TEXT);
CREATE TABLE wflowUnterAktivitaeten (UnterAktivitaetenKey TEXT PRIMARY KEY, HauptAktivitaetenId INTEGER, UnterAktivitaetenId INTEGER);
-- ERP-Tabelle, die die Projekt-Ampel liest (in Access als verknüpfte Tabelle).
CREATE TABLE Projekt (ProjNr TEXT PRIMARY KEY, AuftragStatus INTEGER, SachBearb TEXT, AbtNr TEXT, Kategorie TEXT);

-- Grunddaten: "keine" Einträge (-1/0), die Listen ausblenden, und die Prioritäten (der Code legt keine an).
INSERT INTO wflowArten (ArtId, Art, TerminAktivitaet, CheckListe) VALUES (0, '', 0, 0);
INSERT INTO wflowArten (Art, HintergrundFarbe, TextFarbe, TerminAktivitaet, Betreff, CheckListe) VALUES ('Telefonat', 16777215, 0, 0, 'Rückruf', 0);
INSERT INTO wflowArten (Art, HintergrundFarbe, TextFarbe, TerminAktivitaet, Betreff, CheckListe) VALUES ('Projektstart', 16777215, 0, 0, 'Projekt anlegen', -1);
INSERT INTO wflowPrioritaeten (PrioritaetenId, Prioritaet, Bezeichnung, Icon) VALUES (-1, 0, '', '');
INSERT INTO wflowPrioritaeten (Prioritaet, Bezeichnung, Icon) VALUES (1, 'hoch', '');
INSERT INTO wflowPrioritaeten (Prioritaet, Bezeichnung, Icon) VALUES (2, 'normal', '');
INSERT INTO wflowPrioritaeten (Prioritaet, Bezeichnung, Icon) VALUES (3, 'niedrig', '');
INSERT INTO wflowSelekts (SelektId, Selekt) VALUES (-1, '');
INSERT INTO wflowSelekts (Selekt) VALUES ('Vertrieb');
INSERT INTO Projekt (ProjNr, AuftragStatus, SachBearb, AbtNr, Kategorie) VALUES ('P1001', 8, 'MUE', '10', 'Neubau');
-- Eine Ereignisaktivität: "AuftragAngelegt" legt eine Projektstart-Aktivität mit Platzhaltern an.
INSERT INTO wflowEreignisAktivitaeten (BenutzerId, Vorgang, Aktion, Art, Betreff, Info1, Wiedervorlage, WiedervorlageUhrzeit,
  Anlegen, Anzeigen, BenutzerFeld1, Adressen, Users, AbteilungsNr, Selekt, ArchivItemId, DatumErfasst, UserErfasst)
  VALUES ('EIGEN', 'Projekt', 'AuftragAngelegt', 2, 'Auftrag #NR# angelegt', 'Kunde #KUNDE#', 3, '08:00',
  1, 0, '#NR#', '10001|Bauherr', 'MUE||SCH', 0, -1, -1, '2026-01-05 09:00:00', 'ADMIN');
