' Writes the chart-of-accounts rows selected in the grid from dbo.JK_JPK_KR_PlanKont into the
' accounting database through a CDN COM session. After two confirmation prompts and a login, the
' handler reads the selected rows twice, ordered by nesting level and account number. The first
' pass creates only the missing dictionary entries (contractors, banks, employees, offices, fixed
' assets, goods) for rows whose dictionary text contains "pozycja słownika". The second pass adds
' each account that does not yet exist in the chosen period and links it to its parent and to a
' dictionary entry. Both passes share JK_OPT_Login and JK_OPT_Sesja, which is recreated after
' every row, the Licznik_Application_DoEvents counter and the NKNT_* parent values, and either
' pass can be stopped part-way.
Imports JK_Bibliotekax_4

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    Private Sub Button_PlanKont_Wykonaj_Click(sender As Object, e As EventArgs) Handles Button_PlanKont_Wykonaj.Click
        ' In demo mode the handler only shows a notice. No prompt, login or write takes place.
        If _Czy_Wersja_Demo Then
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Biale, JK_Funkcje_Graficzne._Ikona.Informacja, "", "||Wersja DEMO nie zapisuje danych do Optimy!", "", JK_Funkcje_Graficzne._Button_Ikona.Ok, "", JK_Funkcje_Graficzne._Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.Brak, Nothing)
        Else

            Dim Res_TMP As Module_Komunikat.JK_Komunikat_DialogResult_Enum
            ' First check: answering with IDNo ends the handler before any login or write.
            ' DialogResult.Cancel is passed in as this dialog's default result.
            Res_TMP = JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Zielen_Glowna, JK_Funkcje_Graficzne._Ikona.Zapytanie, "", "||Czy zostały uzupełnione:||typy kont, |czy konta są rozrachunkowe |oraz słowniki kont?", "Tak", JK_Funkcje_Graficzne._Button_Ikona.Brak, "Nie - przerwij import", JK_Funkcje_Graficzne._Button_Ikona.Brak, True, -1, DialogResult.Cancel, -1, "", JK_Funkcje_Graficzne._Button_Ikona.Brak, Nothing)
            If Res_TMP = Module_Komunikat.JK_Komunikat_DialogResult_Enum.IDNo Then
                Exit Sub
            End If
            ' Second check offers three answers. IDNo fills in the currencies and then goes on
            ' with the import, IDAbort ends the handler, and any other answer goes straight to the
            ' import.
            Res_TMP = JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Zielen_Glowna, JK_Funkcje_Graficzne._Ikona.Zapytanie, "", "||Czy zostały uzupełnione waluty w planie kont?", "Tak", JK_Funkcje_Graficzne._Button_Ikona.Brak, "Nie - uzupełnij przed importem", JK_Funkcje_Graficzne._Button_Ikona.Brak, True, -1, DialogResult.Cancel, -1, "Nie - przerwij import", JK_Funkcje_Graficzne._Button_Ikona.Brak, Nothing)

            If Res_TMP = Module_Komunikat.JK_Komunikat_DialogResult_Enum.IDNo Then
                ' The panels are locked only while the currency steps run and are unlocked before
                ' the import starts. The import itself runs with the panels unlocked.
                Blokuj_Panele()
                ' Currencies are completed before any account is created, because each new account
                ' later takes its currency from the Waluta column.
                Uzupelnij_Waluty(True)
                JK_WielowalutoweKonta()
                oo()
                Odblokuj_Panele()
            ElseIf Res_TMP = Module_Komunikat.JK_Komunikat_DialogResult_Enum.IDAbort Then
                Exit Sub
            End If

            ' Passed unchanged as the first argument of the login call below.
            Dim Support_Firmy As String = "KB;KH"


            ' A new CDNBase.Application is created for each click. If the login returns False,
            ' both passes are skipped, but the closing status lines at the end of the handler
            ' still run.
            If JK_CDN_Logowanie_OPT(Support_Firmy, TSCB_Wielofirmowosc, New CDNBase.Application, JK_OPT_Login, False, Nothing, False) Then
                Form_Status_Opis_Ukryj_Liste()
                ' JK_OPT_Sesja is the session that every later CreateObject and Save uses. It is
                ' replaced after every row in both loops.
                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                Form_Status_Dodaj_Opis("#SGeneruję Plan Kont...", False, "", False, False)
                TSL_Status.Text = "Generuję Plan Kont..."
                TS_ProgressBar.Visible = True

                Dim Zaznaczone_Rekordy_TMP As List(Of String) = New List(Of String)
                ' Oddaj_Zaznaczone_Wiersze yields the selected rows keyed by their row index in
                ' DGV_PlanKont, and the CRC cell of each is read by that index. Rows with a null
                ' or empty CRC are left out, so they never reach either query.
                For Each x In JK_JPK_KR_Module.JKDGV_PlanKont.Oddaj_Zaznaczone_Wiersze()
                    Dim CRC As String = DGV_PlanKont.Rows(x.Key).Cells("CRC").Value?.ToString()

                    If Not String.IsNullOrEmpty(CRC) Then Zaznaczone_Rekordy_TMP.Add(CRC)
                Next

                ' This builds the SQL list used by both queries. For example, CRCs 12 and 34 give
                ' "( 12,34 )". With nothing selected the text is "( NULL )", which matches no row.
                Dim Zaznaczone_Rekordy_TXT As String = "( "
                If Zaznaczone_Rekordy_TMP.Count > 0 Then
                    Zaznaczone_Rekordy_TXT += String.Join(",", Zaznaczone_Rekordy_TMP)
                Else
                    Zaznaczone_Rekordy_TXT += "NULL"
                End If
                Zaznaczone_Rekordy_TXT += " )"


                Dim DT_PlanKont_Wiersze As DataTable
                ' Jest is 1 when an account with this Numer_Konta already exists in the period
                ' chosen in ComboBox_OkresObrachunkowy. poziom counts the dash-separated segments,
                ' so "201-2-01" gives 2 dashes + 1 = 3. Ordering by poziom and then by number
                ' handles shorter numbers first. This pass reads only rows whose Slownik mentions
                ' "pozycja słownika".
                DT_PlanKont_Wiersze = Tabela_Select("(case when ( select count(Acc_AccID) from cdn.Konta where Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue & " and Acc_Numer = Numer_Konta ) > 0 then 1 else 0 end) as Jest, * , " & " LEN(Numer_konta) - LEN(REPLACE(Numer_konta, '-', '')) + 1 AS poziom", "dbo.JK_JPK_KR_PlanKont", " Slownik like '%pozycja słownika%' and  crc in " & Zaznaczone_Rekordy_TXT, " poziom, " & " Numer_konta", False, 0)

                ' Konta_OPT is first created here from the login session. The second pass replaces
                ' it on every row and uses it for parent lookups.
                Dim Konta_OPT As CDNKH.Konta = JK_OPT_Sesja.CreateObject("CDN.Konta")
                Dim Konto_OPT As CDNKH.Konto
                Dim NKNT_OPT As CDNKH.Konto


                ' Podzial holds Numer_konta split on "-". Its last element is the segment that
                ' names the dictionary entry, and in the second pass it is also the account's own
                ' segment.
                Dim Podzial As String()
                Dim DT_Singiel_TMP As New DataTable


                ' Each registry setting selects the column that matches a segment to an existing
                ' entry. Only the exact text "kodu kontrahenta" selects Knt_Kod. Any other value,
                ' including an empty one, selects Knt_Nipe.
                Dim Slownik_Kontrahent_Query_TMP As String = IIf(JK_Rejestry.Rejestr_Odczytaj("Kontrahenci - pozycja słownika - rozpoznaj wg.", False).ToString.Trim = "kodu kontrahenta", "Knt_Kod", "Knt_Nipe")
                ' Banks are matched by acronym only when the setting reads exactly "kodu
                ' (akronimu) banku". Otherwise they are matched by BNa_Numer.
                Dim Slownik_Bank_Query_TMP As String = IIf(JK_Rejestry.Rejestr_Odczytaj("Banki - pozycja słownika - rozpoznaj wg.", False).ToString.Trim = "kodu (akronimu) banku", "BNa_Akronim", "BNa_Numer")

                Dim Slownik_Pracownik_Query_TMP As String = ""
                Dim JK_Rejestr_PracTMP As String = JK_Rejestry.Rejestr_Odczytaj("Pracownicy i wspólnicy - pozycja słownika - rozpoznaj wg.", False).ToString.Trim
                ' Employee matching can use the code, either order of surname and first name, or
                ' the PESEL number. A setting outside these four texts leaves
                ' Slownik_Pracownik_Query_TMP empty.
                Select Case JK_Rejestr_PracTMP
                    Case "kodu (akronimu) pracownika"
                        Slownik_Pracownik_Query_TMP = "PRI_Kod"
                    Case "nazwiska i imienia"
                        Slownik_Pracownik_Query_TMP = "PRI_Nazwisko + ' ' + PRI_Imie1"
                    Case "imienia i nazwiska"
                        Slownik_Pracownik_Query_TMP = "PRI_Imie1 + ' ' + PRI_Nazwisko"
                    Case "numeru Pesel"
                        Slownik_Pracownik_Query_TMP = "PRI_Pesel"
                End Select

                ' Offices fall back to Urz_Akronim, fixed assets to SrT_KodKreskowy, and goods to
                ' Twr_Ean, whenever the setting does not match the first option exactly.
                Dim Slownik_Urzad_Query_TMP As String = IIf(JK_Rejestry.Rejestr_Odczytaj("Urzędy - pozycja słownika - rozpoznaj wg.", False).ToString.Trim = "kodu urzędu", "Urz_Kod", "Urz_Akronim")
                Dim Slownik_SrTrwaly_Query_TMP As String = IIf(JK_Rejestry.Rejestr_Odczytaj("Środki Trwałe - pozycja słownika - rozpoznaj wg.", False).ToString.Trim = "numeru inwentarzowego", "SrT_NrInwent", "SrT_KodKreskowy")
                Dim Slownik_Towar_Query_TMP As String = IIf(JK_Rejestry.Rejestr_Odczytaj("Toway - pozycja słownika - rozpoznaj wg.", False).ToString.Trim = "kodu towaru", "Twr_Kod", "Twr_Ean")

                ' The NKNT_* values describe the parent account of the row being added. Only the
                ' second pass assigns them, so in the first pass NKNT_SlownikTyp_ID stays 0 and
                ' every "If NKNT_SlownikTyp_ID = 0" test there is true.
                Dim NKNT_Slownik_ID As Integer = 0
                Dim NKNT_SlownikTyp_ID As Integer = 0
                Dim NKNT_Parent_ID As Integer = 0
                ' Czy_Zapisac_TMP is reset for each row. Any failed or cancelled step sets it to
                ' False, and the session is then not saved for that row.
                Dim Czy_Zapisac_TMP As Boolean = True

                oo()


                ' First pass: creates the dictionary entries that the accounts will point to. Only
                ' rows without an existing account (Jest = 0) are handled.
                For Each x As DataRow In DT_PlanKont_Wiersze.Rows
                    If x("Jest") = 0 Then

                        Podzial = x("Numer_konta").ToString.Split("-")
                        Czy_Zapisac_TMP = True

                        If x("Slownik").ToString.Trim <> "" Then
                            ' Only the first non-empty line of the trimmed Slownik text picks the
                            ' dictionary kind. Later lines are ignored.
                            Select Case JK_Split(x("Slownik").ToString.Trim, vbNewLine, StringSplitOptions.RemoveEmptyEntries)(0)
                                Case "Kontrahenci - pozycja słownika"
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        ' Single quotes in the segment are doubled before it goes
                                        ' into the SQL text, so "O'NEIL" is searched as 'O''NEIL'.
                                        ' An entry is created only when no row matches.
                                        DT_Singiel_TMP = Tabela_Select("Knt_KntID", "cdn.Kontrahenci", Slownik_Kontrahent_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count = 0 Then
                                            'TU trzeba zapisz nowy slownik TYPU kontrahenci
                                            Form_Status_Dodaj_Opis("#P     Zakładam nowego kontrahenta: [" & Slownik_Kontrahent_Query_TMP & "] " & x("Nazwa_Konta").ToString.Trim & " ...", False, "", False, False)
                                            ' The status label shows only the account name up to
                                            ' its first carriage return.
                                            TSL_Status.Text = "Zakładam nowego kontrahenta: [" & Slownik_Kontrahent_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim.Split(Chr(13))(0) & " ..."
                                            ' Lets the form repaint and handle input while the
                                            ' long loop runs.
                                            Application.DoEvents()
                                            Try
                                                ' The account's last segment becomes the new
                                                ' contractor's acronym. For "202-1-ABC" it is "ABC".
                                                Dim Singiel_TMP As String = Podzial(Podzial.Length - 1)
                                                Dim Kontrahenci_OPT As CDNHeal.Kontrahenci = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci")
                                                Dim Kontrahent_OPT As CDNHeal.Kontrahent = Kontrahenci_OPT.AddNew
                                                Kontrahent_OPT.Akronim = Singiel_TMP
                                                ' The trimmed name is cut into three 50-character
                                                ' parts. A 120-character name fills Nazwa1 with
                                                ' characters 1–50, Nazwa2 with 51–100 and Nazwa3
                                                ' with 101–120. Anything past 150 characters is
                                                ' dropped.
                                                Kontrahent_OPT.Nazwa1 = Mid(x("Nazwa_Konta").ToString.Trim, 1, 50)
                                                Kontrahent_OPT.Nazwa2 = Mid(x("Nazwa_Konta").ToString.Trim, 51, 50)
                                                Kontrahent_OPT.Nazwa3 = Mid(x("Nazwa_Konta").ToString.Trim, 101, 50)
                                                oo()
                                            Catch ex_TMP As Exception
                                                ' Any exception while the contractor is built is
                                                ' logged, and that row's session is not saved.
                                                Form_Status_Dodaj_Opis("#CBłąd zakładania nowego kontrahenta: " & ex_TMP.Message, False, "", False, False)
                                                Czy_Zapisac_TMP = False
                                            End Try
                                        End If
                                    End If
                                Case "Banki - pozycja słownika"
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("BNa_BNaId", "cdn.BnkNazwy", Slownik_Bank_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count = 0 Then
                                            'TU trzeba zapisz nowy slownik TYPU banki
                                            Form_Status_Dodaj_Opis("#P     Zakładam nowy bank: [" & Slownik_Bank_Query_TMP & "] " & x("Nazwa_Konta").ToString.Trim & " ...", False, "", False, False)
                                            TSL_Status.Text = "Zakładam nowy bank: [" & Slownik_Bank_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim & " ..."
                                            Try
                                                Dim Singiel_TMP As String = Podzial(Podzial.Length - 1)
                                                ' A segment shorter than 8 characters, or one that
                                                ' is not numeric, cannot serve as the bank number,
                                                ' so the user is asked for it. For example, "PKO"
                                                ' opens the dialog, while "10201234" skips it.
                                                If Singiel_TMP.Length < 8 Or Not IsNumeric(Singiel_TMP) Then
                                                    Dim Bank_nr_kierunkowy_Wpisz As New JK_Bibliotekax_4.JK_Form_Wprowadz_Liczba
                                                    Bank_nr_kierunkowy_Wpisz.NumericUpDown.DecimalPlaces = 0
                                                    Bank_nr_kierunkowy_Wpisz.NumericUpDown.Minimum = 0
                                                    ' The dialog accepts only whole numbers from 0 to
                                                    ' 99999999, which is up to eight digits.
                                                    Bank_nr_kierunkowy_Wpisz.NumericUpDown.Maximum = 99999999
                                                    Bank_nr_kierunkowy_Wpisz.Label_Grupy.Text = "Wprowadź 8 cyfr nr kierunkowego banku dla:  " & vbNewLine & x("Nazwa_Konta").ToString.Trim
                                                    Bank_nr_kierunkowy_Wpisz.ShowInTaskbar = True
                                                    ' Cancelling the dialog logs the row and clears
                                                    ' Czy_Zapisac_TMP. No bank is created and the
                                                    ' session is not saved for this row.
                                                    If Bank_nr_kierunkowy_Wpisz.ShowDialog = DialogResult.OK Then
                                                        Dim Banki_OPT As OP_KASBOLib.Banki = JK_OPT_Sesja.CreateObject("CDN.Banki")
                                                        Dim Bank_OPT As OP_KASBOLib.Bank = Banki_OPT.AddNew
                                                        Bank_OPT.Akronim = Singiel_TMP
                                                        ' The number typed by the user becomes the bank's
                                                        ' Numer, and the segment stays its acronym.
                                                        Bank_OPT.Numer = Bank_nr_kierunkowy_Wpisz.NumericUpDown.Value
                                                        Bank_OPT.Nazwa1 = Mid(x("Nazwa_Konta").ToString.Trim, 1, 50)
                                                        Bank_OPT.Nazwa2 = Mid(x("Nazwa_Konta").ToString.Trim, 51, 50)
                                                        Bank_OPT.Nazwa3 = Mid(x("Nazwa_Konta").ToString.Trim, 101, 50)
                                                    Else
                                                        Form_Status_Dodaj_Opis("#PNie podano danych banku, pomijam zapis konta: " & x("Nazwa_Konta").ToString.Trim, False, "", False, False)
                                                        Czy_Zapisac_TMP = False
                                                    End If
                                                Else
                                                    ' An 8-digit segment is the bank's number itself.
                                                    Dim Bank_OPT As OP_KASBOLib.Bank = JK_OPT_Sesja.CreateObject("CDN.Banki").AddNew
                                                    Bank_OPT.Akronim = Singiel_TMP
                                                    ' The same segment is used as both Akronim and
                                                    ' Numer.
                                                    Bank_OPT.Numer = Singiel_TMP
                                                    Bank_OPT.Nazwa1 = Mid(x("Nazwa_Konta").ToString.Trim, 1, 50)
                                                    Bank_OPT.Nazwa2 = Mid(x("Nazwa_Konta").ToString.Trim, 51, 50)
                                                    Bank_OPT.Nazwa3 = Mid(x("Nazwa_Konta").ToString.Trim, 101, 50)
                                                End If
                                            Catch ex_TMP As Exception
                                                Form_Status_Dodaj_Opis("#CBłąd zakładania nowego banku: " & ex_TMP.Message, False, "", False, False)
                                                Czy_Zapisac_TMP = False
                                            End Try
                                        End If
                                    End If
                                Case "Pracownicy i wspólnicy - pozycja słownika"
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("PRI_PraId", "cdn.Pracidx", Slownik_Pracownik_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count = 0 Then
                                            Form_Status_Dodaj_Opis("#P     Zakładam nowego pracownika: [" & Slownik_Pracownik_Query_TMP & "] " & x("Nazwa_Konta").ToString.Trim & " ...", False, "", False, False)
                                            TSL_Status.Text = "Zakładam nowego pracownika: [" & Slownik_Pracownik_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim & " ..."
                                            Try
                                                ' A new employee needs a history entry, and the
                                                ' code, names and PESEL are set on that entry, not
                                                ' on the employee object.
                                                Dim NewPracownik As CDNPrac.PracownikClass = JK_OPT_Sesja.CreateObject("CDN.Pracownicy").AddNew
                                                Dim histTMP As Object = NewPracownik.Historia
                                                Dim hist As CDNPrac.HistoriaClass = histTMP.AddNew


                                                ' The name is split on single spaces, so "Kowalski
                                                ' Jan" gives {"Kowalski", "Jan"}. A one-word name
                                                ' puts the same word into both the surname and the
                                                ' first-name fields.
                                                Dim NazwaKonta_Tablica() As String = x("Nazwa_Konta").ToString.Trim.Split(" ")
                                                ' The code is the last segment, cut to its first 20
                                                ' characters.
                                                hist.Kod = Mid(Podzial(Podzial.Length - 1), 1, 20)

                                                ' Field order follows the selected matching column.
                                                ' With PRI_Kod, or with an empty setting, none of
                                                ' these branches runs and only Kod is set.
                                                If Slownik_Pracownik_Query_TMP = "PRI_Nazwisko + ' ' + PRI_Imie1" Then
                                                    hist.Nazwisko = NazwaKonta_Tablica(0)
                                                    If NazwaKonta_Tablica.Length > 1 Then
                                                        hist.Imie1 = NazwaKonta_Tablica(1)
                                                    Else
                                                        hist.Imie1 = NazwaKonta_Tablica(0)
                                                    End If
                                                ElseIf Slownik_Pracownik_Query_TMP = "PRI_Imie1 + ' ' + PRI_Nazwisko" Then
                                                    hist.Imie1 = NazwaKonta_Tablica(0)
                                                    If NazwaKonta_Tablica.Length > 1 Then
                                                        hist.Nazwisko = NazwaKonta_Tablica(1)
                                                    Else
                                                        hist.Nazwisko = NazwaKonta_Tablica(0)
                                                    End If
                                                ElseIf Slownik_Pracownik_Query_TMP = "PRI_Pesel" Then
                                                    hist.Nazwisko = NazwaKonta_Tablica(0)
                                                    If NazwaKonta_Tablica.Length > 1 Then
                                                        hist.Imie1 = NazwaKonta_Tablica(1)
                                                    Else
                                                        hist.Imie1 = NazwaKonta_Tablica(0)
                                                    End If
                                                    ' The PESEL is the full segment, without the
                                                    ' 20-character cut that Kod gets.
                                                    hist.Pesel = Podzial(Podzial.Length - 1)
                                                End If

                                            Catch ex_TMP As Exception
                                                Form_Status_Dodaj_Opis("#CBłąd zakładania nowego pracownika: " & ex_TMP.Message, False, "", False, False)
                                                Czy_Zapisac_TMP = False
                                            End Try

                                            ' Runs after the Try block, whether creation succeeded
                                            ' or failed.
                                            oo()
                                        End If
                                    End If
                                Case "Urzędy - pozycja słownika"
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("Urz_UrzId", "cdn.Urzedy", Slownik_Urzad_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count = 0 Then
                                            Form_Status_Dodaj_Opis("#P     Zakładam nowy urząd: [" & Slownik_Urzad_Query_TMP & "] " & x("Nazwa_Konta").ToString.Trim & " ...", False, "", False, False)
                                            TSL_Status.Text = "Zakładam nowy urząd: [" & Slownik_Urzad_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim & " ..."
                                            Try
                                                ' The segment becomes the office's acronym, and the
                                                ' name is cut into 50-character parts the same way
                                                ' as for contractors.
                                                Dim Singiel_TMP As String = Podzial(Podzial.Length - 1)
                                                Dim Urzedy_OPT As CDNHeal.Urzedy = JK_OPT_Sesja.CreateObject("CDN.Urzedy")
                                                Dim Urzad_OPT As CDNHeal.Urzad = Urzedy_OPT.AddNew
                                                Urzad_OPT.Akronim = Singiel_TMP
                                                Urzad_OPT.Nazwa1 = Mid(x("Nazwa_Konta").ToString.Trim, 1, 50)
                                                Urzad_OPT.Nazwa2 = Mid(x("Nazwa_Konta").ToString.Trim, 51, 50)
                                                Urzad_OPT.Nazwa3 = Mid(x("Nazwa_Konta").ToString.Trim, 101, 50)


                                            Catch ex_TMP As Exception
                                                ' Creation errors are logged and stop the save for
                                                ' this row.
                                                Form_Status_Dodaj_Opis("#CBłąd zakładania nowego banku: " & ex_TMP.Message, False, "", False, False)
                                                Czy_Zapisac_TMP = False
                                            End Try

                                        End If
                                    End If
                                Case "Środki Trwałe - pozycja słownika"
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("SrT_SrTID", "cdn.Trwale", Slownik_SrTrwaly_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count = 0 Then
                                            Form_Status_Dodaj_Opis("#P     Zakładam nowy Środek Trwały: [" & Slownik_SrTrwaly_Query_TMP & "] " & x("Nazwa_Konta").ToString.Trim & " ...", False, "", False, False)
                                            TSL_Status.Text = "Zakładam nowy Środek Trwały: [" & Slownik_SrTrwaly_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim & " ..."
                                            Try
                                                Dim Singiel_TMP As String = Podzial(Podzial.Length - 1)
                                                Dim SrodkiTrwale_OPT As CDNSrtb.SrodkiTrwale = JK_OPT_Sesja.CreateObject("CDN.SrodkiTrwale")
                                                Dim SrodekTrwaly_OPT As CDNSrtb.SrodekTrwaly = SrodkiTrwale_OPT.AddNew
                                                ' The segment becomes the inventory number. The
                                                ' group is always the fixed text "ŚRODKI
                                                ' TRANSPORTU", and only the first 50 characters of
                                                ' the name are stored.
                                                SrodekTrwaly_OPT.NrInwent = Singiel_TMP
                                                SrodekTrwaly_OPT.Grupa = "ŚRODKI TRANSPORTU"
                                                SrodekTrwaly_OPT.Nazwa1 = Mid(x("Nazwa_Konta").ToString.Trim, 1, 50)


                                            Catch ex_TMP As Exception
                                                Form_Status_Dodaj_Opis("#CBłąd zakładania nowego Środka Trwałego: " & ex_TMP.Message, False, "", False, False)
                                                Czy_Zapisac_TMP = False
                                            End Try

                                        End If
                                    End If
                                Case "Toway - pozycja słownika"
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("Twr_TwrID", "cdn.Towary", Slownik_Towar_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count = 0 Then
                                            Form_Status_Dodaj_Opis("#P     Zakładam nowy towar: [" & Slownik_Towar_Query_TMP & "] " & x("Nazwa_Konta").ToString.Trim & " ...", False, "", False, False)
                                            TSL_Status.Text = "Zakładam nowy towar: [" & Slownik_Towar_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim & " ..."
                                            Try
                                                Dim Singiel_TMP As String = Podzial(Podzial.Length - 1)
                                                Dim Towary_OPT As CDNTwrb1.Towary = JK_OPT_Sesja.CreateObject("CDN.Towary")
                                                Dim Towar_OPT As CDNTwrb1.Towar = Towary_OPT.AddNew
                                                ' The segment becomes the goods code, and the whole
                                                ' trimmed name is stored without splitting. The unit
                                                ' is always "szt.", with the fixed Stawka and Flaga
                                                ' values below.
                                                Towar_OPT.Kod = Singiel_TMP
                                                Towar_OPT.Nazwa = x("Nazwa_Konta").ToString.Trim
                                                Towar_OPT.JM = "szt."
                                                Towar_OPT.Stawka = 23
                                                Towar_OPT.Flaga = 2


                                            Catch ex_TMP As Exception
                                                Form_Status_Dodaj_Opis("#CBłąd zakładania nowego towaru: " & ex_TMP.Message, False, "", False, False)
                                                Czy_Zapisac_TMP = False
                                            End Try

                                        End If
                                    End If

                            End Select
                        End If

                        Try
                            ' One Save per row stores whatever this row added to the session. It
                            ' is skipped when any step failed, and a failing Save is logged
                            ' without stopping the loop.
                            If Czy_Zapisac_TMP Then JK_OPT_Sesja.Save()
                        Catch ex_TMP As Exception
                            Form_Status_Dodaj_Opis("#CBłąd zapisu konta! " & ex_TMP.Message, False, "", False, False)
                        End Try

                    End If
                    ' A fresh session is taken after every row, saved or not. Objects left unsaved
                    ' in the old session are therefore not part of the next row's Save.
                    JK_OPT_Sesja = JK_OPT_Login.CreateSession
                    ' This counter is shared with the second loop and with the rest of the form.
                    ' Once it passes 50, the memory reducer runs and the counter starts again from
                    ' 0.
                    If Licznik_Application_DoEvents > 50 Then
                        JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                        Licznik_Application_DoEvents = 0
                    Else
                        Licznik_Application_DoEvents += 1
                    End If
                    ' When Czy_Bylo_ESC returns True, the handler logs the closing message and
                    ' returns at once. The remaining rows and the whole second pass are skipped.
                    If Module_JK_Funkcje.Czy_Bylo_ESC("Przerwanie importu!") Then
                        TS_ProgressBar.Visible = False
                        Form_Status_Dodaj_Opis("#SZakończono zapis planu kont do Optimy.", False, "", False, False)
                        TSL_Status.Text = "Zakończono zapis planu kont do Optimy."
                        Exit Sub
                    End If
                Next
                oo()

                ' The second pass starts on a new session of its own.
                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                ' Second pass: the same query without the "pozycja słownika" filter, so every
                ' selected row is read. Ordering by level makes a parent get saved before the rows
                ' that look it up.
                DT_PlanKont_Wiersze = Tabela_Select("(case when ( select count(Acc_AccID) from cdn.Konta where Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue & " and Acc_Numer = Numer_Konta ) > 0 then 1 else 0 end) as Jest, * , " & " LEN(Numer_konta) - LEN(REPLACE(Numer_konta, '-', '')) + 1 AS poziom", "dbo.JK_JPK_KR_PlanKont", " crc in " & Zaznaczone_Rekordy_TXT, " poziom, " & " Numer_konta", False, 0)

                ' Each selected row whose account is still missing in the period is built as a new
                ' account and saved on its own.
                For Each x As DataRow In DT_PlanKont_Wiersze.Rows
                    If x("Jest") = 0 Then
                        Podzial = x("Numer_konta").ToString.Split("-")
                        ' Only numbers with at least one dash have a parent to look up.
                        If Podzial.Length > 1 Then
                            Try

                                ' The parent number is the full number minus the last segment and
                                ' its dash. For "201-2-01", the length is 8 − 2 − 1 = 5, which
                                ' gives "201-2".
                                Dim NKNT_Parent_Numer As String = Mid(x("Numer_konta"), 1, x("Numer_konta").ToString.Length - Podzial(Podzial.Length - 1).Length - 1)
                                ' The parent is looked up in the same period by exact number. A
                                ' failed lookup is logged, the row gets no parent, and it still
                                ' goes on to be added.
                                NKNT_OPT = Konta_OPT.Item(" Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue & " and  Acc_Numer = '" & NKNT_Parent_Numer.Replace("'", "''") & "'")
                                ' The parent's ID becomes the new account's ParId. Its SlownikId
                                ' is kept so that a child of a parent already tied to a dictionary
                                ' entry reuses that entry.
                                NKNT_Parent_ID = NKNT_OPT.ID
                                NKNT_Slownik_ID = NKNT_OPT.Slownik
                                NKNT_SlownikTyp_ID = NKNT_OPT.SlownikId
                            Catch ex_TMP As Exception
                                Form_Status_Dodaj_Opis("#CBłąd: " & ex_TMP.Message, False, "", False, False)
                                ' Nothing of the previous row's parent is kept.
                                NKNT_Parent_ID = 0 : NKNT_Slownik_ID = 0 : NKNT_SlownikTyp_ID = 0
                            End Try

                        Else
                            ' A top-level account has no parent entry to inherit, so the
                            ' dictionary lookup below always runs for it.
                            NKNT_SlownikTyp_ID = 0
                        End If

                        Czy_Zapisac_TMP = True

                        ' Only the text before the first line break of Nazwa_Konta is used as the
                        ' account name and in the status messages.
                        Dim Nazwa_Konta_Singiel As String = JK_Split(x("Nazwa_Konta").ToString, vbNewLine, StringSplitOptions.None)(0)
                        Form_Status_Dodaj_Opis("      dodaję konto: " & x("Numer_konta") & " , nazwa: " & Nazwa_Konta_Singiel, False, "", False, False)
                        TSL_Status.Text = "dodaję konto: " & x("Numer_konta") & vbNewLine & "nazwa: " & Nazwa_Konta_Singiel


                        ' The accounts collection is recreated from the current session, because
                        ' the session was replaced at the end of the previous row.
                        Konta_OPT = JK_OPT_Sesja.CreateObject("CDN.Konta")
                        Konto_OPT = Konta_OPT.AddNew
                        ' The account is placed in the period currently selected in the combo box,
                        ' the same period that Jest was checked against.
                        Konto_OPT.OkresId = ComboBox_OkresObrachunkowy.SelectedValue
                        Konto_OPT.Nazwa = Nazwa_Konta_Singiel

                        ' The segment is the last part of the number. For a one-part number it is
                        ' the whole number.
                        If Podzial.Length > 1 Then
                            Konto_OPT.Segment = Podzial(Podzial.Length - 1)
                        Else
                            Konto_OPT.Segment = Podzial(0)
                        End If

                        ' ParId is set only for child accounts. For those it holds the parent ID
                        ' found above, or 0 when the lookup failed.
                        If Podzial.Length > 1 Then Konto_OPT.ParId = NKNT_Parent_ID
                        ' Only the exact trimmed text "Tak" marks the account as a settlement
                        ' account (1). Every other value gives 0.
                        Konto_OPT.Rozrachunkowe = IIf(x("Rozrachunkowe").ToString.Trim = "Tak", 1, 0)


                        If x("Slownik").ToString.Trim <> "" Then
                            ' A plain dictionary label sets Slownik to the number paired with it
                            ' (Kontrahenci 1, Banki 2, Pracownicy i wspólnicy 3, Urzędy 5, Środki
                            ' Trwałe 6, Toway 7). A "- pozycja słownika" label sets Slownik to 0
                            ' and SlownikTyp to that same number, and then looks for a SlownikId.
                            Select Case JK_Split(x("Slownik").ToString.Trim, vbNewLine, StringSplitOptions.RemoveEmptyEntries)(0)
                                Case ""
                                Case "Kontrahenci"
                                    Konto_OPT.Slownik = 1
                                Case "Kontrahenci - pozycja słownika"
                                    Konto_OPT.Slownik = 0
                                    Konto_OPT.SlownikTyp = 1
                                    ' Without an inherited parent entry, the contractor is found
                                    ' by the configured column on the account's last segment. If
                                    ' none is found, it is created here, for example when the
                                    ' first pass failed to create it.
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("Knt_KntID", "cdn.Kontrahenci", Slownik_Kontrahent_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count > 0 Then
                                            Konto_OPT.SlownikId = DT_Singiel_TMP.Rows(0)("Knt_KntID")
                                        Else
                                            'TU trzeba zapisz nowy slownik TYPU kontrahenci
                                            Form_Status_Dodaj_Opis("#P     Zakładam nowego kontrahenta: [" & Slownik_Kontrahent_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim & " ...", False, "", False, False)
                                            TSL_Status.Text = "Zakładam nowego kontrahenta: [" & Slownik_Kontrahent_Query_TMP & "] " & vbNewLine & x("Nazwa_Konta").ToString.Trim.Split(Chr(13))(0) & " ..."
                                            Application.DoEvents()
                                            Try
                                                Dim Singiel_TMP As String = Podzial(Podzial.Length - 1)
                                                Dim Kontrahenci_OPT As CDNHeal.Kontrahenci = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci")
                                                Dim Kontrahent_OPT As CDNHeal.Kontrahent = Kontrahenci_OPT.AddNew
                                                Kontrahent_OPT.Akronim = Singiel_TMP
                                                Kontrahent_OPT.Nazwa1 = Mid(x("Nazwa_Konta").ToString.Trim, 1, 50)
                                                Kontrahent_OPT.Nazwa2 = Mid(x("Nazwa_Konta").ToString.Trim, 51, 50)
                                                Kontrahent_OPT.Nazwa3 = Mid(x("Nazwa_Konta").ToString.Trim, 101, 50)
                                                ' The contractor is saved first so that Kontrahent_OPT.ID
                                                ' has a value before the account refers to it.
                                                JK_OPT_Sesja.Save()
                                                Konto_OPT.SlownikId = Kontrahent_OPT.ID
                                                oo()
                                            Catch ex_TMP As Exception
                                                Form_Status_Dodaj_Opis("#CBłąd zakładania nowego kontrahenta: " & ex_TMP.Message, False, "", False, False)
                                                ' When the contractor cannot be created, the account
                                                ' is not saved either.
                                                Czy_Zapisac_TMP = False
                                            End Try
                                            oo()
                                        End If

                                    Else
                                        ' The child reuses the dictionary entry ID inherited from
                                        ' its parent account.
                                        Konto_OPT.SlownikId = NKNT_SlownikTyp_ID
                                    End If
                                Case "Banki"
                                    Konto_OPT.Slownik = 2
                                Case "Banki - pozycja słownika"
                                    Konto_OPT.Slownik = 0
                                    Konto_OPT.SlownikTyp = 2
                                    ' Banks, employees, offices, fixed assets and goods are only
                                    ' looked up here. If no match is found, SlownikId is left
                                    ' unset and the account is still saved.
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("BNa_BNaId", "cdn.BnkNazwy", Slownik_Bank_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count > 0 Then
                                            Konto_OPT.SlownikId = DT_Singiel_TMP.Rows(0)("BNa_BNaId")
                                        Else
                                            oo()
                                        End If
                                    Else
                                        Konto_OPT.SlownikId = NKNT_SlownikTyp_ID
                                    End If
                                Case "Pracownicy i wspólnicy"
                                    Konto_OPT.Slownik = 3
                                Case "Pracownicy i wspólnicy - pozycja słownika"
                                    Konto_OPT.Slownik = 0
                                    Konto_OPT.SlownikTyp = 3
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("PRI_PraId", "cdn.Pracidx", Slownik_Pracownik_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count > 0 Then
                                            Konto_OPT.SlownikId = DT_Singiel_TMP.Rows(0)("PRI_PraId")
                                        Else
                                            oo()

                                        End If
                                    Else
                                        Konto_OPT.SlownikId = NKNT_SlownikTyp_ID
                                    End If
                                Case "Urzędy"
                                    Konto_OPT.Slownik = 5
                                Case "Urzędy - pozycja słownika"
                                    Konto_OPT.Slownik = 0
                                    Konto_OPT.SlownikTyp = 5

                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("Urz_UrzId", "cdn.Urzedy", Slownik_Urzad_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count > 0 Then
                                            Konto_OPT.SlownikId = DT_Singiel_TMP.Rows(0)("Urz_UrzId")
                                        Else
                                            oo()
                                        End If
                                    Else
                                        Konto_OPT.SlownikId = NKNT_SlownikTyp_ID
                                    End If
                                Case "Środki Trwałe"
                                    Konto_OPT.Slownik = 6
                                Case "Środki Trwałe - pozycja słownika"
                                    Konto_OPT.Slownik = 0
                                    Konto_OPT.SlownikTyp = 6
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("SrT_SrTID", "cdn.Trwale", Slownik_SrTrwaly_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count > 0 Then
                                            Konto_OPT.SlownikId = DT_Singiel_TMP.Rows(0)("SrT_SrTID")
                                        Else
                                            oo()
                                        End If
                                    Else
                                        Konto_OPT.SlownikId = NKNT_SlownikTyp_ID
                                    End If

                                Case "Toway"
                                    Konto_OPT.Slownik = 7
                                Case "Toway - pozycja słownika"
                                    Konto_OPT.Slownik = 0
                                    Konto_OPT.SlownikTyp = 7
                                    If NKNT_SlownikTyp_ID = 0 Then
                                        DT_Singiel_TMP = Tabela_Select("Twr_TwrID", "cdn.Towary", Slownik_Towar_Query_TMP & " = '" & Podzial(Podzial.Length - 1).Replace("'", "''") & "' ", "", False, 0)
                                        If DT_Singiel_TMP.Rows.Count > 0 Then
                                            Konto_OPT.SlownikId = DT_Singiel_TMP.Rows(0)("Twr_TwrID")
                                        Else
                                            oo()
                                        End If
                                    Else
                                        Konto_OPT.SlownikId = NKNT_SlownikTyp_ID
                                    End If
                            End Select
                        Else
                            ' Rows with no dictionary text get the same settlement flag rule as
                            ' above.
                            Konto_OPT.Rozrachunkowe = IIf(x("Rozrachunkowe").ToString.Trim = "Tak", 1, 0)
                        End If

                        ' NumerIdx is the number with dots in place of dashes, so "201-2-01"
                        ' becomes "201.2.01". Numer keeps the dashes.
                        Konto_OPT.NumerIdx = x("Numer_konta").ToString.Replace("-", ".")
                        Konto_OPT.Numer = x("Numer_konta")

                        ' The first line of Typ_konta picks the account type. Przychody-koszty
                        ' maps to 7 and Pozabilansowe to 6. Any other text leaves TypKonta unset.
                        Select Case JK_Split(x("Typ_konta").ToString, vbNewLine, StringSplitOptions.None)(0)
                            Case "Aktywa"
                                Konto_OPT.TypKonta = 1
                            Case "Pasywa"
                                Konto_OPT.TypKonta = 2
                            Case "Aktywa-pasywa"
                                Konto_OPT.TypKonta = 3
                            Case "Przychody"
                                Konto_OPT.TypKonta = 4
                            Case "Koszty"
                                Konto_OPT.TypKonta = 5
                            Case "Przychody-koszty"
                                Konto_OPT.TypKonta = 7
                            Case "Pozabilansowe"
                                Konto_OPT.TypKonta = 6
                        End Select

                        ' The currency is trimmed and upper-cased, so " eur " becomes "EUR". PLN,
                        ' in any letter case, is stored as an empty symbol.
                        Konto_OPT.WalutaSymbol = IIf(x("Waluta").ToString.Trim.ToUpper = "PLN", "", x("Waluta").ToString.Trim.ToUpper)

                        Try
                            ' The account is saved only when nothing in this row failed. A failed
                            ' Save is logged, and the loop goes on to the next row.
                            If Czy_Zapisac_TMP Then JK_OPT_Sesja.Save()
                        Catch ex_TMP As Exception
                            Form_Status_Dodaj_Opis("#CBłąd zapisu konta! " & ex_TMP.Message, False, "", False, False)
                        End Try

                    End If

                    ' As in the first pass, each row ends with a new session and the shared
                    ' memory-reduction counter.
                    JK_OPT_Sesja = JK_OPT_Login.CreateSession
                    If Licznik_Application_DoEvents > 50 Then
                        JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                        Licznik_Application_DoEvents = 0
                    Else
                        Licznik_Application_DoEvents += 1
                    End If

                    ' Stopping here keeps every account already saved. Rows not yet reached are
                    ' not added.
                    If Module_JK_Funkcje.Czy_Bylo_ESC("Przerwanie importu!") Then
                        TS_ProgressBar.Visible = False
                        Form_Status_Dodaj_Opis("#SZakończono zapis planu kont do Optimy.", False, "", False, False)
                        TSL_Status.Text = "Zakończono zapis planu kont do Optimy."
                        Exit Sub
                    End If
                Next

            End If
            ' Reached after the second pass finishes and also when the login failed. In both cases
            ' the same closing message is written.
            Form_Status_Dodaj_Opis("Zakończono zapis planu kont do Optimy.", False, "", False, False)
            TSL_Status.Text = "Zakończono zapis planu kont do Optimy."

            TS_ProgressBar.Visible = False
        End If
    End Sub


End Class
