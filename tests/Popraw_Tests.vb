Imports JK_Import_JPK_KR

' Jobs: correct the loaded data on the four tabs (accounts, journals, entries, grids, options).
<Collection("Program")>
Public Class Popraw_Tests

    ''' <summary>
    ''' xUnit builds a new instance for each test, while the program and its window are shared by
    ''' the whole collection, so reloading the sample file here resets the staging tables that
    ''' earlier tests changed.
    ''' </summary>
    Public Sub New()
        Wczytaj_Plik("JPK_KR_przyklad.xml")
    End Sub

    ''' <summary>
    ''' Reads one column of one account. Single fails the test when the number matches no row or
    ''' more than one. The column and number are pasted into the SQL text, so they must be plain
    ''' literals without quotes. With one column, Wiersze returns the bare value with no "|".
    ''' </summary>
    Private Shared Function Konto(Kolumna As String, Numer As String) As String
        Return Wiersze("SELECT " & Kolumna & " FROM dbo.JK_JPK_KR_PlanKont WHERE Numer_konta = '" & Numer & "'").Single
    End Function

    <Fact>
    Public Sub Typ_konta_zaznaczonych_z_subkontami()
        ' Until a row is ticked the type button stays disabled, and ticking 202 and 130 must
        ' enable it.
        Assert.False(Na_UI(Function() Forma.Button_TypKonta.Enabled))
        Zaznacz(Forma.DGV_PlanKont, "Numer_konta", "202", "130")
        Assert.True(Na_UI(Function() Forma.Button_TypKonta.Enabled))
        Na_UI(Sub()
                  Forma.ComboBox_TypKonta.Text = "Pasywa"
                  ' The checkbox makes the chosen type reach the sub-accounts of the ticked
                  ' accounts as well.
                  Forma.CheckBox_TypKonta.Checked = True
              End Sub)
        ' Answering "Tak" to the question that follows clears the ticks, which the count at the
        ' end checks; the next test answers "Nie" and keeps them.
        Kliknij(Forma.Button_TypKonta, "Tak")
        ' the sub-accounts by prefix, not an account that only starts with the same digits
        Assert.Equal({"Pasywa", "Pasywa", "Pasywa", "Pasywa", "Aktywa"}, {Konto("Typ_konta", "202"), Konto("Typ_konta", "202-BETA"), Konto("Typ_konta", "130"), Konto("Typ_konta", "130-1"), Konto("Typ_konta", "131")})
        Assert.Equal(0, Na_UI(Function() JK_JPK_KR_Module.JKDGV_PlanKont.Oddaj_Zaznaczone_Wiersze().Count))
    End Sub

    <Fact>
    Public Sub Slownik_zaznaczonych_i_ich_subkont_zmienia_pierwsza_linie()
        ' Zaznacz compares only the first line of the number cell, so a matched account whose cell
        ' carries the company's number on a second line is still ticked.
        Zaznacz(Forma.DGV_PlanKont, "Numer_konta", "234", "202")
        Na_UI(Sub() Forma.ComboBox_Slownik.Text = "Banki")
        Kliknij(Forma.Button_Slownik, "Nie")
        ' the first line is replaced and the company's value after CR LF kept; accounts loaded
        ' without a dictionary (not in Optima) get it too
        Assert.Equal("Banki - pozycja słownika" & vbCrLf & "Pracownicy", Konto("Slownik", "234-KOWALSKI"))
        ' The ticked account itself gets the bare dictionary name, and only its sub-accounts get
        ' the " - pozycja słownika" form: 202 gives "Banki" plus CR LF, and 202-BETA gives "Banki
        ' - pozycja słownika" plus CR LF.
        Assert.Equal("Banki" & vbCrLf, Konto("Slownik", "202"))
        Assert.Equal("Banki - pozycja słownika" & vbCrLf, Konto("Slownik", "202-BETA"))
        ' "Nie" keeps the ticks
        Assert.Equal(2, Na_UI(Function() JK_JPK_KR_Module.JKDGV_PlanKont.Oddaj_Zaznaczone_Wiersze().Count))
    End Sub

    <Fact>
    Public Sub Rozrachunkowe_ustawione_i_zdjete_z_analitykami()
        ' 202-BETA is not in Optima: loaded without a value
        Ustaw_Rozrachunkowe(True, "Nie", "202")
        ' Setting the flag writes "Tak" on the first line of the analytic, and the second line
        ' stays empty.
        Assert.Equal("Tak" & vbCrLf, Konto("Rozrachunkowe", "202-BETA"))
        Ustaw_Rozrachunkowe(False, "Tak", "202")
        ' Clearing empties the first line instead of writing "Nie", which leaves only the CR LF.
        Assert.Equal(vbCrLf, Konto("Rozrachunkowe", "202-BETA"))
        ' an account added in Form3 holds its flag and dictionary on one line: both are replaced whole
        Dodaj_Przez_Form3(Forma.Button_Dodaj_Konto, Sub(x)
                                                        x.RadioButton_Syntetyka.Checked = True
                                                        x.CheckBox_Rozrachunkowe.Checked = True
                                                        x.ComboBox_Slownik.Text = "Kontrahenci"
                                                    End Sub, "500", "Koszty działalności")
        Ustaw_Rozrachunkowe(False, "Tak", "500")
        Ustaw_Slownik("Banki", "500")
        ' Each one-line value becomes the new first line plus CR LF: "Kontrahenci" turns into
        ' "Banki" plus CR LF, and the flag turns into an empty first line.
        Assert.Equal({vbCrLf, "Banki" & vbCrLf}, {Konto("Rozrachunkowe", "500"), Konto("Slownik", "500")})
    End Sub

    <Fact>
    Public Sub Dodanie_konta_w_trzech_miejscach_przez_Form3()
        ' analytic of the selected account; an empty name is refused first
        Wybierz(Forma.DGV_PlanKont, "Numer_konta", "401-01")
        ' A blocking Invoke would not return while Form3 stays open, so the click runs without
        ' waiting and the returned task ends only when the dialog closes.
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Forma.Button_Dodaj_Konto))
        ' Passing the task makes Okno fail at once if the click ends without showing Form3.
        Dim f As Form3 = Okno("Form3", Zadanie)
        Na_UI(Sub() f.JK_TextBox_NrKonta.Text = "7")
        ' Saving with an empty name opens a modal message inside this click, so this click runs
        ' without waiting too, and the message is answered "OK" from the test thread.
        Bez_Czekania(Sub() f.Button_Zapisz.PerformClick())
        Odpowiedz_W_Oknie("JK_Komunikat", "OK", Zadanie)
        Assert.Contains("Uzupełnij pola Numer oraz Nazwa konta!", Komunikaty.Last)
        Na_UI(Sub()
                  f.JK_TextBox_NazwaKonta.Text = "Paliwo"
                  ' With a name filled in, saving closes Form3, which lets the outer click finish
                  ' for the Wait below.
                  f.Button_Zapisz.PerformClick()
              End Sub)
        Zadanie.Wait()
        ' The default level adds an analytic under the selected account, so the number "7" under
        ' 401-01 gives 401-01-7.
        Assert.Equal("Paliwo", Konto("Nazwa_konta", "401-01-7"))
        ' on the level of the selected account, and as a synthetic account
        Dodaj_Przez_Form3(Forma.Button_Dodaj_Konto, Sub(x) x.RadioButton_TenSamPoziom.Checked = True, "8", "Energia")
        Dodaj_Przez_Form3(Forma.Button_Dodaj_Konto, Sub(x) x.RadioButton_Syntetyka.Checked = True, "500", "Koszty działalności")
        Assert.Equal("Energia", Konto("Nazwa_konta", "401-8"))
        Assert.Equal("Koszty działalności", Konto("Nazwa_konta", "500"))
        ' on the level of a selected top-level account: a top-level account
        Dodaj_Przez_Form3(Forma.Button_Dodaj_Konto, Sub(x) x.RadioButton_TenSamPoziom.Checked = True, "600", "Inne", "401")
        Assert.Equal("Inne", Konto("Nazwa_konta", "600"))
    End Sub

    ''' <summary>
    ''' Selects the account, opens Form3 with the given button, sets the level, number and name and
    ''' saves in a single UI call, then waits for the click to end. A message box raised by saving
    ''' would leave the Wait hanging, so callers pass complete input. Passing Nothing as the name
    ''' keeps the name the form loaded.
    ''' </summary>
    Private Sub Dodaj_Przez_Form3(Przycisk As Button, Poziom As Action(Of Form3), Numer As String, Nazwa As String, Optional Wybrane As String = "401-01")
        Wybierz(Forma.DGV_PlanKont, "Numer_konta", Wybrane)
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Przycisk))
        Dim f As Form3 = Okno("Form3", Zadanie)
        Na_UI(Sub()
                  Poziom(f)
                  f.JK_TextBox_NrKonta.Text = Numer
                  If Nazwa IsNot Nothing Then f.JK_TextBox_NazwaKonta.Text = Nazwa
                  f.Button_Zapisz.PerformClick()
              End Sub)
        Zadanie.Wait()
    End Sub

    <Fact>
    Public Sub Duplikat_konta_z_wypelnionego_Form3()
        ' Duplicating 401-01 at the same level with "03" gives 401-03, and because no name is
        ' typed, the name loaded from 401-01 is saved unchanged.
        Dodaj_Przez_Form3(Forma.Button_DuplikujKonto, Sub(x) x.RadioButton_TenSamPoziom.Checked = True, "03", Nothing)
        Assert.Equal("Zużycie materiałów", Konto("Nazwa_konta", "401-03"))
    End Sub

    <Fact>
    Public Sub Edycja_numeru_i_nazwy_w_planie_obrotach_i_zapisach()
        Na_UI(Sub() Forma.DGV_PlanKont.ClearSelection())
        ' With nothing selected, the edit button only shows a message, which is answered "OK".
        Kliknij(Forma.Button_Edytuj_Konto, "OK")
        Assert.Contains("Zaznacz konto do zmiany!", Komunikaty.Last)
        ' an account whose number only starts with the same digits
        Zapytanie("INSERT INTO dbo.JK_JPK_KR_PlanKont (Lp, Numer_konta, Nazwa_konta) VALUES ('99', '4010', 'Inne')")
        Wybierz(Forma.DGV_PlanKont, "Numer_konta", "401")
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Forma.Button_Edytuj_Konto))
        Dim f As Form2 = Okno("Form2", Zadanie)
        Na_UI(Sub()
                  ' Form2 splits "401" into its synthetic part; moved down it becomes the first analytic level
                  Assert.Equal("401", f.TextBox_Syntetyka.Text)
                  f.TextBox_Syntetyka.Text = "402"
                  f.TextBox_Nowa_Nazwa_Konta.Text = "Usługi obce"
                  ' The three checkboxes carry the new number to the sub-accounts, to the balances
                  ' (OiS) and to the entry lines (ZK).
                  f.CheckBox_SubKonta.Checked = True
                  f.CheckBox_OiS.Checked = True
                  f.CheckBox_ZK.Checked = True
                  f.Button_Zapisz.PerformClick()
              End Sub)
        Zadanie.Wait()
        Assert.Equal("Usługi obce", Konto("Nazwa_konta", "402"))
        Assert.Equal("Zużycie materiałów", Konto("Nazwa_konta", "402-01"))
        Assert.Equal("Inne", Konto("Nazwa_konta", "4010"))
        ' LIKE '40%' would still list 401-01 if the balances or entries had kept the old number,
        ' so exactly one 402-01 proves it was moved.
        Assert.Equal({"402-01"}, Wiersze("SELECT Numer_konta FROM dbo.JK_JPK_KR_OiS WHERE Numer_konta LIKE '40%'"))
        Assert.Equal({"402-01"}, Wiersze("SELECT KodKontaWinien FROM dbo.JK_JPK_KR_ZK WHERE KodKontaWinien LIKE '40%'"))
    End Sub

    <Fact>
    Public Sub Form2_przesuwa_czesci_numeru_miedzy_poziomami()
        Wybierz(Forma.DGV_PlanKont, "Numer_konta", "401-01")
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Forma.Button_Edytuj_Konto))
        Dim f As Form2 = Okno("Form2", Zadanie)
        ' Everything runs in one UI call, because Form2 is modal and its buttons rebuild the
        ' result text at once.
        Dim Wyniki As List(Of String) = Na_UI(Function()
                                                   Dim w As New List(Of String) From {f.TextBox_Konto_Wynik.Text}
                                                   ' Moving the first analytic part down leaves the
                                                   ' first analytic level empty. The result stays
                                                   ' 401-01, which shows that an empty level adds no
                                                   ' separator, and the up button of the second level
                                                   ' becomes enabled.
                                                   f.Button_WDol_A1.PerformClick()
                                                   w.Add(f.TextBox_Anal2.Text & "|" & f.TextBox_Konto_Wynik.Text & "|" & f.Button_WGore_A2.Enabled)
                                                   f.TextBox_Syntetyka.Text = ""
                                                   w.Add(f.TextBox_Konto_Wynik.Text)
                                                   ' Closing without saving changes no data and ends
                                                   ' the modal dialog, so the outer click task
                                                   ' completes.
                                                   f.Close()
                                                   Return w
                                               End Function)
        Zadanie.Wait()
        Assert.Equal({"401-01", "01|401-01|True", "01"}, Wyniki)
    End Sub

    <Fact>
    Public Sub Zmiana_symbolu_i_nazwy_dziennika_z_naglowkami()
        ' "Nie" after the symbol keeps KASA ticked, so the name button that follows still acts on
        ' it, and "Tak" after the name clears the ticks.
        Zmien_Dziennik("KASA", "KS", "Kasa główna", "Nie", "Tak")
        ' Each cell keeps the file's value on its first line and the new one on the second, and
        ' the entry headers of the journal receive the new symbol.
        Assert.Equal({"KASA" & vbCrLf & "KS|KASA" & vbCrLf & "Kasa główna"}, Wiersze("SELECT Symbol_dziennika, Nazwa_dziennika FROM dbo.JK_JPK_KR_Dzienniki WHERE Symbol_dziennika LIKE 'KASA%'"))
        Assert.Equal({"KS"}, Wiersze("SELECT OpisDziennika FROM dbo.JK_JPK_KR_ZK_Nag WHERE NrZapisuDziennika = 'KASA/1/2026'"))
        ' renamed again, the headers follow
        Zmien_Dziennik("KASA", "KG", "Kasa główna", "Nie", "Tak")
        Assert.Equal({"KG"}, Wiersze("SELECT OpisDziennika FROM dbo.JK_JPK_KR_ZK_Nag WHERE NrZapisuDziennika = 'KASA/1/2026'"))
    End Sub

    <Fact>
    Public Sub Przegladanie_zapisow_naglowek_wszystkie_i_szukanie()
        Wybierz(Forma.DGV_ZK_Nag, "NrZapisuDziennika", "BANK/1/2026")
        ' Selecting a header limits the lines to that entry's two lines, and the checkbox below
        ' shows the lines of all headers.
        Assert.Equal(2, Na_UI(Function() Forma.DGV_ZK.Rows.Count))
        Na_UI(Sub() Forma.CheckBox_Pokaz_Wszystkie_Dekrety.Checked = True)
        Assert.Equal(4, Na_UI(Function() Forma.DGV_ZK.Rows.Count))
        Na_UI(Sub()
                  ' Switching the box off and on makes its change handler run even if the box was
                  ' already on, so the setting is written to the registry, as checked below.
                  Forma.CheckBox_AutoSzukanie.Checked = False
                  Forma.CheckBox_AutoSzukanie.Checked = True
                  Forma.TextBox_ZK_Szukaj.Text = "USD"
              End Sub)
        ' Typing in the search box filters at once while auto search is on: "USD" leaves one line.
        Assert.Equal(1, Na_UI(Function() Forma.DGV_ZK.Rows.Count))
        Assert.Equal("1", JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Auto szukanie").ToString)
        ' The clear button drops the filter and brings back all four lines.
        Kliknij(Forma.Button_ZK_FiltrujKasuj)
        Assert.Equal(4, Na_UI(Function() Forma.DGV_ZK.Rows.Count))
        ' The window is shared by the collection, so the box is reset for the tests that follow.
        Na_UI(Sub() Forma.CheckBox_Pokaz_Wszystkie_Dekrety.Checked = False)
    End Sub

    <Fact>
    Public Sub Edycja_na_liscie_zapisuje_komorke_a_kolory_oznaczaja_bledy()
        Na_UI(Sub()
                  ' Grid edits reach the database only with this box checked. The edit goes
                  ' through the editing control and EndEdit as a typed value would, and the box is
                  ' switched off again for other tests.
                  Forma.CheckBox_EditOnGrid.Checked = True
                  Dim w As DataGridViewRow = Forma.DGV_PlanKont.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells("Numer_konta").Value.ToString = "131")
                  Forma.DGV_PlanKont.CurrentCell = w.Cells("Nazwa_konta")
                  Forma.DGV_PlanKont.BeginEdit(True)
                  Forma.DGV_PlanKont.EditingControl.Text = "Rachunek w EUR i USD"
                  Forma.DGV_PlanKont.EndEdit()
                  Forma.CheckBox_EditOnGrid.Checked = False
              End Sub)
        Assert.Equal("Rachunek w EUR i USD", Konto("Nazwa_konta", "131"))
        ' an account type the chart does not know is shown in red
        Wczytaj_Plik("JPK_KR_reguly.xml")
        Dim Kolor As Color = Na_UI(Function()
                                       Dim w As DataGridViewRow = Forma.DGV_PlanKont.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells("Numer_konta").Value.ToString = "310")
                                       Dim Wynik As Color
                                       ' The red colour is set in the CellFormatting handler and
                                       ' is not kept in the cell's style. Reading FormattedValue
                                       ' raises CellFormatting, so this temporary handler captures
                                       ' the colour of that one cell and is removed right after.
                                       Dim Odczyt As DataGridViewCellFormattingEventHandler = Sub(o, e) If e.RowIndex = w.Index AndAlso e.ColumnIndex = w.Cells("Typ_konta").ColumnIndex Then Wynik = e.CellStyle.ForeColor
                                       AddHandler Forma.DGV_PlanKont.CellFormatting, Odczyt
                                       Dim Tekst As Object = w.Cells("Typ_konta").FormattedValue
                                       RemoveHandler Forma.DGV_PlanKont.CellFormatting, Odczyt
                                       Return Wynik
                                   End Function)
        ' The ARGB values are compared because Color equality also compares names, so a red built
        ' from values would not equal Color.Red.
        Assert.Equal(Color.Red.ToArgb, Kolor.ToArgb)
    End Sub

    <Fact>
    Public Sub Opcje_zmieniaja_ustawienie_ktore_czyta_wczytywanie()
        Na_UI(Sub()
                  Forma.TSB_Opcje.PerformClick()
                  ' The options form names its combo boxes after the setting they hold, and its
                  ' single button saves the choice.
                  CType(Forma._Form_Opcje.Controls("Do nazwy konta pobierać dane z"), ComboBox).SelectedItem = "OpisPodkategorii"
                  Forma._Form_Opcje.Controls.OfType(Of Button).Single.PerformClick()
              End Sub)
        Try
            ' Loading reads the setting again, so the name of 401-01 now comes from the
            ' subcategory field.
            Wczytaj_Plik("JPK_KR_przyklad.xml")
            Assert.Equal("Materiały biurowe", Konto("Nazwa_konta", "401-01"))
        Finally
            ' The registry is shared by all tests, so the default field is restored even when the
            ' assertion fails.
            JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Do nazwy konta pobierać dane z", "OpisKonta")
        End Try
    End Sub

End Class
