Imports JK_Import_JPK_KR
' Screen Form6 (account-name cleaning), opened over the running Form1 as the program would.
<Collection("Program")>
Public Class Form6_Tests
    Implements IDisposable

    ''' <summary>
    ''' The open Form6 is used by the test and closed in Dispose.
    ''' </summary>
    Private ReadOnly f As Form6

    Public Sub New()
        Wczytaj_Plik("JPK_KR_przyklad.xml")
        ' The rules table is emptied so that the ID order checked later holds only this test's
        ' rules.
        Zapytanie("DELETE FROM dbo.JK_JPK_KR_Oczyszczanie_Mapowania")
        f = Na_UI(Function()
                      Dim Okno As New Form6
                      Okno.Show(Forma)
                      Return Okno
                  End Function)
        ' Polls every 100 ms for up to 60 seconds until the status reads "Dane wczytane.".
        Dim Koniec As Date = Now.AddSeconds(60)
        While Na_UI(Function() f.TSL_Status.Text) <> "Dane wczytane." AndAlso Now < Koniec
            Threading.Thread.Sleep(100)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Na_UI(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' Fills the form's fields and presses its save button, as a user would.
    ''' </summary>
    Private Sub Dodaj_Regule(Priorytet As Integer, Szukane As String, Nowe As String)
        Na_UI(Sub()
                  f.TextBox_Szukane.Text = Szukane
                  f.TextBox_NowaWartosc.Text = Nowe
                  f.NumericUpDown_Priorytet.Value = Priorytet
                  f.Button_ZapiszNoweOczyszczanie.PerformClick()
              End Sub)
    End Sub

    <Fact>
    Public Sub Reguly_dodane_poprawione_usuniete_i_uruchomione_po_kolei()
        ' the rule of priority 1 runs first, and the one of priority 2 works on its result
        Dodaj_Regule(2, "Koszt materiałów", "Materiały")
        Dodaj_Regule(1, "Zużycie", "Koszt")
        Dodaj_Regule(3, "Kasa", "Gotówka")
        Dodaj_Regule(4, "Beta", "Gamma")
        Assert.Equal({"2|Koszt materiałów", "1|Zużycie", "3|Kasa", "4|Beta"}, Wiersze("SELECT Oczyszczanie_Priorytet, Oczyszczanie_Szukane FROM dbo.JK_JPK_KR_Oczyszczanie_Mapowania ORDER BY Oczyszczanie_ID"))
        ' update the rule "Kasa", then delete "Beta"
        Wybierz(f.DGV_Mapowania, "Oczyszczanie_Szukane", "Kasa")
        Na_UI(Sub()
                  f.TextBox_NowaWartosc.Text = "Kasa główna"
                  f.Button_AktualizujOczyszczanie.PerformClick()
              End Sub)
        ' Beta is both ticked and selected before the delete button is pressed.
        Zaznacz(f.DGV_Mapowania, "Oczyszczanie_Szukane", "Beta")
        Wybierz(f.DGV_Mapowania, "Oczyszczanie_Szukane", "Beta")
        Na_UI(Sub() f.Button_UsunMapowanie.PerformClick())
        Assert.Equal({"Koszt materiałów|Materiały", "Zużycie|Koszt", "Kasa|Kasa główna"}, Wiersze("SELECT Oczyszczanie_Szukane, Oczyszczanie_Nowe FROM dbo.JK_JPK_KR_Oczyszczanie_Mapowania ORDER BY Oczyszczanie_ID"))
        ' a separator replaced with a space
        Dodaj_Regule(5, ".", " ")
        ' run the ticked rules over the chart and the balances
        Zaznacz(f.DGV_Mapowania, "Oczyszczanie_Szukane", "Koszt materiałów", "Zużycie", ".")
        Na_UI(Sub() f.Button_UruchomOczyszczanie.PerformClick())
        ' The "." rule replaces each dot with a space, so a trailing dot leaves a trailing space.
        Assert.Equal("Beta Serwis s c ", Wiersze("SELECT Nazwa_konta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '202-BETA'").Single)
        Assert.Equal("Materiały", Wiersze("SELECT Nazwa_konta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '401-01'").Single)
        Assert.Equal("Materiały", Wiersze("SELECT Nazwa_konta FROM dbo.JK_JPK_KR_OiS WHERE Numer_konta = '401-01'").Single)
        ' an unticked rule does not run
        Assert.StartsWith("Kasa" & vbCrLf, Wiersze("SELECT Nazwa_konta FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '100'").Single)
    End Sub

End Class
