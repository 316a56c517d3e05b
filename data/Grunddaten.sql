-- Grunddaten der Firma (clsBnNETGrdSrv): je Feld ein Eintrag, z.B. KWPINTERN.
CREATE TABLE Grunddaten (GrdFeld TEXT PRIMARY KEY, GrdTyp INTEGER DEFAULT 0, GrdInhalt TEXT);
