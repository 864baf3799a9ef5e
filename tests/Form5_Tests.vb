Imports JK_Import_JPK_KR
' Screen Form5 (dictionary mapping), opened over the running Form1 as the program would.
<Collection("Program")>
Public Class Form5_Tests
    Implements IDisposable

    ''' <summary>
    ''' The open Form5 is used by each test and closed in Dispose.
    ''' </summary>
    Private ReadOnly f As Form5

    ''' <summary>
    ''' Starts with no mappings, the prefix 202 bound to contractors, and only the contractors ALFA
    ''' and BETA. BETA matches the file's 202-BETA by code and name.
    ''' </summary>
    Public Sub New()
        Wczytaj_Plik("JPK_KR_przyklad.xml")
        Zapytanie("DELETE FROM dbo.JK_JPK_KR_Slownik_Mapowania")
        Ustaw_Slownik("Kontrahenci", "202")
        Zapytanie("DELETE FROM CDN.Kontrahenci WHERE Knt_Kod <> 'ALFA'")
        Zapytanie("INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nazwa1, Knt_Nipe) VALUES ('BETA', 'Beta Serwis s.c.', '1234567890')")
        ' The form is created and shown with Forma as its owner, then handed back to the test.
        f = Na_UI(Function()
                      Dim Okno As New Form5
                      Okno.Show(Forma)
                      Return Okno
                  End Function)
        ' The grid fills after Show returns, so the test polls every 100 ms for up to 60 seconds.
        ' On a timeout it goes on and fails at its own checks.
        Dim Koniec As Date = Now.AddSeconds(60)
        While Na_UI(Function() f.DGV_Slownik_Plik.Rows.Count) = 0 AndAlso Now < Koniec
            Threading.Thread.Sleep(100)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closed only if a test has not already disposed it; ALFA is kept as the shipped
        ' contractor.
        Na_UI(Sub() If Not f.IsDisposed Then f.Close())
        Zapytanie("DELETE FROM CDN.Kontrahenci WHERE Knt_Kod <> 'ALFA'")
    End Sub

    ''' <summary>
    ''' Mappings as "account|value|type" in the order they were inserted.
    ''' </summary>
    Private Function Mapowania() As List(Of String)
        Return Wiersze("SELECT Mapowania_Konto, Mapowania_Wartosc, Mapowania_Typ FROM dbo.JK_JPK_KR_Slownik_Mapowania ORDER BY Mapowania_ID")
    End Function

    <Fact>
    Public Sub Automatyczne_i_reczne_mapowanie_oraz_podmiana_numerow_kont()
        ' automatic: the code and the name match
        Kliknij(f.Button_AutoMapowanie, "Zastąp automatyczne i szukaj nowych")
        ' The automatic mapping stores BETA's code with type 150.
        Assert.Equal({"202-BETA|BETA|150"}, Mapowania())
        ' manual: another entity replaces the automatic one
        Wybierz(f.DGV_Slownik_Plik, "Numer_konta", "202-BETA")
        Wybierz(f.DGV_Slownik_Optima, "Pod_Kod", "ALFA")
        Kliknij(f.Button_Mapuj, "Zamień mapowanie")
        ' The manual mapping replaces it and carries type -1.
        Assert.Equal({"202-BETA|ALFA|-1"}, Mapowania())
        ' a manual mapping stays when the automatic ones are replaced
        Kliknij(f.Button_AutoMapowanie, "Zastąp automatyczne i szukaj nowych")
        Assert.Equal({"202-BETA|ALFA|-1"}, Mapowania())
        ' two accounts in other currencies that would get one number are refused
        Zapytanie("INSERT INTO dbo.JK_JPK_KR_PlanKont (Lp, Numer_konta, Nazwa_konta, Slownik, Waluta) VALUES ('98', '202-G-EUR', 'G', 'Kontrahenci - pozycja słownika', 'EUR'), ('99', '202-G-USD', 'G', 'Kontrahenci - pozycja słownika', 'USD')")
        Kliknij(f.Button_Plik_Odswiez)
        For Each Numer In {"202-G-EUR", "202-G-USD"}
            Wybierz(f.DGV_Slownik_Plik, "Numer_konta", Numer)
            Wybierz(f.DGV_Slownik_Optima, "Pod_Kod", "BETA")
            Kliknij(f.Button_Mapuj)
        Next
        Kliknij(f.Button_Zapisz, "OK")
        ' The save is refused. The two accounts and their mappings are then removed and the grid
        ' refreshed, so the next save sees only 202-BETA.
        Assert.Contains("Znaleziono duplikaty", Komunikaty.Last)
        Zapytanie("DELETE FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta LIKE '202-G-%'")
        Zapytanie("DELETE FROM dbo.JK_JPK_KR_Slownik_Mapowania WHERE Mapowania_Konto LIKE '202-G-%'")
        Kliknij(f.Button_Plik_Odswiez)
        ' saving replaces the account number in the chart, the balances and the lines
        Kliknij(f.Button_Zapisz, "Nie, nie kasuj", "OK")
        Assert.Equal({"202-ALFA"}, Wiersze("SELECT Numer_konta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta LIKE '202-%'"))
        Assert.Equal({"202-ALFA"}, Wiersze("SELECT Numer_konta FROM dbo.JK_JPK_KR_OiS WHERE Numer_konta LIKE '202-%'"))
        Assert.Equal({"202-ALFA"}, Wiersze("SELECT KodKontaMa FROM dbo.JK_JPK_KR_ZK WHERE KodKontaMa LIKE '202-%'"))
    End Sub

    <Fact>
    Public Sub Mapowanie_po_ID_podmiotu_zapisane_w_planie_i_usuwanie_mapowan()
        ' With this option the mapping stores "ID: " plus BETA's Knt_KntID instead of its code.
        Na_UI(Sub() f.RB_UstawPodmiot.Checked = True)
        Wybierz(f.DGV_Slownik_Plik, "Numer_konta", "202-BETA")
        Wybierz(f.DGV_Slownik_Optima, "Pod_Kod", "BETA")
        Kliknij(f.Button_Mapuj)
        Dim Id As String = Wiersze("SELECT Knt_KntID FROM CDN.Kontrahenci WHERE Knt_Kod = 'BETA'").Single
        Assert.Equal({"202-BETA|ID: " & Id & "|-1"}, Mapowania())
        ' deleting the selected mapping, then a ticked one
        Kliknij(f.Button_UsunMapowanie)
        Assert.Empty(Mapowania())
        Kliknij(f.Button_Mapuj)
        ' a ticked account without a mapping beside it
        Zapytanie("INSERT INTO dbo.JK_JPK_KR_PlanKont (Lp, Numer_konta, Nazwa_konta, Slownik) VALUES ('98', '202-GAMMA', 'Gamma', 'Kontrahenci - pozycja słownika')")
        Kliknij(f.Button_Plik_Odswiez)
        Zaznacz(f.DGV_Slownik_Plik, "Numer_konta", "202-BETA", "202-GAMMA")
        ' Removes the one mapping and passes over 202-GAMMA, which has none.
        Kliknij(f.Button_UsunMapowanieZaznaczone)
        Assert.Empty(Mapowania())
        Zapytanie("DELETE FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '202-GAMMA'")
        Kliknij(f.Button_Plik_Odswiez)
        Wybierz(f.DGV_Slownik_Plik, "Numer_konta", "202-BETA")
        ' saved, the mapping by ID goes into the chart; the account keeps its number
        Kliknij(f.Button_Mapuj)
        ' After saving, the account keeps its number and its Mapowanie column holds the ID.
        Kliknij(f.Button_Zapisz, "Tak, skasuj", "OK")
        Assert.Equal({"202-BETA|ID: " & Id}, Wiersze("SELECT Numer_konta, Mapowanie FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta LIKE '202-%'"))
    End Sub

End Class
