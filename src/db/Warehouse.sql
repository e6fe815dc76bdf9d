-- The Warehouse database (SQLite): its tables and the saved queries the forms read.
-- The Jet stand-in (stubs/OleDb) makes db/Warehouse.mdb from this file when that file is missing.
-- Keys are AutoNumber; text compares without regard to case, as in Access; dates are stored as
-- 'yyyy-MM-dd HH:mm:ss'; Yes/No fields hold 1 or 0.

CREATE TABLE Artikel (
    ArtikelID INTEGER PRIMARY KEY AUTOINCREMENT,
    ArtikelNr TEXT COLLATE NOCASE,
    ArtikelName TEXT COLLATE NOCASE,
    ArtikelBeschreibung TEXT COLLATE NOCASE
);

CREATE TABLE Lieferant (
    LieferantID INTEGER PRIMARY KEY AUTOINCREMENT,
    LieferantNr TEXT COLLATE NOCASE,
    LieferantName TEXT COLLATE NOCASE,
    LieferantAddress TEXT COLLATE NOCASE,
    LieferantBemerkung TEXT COLLATE NOCASE
);

CREATE TABLE Hersteller (
    HerstellerID INTEGER PRIMARY KEY AUTOINCREMENT,
    HerstellerNummer TEXT COLLATE NOCASE,
    HerstellerName TEXT COLLATE NOCASE,
    HerstellerBeschreibung TEXT COLLATE NOCASE
);

CREATE TABLE Kunde (
    KundenID INTEGER PRIMARY KEY AUTOINCREMENT,
    KundenNummer TEXT COLLATE NOCASE,
    KundenName TEXT COLLATE NOCASE,
    KundenBeschreibung TEXT COLLATE NOCASE
);

CREATE TABLE Projekt (
    ProjektID INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjektName TEXT COLLATE NOCASE,
    ProjektBemerkung TEXT COLLATE NOCASE
);

CREATE TABLE LagerOrt (
    LagerOrtID INTEGER PRIMARY KEY AUTOINCREMENT,
    LagerOrtName TEXT COLLATE NOCASE,
    LagerOrtBemerkung TEXT COLLATE NOCASE
);

-- Goods receipt. Restliche is what is left of Anzahl after issues and compensations.
-- A price correction (frmEingang) is a row with EingangIDUpdated = the corrected receipt,
-- Anzahl = the pieces already gone out at the old price, Restliche 0 and EinzelPreis = old - new.
CREATE TABLE Eingang (
    EingangID INTEGER PRIMARY KEY AUTOINCREMENT,
    ArtikelID INTEGER,
    LieferantID INTEGER,
    HerstellerID INTEGER,
    LagerOrtID INTEGER,
    LieferungDatum DATETIME,
    Anzahl INTEGER,
    Restliche INTEGER,
    EinzelPreis DOUBLE,
    Beschreibung TEXT COLLATE NOCASE,
    CurrentSession BOOLEAN NOT NULL DEFAULT 0,
    EingangIDUpdated INTEGER
);

-- Goods issue
CREATE TABLE Ausgang (
    AusgangID INTEGER PRIMARY KEY AUTOINCREMENT,
    ArtikelID INTEGER,
    KundenID INTEGER,
    ProjektID INTEGER,
    AusgangDatum DATETIME,
    Anzahl INTEGER,
    EinzelVerkaufPreis DOUBLE,
    AusgangBemerkung TEXT COLLATE NOCASE
);

-- Compensation: pieces of a receipt given away
CREATE TABLE Entschadung (
    EntschadungID INTEGER PRIMARY KEY AUTOINCREMENT,
    ArtikelID INTEGER,
    EingangID INTEGER,
    EntschadungDatum DATETIME,
    Anzahl INTEGER,
    EntschadungBemerkung TEXT COLLATE NOCASE
);

-- Receipts with the names of their article, manufacturer, supplier and storage place
CREATE VIEW EingangDescriptive AS
SELECT e.EingangID, e.ArtikelID, a.ArtikelNr, a.ArtikelName, e.HerstellerID, h.HerstellerNummer, h.HerstellerName,
       e.LieferantID, l.LieferantNr, l.LieferantName, e.LieferungDatum, e.LagerOrtID, o.LagerOrtName,
       e.Anzahl, e.EinzelPreis, e.Restliche, e.Beschreibung, e.CurrentSession, e.EingangIDUpdated
FROM Eingang e
LEFT JOIN Artikel a ON a.ArtikelID = e.ArtikelID
LEFT JOIN Hersteller h ON h.HerstellerID = e.HerstellerID
LEFT JOIN Lieferant l ON l.LieferantID = e.LieferantID
LEFT JOIN LagerOrt o ON o.LagerOrtID = e.LagerOrtID;

-- Receipts (lots) of each article with what is still available of them
CREATE VIEW VerfugbarDescriptive AS
SELECT e.EingangID, e.ArtikelID, a.ArtikelNr, a.ArtikelName, a.ArtikelBeschreibung, e.LieferantID, l.LieferantNr,
       l.LieferantName, e.LieferungDatum, e.EinzelPreis, e.Restliche AS Verfügbar
FROM Eingang e
JOIN Artikel a ON a.ArtikelID = e.ArtikelID
LEFT JOIN Lieferant l ON l.LieferantID = e.LieferantID
WHERE e.EingangIDUpdated IS NULL;

-- Stock of each article received
CREATE VIEW BestandDescriptive AS
SELECT a.ArtikelID, a.ArtikelNr, a.ArtikelName, a.ArtikelBeschreibung, SUM(e.Restliche) AS Bestand
FROM Artikel a
JOIN Eingang e ON e.ArtikelID = a.ArtikelID
GROUP BY a.ArtikelID, a.ArtikelNr, a.ArtikelName, a.ArtikelBeschreibung;

-- Issues with the names of their article, customer and project
CREATE VIEW AusgangDescriptive AS
SELECT g.AusgangID, g.ArtikelID, a.ArtikelNr, a.ArtikelName, g.KundenID, k.KundenNummer, k.KundenName,
       g.ProjektID, p.ProjektName, g.AusgangDatum, g.Anzahl, g.EinzelVerkaufPreis, g.AusgangBemerkung
FROM Ausgang g
LEFT JOIN Artikel a ON a.ArtikelID = g.ArtikelID
LEFT JOIN Kunde k ON k.KundenID = g.KundenID
LEFT JOIN Projekt p ON p.ProjektID = g.ProjektID;

-- Compensations with their article and the unit purchase price of their receipt
CREATE VIEW entschadungDescriptive AS
SELECT s.EntschadungID, s.ArtikelID, a.ArtikelNr, a.ArtikelName, s.EingangID, s.Anzahl, s.EntschadungDatum,
       e.EinzelPreis, s.EntschadungBemerkung
FROM Entschadung s
LEFT JOIN Artikel a ON a.ArtikelID = s.ArtikelID
LEFT JOIN Eingang e ON e.EingangID = s.EingangID;

-- Per article: pieces received (EingangAnzahl) and paid for them (GesamtEinKaufPreis, price
-- corrections included); pieces sold (Verkauft) and compensated (Entschadigt); the purchase price of
-- all pieces gone out of the receipts (EinkaufPreisDerAusgegangen, at the receipts' present price),
-- of the compensated ones and of the sold ones (the rest); the sales (VerkaufPreisDerVerkauft).
-- TmpGewinn = sales - purchase price of what went out; GewinnUpdatedIDs gives back what the
-- price corrections say those pieces cost less (or more); TheGewinn is the sum of both.
CREATE VIEW SummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs AS
SELECT ArtikelID, EingangAnzahl, GesamtEinKaufPreis, Verkauft,
       EinkaufPreisDerAusgegangen - EinkaufPreisDerEntschadigte AS EinkaufPreisDerVerkaufte,
       Entschadigt, EinkaufPreisDerEntschadigte, EinkaufPreisDerAusgegangen, VerkaufPreisDerVerkauft,
       VerkaufPreisDerVerkauft - EinkaufPreisDerAusgegangen AS TmpGewinn, GewinnUpdatedIDs,
       VerkaufPreisDerVerkauft - EinkaufPreisDerAusgegangen + GewinnUpdatedIDs AS TheGewinn
FROM (
    SELECT a.ArtikelID,
        (SELECT COALESCE(SUM(Anzahl), 0) FROM Eingang WHERE ArtikelID = a.ArtikelID AND EingangIDUpdated IS NULL) AS EingangAnzahl,
        (SELECT TOTAL(Anzahl * EinzelPreis) FROM Eingang WHERE ArtikelID = a.ArtikelID) AS GesamtEinKaufPreis,
        (SELECT COALESCE(SUM(Anzahl), 0) FROM Ausgang WHERE ArtikelID = a.ArtikelID) AS Verkauft,
        (SELECT COALESCE(SUM(Anzahl), 0) FROM Entschadung WHERE ArtikelID = a.ArtikelID) AS Entschadigt,
        (SELECT TOTAL(s.Anzahl * e.EinzelPreis) FROM Entschadung s JOIN Eingang e ON e.EingangID = s.EingangID
            WHERE s.ArtikelID = a.ArtikelID) AS EinkaufPreisDerEntschadigte,
        (SELECT TOTAL((Anzahl - Restliche) * EinzelPreis) FROM Eingang
            WHERE ArtikelID = a.ArtikelID AND EingangIDUpdated IS NULL) AS EinkaufPreisDerAusgegangen,
        (SELECT TOTAL(Anzahl * EinzelVerkaufPreis) FROM Ausgang WHERE ArtikelID = a.ArtikelID) AS VerkaufPreisDerVerkauft,
        (SELECT -TOTAL(Anzahl * EinzelPreis) FROM Eingang
            WHERE ArtikelID = a.ArtikelID AND EingangIDUpdated IS NOT NULL) AS GewinnUpdatedIDs
    FROM Artikel a
);

-- Per customer and project: pieces sold, their purchase price (each piece at its article's
-- average purchase price, GesamtEinKaufPreis / EingangAnzahl), sales and profit.
CREATE VIEW SummaryKundeProjektGewinn AS
SELECT g.KundenID, g.ProjektID, SUM(g.Anzahl) AS GesamtVerkauftAnzahl,
       TOTAL(g.Anzahl * s.GesamtEinKaufPreis / s.EingangAnzahl) AS einkaufPreis,
       TOTAL(g.Anzahl * g.EinzelVerkaufPreis) AS VerkauftPreis,
       TOTAL(g.Anzahl * g.EinzelVerkaufPreis) - TOTAL(g.Anzahl * s.GesamtEinKaufPreis / s.EingangAnzahl) AS Gewinn
FROM Ausgang g
LEFT JOIN SummaryKaufVerkaufEntschadungPerArtikelIncludingUpdatedIDs s ON s.ArtikelID = g.ArtikelID
GROUP BY g.KundenID, g.ProjektID;

-- The same per customer over all projects
CREATE VIEW SummaryKundeGewinn AS
SELECT KundenID, SUM(GesamtVerkauftAnzahl) AS VerkaufteAnzahl, TOTAL(einkaufPreis) AS GesamtEinkaufPreis,
       TOTAL(VerkauftPreis) AS GesamtVerkaufPreis, TOTAL(Gewinn) AS GesamtGewinn
FROM SummaryKundeProjektGewinn
GROUP BY KundenID;
