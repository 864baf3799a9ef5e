' Stand-in for the maker's library JK_Bibliotekax_4: the JPK_KR file model and reader, the
' staging tables, and the program's extra parameters.
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq

Public Module JK_Struktury

    ' The JPK_KR file as read by Wczytaj_JPK_KR. src reaches it only through variables that are
    ' Nothing, so the data and the methods are Shared.
    Public Class JK_JPK_KR_Class

        Public Shared ZOiSy As List(Of ZOiS_Class)
        Public Shared Dzienniki As List(Of Dziennik_Class)
        Public Shared KontaZapisyNag As List(Of KontoZapisNag_Class)
        Public Shared KontoZapisPozycje As List(Of KontoZapisPozycje_Class)

        Public Class ZOiS_Class
            Public KodKonta As String
            Public OpisKonta As String
            Public TypKonta As String
            Public OpisPodkategorii As String
            Public BilansOtwarciaWinien As Decimal
            Public BilansOtwarciaMa As Decimal
            Public ObrotyWinien As Decimal
            Public ObrotyMa As Decimal
            Public ObrotyWinienNarast As Decimal
            Public ObrotyMaNarast As Decimal
            Public SaldoWinien As Decimal
            Public SaldoMa As Decimal
            Public CRC As Integer
        End Class

        Public Class Dziennik_Class
            Public OpisDziennika As String = ""
            Public RodzajDowodu As String = ""
        End Class

        Public Class KontoZapisNag_Class
            Public LpZapisuDziennika As String
            Public NrZapisuDziennika As String
            Public OpisDziennika As String
            Public NrDowoduKsiegowego As String
            Public RodzajDowodu As String
            Public DataOperacji As Date
            Public DataDowodu As Date
            Public DataKsiegowania As Date
            Public DziennikKwotaOperacji As Decimal
            Public OpisOperacji As String
            Public KodOperatora As String
        End Class

        Public Class KontoZapisPozycje_Class
            Public LpZapisu As String
            Public NrZapisu As String
            Public KodKontaWinien As String
            Public KwotaWinien As Decimal
            Public KwotaWinienWaluta As Decimal
            Public KodWalutyWinien As String
            Public OpisZapisuWinien As String
            Public KodKontaMa As String
            Public KwotaMa As Decimal
            Public KwotaMaWaluta As Decimal
            Public KodWalutyMa As String
            Public OpisZapisuMa As String
        End Class

        ' Reads a JPK_KR XML file (elements by local name, any namespace). Returns "OK" or what is wrong.
        Public Shared Function Wczytaj_JPK_KR(Forma As Form, Sciezka As String) As String
            If Not File.Exists(Sciezka) Then Return "Brak pliku: " & Sciezka
            Dim Dokument As XDocument
            Try
                Dokument = XDocument.Load(Sciezka)
            Catch ex As Exception
                Return "Plik nie jest poprawnym plikiem XML: " & ex.Message
            End Try
            Dim Formularz As XElement = Dokument.Root.Descendants().FirstOrDefault(Function(x) x.Name.LocalName = "KodFormularza")
            If Dokument.Root.Name.LocalName <> "JPK" OrElse Formularz Is Nothing OrElse Formularz.Value.Trim <> "JPK_KR" Then
                Return "Plik nie jest plikiem JPK_KR."
            End If
            Try
                ZOiSy = Elementy(Dokument, "ZOiS").Select(Function(e) New ZOiS_Class With {
                    .KodKonta = Tekst(e, "KodKonta"), .OpisKonta = Tekst(e, "OpisKonta"), .TypKonta = Tekst(e, "TypKonta"),
                    .OpisPodkategorii = Tekst(e, "OpisPodkategorii"),
                    .BilansOtwarciaWinien = Kwota(e, "BilansOtwarciaWinien"), .BilansOtwarciaMa = Kwota(e, "BilansOtwarciaMa"),
                    .ObrotyWinien = Kwota(e, "ObrotyWinien"), .ObrotyMa = Kwota(e, "ObrotyMa"),
                    .ObrotyWinienNarast = Kwota(e, "ObrotyWinienNarast"), .ObrotyMaNarast = Kwota(e, "ObrotyMaNarast"),
                    .SaldoWinien = Kwota(e, "SaldoWinien"), .SaldoMa = Kwota(e, "SaldoMa"),
                    .CRC = JK_CRC32_Module.JK_CRC32_Oddaj(Tekst(e, "KodKonta"), JK_CRC32_Module._Encoding_Enum.UTF8)}).ToList
                Dzienniki = Elementy(Dokument, "Dziennik").Select(Function(e) New Dziennik_Class With {
                    .OpisDziennika = If(Tekst(e, "OpisDziennika"), ""), .RodzajDowodu = If(Tekst(e, "RodzajDowodu"), "")}).ToList
                KontaZapisyNag = Elementy(Dokument, "Dziennik").Select(Function(e) New KontoZapisNag_Class With {
                    .LpZapisuDziennika = Tekst(e, "LpZapisuDziennika"), .NrZapisuDziennika = Tekst(e, "NrZapisuDziennika"),
                    .OpisDziennika = Tekst(e, "OpisDziennika"), .NrDowoduKsiegowego = Tekst(e, "NrDowoduKsiegowego"),
                    .RodzajDowodu = Tekst(e, "RodzajDowodu"), .DataOperacji = Data(e, "DataOperacji"),
                    .DataDowodu = Data(e, "DataDowodu"), .DataKsiegowania = Data(e, "DataKsiegowania"),
                    .DziennikKwotaOperacji = Kwota(e, "DziennikKwotaOperacji"), .OpisOperacji = Tekst(e, "OpisOperacji"),
                    .KodOperatora = Tekst(e, "KodOperatora")}).ToList
                KontoZapisPozycje = Elementy(Dokument, "KontoZapis").Select(Function(e) New KontoZapisPozycje_Class With {
                    .LpZapisu = Tekst(e, "LpZapisu"), .NrZapisu = Tekst(e, "NrZapisu"),
                    .KodKontaWinien = Tekst(e, "KodKontaWinien"), .KwotaWinien = Kwota(e, "KwotaWinien"),
                    .KwotaWinienWaluta = Kwota(e, "KwotaWinienWaluta"), .KodWalutyWinien = Tekst(e, "KodWalutyWinien"),
                    .OpisZapisuWinien = Tekst(e, "OpisZapisuWinien"), .KodKontaMa = Tekst(e, "KodKontaMa"),
                    .KwotaMa = Kwota(e, "KwotaMa"), .KwotaMaWaluta = Kwota(e, "KwotaMaWaluta"),
                    .KodWalutyMa = Tekst(e, "KodWalutyMa"), .OpisZapisuMa = Tekst(e, "OpisZapisuMa")}).ToList
            Catch ex As FormatException
                Return "Błędna wartość w pliku JPK_KR: " & ex.Message
            End Try
            Return "OK"
        End Function

        Private Shared Function Elementy(Dokument As XDocument, Nazwa As String) As IEnumerable(Of XElement)
            Return Dokument.Root.Elements().Where(Function(x) x.Name.LocalName = Nazwa)
        End Function

        Private Shared Function Tekst(Element As XElement, Nazwa As String) As String
            Return Element.Elements().FirstOrDefault(Function(x) x.Name.LocalName = Nazwa)?.Value
        End Function

        Private Shared Function Kwota(Element As XElement, Nazwa As String) As Decimal
            Dim Wartosc As String = Tekst(Element, Nazwa)
            Return If(String.IsNullOrWhiteSpace(Wartosc), 0D, Decimal.Parse(Wartosc.Trim, NumberStyles.Number, CultureInfo.InvariantCulture))
        End Function

        Private Shared Function Data(Element As XElement, Nazwa As String) As Date
            Dim Wartosc As String = Tekst(Element, Nazwa)
            Return If(String.IsNullOrWhiteSpace(Wartosc), Nothing, Date.ParseExact(Wartosc.Trim, "yyyy-MM-dd", CultureInfo.InvariantCulture))
        End Function

        ' Creates, where missing, the staging and mapping tables in the company database.
        Public Shared Sub Tabele_Przygotuj()
            Dim Tabele As String() = {
                "JK_JPK_KR_PlanKont (ID INT IDENTITY(1,1) PRIMARY KEY, Lp NVARCHAR(10), Numer_konta NVARCHAR(255), Nazwa_konta NVARCHAR(MAX), Typ_konta NVARCHAR(255), Slownik NVARCHAR(255) DEFAULT '', Rozrachunkowe NVARCHAR(255) DEFAULT '', Waluta NVARCHAR(255), CRC INT, Mapowanie NVARCHAR(255))",
                "JK_JPK_KR_Dzienniki (ID INT IDENTITY(1,1) PRIMARY KEY, Symbol_dziennika NVARCHAR(255), Nazwa_dziennika NVARCHAR(MAX))",
                "JK_JPK_KR_OiS (ID INT IDENTITY(1,1) PRIMARY KEY, Lp INT, Numer_konta NVARCHAR(255), Nazwa_konta NVARCHAR(MAX), BilansOtwarciaWinien DECIMAL(18,2) NOT NULL DEFAULT 0, BilansOtwarciaMa DECIMAL(18,2) NOT NULL DEFAULT 0, ObrotyWinien DECIMAL(18,2) NOT NULL DEFAULT 0, ObrotyMa DECIMAL(18,2) NOT NULL DEFAULT 0, ObrotyWinienNarastajaco DECIMAL(18,2) NOT NULL DEFAULT 0, ObrotyMaNarastajaco DECIMAL(18,2) NOT NULL DEFAULT 0, SaldoWinien DECIMAL(18,2) NOT NULL DEFAULT 0, SaldoMa DECIMAL(18,2) NOT NULL DEFAULT 0)",
                "JK_JPK_KR_ZK_Nag (ID INT IDENTITY(1,1) PRIMARY KEY, Lp INT, LpZapisuDziennika NVARCHAR(50), NrZapisuDziennika NVARCHAR(255), OpisDziennika NVARCHAR(255), NrDowoduKsiegowego NVARCHAR(255), RodzajDowodu NVARCHAR(255), DataOperacji DATETIME, DataDowodu DATETIME, DataKsiegowania DATETIME, DziennikKwotaOperacji DECIMAL(18,2), OpisOperacji NVARCHAR(MAX), KodOperatora NVARCHAR(255), CRC INT)",
                "JK_JPK_KR_ZK (ID INT IDENTITY(1,1) PRIMARY KEY, Lp INT, LpZapisu INT, NrZapisu NVARCHAR(255), KodKontaWinien NVARCHAR(255), KwotaWinien DECIMAL(18,2) NOT NULL DEFAULT 0, KwotaWinienWaluta DECIMAL(18,2) NOT NULL DEFAULT 0, KodWalutyWinien NVARCHAR(10), OpisZapisuWinien NVARCHAR(MAX), KodKontaMa NVARCHAR(255), KwotaMa DECIMAL(18,2) NOT NULL DEFAULT 0, KwotaMaWaluta DECIMAL(18,2) NOT NULL DEFAULT 0, KodWalutyMa NVARCHAR(10), OpisZapisuMa NVARCHAR(MAX), CRC_Nag INT)",
                "JK_JPK_KR_Slownik_Mapowania (Mapowania_ID INT IDENTITY(1,1) PRIMARY KEY, Mapowania_Slownik NVARCHAR(100), Mapowania_Konto NVARCHAR(255), Mapowania_Wartosc NVARCHAR(255), Mapowania_Typ INT)",
                "JK_JPK_KR_Oczyszczanie_Mapowania (Oczyszczanie_ID INT IDENTITY(1,1) PRIMARY KEY, Oczyszczanie_Priorytet INT, Oczyszczanie_Szukane NVARCHAR(255) NOT NULL, Oczyszczanie_Nowe NVARCHAR(255))"}
            For Each Tabela As String In Tabele
                Dim Nazwa As String = Tabela.Substring(0, Tabela.IndexOf(" "c))
                Module_JK_Tabele.Tabela_WykonajPolecenie("IF OBJECT_ID('dbo." & Nazwa & "') IS NULL CREATE TABLE dbo." & Tabela)
            Next
            ' Proposals of entities of CDN.PodmiotyView (@typ: 1 contractors, 3 employees) for the
            ' dictionary accounts of that type: all of them with their best match (@tryb 1), or every
            ' candidate of the account @konto (@tryb 0). The weight adds up what matches: the account's
            ' last segment as the entity's code (100), as its NIP or PESEL (80), and the account's name
            ' as the entity's name (50).
            If IsDBNull(If(Module_JK_Tabele.Tabela_WykonajPolecenie_Scalar("SELECT OBJECT_ID('dbo.JK_PobierzPropozycjeKontrahenta')"), DBNull.Value)) Then
                Module_JK_Tabele.Tabela_WykonajPolecenie("CREATE FUNCTION dbo.JK_PobierzPropozycjeKontrahenta(@konto NVARCHAR(255), @typ INT, @tryb INT) RETURNS TABLE AS RETURN (
                    SELECT Numer_konta, Pod_Kod, Pod_PodId, TotalWaga, Nazwa, NIP_Pesel FROM (
                        SELECT w.*, ROW_NUMBER() OVER (PARTITION BY w.Numer_konta ORDER BY w.TotalWaga DESC, w.Pod_PodId) AS Miejsce FROM (
                            SELECT k.Numer_konta, p.Pod_Kod, p.Pod_PodId, p.Pod_Nazwa1 AS Nazwa, CASE WHEN @typ = 3 THEN p.Pod_Pesel ELSE p.Pod_NIP END AS NIP_Pesel,
                                CASE WHEN k.Segment = p.Pod_Kod THEN 100 ELSE 0 END
                                + CASE WHEN k.Segment = REPLACE(p.Pod_NIP, '-', '') OR k.Segment = p.Pod_Pesel THEN 80 ELSE 0 END
                                + CASE WHEN k.Nazwa = p.Pod_Nazwa1 THEN 50 ELSE 0 END AS TotalWaga
                            FROM (SELECT Numer_konta, RIGHT(Numer_konta, CHARINDEX('-', REVERSE(Numer_konta) + '-') - 1) AS Segment,
                                    CASE WHEN CHARINDEX(CHAR(13), Nazwa_konta) > 0 THEN LEFT(Nazwa_konta, CHARINDEX(CHAR(13), Nazwa_konta) - 1) ELSE Nazwa_konta END AS Nazwa
                                  FROM dbo.JK_JPK_KR_PlanKont
                                  WHERE Slownik LIKE CASE WHEN @typ = 3 THEN 'Pracownicy%' ELSE 'Kontrahenci%' END AND (@tryb = 1 OR Numer_konta = @konto)) k
                            INNER JOIN CDN.PodmiotyView p ON p.Pod_PodmiotTyp = @typ AND p.Pod_Nieaktywny = 0
                        ) w WHERE w.TotalWaga > 0
                    ) m WHERE @tryb = 0 OR m.Miejsce = 1)")
            End If
        End Sub

    End Class

    ' The program's user-editable parameters with their defaults, groups and choices.
    Public Class MyApp_Par_Dodatkowe_Class

        Public ReadOnly Lista As New List(Of Par_Dodatkowy)

        Public Class Par_Dodatkowy
            Public Enum MyApp_Par_Dodatkowe_Enum_Typ_Elementow
                TextBox
                CheckComboBox
            End Enum

            Public Nazwa As String
            Public Domyslna As String
            Public Grupa As String
            Public Typ As MyApp_Par_Dodatkowe_Enum_Typ_Elementow
            Public Wybory As String()
        End Class

        Public Sub AddNew(Nazwa As String, Domyslna As String, Grupa As String, Optional Typ As Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow = Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.TextBox, Optional Wybory As String() = Nothing)
            Lista.RemoveAll(Function(p) p.Nazwa = Nazwa)
            Lista.Add(New Par_Dodatkowy With {.Nazwa = Nazwa, .Domyslna = Domyslna, .Grupa = Grupa, .Typ = Typ, .Wybory = Wybory})
        End Sub

        Public Function Znajdz(Nazwa As String) As Par_Dodatkowy
            Return Lista.FirstOrDefault(Function(p) p.Nazwa = Nazwa)
        End Function
    End Class

End Module
