' Jobs: write to Optima (chart of accounts, journals, BO/PK, entries) and delete Optima's chart.
' No licence can be had, so the program is the demo version; the export tests begin behind that
' check, each setting _Czy_Wersja_Demo = False itself. They write into the period 2025 of the
' demo company and clean up after themselves.
<Collection("Program")>
Public Class Eksport_Tests
    Implements IDisposable

    ''' <summary>
    ''' Runs before each test. It clears rows left by an earlier run, loads the sample file, and
    ''' switches to the second period in the list, so every test starts from the same data.
    ''' </summary>
    Public Sub New()
        Sprzatnij()
        Wczytaj_Plik("JPK_KR_przyklad.xml")
        ' the period 2025 (the list is sorted descending)
        Na_UI(Sub() Forma.ComboBox_OkresObrachunkowy.SelectedIndex = 1)
    End Sub

    ''' <summary>
    ''' Restores demo mode and the first period before cleaning the data. The next test in the
    ''' "Program" collection then starts from the demo company as Sprzatnij's comment describes it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Na_UI(Sub()
                  Forma._Czy_Wersja_Demo = True
                  Forma.ComboBox_OkresObrachunkowy.SelectedIndex = 0
              End Sub)
        Sprzatnij()
    End Sub

    ' The period 2025 of the demo company as shipped: the account 100 and the journals BANK and KASA.
    Private Shared Sub Sprzatnij()
        ' Rows are deleted children first: entry accounts, then entry lines, then headers, and
        ' opening-balance lines before their headers. This way no row is left pointing at a
        ' deleted parent. OObId = 1 is the period these tests write into.
        Zapytanie("DELETE FROM CDN.DekretyKonta WHERE DeK_DeEId IN (SELECT DeE_DeEId FROM CDN.DekretyElem WHERE DeE_DeNId IN (SELECT DeN_DeNId FROM CDN.DekretyNag WHERE DeN_OObId = 1))")
        Zapytanie("DELETE FROM CDN.DekretyElem WHERE DeE_DeNId IN (SELECT DeN_DeNId FROM CDN.DekretyNag WHERE DeN_OObId = 1)")
        Zapytanie("DELETE FROM CDN.DekretyNag WHERE DeN_OObId = 1")
        Zapytanie("DELETE FROM CDN.BilansOtwarciaElem WHERE BOE_BONId IN (SELECT BON_BONId FROM CDN.BilansOtwarciaNag WHERE BON_OObId = 1)")
        Zapytanie("DELETE FROM CDN.BilansOtwarciaNag WHERE BON_OObId = 1")
        ' Only the shipped account and journals are kept. Contractors, banks and employees are
        ' trimmed to one shipped entry each, so the export tests find theirs missing and must
        ' create them.
        Zapytanie("DELETE FROM CDN.Konta WHERE Acc_OObId = 1 AND Acc_Numer <> '100'")
        Zapytanie("DELETE FROM CDN.Dzienniki WHERE Dzi_OObId = 1 AND Dzi_Symbol NOT IN ('BANK', 'KASA')")
        Zapytanie("DELETE FROM CDN.Kontrahenci WHERE Knt_Kod <> 'ALFA'")
        Zapytanie("DELETE FROM CDN.BnkNazwy WHERE BNa_Akronim <> 'PKO'")
        Zapytanie("DELETE FROM CDN.Pracidx WHERE PRI_Kod <> 'KOWALSKI'")
        ' The journal test renames KASA, so its name is reset here.
        Zapytanie("UPDATE CDN.Dzienniki SET Dzi_Nazwa = 'Dziennik kasowy' WHERE Dzi_OObId = 1 AND Dzi_Symbol = 'KASA'")
        ' The account 100 is re-created if a test removed it, as the chart deletion test does.
        ' Several tests expect their rows to begin with "100|1|".
        If Wiersze("SELECT Acc_AccId FROM CDN.Konta WHERE Acc_OObId = 1 AND Acc_Numer = '100'").Count = 0 Then
            Zapytanie("INSERT INTO CDN.Konta (Acc_OObId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta) VALUES (1, '100', '100', '100', 'Kasa', 1)")
        End If
    End Sub

    ''' <summary>
    ''' Returns each account of the period as "number|type|parent number", with an empty parent for
    ''' a top-level account. The rows are sorted by number so that two calls can be compared as
    ''' lists.
    ''' </summary>
    Private Shared Function Konta_2025() As List(Of String)
        Return Wiersze("SELECT k.Acc_Numer, k.Acc_TypKonta, ISNULL(p.Acc_Numer, '') FROM CDN.Konta k LEFT OUTER JOIN CDN.Konta p ON p.Acc_AccId = k.Acc_ParId WHERE k.Acc_OObId = 1 ORDER BY k.Acc_Numer")
    End Function

    <Fact>
    Public Sub Wersja_demo_nie_zapisuje_do_Optimy()
        ' Snapshot taken before any export and compared at the end to show nothing was written.
        Dim Przed As List(Of String) = Konta_2025()
        Zaznacz(Forma.DGV_PlanKont, "Numer_konta", "401")
        Zaznacz(Forma.DGV_Dzienniki, "Symbol_dziennika", "ZAKUPY MATERIAŁÓW")
        Zaznacz(Forma.DGV_OiS, "Numer_konta", "100")
        Zaznacz(Forma.DGV_ZK_Nag, "NrZapisuDziennika", "KASA/1/2026")
        ' Each of the four export buttons is pressed in turn, with one row ticked in its grid, so
        ' each export path reaches the demo check.
        For Each Przycisk As Button In {Forma.Button_PlanKont_Wykonaj, Forma.Button_Dziennik_Wykonaj, Forma.Button_OiS_Wykonaj, Forma.Button_ZK_Wykonaj}
            ' The click starts without waiting, because it blocks on a message box. The window is
            ' found, answered with the text of its first button, and only then is the task
            ' awaited.
            Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Przycisk))
            Dim f As Form = Okno("JK_Komunikat", Zadanie)
            Odpowiedz_W_Oknie("JK_Komunikat", Na_UI(Function() Kontrolki(f).OfType(Of Button).First.Text), Zadanie)
            Zadanie.Wait()
            ' Komunikaty.Last holds the latest message shown, so each pass checks the message
            ' raised by its own button.
            Assert.Contains("Wersja DEMO nie zapisuje danych do Optimy!", Komunikaty.Last)
        Next
        Assert.Equal(Przed, Konta_2025())
        Assert.Equal({"BANK", "KASA"}, Wiersze("SELECT Dzi_Symbol FROM CDN.Dzienniki WHERE Dzi_OObId = 1 ORDER BY Dzi_Symbol"))
    End Sub

    <Fact>
    Public Sub Usuniecie_planu_kont_Optimy_zostawia_konta_z_zapisami()
        ' Two accounts are added. 701 then gets an entry-account row with DeK_DeEId = 0, which
        ' belongs to no entry line but gives account 701 a posting.
        Zapytanie("INSERT INTO CDN.Konta (Acc_OObId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta) VALUES (1, '700', '700', '700', 'Sprzedaż', 4), (1, '701', '701', '701', 'Sprzedaż usług', 4)")
        Zapytanie("INSERT INTO CDN.DekretyKonta (DeK_DeEId, DeK_AccId, DeK_Strona, DeK_Kwota) SELECT 0, Acc_AccId, 'Ma', 10 FROM CDN.Konta WHERE Acc_OObId = 1 AND Acc_Numer = '701'")
        Try
            ' The delete button starts disabled; the checkbox is ticked before the click, which is
            ' confirmed with "Tak, usuń".
            Assert.False(Na_UI(Function() Forma.Button_UsunKontaOPT.Enabled))
            Na_UI(Sub() Forma.CheckBox_UsunKontaOPT.Checked = True)
            Kliknij(Forma.Button_UsunKontaOPT, "Tak, usuń")
            ' 100 and 700 are gone, and only 701 remains, with type 4 and no parent. The status
            ' names it as skipped.
            Assert.Equal({"701|4|"}, Konta_2025())
            Assert.Contains("Pomijam konto [701] - konto posiada zapisy.", Status())
        Finally
            ' The fake row is removed even when an assertion fails. Sprzatnij only deletes entry
            ' accounts reachable from period 1 headers, so it would not reach DeK_DeEId = 0.
            Zapytanie("DELETE FROM CDN.DekretyKonta WHERE DeK_DeEId = 0")
        End Try
    End Sub

    <Fact>
    Public Sub Eksport_planu_kont_z_rodzicami_typami_i_kontrahentem()
        ' a bank's account by its 8-digit number and an employee's by PESEL, as a file gives them
        Zapytanie("INSERT INTO dbo.JK_JPK_KR_PlanKont (Lp, Numer_konta, Nazwa_konta, Typ_konta, CRC) VALUES ('90', '131-11402004', 'mBank', 'Aktywa', 9001), ('91', '234-85010112345', 'Nowak Anna', 'Aktywa-pasywa', 9002)")
        ' The grid is refreshed so that the two inserted rows appear and can be ticked.
        Na_UI(Sub() JK_JPK_KR_Module.JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False))
        ' Each prefix is bound to a dictionary: 131 to banks, 234 to employees, 202 to
        ' contractors. 202 is also set as a settlement account, which the check of
        ' Acc_Rozrachunkowe = 1 on 202-BETA relies on.
        Ustaw_Slownik("Banki", "131")
        Ustaw_Slownik("Pracownicy i wspólnicy", "234")
        Ustaw_Slownik("Kontrahenci", "202")
        Ustaw_Rozrachunkowe(True, "Tak", "202")
        ' 401-01 becomes off-balance, which the final check expects as type 6.
        Zapytanie("UPDATE dbo.JK_JPK_KR_PlanKont SET Typ_konta = 'Pozabilansowe' WHERE Numer_konta = '401-01'")
        ' 401-01 goes without its parent 401, which is not in Optima
        Zaznacz(Forma.DGV_PlanKont, "Numer_konta", "202", "202-BETA", "401-01", "131-11402004", "234-85010112345")
        ' Demo mode is turned off for this test only; Dispose turns it back on.
        Na_UI(Sub() Forma._Czy_Wersja_Demo = False)
        ' Employees are recognised by PESEL here. The Finally restores recognition by code, so
        ' later tests are unaffected even when the export throws.
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Pracownicy i wspólnicy - pozycja słownika - rozpoznaj wg.", "numeru Pesel")
        Try
            ' The export's two prompts are both answered "Tak".
            Kliknij(Forma.Button_PlanKont_Wykonaj, "Tak", "Tak")
        Finally
            JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Pracownicy i wspólnicy - pozycja słownika - rozpoznaj wg.", "kodu (akronimu) pracownika")
        End Try
        ' parents first, each child under its parent, and none under another's; off-balance accounts get type 6
        Assert.Equal({"100|1|", "131-11402004|1|", "202|3|", "202-BETA|3|202", "234-85010112345|3|", "401-01|6|"}, Konta_2025())
        ' the missing contractor is created and the account points at it
        Assert.Equal({"1|1|1"}, Wiersze("SELECT k.Acc_SlownikTyp, k.Acc_Rozrachunkowe, COUNT(*) FROM CDN.Konta k INNER JOIN CDN.Kontrahenci c ON c.Knt_KntID = k.Acc_SlownikId WHERE k.Acc_OObId = 1 AND k.Acc_Numer = '202-BETA' AND c.Knt_Kod = 'BETA' GROUP BY k.Acc_SlownikTyp, k.Acc_Rozrachunkowe"))
        ' so are the missing bank and employee, found again by the number and the PESEL
        Assert.Equal({"131-11402004|2|11402004", "234-85010112345|3|85010112345"}, Wiersze("SELECT k.Acc_Numer, k.Acc_SlownikTyp, ISNULL(b.BNa_Numer, p.PRI_Pesel) FROM CDN.Konta k LEFT OUTER JOIN CDN.BnkNazwy b ON k.Acc_SlownikTyp = 2 AND b.BNa_BNaId = k.Acc_SlownikId LEFT OUTER JOIN CDN.Pracidx p ON k.Acc_SlownikTyp = 3 AND p.PRI_PraId = k.Acc_SlownikId WHERE k.Acc_OObId = 1 AND k.Acc_SlownikTyp IN (2, 3) ORDER BY k.Acc_Numer"))
    End Sub

    <Fact>
    Public Sub Eksport_dziennikow_zaklada_brakujace_z_nowym_symbolem_i_nazwa()
        ' KASA keeps its symbol and gets a new name; the last "Tak" clears the ticks
        Zmien_Dziennik("KASA", "KASA", "Kasa główna", "Nie", "Tak")
        ' the journal is renamed first (symbol and name); "Nie" keeps it ticked
        Zmien_Dziennik("ZAKUPY MATERIAŁÓW", "ZAK", "Zakupy biurowe", "Nie", "Nie")
        ' BANK and KASA are ticked now, and ZAK is still ticked from its rename, so three journals
        ' go out.
        Zaznacz(Forma.DGV_Dzienniki, "Symbol_dziennika", "BANK", "KASA")
        Na_UI(Sub() Forma._Czy_Wersja_Demo = False)
        ' Names arrive in upper case, as "KASA GŁÓWNA" and "ZAKUPY BIUROWE" show, while BANK keeps
        ' its shipped name.
        Kliknij(Forma.Button_Dziennik_Wykonaj, "Tak")
        ' an existing journal whose name differs takes the new name
        Assert.Equal({"BANK|Dziennik bankowy", "KASA|KASA GŁÓWNA", "ZAK|ZAKUPY BIUROWE"}, Wiersze("SELECT Dzi_Symbol, Dzi_Nazwa FROM CDN.Dzienniki WHERE Dzi_OObId = 1 ORDER BY Dzi_Symbol"))
    End Sub

    <Fact>
    Public Sub Bilans_otwarcia_z_obrotow_i_sald()
        ' 202-BETA is added to the period so that the BO can carry its line. With only 100 ticked,
        ' the document still holds 1500.00 on each side: Wn on 100 and Ma on 202-BETA.
        Zapytanie("INSERT INTO CDN.Konta (Acc_OObId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta) VALUES (1, '202-BETA', '202.BETA', 'BETA', 'Beta', 3)")
        Zaznacz(Forma.DGV_OiS, "Numer_konta", "100")
        Na_UI(Sub()
                  Forma._Czy_Wersja_Demo = False
                  ' Only the opening balance is generated, not the PK document, so BO/1/2025 is
                  ' the only header written.
                  Forma.CheckBox_OiS_Generowanie_BO.Checked = True
                  Forma.CheckBox_OiS_Generowanie_Dok.Checked = False
              End Sub)
        Kliknij(Forma.Button_OiS_Wykonaj)
        Assert.Equal({"BO/1/2025|100|1500.00|0.00", "BO/1/2025|202-BETA|0.00|1500.00"}, Wiersze("SELECT n.BON_NumerPelny, k.Acc_Numer, e.BOE_KwotaWn, e.BOE_KwotaMa FROM CDN.BilansOtwarciaNag n INNER JOIN CDN.BilansOtwarciaElem e ON e.BOE_BONId = n.BON_BONId INNER JOIN CDN.Konta k ON k.Acc_AccId = e.BOE_AccId WHERE n.BON_OObId = 1 ORDER BY k.Acc_Numer"))
        Assert.Contains("Zapisano dokument BO/1/2025 do Optimy.", Status())
    End Sub

    <Fact>
    Public Sub PK_z_obrotow_bilansowane_kontem_technicznym_wskazanym_przez_uzytkownika()
        ' The account 490 must exist in the period for the list of technical accounts to offer it.
        Zapytanie("INSERT INTO CDN.Konta (Acc_OObId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta) VALUES (1, '490', '490', '490', 'Rozliczenie', 7)")
        Zaznacz(Forma.DGV_OiS, "Numer_konta", "100")
        Na_UI(Sub()
                  Forma._Czy_Wersja_Demo = False
                  Forma.CheckBox_OiS_Generowanie_BO.Checked = False
                  Forma.CheckBox_OiS_Generowanie_Dok.Checked = True
                  ' Builds a PK from the turnovers of account 100 into journal KASA. The
                  ' difference is balanced on 490: 200.00 Wn on 100 and 200.00 Ma on 490.
                  Forma.RadioButton_OiS_Gen_Obroty.Checked = True
                  Forma.ComboBox_OiS_Dziennik.Text = "KASA"
              End Sub)
        ' with the default setting "Zawsze pytaj" the user picks the technical account
        PK_z_kontem_technicznym_490()
        Assert.Equal({"KASA/1/2025|100|Wn|200.00", "KASA/1/2025|490|Ma|200.00"}, Wiersze("SELECT n.DeN_NumerPelny, k.Acc_Numer, d.DeK_Strona, d.DeK_Kwota FROM CDN.DekretyNag n INNER JOIN CDN.DekretyElem e ON e.DeE_DeNId = n.DeN_DeNId INNER JOIN CDN.DekretyKonta d ON d.DeK_DeEId = e.DeE_DeEId INNER JOIN CDN.Konta k ON k.Acc_AccId = d.DeK_AccId WHERE n.DeN_OObId = 1 ORDER BY k.Acc_Numer"))
        ' an empty setting asks too
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Konto dla zapisu technicznego", "")
        ' The Finally restores "Zawsze pytaj", so an exception here cannot leave the empty setting
        ' for later tests.
        Try
            PK_z_kontem_technicznym_490()
        Finally
            JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Konto dla zapisu technicznego", "Zawsze pytaj")
        End Try
        ' Two runs give two headers, so the second PK is written as a separate document rather
        ' than replacing the first.
        Assert.Equal(2, Wiersze("SELECT DeN_DeNId FROM CDN.DekretyNag WHERE DeN_OObId = 1").Count)
    End Sub

    ' Generates the PK and picks the account 490 in the list of technical accounts it asks for.
    Private Sub PK_z_kontem_technicznym_490()
        ' Started without waiting because the click blocks on the list dialog. Once the window is
        ' found, 490 is chosen and OK pressed, which lets the task finish.
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Forma.Button_OiS_Wykonaj))
        Dim Lista As JK_Bibliotekax_4.JK_Form_Wprowadz_Lista = Okno_Typu("JK_Form_Wprowadz_Lista", Zadanie)
        Na_UI(Sub()
                  Lista.ComboBox1.SelectedValue = "490"
                  Lista.Przycisk_OK.PerformClick()
              End Sub)
        Zadanie.Wait()
    End Sub

    <Fact>
    Public Sub Eksport_zapisow_jako_dekret_z_pozycjami()
        ' 130-1 is added so that the Ma side the assertion expects can find its account in the
        ' period.
        Zapytanie("INSERT INTO CDN.Konta (Acc_OObId, Acc_Numer, Acc_NumerIdx, Acc_Segment, Acc_Nazwa, Acc_TypKonta) VALUES (1, '130-1', '130.1', '1', 'Rachunek', 1)")
        Zaznacz(Forma.DGV_ZK_Nag, "NrZapisuDziennika", "KASA/1/2026")
        Na_UI(Sub() Forma._Czy_Wersja_Demo = False)
        ' The file's entry KASA/1/2026 is written into the 2025 period as KASA/1/2025. It keeps
        ' its document KP 1/2026 and both sides of 200.00.
        Kliknij(Forma.Button_ZK_Wykonaj)
        Assert.Equal({"KASA/1/2025|KP 1/2026|100|Wn|200.00", "KASA/1/2025|KP 1/2026|130-1|Ma|200.00"}, Wiersze("SELECT n.DeN_NumerPelny, n.DeN_Dokument, k.Acc_Numer, d.DeK_Strona, d.DeK_Kwota FROM CDN.DekretyNag n INNER JOIN CDN.DekretyElem e ON e.DeE_DeNId = n.DeN_DeNId INNER JOIN CDN.DekretyKonta d ON d.DeK_DeEId = e.DeE_DeEId INNER JOIN CDN.Konta k ON k.Acc_AccId = d.DeK_AccId WHERE n.DeN_OObId = 1 ORDER BY k.Acc_Numer"))
    End Sub

End Class
