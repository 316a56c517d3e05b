-- Standard: die Standarddatenbank. ConnectorLog zählt, welche Connector-Funktion von wo aufgerufen wurde
-- (clsConnectorBasis.LogFunction, eingeschaltet mit [ALVEDOR] Logging=1 in bnContrl.ini).
CREATE TABLE ConnectorLog (
    ConnectorFunction TEXT NOT NULL,
    ConnectorType     TEXT NOT NULL,
    CallingFunction   TEXT NOT NULL,
    CallingType       TEXT NOT NULL,
    Timestamp         DATETIME,
    Count             INT NOT NULL DEFAULT 0
);
