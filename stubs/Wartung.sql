-- The host's tables as far as the plug-in reads and writes them.
CREATE TABLE WartVertraege (Id INTEGER PRIMARY KEY, AnlagenNr TEXT, Nummer TEXT, Betrag DOUBLE, RechTextNr TEXT, Kondition INTEGER);
CREATE TABLE WartAnlagen (Id INTEGER PRIMARY KEY, AnlagenAdr TEXT);
CREATE TABLE WartAuftraege (Id INTEGER PRIMARY KEY, AuftragsNr TEXT, AnlagenNr TEXT, AnlageDatum DATETIME, Betreff TEXT, AngelegtMK INTEGER, ProjAdr TEXT, AbtNr TEXT);
CREATE TABLE WartAuftragPos (Id INTEGER PRIMARY KEY, PosKey TEXT, PosProj TEXT, PosSaNT DOUBLE, PosMenge DOUBLE, PosAufmMenge DOUBLE, PosPEinh DOUBLE, PosMatM DOUBLE, PosMatZ DOUBLE, PosNMatM DOUBLE, PosNMat DOUBLE, PosMat DOUBLE, PosNr TEXT, PosSaKz TEXT, PosLText255 TEXT, PosLText TEXT, PosText1 TEXT, PosText2 TEXT, PosEP DOUBLE, PosGP DOUBLE, PosKoArt TEXT, PosBrutto DOUBLE, PosDatErfas DATETIME, PosEinh TEXT, PosSaSz TEXT);
CREATE TABLE Textbausteine (Id INTEGER PRIMARY KEY, TextKey TEXT, Text TEXT);
-- As in the host's database, an order's positions go with the order.
CREATE TRIGGER WartAuftraegeLoeschen AFTER DELETE ON WartAuftraege BEGIN DELETE FROM WartAuftragPos WHERE PosProj = OLD.AuftragsNr; END;
