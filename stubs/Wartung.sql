-- The host's tables as far as the plug-in reads and writes them.
CREATE TABLE WartVertraege (Id INTEGER PRIMARY KEY, AnlagenNr TEXT, Nummer TEXT, Betrag REAL, RechTextNr TEXT, Kondition INTEGER);
CREATE TABLE WartAnlagen (Id INTEGER PRIMARY KEY, AnlagenAdr TEXT);
CREATE TABLE WartAuftraege (Id INTEGER PRIMARY KEY, AuftragsNr TEXT, AnlagenNr TEXT, AnlageDatum DATETIME, Betreff TEXT, AngelegtMK INTEGER, ProjAdr TEXT, AbtNr TEXT);
CREATE TABLE WartAuftragPos (Id INTEGER PRIMARY KEY, PosKey TEXT, PosProj TEXT, PosSaNT REAL, PosMenge REAL, PosAufmMenge REAL, PosPEinh REAL, PosMatM REAL, PosMatZ REAL, PosNMatM REAL, PosNMat REAL, PosMat REAL, PosNr TEXT, PosSaKz TEXT, PosLText255 TEXT, PosLText TEXT, PosText1 TEXT, PosText2 TEXT, PosEP REAL, PosGP REAL, PosKoArt TEXT, PosBrutto REAL, PosDatErfas DATETIME, PosEinh TEXT, PosSaSz TEXT);
CREATE TABLE Textbausteine (Id INTEGER PRIMARY KEY, TextKey TEXT, Text TEXT);
