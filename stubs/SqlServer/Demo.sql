-- Stand-in for Optima's demo company: two accounting periods, journals, accounts of every type,
-- currencies, and one contractor, bank, employee, office, fixed asset and good.
INSERT INTO CDN.OkresyObrach (OOb_Symbol, OOb_Opis) VALUES ('2025', 'Rok obrachunkowy 2025');
INSERT INTO CDN.OkresyObrach (OOb_Symbol, OOb_Opis) VALUES ('2026', 'Rok obrachunkowy 2026');
INSERT INTO CDN.Dzienniki (Dzi_OObId, Dzi_Symbol, Dzi_Nazwa) VALUES (1, 'BANK', 'Dziennik bankowy'), (1, 'KASA', 'Dziennik kasowy'),
    (2, 'BANK', 'Dziennik bankowy'), (2, 'KASA', 'Dziennik kasowy'), (2, 'ZAKUPY', 'Dziennik zakupów'), (2, 'PK', 'Polecenia księgowania');
INSERT INTO CDN.WalNazwy (WNa_Symbol, WNa_Nazwa, WNa_Nieaktualizowana) VALUES ('PLN', 'złoty polski', 0), ('EUR', 'euro', 0), ('USD', 'dolar amerykański', 0);
INSERT INTO CDN.WalKursy (WKu_Symbol, WKu_Data, WKu_Kurs) VALUES ('EUR', '2025-01-01', 4.2730), ('USD', '2025-01-01', 4.1012), ('EUR', '2026-01-01', 4.2150), ('USD', '2026-01-01', 3.6500);
INSERT INTO CDN.TypyKursowWalut (Wku_WkuID, Wku_Nazwa) VALUES (-1, 'Nieokreślony'), (1, 'Średni NBP');
INSERT INTO CDN.FormyPlatnosci (FPl_Nazwa, FPl_Termin) VALUES ('gotówka', 0), ('przelew', 14);
INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nazwa1, Knt_Nipe, Knt_NipKraj, Knt_KodPocztowy, Knt_Miasto, Knt_Ulica, Knt_NrDomu, Knt_NrLokalu)
    VALUES ('ALFA', 'Alfa Handel sp. z o.o.', '5261040828', 'PL', '00-950', 'Warszawa', 'Prosta', '12', '');
INSERT INTO CDN.BnkNazwy (BNa_Akronim, BNa_Numer, BNa_Nazwa1) VALUES ('PKO', '10201026', 'PKO Bank Polski');
INSERT INTO CDN.Pracidx (PRI_Kod, PRI_Nazwisko, PRI_Imie1, PRI_Pesel) VALUES ('KOWALSKI', 'Kowalski', 'Jan', '80010112345');
INSERT INTO CDN.Urzedy (Urz_Kod, Urz_Akronim, Urz_Nazwa1) VALUES ('US-WAWA', 'US WARSZAWA', 'Urząd Skarbowy Warszawa');
INSERT INTO CDN.Trwale (SrT_NrInwent, SrT_KodKreskowy, SrT_Grupa, SrT_Nazwa) VALUES ('ST/1', '5900000000011', 'ŚRODKI TRANSPORTU', 'Samochód dostawczy');
INSERT INTO CDN.Towary (Twr_Kod, Twr_Ean, Twr_Nazwa, Twr_JM, Twr_Stawka, Twr_Flaga) VALUES ('TOWAR1', '5900000000028', 'Towar handlowy', 'szt.', 23, 2);
-- accounts of 2025 and 2026: synthetic and analytic, settlement and dictionary ones, every type
INSERT INTO CDN.Konta (Acc_OObId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta, Acc_Rozrachunkowe, Acc_Slownik)
    VALUES (1, '100', '100', '100', 'Kasa', 1, 0, 0), (2, '100', '100', '100', 'Kasa', 1, 0, 0),
    (2, '130', '130', '130', 'Rachunek bankowy', 1, 0, 0), (2, '201', '201', '201', 'Rozrachunki z dostawcami', 3, 1, 0),
    (2, '234', '234', '234', 'Rozrachunki z pracownikami', 3, 1, 0), (2, '400', '400', '400', 'Koszty według rodzajów', 5, 0, 0),
    (2, '490', '490', '490', 'Rozliczenie kosztów', 7, 0, 0), (2, '700', '700', '700', 'Sprzedaż towarów', 4, 0, 0),
    (2, '800', '800', '800', 'Kapitał podstawowy', 2, 0, 0), (2, '090', '090', '090', 'Konta pozabilansowe', 6, 0, 0);
INSERT INTO CDN.Konta (Acc_OObId, Acc_ParId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta, Acc_Rozrachunkowe, Acc_Slownik, Acc_SlownikTyp, Acc_SlownikId)
    SELECT 2, Acc_AccId, '130-1', '130.1', '1', 'Rachunek PKO', 1, 0, 0, 0, 0 FROM CDN.Konta WHERE Acc_OObId = 2 AND Acc_Numer = '130';
INSERT INTO CDN.Konta (Acc_OObId, Acc_ParId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta, Acc_Rozrachunkowe, Acc_Slownik, Acc_SlownikTyp, Acc_SlownikId)
    SELECT 2, Acc_AccId, '201-ALFA', '201.ALFA', 'ALFA', 'Alfa Handel sp. z o.o.', 3, 1, 1, 1, 1 FROM CDN.Konta WHERE Acc_OObId = 2 AND Acc_Numer = '201';
INSERT INTO CDN.Konta (Acc_OObId, Acc_ParId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta, Acc_Rozrachunkowe, Acc_Slownik, Acc_SlownikTyp, Acc_SlownikId)
    SELECT 2, Acc_AccId, '234-KOWALSKI', '234.KOWALSKI', 'KOWALSKI', 'Kowalski Jan', 3, 1, 3, 3, 1 FROM CDN.Konta WHERE Acc_OObId = 2 AND Acc_Numer = '234';
INSERT INTO CDN.Konta (Acc_OObId, Acc_ParId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta, Acc_Rozrachunkowe, Acc_Slownik, Acc_WalutaSymbol)
    SELECT 2, Acc_AccId, '130-2-EUR', '130.2.EUR', 'EUR', 'Rachunek walutowy EUR', 1, 0, 0, 'EUR' FROM CDN.Konta WHERE Acc_OObId = 2 AND Acc_Numer = '130';
-- one posted decree on the cash account of 2026, so that account has postings
INSERT INTO CDN.DekretyNag (DeN_OObId, DeN_DziId, DeN_Bufor, DeN_DataDok, DeN_DataWys, DeN_DataOpe, DeN_Dokument, DeN_Opis, DeN_NumerPelny, DeN_Numer)
    VALUES (2, 4, 0, '2026-01-02', '2026-01-02', '2026-01-02', 'KP 1/2026', 'Wpłata do kasy', 'KASA/1/2026', 1);
INSERT INTO CDN.DekretyElem (DeE_DeNId, DeE_KontoWn, DeE_KontoMa, DeE_Kwota, DeE_Dokument, DeE_Opis)
    SELECT 1, w.Acc_AccId, m.Acc_AccId, 1000, 'KP 1/2026', 'Wpłata do kasy' FROM CDN.Konta w, CDN.Konta m
    WHERE w.Acc_OObId = 2 AND w.Acc_Numer = '100' AND m.Acc_OObId = 2 AND m.Acc_Numer = '130-1';
INSERT INTO CDN.DekretyKonta (DeK_DeEId, DeK_AccId, DeK_Strona, DeK_Kwota) SELECT 1, DeE_KontoWn, 'Wn', DeE_Kwota FROM CDN.DekretyElem WHERE DeE_DeEId = 1;
INSERT INTO CDN.DekretyKonta (DeK_DeEId, DeK_AccId, DeK_Strona, DeK_Kwota) SELECT 1, DeE_KontoMa, 'Ma', DeE_Kwota FROM CDN.DekretyElem WHERE DeE_DeEId = 1;
