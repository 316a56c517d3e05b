-- Grunddaten: Felder (Schlüssel → Text) der Firma, gelesen und geschrieben von clsBnNETGrdSrv.
CREATE TABLE Grunddaten (
    GrdFeld   TEXT PRIMARY KEY,
    GrdTyp    INT NOT NULL DEFAULT 0,
    GrdInhalt TEXT
);
