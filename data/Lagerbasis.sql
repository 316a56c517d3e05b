-- Lagerbasis (Hauptlager): Artikel und ihr Rohstoffgewicht, die verknüpfte Abfrage "Rohstoff vorhanden" (004 clsJoined).
CREATE TABLE hptl_LagerArtikelQualifikation (LagerNr INT PRIMARY KEY, Bezeichnung VARCHAR(100));
CREATE TABLE hptl_LagerGewichtRohstoffe (LagerNr INT PRIMARY KEY, Gewicht DOUBLE);
INSERT INTO hptl_LagerArtikelQualifikation VALUES (1, 'Kupferrohr 15 mm');
INSERT INTO hptl_LagerArtikelQualifikation VALUES (2, 'Pressfitting 15 mm');
INSERT INTO hptl_LagerArtikelQualifikation VALUES (3, 'Montageschaum');
INSERT INTO hptl_LagerGewichtRohstoffe VALUES (1, 0.42);
INSERT INTO hptl_LagerGewichtRohstoffe VALUES (2, 0.05);
