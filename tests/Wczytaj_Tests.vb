' Jobs: load a JPK_KR file, add missing parent accounts and currencies; the rules they rest on.
<Collection("Program")>
Public Class Wczytaj_Tests

    <Fact>
    Public Sub Wczytanie_pliku_wypelnia_cztery_zakladki()
        Wczytaj_Plik("JPK_KR_przyklad.xml")
        ' seven accounts of the file and the four parents it lacks
        Assert.Equal(11, Na_UI(Function() Forma.DGV_PlanKont.Rows.Count))
        ' Three journals, seven balance rows and three entry headers come from the sample file.
        Assert.Equal(3, Na_UI(Function() Forma.DGV_Dzienniki.Rows.Count))
        Assert.Equal(7, Na_UI(Function() Forma.DGV_OiS.Rows.Count))
        Assert.Equal(3, Na_UI(Function() Forma.DGV_ZK_Nag.Rows.Count))
        ' a matched account: the file's name on the first line, the company's on the second
        Assert.Contains("Rachunek bieżący" & vbCrLf & "Rachunek PKO", Wiersze("SELECT Nazwa_konta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '130-1'"))
        ' A journal matched in the company holds two lines, while a journal found only in the file
        ' is a single line with no CR LF.
        Assert.Contains("BANK" & vbCrLf & "BANK", Wiersze("SELECT Symbol_dziennika FROM dbo.JK_JPK_KR_Dzienniki"))
        Assert.Contains("ZAKUPY MATERIAŁÓW", Wiersze("SELECT Symbol_dziennika FROM dbo.JK_JPK_KR_Dzienniki"))
        Dim s As List(Of String) = Status()
        ' The status window indents each result with five spaces.
        For Each Wynik In {"Wczytano (Plan Kont).", "Wczytano (Dzienniki).", "Wczytano (Obroty i Salda)."}
            Assert.Contains("     " & Wynik, s)
        Next
    End Sub

    <Fact>
    Public Sub Nie_wczytuj_anulowany_wybor_i_uszkodzony_plik_nie_zmieniaja_danych()
        Wczytaj_Plik("JPK_KR_reguly.xml")
        Dim Przed As List(Of String) = Wiersze("SELECT Numer_konta FROM dbo.JK_JPK_KR_PlanKont ORDER BY ID")
        ' There are three ways out without loading: refusing the question, cancelling the file
        ' dialog, and a damaged file that ends in an error message answered "OK".
        Kliknij(Forma.Button_Wczytaj, "Nie wczytuj")
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Forma.Button_Wczytaj))
        Odpowiedz_W_Oknie("JK_Komunikat", "Wczytaj", Zadanie)
        Wybierz_Plik(Nothing, Zadanie)
        Zadanie.Wait()
        Zadanie = Bez_Czekania(Sub() Nacisnij(Forma.Button_Wczytaj))
        Odpowiedz_W_Oknie("JK_Komunikat", "Wczytaj", Zadanie)
        Wybierz_Plik(IO.Path.Combine(Katalog_Danych, "uszkodzony.xml"), Zadanie)
        Odpowiedz_W_Oknie("JK_Komunikat", "OK", Zadanie)
        Zadanie.Wait()
        ' The message text begins with CR LF and a blank line follows the heading, so StartsWith
        ' checks the whole heading.
        Assert.StartsWith(vbCrLf & "Błąd wczytywania pliku JKP_KR!" & vbCrLf & vbCrLf, Komunikaty.Last)
        ' Taking the numbers in ID order shows that no account was added, removed or reordered.
        Assert.Equal(Przed, Wiersze("SELECT Numer_konta FROM dbo.JK_JPK_KR_PlanKont ORDER BY ID"))
    End Sub

    <Fact>
    Public Sub Dodanie_brakujacych_kont_tworzy_konta_nadrzedne()
        Wczytaj_Plik("JPK_KR_przyklad.xml")
        ' The parents are deleted, so only accounts whose numbers have 202 or 401 as a prefix
        ' still exist.
        Zapytanie("DELETE FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta IN ('202', '401')")
        Kliknij(Forma.Button_Dodaj_Brakujace_Konta)
        Dim Nazwy = Wiersze("SELECT Numer_konta, Nazwa_konta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta IN ('202', '401') ORDER BY Numer_konta")
        ' Generated parents receive this fixed name instead of one from the file.
        Assert.Equal({"202|konto wygenerowane w JK_Import_JPK_KR", "401|konto wygenerowane w JK_Import_JPK_KR"}, Nazwy)
        ' only prefixes of numbers are generated, not the accounts themselves again
        Assert.Equal(11, Wiersze("SELECT ID FROM dbo.JK_JPK_KR_PlanKont").Count)
    End Sub

    <Fact>
    Public Sub Dodanie_walut_zaklada_subkonta_walutowe_i_przenosi_zapisy()
        Wczytaj_Plik("JPK_KR_przyklad.xml")
        ' An account with entries in several currencies lists them all in Waluta, separated by
        ' commas.
        Assert.Contains("131|EUR, USD", Wiersze("SELECT Numer_konta, Waluta FROM dbo.JK_JPK_KR_PlanKont"))
        Kliknij(Forma.Button_Dodaj_Brakujace_Waluty, "Tak, dodaj subanalityki walutowe")
        ' The underscore is a one-character wildcard in LIKE, so the pattern also covers other
        ' numbers after 131; only the three currency sub-accounts match.
        Assert.Equal({"131_EUR|EUR", "131_PLN|PLN", "131_USD|USD"}, Wiersze("SELECT Numer_konta, Waluta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta LIKE '131_%' ORDER BY Numer_konta"))
        ' The entry lines move to the sub-account of their own currency.
        Assert.Equal({"131_EUR|EUR", "131_USD|USD"}, Wiersze("SELECT KodKontaWinien, KodWalutyWinien FROM dbo.JK_JPK_KR_ZK WHERE KodKontaWinien LIKE '131%' ORDER BY KodKontaWinien"))
        ' run again, a sub-account with entries in its own currency is not one of several currencies
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Forma.Button_Dodaj_Brakujace_Waluty))
        ' If a currency question appears, the click does not end within the wait and is answered
        ' "Nie dodawaj"; either way, no sub-account is added.
        If Not Zadanie.Wait(TimeSpan.FromSeconds(30)) Then Odpowiedz_W_Oknie("JK_Komunikat", "Nie dodawaj", Zadanie) : Zadanie.Wait()
        Assert.Equal({"131_EUR|EUR", "131_PLN|PLN", "131_USD|USD"}, Wiersze("SELECT Numer_konta, Waluta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta LIKE '131_%' ORDER BY Numer_konta"))
    End Sub

    <Fact>
    Public Sub Pierwsze_wystapienie_wygrywa_a_numery_pozycji_sortuja_sie_liczbowo()
        Wczytaj_Plik("JPK_KR_reguly.xml")
        ' Account 310 appears twice in the file, and the row kept has the balance of its first
        ' occurrence.
        Assert.Equal({"310|10.00"}, Wiersze("SELECT Numer_konta, BilansOtwarciaWinien FROM dbo.JK_JPK_KR_OiS WHERE Numer_konta = '310'"))
        ' lines 2 and 10 of one entry: 2 first, its repetition dropped
        Assert.Equal({"1|2|20.00", "2|10|10.00"}, Wiersze("SELECT Lp, LpZapisu, KwotaWinien FROM dbo.JK_JPK_KR_ZK ORDER BY Lp"))
        ' headers and lines are linked by the CRC of the entry number
        Assert.Equal(Wiersze("SELECT CRC FROM dbo.JK_JPK_KR_ZK_Nag").Single, Wiersze("SELECT DISTINCT CRC_Nag FROM dbo.JK_JPK_KR_ZK").Single)
    End Sub

    <Fact>
    Public Sub Ustawienie_wybiera_pole_dziennika()
        Try
            ' The setting picks the file field that journals are read from: RodzajDowodu yields
            ' PZ, and after the setting is restored, OpisDziennika yields MAGAZYN.
            JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Odczytuj dzinniki z pola", "RodzajDowodu")
            Wczytaj_Plik("JPK_KR_reguly.xml")
            Assert.Equal({"PZ"}, Wiersze("SELECT Symbol_dziennika FROM dbo.JK_JPK_KR_Dzienniki"))
        Finally
            JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Odczytuj dzinniki z pola", "OpisDziennika")
        End Try
        Wczytaj_Plik("JPK_KR_reguly.xml")
        Assert.Equal({"MAGAZYN"}, Wiersze("SELECT Symbol_dziennika FROM dbo.JK_JPK_KR_Dzienniki"))
    End Sub

    <Fact>
    Public Sub Konto_z_firmy_ma_etykiety_typu_i_slownika_z_Optimy()
        Wczytaj_Plik("JPK_KR_reguly.xml")
        ' 201 in the company is Aktywa-pasywa (type 3), a settlement account without a dictionary
        Assert.Contains("Pasywa" & vbCrLf & "Aktywa-pasywa", Wiersze("SELECT Typ_konta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '201'"))
        ' Contains on the whole value means the first line is empty and the company's "Tak" sits
        ' on the second.
        Assert.Contains(vbCrLf & "Tak", Wiersze("SELECT Rozrachunkowe FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '201'"))
    End Sub

End Class
