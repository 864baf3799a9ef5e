-- Stand-in for Optima's company database: the CDN tables, view and function that src names,
-- with only the columns it uses, and the tables the Optima stand-in keeps its COM objects in.
CREATE TABLE CDN.OkresyObrach (OOb_OObID INT IDENTITY(1,1) PRIMARY KEY, OOb_Symbol NVARCHAR(20) NOT NULL, OOb_Opis NVARCHAR(255));
CREATE TABLE CDN.Dzienniki (Dzi_DziId INT IDENTITY(1,1) PRIMARY KEY, Dzi_OObId INT NOT NULL, Dzi_Symbol NVARCHAR(20) NOT NULL, Dzi_Nazwa NVARCHAR(50));
CREATE TABLE CDN.Konta (Acc_AccId INT IDENTITY(1,1) PRIMARY KEY, Acc_OObId INT NOT NULL, Acc_ParId INT, Acc_Numer NVARCHAR(50) NOT NULL,
    Acc_NumerIdx NVARCHAR(50), Acc_Segment NVARCHAR(50), Acc_Nazwa NVARCHAR(255), Acc_TypKonta INT NOT NULL DEFAULT 1,
    Acc_Rozrachunkowe INT NOT NULL DEFAULT 0, Acc_Slownik INT NOT NULL DEFAULT 0, Acc_SlownikTyp INT NOT NULL DEFAULT 0,
    Acc_SlownikId INT NOT NULL DEFAULT 0, Acc_WalutaSymbol NVARCHAR(3));
CREATE TABLE CDN.KsiDokNag (KDN_KDNId INT IDENTITY(1,1) PRIMARY KEY, KDN_AccID INT);
CREATE TABLE CDN.BudzetNag (BuN_BuNId INT IDENTITY(1,1) PRIMARY KEY, BuN_AccId INT);
CREATE TABLE CDN.WalNazwy (WNa_WNaId INT IDENTITY(1,1) PRIMARY KEY, WNa_Symbol NVARCHAR(3) NOT NULL, WNa_Nazwa NVARCHAR(50), WNa_Nieaktualizowana INT NOT NULL DEFAULT 0);
CREATE TABLE CDN.WalKursy (WKu_WKuId INT IDENTITY(1,1) PRIMARY KEY, WKu_Symbol NVARCHAR(3) NOT NULL, WKu_Data DATETIME NOT NULL, WKu_Kurs DECIMAL(18,4) NOT NULL);
CREATE TABLE CDN.TypyKursowWalut (Wku_WkuID INT PRIMARY KEY, Wku_Nazwa NVARCHAR(50));
CREATE TABLE CDN.FormyPlatnosci (FPl_FPlId INT IDENTITY(1,1) PRIMARY KEY, FPl_Nazwa NVARCHAR(50) NOT NULL, FPl_Termin INT NOT NULL DEFAULT 0);
-- a contractor's text columns are never NULL, as in Optima: empty text when not given
CREATE TABLE CDN.Kontrahenci (Knt_KntID INT IDENTITY(1,1) PRIMARY KEY, Knt_Kod NVARCHAR(50) NOT NULL, Knt_Nazwa1 NVARCHAR(50) NOT NULL DEFAULT '',
    Knt_Nazwa2 NVARCHAR(50) NOT NULL DEFAULT '', Knt_Nazwa3 NVARCHAR(50) NOT NULL DEFAULT '', Knt_Nipe NVARCHAR(20) NOT NULL DEFAULT '',
    Knt_NipKraj NVARCHAR(2) NOT NULL DEFAULT '', Knt_KodPocztowy NVARCHAR(10) NOT NULL DEFAULT '', Knt_Miasto NVARCHAR(50) NOT NULL DEFAULT '',
    Knt_Ulica NVARCHAR(50) NOT NULL DEFAULT '', Knt_NrDomu NVARCHAR(10) NOT NULL DEFAULT '', Knt_NrLokalu NVARCHAR(10) NOT NULL DEFAULT '',
    Knt_Nieaktywny INT NOT NULL DEFAULT 0);
CREATE TABLE CDN.BnkNazwy (BNa_BNaId INT IDENTITY(1,1) PRIMARY KEY, BNa_Akronim NVARCHAR(50) NOT NULL, BNa_Numer NVARCHAR(20), BNa_Nazwa1 NVARCHAR(50),
    BNa_Nazwa2 NVARCHAR(50), BNa_Nazwa3 NVARCHAR(50));
CREATE TABLE CDN.Pracidx (PRI_PraId INT IDENTITY(1,1) PRIMARY KEY, PRI_Kod NVARCHAR(20) NOT NULL, PRI_Nazwisko NVARCHAR(50), PRI_Imie1 NVARCHAR(50), PRI_Pesel NVARCHAR(255));
CREATE TABLE CDN.Urzedy (Urz_UrzId INT IDENTITY(1,1) PRIMARY KEY, Urz_Kod NVARCHAR(50), Urz_Akronim NVARCHAR(50) NOT NULL, Urz_Nazwa1 NVARCHAR(50),
    Urz_Nazwa2 NVARCHAR(50), Urz_Nazwa3 NVARCHAR(50));
CREATE TABLE CDN.Trwale (SrT_SrTID INT IDENTITY(1,1) PRIMARY KEY, SrT_NrInwent NVARCHAR(50) NOT NULL, SrT_KodKreskowy NVARCHAR(50), SrT_Grupa NVARCHAR(50), SrT_Nazwa NVARCHAR(50));
CREATE TABLE CDN.Towary (Twr_TwrID INT IDENTITY(1,1) PRIMARY KEY, Twr_Kod NVARCHAR(50) NOT NULL, Twr_Ean NVARCHAR(50), Twr_Nazwa NVARCHAR(255), Twr_JM NVARCHAR(10),
    Twr_Stawka INT, Twr_Flaga INT);
-- decrees (journal entries), their lines, payments and the postings per account
CREATE TABLE CDN.DekretyNag (DeN_DeNId INT IDENTITY(1,1) PRIMARY KEY, DeN_OObId INT NOT NULL, DeN_DziId INT NOT NULL, DeN_Bufor INT NOT NULL DEFAULT 1,
    DeN_DataDok DATETIME, DeN_DataWys DATETIME, DeN_DataOpe DATETIME, DeN_Dokument NVARCHAR(255), DeN_Opis NVARCHAR(255),
    DeN_NumerPelny NVARCHAR(100), DeN_Numer INT);
CREATE TABLE CDN.DekretyElem (DeE_DeEId INT IDENTITY(1,1) PRIMARY KEY, DeE_DeNId INT NOT NULL, DeE_KontoWn INT, DeE_KontoMa INT,
    DeE_Kwota DECIMAL(18,2) NOT NULL DEFAULT 0, DeE_KwotaWal DECIMAL(18,2) NOT NULL DEFAULT 0, DeE_KursL DECIMAL(18,4), DeE_Waluta NVARCHAR(3),
    DeE_WkuId INT, DeE_SlownikKSI INT, DeE_SlownikId INT, DeE_Dokument NVARCHAR(255), DeE_Opis NVARCHAR(255), DeE_DataWys DATETIME,
    DeE_DataOpe DATETIME, DeE_Platnosci INT NOT NULL DEFAULT 0, DeE_FPlId INT, DeE_Termin DATETIME);
CREATE TABLE CDN.DekretyKonta (DeK_DeKId INT IDENTITY(1,1) PRIMARY KEY, DeK_DeEId INT NOT NULL, DeK_AccId INT NOT NULL, DeK_Strona NVARCHAR(2) NOT NULL, DeK_Kwota DECIMAL(18,2) NOT NULL);
-- opening balances (BO) and their lines
CREATE TABLE CDN.BilansOtwarciaNag (BON_BONId INT IDENTITY(1,1) PRIMARY KEY, BON_OObId INT NOT NULL, BON_Bufor INT NOT NULL DEFAULT 1, BON_DataDok DATETIME,
    BON_NumerPelny NVARCHAR(100), BON_Numer INT);
CREATE TABLE CDN.BilansOtwarciaElem (BOE_BOEId INT IDENTITY(1,1) PRIMARY KEY, BOE_BONId INT NOT NULL, BOE_AccId INT NOT NULL, BOE_KwotaWn DECIMAL(18,2) NOT NULL DEFAULT 0,
    BOE_KwotaMa DECIMAL(18,2) NOT NULL DEFAULT 0, BOE_Dokument NVARCHAR(255));
-- contractors (type 1) and employees (type 3) as one list of entities
CREATE VIEW CDN.PodmiotyView AS
    SELECT 1 AS Pod_PodmiotTyp, Knt_Nieaktywny AS Pod_Nieaktywny, Knt_Kod AS Pod_Kod, Knt_KntID AS Pod_PodId, Knt_Nazwa1 AS Pod_Nazwa1,
        Knt_Nazwa2 AS Pod_Nazwa2, Knt_Nazwa3 AS Pod_Nazwa3, Knt_KodPocztowy AS Pod_KodPocztowy, Knt_Miasto AS Pod_Miasto, Knt_Ulica AS Pod_Ulica,
        Knt_NrDomu AS Pod_NrDomu, Knt_NrLokalu AS Pod_NrLokalu, Knt_NipKraj AS Pod_NipKraj, Knt_Nipe AS Pod_NIP, CAST('' AS NVARCHAR(20)) AS Pod_Pesel
    FROM CDN.Kontrahenci
    UNION ALL
    SELECT 3, 0, PRI_Kod, PRI_PraId, PRI_Nazwisko, PRI_Imie1, '', '', '', '', '', '', '', '', PRI_Pesel FROM CDN.Pracidx;
-- the analytic (leaf) accounts under an account; a leaf account gives itself
CREATE FUNCTION CDN.KontaAnalityczne(@AccId INT, @Tryb INT) RETURNS TABLE AS RETURN (
    WITH Drzewo AS (SELECT Acc_AccId FROM CDN.Konta WHERE Acc_AccId = @AccId
        UNION ALL SELECT k.Acc_AccId FROM CDN.Konta k INNER JOIN Drzewo d ON k.Acc_ParId = d.Acc_AccId)
    SELECT d.Acc_AccId AS KAn_AccId FROM Drzewo d WHERE NOT EXISTS (SELECT 1 FROM CDN.Konta c WHERE c.Acc_ParId = d.Acc_AccId)
);
