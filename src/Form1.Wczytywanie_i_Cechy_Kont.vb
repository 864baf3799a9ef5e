' Imports the helper library modules used by Form1's data-loading and account-attribute handlers.
' On show, the form fills the account plan, journal, turnover-and-balance and entry grids from the
' database, leaving the entry-position grid empty. Button_Wczytaj_Click logs in to Optima and
' reads a chosen XML file. It then reloads each grid in a fixed order and runs the follow-up
' steps, leaving the tabs locked unless the load returned "OK". The three attribute buttons share
' one pattern: save the scroll position, collect the checked plan rows, run SQL UPDATEs on
' dbo.JK_JPK_KR_PlanKont, refresh the grid, and optionally re-check the rows before restoring the
' scroll.
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_Komunikat
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.Module_JK_Konwersje
Imports JK_Bibliotekax_4.Module_JK_DGV
Imports JK_Bibliotekax_4.Module_JK_Klucze
Imports JK_Bibliotekax_4.JK_Module_Walidacje
Imports JK_Bibliotekax_4.JKDGV_Class
Imports JK_Bibliotekax_4


Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    ''' <summary>
    ''' Loads all grids one after another on the UI thread, updating the status label before each
    ''' load.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Paints the form once before the blocking loads begin, so the window is not left
        ' half-drawn while they run.
        Me.Refresh()

        TSL_Status.Text = "Wczytywanie danych - plan kont..."
        ' Pumps pending messages so the new status text is repainted before the next synchronous
        ' load blocks the thread.
        Application.DoEvents()
        JKDGV_PlanKont.DataSource_Where = ""
        JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)

        TSL_Status.Text = "Wczytywanie danych - dzienniki..."
        Application.DoEvents()
        JKDGV_Dzienniki.DataSource_Where = ""
        JKDGV_Dzienniki.Odswiez_DGV(True, Nothing, False)

        TSL_Status.Text = "Wczytywanie danych - obroty i salda..."
        Application.DoEvents()
        JKDGV_OiS.DataSource_Where = ""
        JKDGV_OiS.Odswiez_DGV(True, Nothing, False)

        TSL_Status.Text = "Wczytywanie danych - zapisy księgowe..."
        Application.DoEvents()
        JKDGV_ZK_Nag.DataSource_Where = ""
        JKDGV_ZK_Nag.Odswiez_DGV(True, Nothing, False)

        TSL_Status.Text = "Wczytywanie danych - zapisy księgowe - pozycje..."
        Application.DoEvents()
        ' The condition " 1 = 0 " matches no rows, so the position grid is refreshed with its
        ' structure but no data.
        JKDGV_ZK.DataSource_Where = " 1 = 0 "
        JKDGV_ZK.Odswiez_DGV(True, Nothing, False)

        TSL_Status.Text = "Dane wczytane."
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Rebinds the journal combo to the journals of the selected accounting period, and clears it
    ''' when no valid period is selected.
    ''' </summary>
    Private Sub ComboBox_OkresObrachunkowy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_OkresObrachunkowy.SelectedIndexChanged
        ' IsNumeric guards the string concatenation below, so only a numeric id is ever spliced
        ' into the Dzi_OObId condition.
        If ComboBox_OkresObrachunkowy.Items.Count > 0 AndAlso IsNumeric(ComboBox_OkresObrachunkowy.SelectedValue) Then
            Dim tabelaDziennikow As DataTable = Tabela_Select("Dzi_Symbol, Dzi_DziId", "CDN.Dzienniki", "Dzi_OObId=" & ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)

            ' DisplayMember and ValueMember are set before DataSource, so the combo binds using
            ' the right columns from the start.
            ComboBox_OiS_Dziennik.DisplayMember = "Dzi_Symbol"
            ComboBox_OiS_Dziennik.ValueMember = "Dzi_DziId"
            ComboBox_OiS_Dziennik.DataSource = tabelaDziennikow
        Else
            ' With no items or a non-numeric selection, the journal list is emptied rather than
            ' left showing another period's journals.
            ComboBox_OiS_Dziennik.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Disables every tab at once and pumps messages so the greyed-out state shows before long work
    ''' starts.
    ''' </summary>
    Private Sub Blokuj_Panele()
        TabControl1.Enabled = False
        Application.DoEvents()
    End Sub

    Private Sub Odblokuj_Panele()
        TabControl1.Enabled = True
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Runs only after the user confirms the overwrite warning, then drives the whole import: lock
    ''' UI, log in, pick a file, parse it, reload every grid and run the follow-up steps.
    ''' </summary>
    Private Sub Button_Wczytaj_Click(sender As Object, e As EventArgs) Handles Button_Wczytaj.Click
        If JK_Komunikat(_Tlo.Ostrzezenie, _Ikona.Database_48, "",
                        "||Wczytanie pliku spowoduje skasowanie istniejących danych w aplikacji!",
                        "Wczytaj", _Button_Ikona.Brak, "Nie wczytuj", _Button_Ikona.Brak, True,
                        -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing) = JK_Komunikat_DialogResult_Enum.OK Then
            TSL_Status.Text = "Wczytywanie danych..."
            Form_Status_Dodaj_Opis("#SWczytywanie danych...", False, "", True, False)
            ' Error_Str stays empty unless the file is parsed, so a failed login or a cancelled
            ' dialog also leaves the tabs locked at the end.
            Dim Error_Str As String = ""

            Blokuj_Panele()
            Button_Dodaj_Konto.Enabled = False
            Button_DuplikujKonto.Enabled = False
            Button_Edytuj_Konto.Enabled = False
            DGV_PlanKont.Visible = False : DGV_Dzienniki.Visible = False : DGV_OiS.Visible = False : DGV_ZK.Visible = False : DGV_ZK_Nag.Visible = False
            SplitContainer1.Visible = False
            TS_ProgressBar.Visible = True
            Application.DoEvents()
            JK_OPT_Czy_Wymagany_Klucz_Partnerski = False

            ' Summary rows are hidden while data is replaced. Every path after confirmation shows
            ' them again before the method ends.
            JKDGV_PlanKont.WierszSumowania_Ukryj() : JKDGV_Dzienniki.WierszSumowania_Ukryj() : JKDGV_ZK_Nag.WierszSumowania_Ukryj() : JKDGV_ZK.WierszSumowania_Ukryj()

            ' Logs in with the module list "KB;KH;BIU". Only when that succeeds is a session
            ' created and a file requested.
            If JK_CDN_Logowanie_OPT("KB;KH;BIU", TSCB_Wielofirmowosc, New CDNBase.ApplicationClass, JK_OPT_Login, False, Nothing, False) = True Then
                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                JK_JPK_KR = Nothing
                Dim FileFilterString As String = "Plik XML|*.xml"
                Dim InitialFileName As String = "*.xml"

                OpenFileDialog1.Filter = FileFilterString
                OpenFileDialog1.FileName = InitialFileName
                OpenFileDialog1.ShowDialog()
                Me.Refresh()


                ' A cancelled dialog leaves FileName at the preset "*.xml", so this comparison is
                ' how a real selection is detected.
                If OpenFileDialog1.FileName <> InitialFileName Then
                    Error_Str = JK_JPK_KR.Wczytaj_JPK_KR(Me, OpenFileDialog1.FileName)
                    ' The file named after the input with "_JK" appended is deleted right after
                    ' parsing, and the memory helper runs before the grids reload.
                    System.IO.File.Delete(OpenFileDialog1.FileName & "_JK") : JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

                    ' The parse result is compared after trimming and upper-casing, so "ok " also
                    ' counts as success. Any other text is treated as the error message.
                    If Error_Str.Trim.ToUpper = "OK" Then
                        Application.DoEvents()
                        Form_Status_Dodaj_Opis("#S     wczytuję Plan Kont...", False, "", False, False)
                        Application.DoEvents()
                        ' Filters are cleared before each reload so no leftover filter hides newly
                        ' imported rows. Each load's returned text is appended to the status form.
                        JKDGV_PlanKont.Usun_Filtry_DGV()
                        Form_Status_Dodaj_Opis("     " & Wczytaj_PlanKont_New(), False, "", False, False)
                        Application.DoEvents()

                        Form_Status_Dodaj_Opis("#S     wczytuję Dzienniki...", False, "", False, False)
                        Application.DoEvents()
                        JKDGV_Dzienniki.Usun_Filtry_DGV()
                        Form_Status_Dodaj_Opis("     " & Wczytaj_Dzienniki(), False, "", False, False)
                        Application.DoEvents()

                        Form_Status_Dodaj_Opis("#S     wczytuję Obroty i Salda...", False, "", False, False)
                        Application.DoEvents()
                        JKDGV_OiS.Usun_Filtry_DGV()
                        Form_Status_Dodaj_Opis("     " & Wczytaj_OiS_New(), False, "", False, False)
                        Application.DoEvents()

                        Form_Status_Dodaj_Opis("#S     wczytuję Zapisy Kaięgowe...", False, "", False, False)
                        Application.DoEvents()
                        ' Positions are loaded first and the header grid refreshed afterwards.
                        Form_Status_Dodaj_Opis("     " & Wczytaj_ZK(), False, "", False, False)
                        JKDGV_ZK.Usun_Filtry_DGV()
                        JKDGV_ZK_Nag.Odswiez_DGV(True, Nothing, False)
                        Application.DoEvents()

                        ' Runs only after all four tables are loaded, since it works on the
                        ' freshly imported data.
                        Uzupelnij_Brakujace_Konta(False)
                        Uzupelnij_Waluty(True)
                        JK_WielowalutoweKonta()

                        oo()

                        Me.Focus()
                    Else
                        ' On a parse error the tabs are disabled and the message is shown both in
                        ' a dialog and in the status form.
                        TabControl1.Enabled = False
                        JK_Komunikat(_Tlo.Ostrzezenie, _Ikona.StopError_32, "",
                                "|Błąd wczytywania pliku JKP_KR!||" & Error_Str,
                                "", _Button_Ikona.OK, "", _Button_Ikona.Brak, True,
                                -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
                        Form_Status_Dodaj_Opis("#CBłąd wczytywania pliku JKP_KR! " & Error_Str, False, "", False, False)
                    End If
                End If
            End If

            TSL_Status.Text = ""

            JKDGV_PlanKont.WierszSumowania_Pokaz() : JKDGV_Dzienniki.WierszSumowania_Pokaz() : JKDGV_ZK_Nag.WierszSumowania_Pokaz() : JKDGV_ZK.WierszSumowania_Pokaz()

            Button_Dodaj_Konto.Enabled = True
            Button_DuplikujKonto.Enabled = True
            Button_Edytuj_Konto.Enabled = True
            ' The tabs are re-enabled only when the import succeeded. The account buttons are
            ' re-enabled in every confirmed case.
            If Error_Str.Trim.ToUpper = "OK" Then Odblokuj_Panele()
        End If

        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Sets Typ_konta on every checked plan account, and, when CheckBox_TypKonta is ticked, on all
    ''' its sub-accounts too.
    ''' </summary>
    Private Sub Button_TypKonta_Click(sender As Object, e As EventArgs) Handles Button_TypKonta.Click
        TS_ProgressBar.Visible = True
        TSL_Status.Text = "Ustalanie typ konta..."
        Application.DoEvents()

        ' Scroll position is saved because the grid refresh below resets it. It is restored at the
        ' end only if the grid still has rows.
        Dim poczatekOfset As Integer = DGV_PlanKont.FirstDisplayedScrollingRowIndex

        Dim ZaznaczoneWiersze_List_IDAutoIncrement As New List(Of Integer)
        Dim ZaznaczoneWiersze_List As New List(Of Integer)
        ' Each checked entry gives its grid row index (Key), kept for re-checking, and its
        ' Column_ID_AutoIncrement value, used to find the DataRow.
        For Each jKDGV_Dictionary_DataGridViewRow_DataRow In JKDGV_PlanKont.Oddaj_Zaznaczone_Wiersze
            ZaznaczoneWiersze_List.Add(jKDGV_Dictionary_DataGridViewRow_DataRow.Key)
            ZaznaczoneWiersze_List_IDAutoIncrement.Add(jKDGV_Dictionary_DataGridViewRow_DataRow.Value.Column_ID_AutoIncrement_Value)
        Next


        If ZaznaczoneWiersze_List.Count > 0 Then
            Dim tb As DataTable = DGV_PlanKont.DataSource
            ' The DataTable filter selects the rows whose auto-increment id is in the checked
            ' list. Rows come back in table order.
            Dim zaznaczoneWiersze_DataRow() As DataRow = tb.Select(" Column_ID_AutoIncrement in ( " & String.Join(",", ZaznaczoneWiersze_List_IDAutoIncrement) & " ) ")

            ' Single quotes are doubled because the value is inserted inside a SQL string literal.
            Dim typKonta_Str As String = ComboBox_TypKonta.Text.Replace("'", "''")
            Dim typKonta_BoolWybor As Boolean = CheckBox_TypKonta.Checked
            For Each tr As DataRow In zaznaczoneWiersze_DataRow
                Dim idKonta_Str As String = tr.Item("ID").ToString
                Dim numerKonta_Str As String = tr.Item("Numer_Konta").ToString.Replace("'", "''")
                Dim sqlPole_Str As String = ""

                ' Sub-accounts are rows whose number starts with the chosen number and sorts after
                ' it. For "201", "201-01" is updated while "201" itself is excluded by the > test.
                If typKonta_BoolWybor = True Then
                    sqlPole_Str &= vbCrLf & "                            UPDATE podkonta
                                    SET podkonta.Typ_konta =  '" & typKonta_Str & "'
                            FROM dbo.JK_JPK_KR_PlanKont podkonta
                            WHERE podkonta.Numer_Konta LIKE '" & numerKonta_Str & "%' AND podkonta.Numer_Konta > '" & numerKonta_Str & "';"
                End If

                ' The chosen account is always updated by its database ID, whether or not
                ' sub-accounts were included.
                sqlPole_Str &= vbCrLf & "                            UPDATE dbo.JK_JPK_KR_PlanKont 
                                    SET Typ_konta = '" & typKonta_Str & "'
                            WHERE ID = " & idKonta_Str & ";"

                ' One command per checked account, holding the sub-account update (if any)
                ' followed by the account's own update.
                Tabela_WykonajPolecenie(sqlPole_Str, False, 0)
            Next
            JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)

            ' Refreshing clears the checks. If the user answers anything other than Tak, the saved
            ' row indexes are checked again, both in the helper's list and in the checkbox cells.
            If JK_Komunikat(_Tlo.Pytanie, _Ikona.Question_48, "",
                    "||Czy usunąć zaznaczenia ?",
                    "Tak", _Button_Ikona.OK, "Nie", _Button_Ikona.Anuluj, True,
                    -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing) <> JK_Komunikat_DialogResult_Enum.OK Then
                For Each wiersz In ZaznaczoneWiersze_List : JKDGV_PlanKont.AddCheckedRows(wiersz) : DGV_PlanKont.Rows(wiersz).Cells("Column_CheckBox").Value = True : Next
            End If
        End If

        If DGV_PlanKont.RowCount > 0 Then DGV_PlanKont.FirstDisplayedScrollingRowIndex = poczatekOfset


        TS_ProgressBar.Visible = False
        TSL_Status.Text = ""
    End Sub


    ''' <summary>
    ''' Writes the dictionary name into Slownik for the checked accounts, and "&lt;name&gt; -
    ''' pozycja słownika" into every sub-account found below each of them.
    ''' </summary>
    Private Sub Button_Slownik_Click(sender As Object, e As EventArgs) Handles Button_Slownik.Click
        TS_ProgressBar.Visible = True
        TSL_Status.Text = "Ustawianie typu słowników..."
        Application.DoEvents()

        Dim poczatekOfset As Integer = DGV_PlanKont.FirstDisplayedScrollingRowIndex

        Dim zaznaczoneWiersze_List_IDAutoIncrement As New List(Of Integer)
        Dim zaznaczoneWiersze_List As New List(Of Integer)
        For Each jKDGV_Dictionary_DataGridViewRow_DataRow In JKDGV_PlanKont.Oddaj_Zaznaczone_Wiersze
            zaznaczoneWiersze_List.Add(jKDGV_Dictionary_DataGridViewRow_DataRow.Key)
            zaznaczoneWiersze_List_IDAutoIncrement.Add(jKDGV_Dictionary_DataGridViewRow_DataRow.Value.Column_ID_AutoIncrement_Value)
        Next

        If zaznaczoneWiersze_List.Count > 0 Then

            Dim tb As DataTable = DGV_PlanKont.DataSource

            'stabilne posortowanie w pamięci (hierarchicznie po Numer_Konta)
            tb.DefaultView.Sort = "Numer_Konta ASC"
            ' ToTable copies the sorted view, so index positions in tb follow Numer_Konta order
            ' and sub-accounts sit directly after their parent.
            tb = tb.DefaultView.ToTable()

            'zbiór unikalnych ID zaznaczonych wierszy
            Dim targetIds As New HashSet(Of Integer)(zaznaczoneWiersze_List_IDAutoIncrement)

            'selektor: tylko wiersz, którego Column_ID_AutoIncrement jest w targetIds
            Dim zaznaczoneWierszeDataRows As New List(Of DataRow)
            ' Walking the sorted copy collects the selected rows in account-number order, which
            ' the forward-only search below relies on.
            For Each r As DataRow In tb.Rows
                Dim idAI As Integer = Convert.ToInt32(r("Column_ID_AutoIncrement"))
                If targetIds.Contains(idAI) Then
                    zaznaczoneWierszeDataRows.Add(r)
                End If
            Next

            '1) jedna pętla po tabeli: dla każdego zaznaczonego wiersza zbierz konta podrzędne (ID w bazie)
            Dim zaznaczoneWiersze_DataRow As DataRow() = zaznaczoneWierszeDataRows.ToArray()
            Dim nazwaSlownika_Str As String = ComboBox_Slownik.Text.Replace("'", "''")

            Dim wybranoId_List As New List(Of Integer)
            Dim poddaneId_List As New List(Of Integer)
            ' Because selected rows are visited in sorted order, each search can resume from the
            ' previous parent's position instead of from row 0.
            Dim startIndex As Integer = 0

            For Each zaznaczoneWiersz_DataRow As DataRow In zaznaczoneWiersze_DataRow
                Dim wybranoID_Int As Integer = Convert.ToInt32(zaznaczoneWiersz_DataRow("ID"))
                Dim numerKonta_Str As String = zaznaczoneWiersz_DataRow("Numer_Konta").ToString()

                wybranoId_List.Add(wybranoID_Int) 'zbierz id wierszy nadrzędnych które będą przetwarzane w dalszej części programu

                'odszukaj wybrane konto w posortowanej tabeli
                Dim root As Integer = -1
                For i As Integer = startIndex To tb.Rows.Count - 1
                    If Convert.ToInt32(tb.Rows(i)("ID")) = wybranoID_Int Then
                        root = i : Exit For
                    End If
                Next

                'jeśli konto nie zostało znalezione, przejdź do następnego
                If root = -1 Then Continue For

                ' startIndex is set to the parent itself, not the row after it, so the next
                ' selected account is still found even if it is the parent's first child.
                startIndex = root

                'kolejne wiersze są podrzędne, dopóki numer konta zaczyna się od numeru wybranego konta
                For k As Integer = root + 1 To tb.Rows.Count - 1
                    Dim r2 As DataRow = tb.Rows(k)
                    Dim num As String = r2("Numer_Konta").ToString()

                    ' The scan stops at the first row that no longer has the prefix, which is
                    ' valid only because tb is sorted. For parent "20", rows "20-1" and "20-2" are
                    ' collected until "21".
                    If num.StartsWith(numerKonta_Str) AndAlso String.Compare(num, numerKonta_Str, StringComparison.Ordinal) > 0 Then
                        poddaneId_List.Add(Convert.ToInt32(r2("ID")))
                    Else
                        Exit For
                    End If
                Next

            Next

            System.Windows.Forms.Application.DoEvents()

            '================ 1) PODRZĘDNE (poddaneId_List) ================
            Const BATCH As Integer = 10000

            Dim nPod As Integer = poddaneId_List.Count
            ' IDs are sent in chunks of BATCH per UPDATE. For example, 25000 ids give chunks of
            ' 10000, 10000 and 5000, with ile = 25000 - 20000 on the last.
            For skok As Integer = 0 To nPod - 1 Step BATCH
                Dim ile As Integer = Math.Min(BATCH, nPod - skok)
                Dim partia_List As List(Of Integer) = poddaneId_List.GetRange(skok, ile)

                Dim inPartia_Str As String = String.Join(",", partia_List)
                ' Only the text before the first CRLF is replaced, and the rest of Slownik is
                ' kept. For example, "Old" + CRLF + "Note" becomes "<name> - pozycja słownika"
                ' + CRLF + "Note"; a value without CRLF, or none, is replaced whole.
                Dim sql_Str As String = $"
                    UPDATE dbo.JK_JPK_KR_PlanKont
                        SET Slownik = '{nazwaSlownika_Str} - pozycja słownika' + CHAR(13) + CHAR(10) + ISNULL(SUBSTRING(Slownik, NULLIF(CHARINDEX(CHAR(13) + CHAR(10), Slownik), 0) + 2, LEN(Slownik)), '')
                    WHERE ID IN ({inPartia_Str});"

                Tabela_WykonajPolecenie(sql_Str, False, 0)
                System.Windows.Forms.Application.DoEvents()
            Next

            '================ 2) NADRZĘDNE (wybranoId_List) ============
            Dim nNad As Integer = wybranoId_List.Count

            ' Parents are written after sub-accounts. A checked account that is also under another
            ' checked account therefore ends with the plain name, not the "pozycja słownika" text.
            For skok As Integer = 0 To nNad - 1 Step BATCH
                Dim ile As Integer = Math.Min(BATCH, nNad - skok)
                Dim partia_List As List(Of Integer) = wybranoId_List.GetRange(skok, ile)
                Dim inPartia_Str As String = String.Join(",", partia_List)

                Dim sql_Str As String = $"
                    UPDATE dbo.JK_JPK_KR_PlanKont 
                        SET Slownik = '{nazwaSlownika_Str}' + CHAR(13) + CHAR(10) + ISNULL(SUBSTRING(Slownik, NULLIF(CHARINDEX(CHAR(13) + CHAR(10), Slownik), 0) + 2, LEN(Slownik)), '')
                    WHERE ID IN ({inPartia_Str});"

                Tabela_WykonajPolecenie(sql_Str, False, 0)
                System.Windows.Forms.Application.DoEvents()
            Next


            ' As in the other handlers, refreshing clears the checks, and a "Nie" answer restores
            ' them from the saved grid row indexes.
            JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)

            If JK_Komunikat(_Tlo.Pytanie, _Ikona.Question_48, "",
                    "||Czy usunąć zaznaczenia ?",
                    "Tak", _Button_Ikona.OK, "Nie", _Button_Ikona.Anuluj, True,
                    -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing) <> JK_Komunikat_DialogResult_Enum.OK Then
                For Each wiersz In zaznaczoneWiersze_List : JKDGV_PlanKont.AddCheckedRows(wiersz) : DGV_PlanKont.Rows(wiersz).Cells("Column_CheckBox").Value = True : Next
            End If
        End If

        ' Restores the scroll offset saved before the refresh, skipped when the grid is empty.
        If DGV_PlanKont.RowCount > 0 Then DGV_PlanKont.FirstDisplayedScrollingRowIndex = poczatekOfset


        TS_ProgressBar.Visible = False
        TSL_Status.Text = ""
    End Sub

    ''' <summary>
    ''' Sets or clears the "Tak" flag in the first line of Rozrachunkowe for checked accounts, and
    ''' optionally for their sub-accounts, keeping any text after the first CRLF.
    ''' </summary>
    Private Sub Button_Rozrachunkowe_Click(sender As Object, e As EventArgs) Handles Button_Rozrachunkowe.Click
        TS_ProgressBar.Visible = True
        TSL_Status.Text = "Ustawianie jako rozrachunkowe..."
        Application.DoEvents()

        Dim poczatekOfset As Integer = DGV_PlanKont.FirstDisplayedScrollingRowIndex

        Dim ZaznaczoneWiersze_List_IDAutoIncrement As New List(Of Integer)
        Dim ZaznaczoneWiersze_List As New List(Of Integer)
        For Each jKDGV_Dictionary_DataGridViewRow_DataRow In JKDGV_PlanKont.Oddaj_Zaznaczone_Wiersze
            ZaznaczoneWiersze_List.Add(jKDGV_Dictionary_DataGridViewRow_DataRow.Key)
            ZaznaczoneWiersze_List_IDAutoIncrement.Add(jKDGV_Dictionary_DataGridViewRow_DataRow.Value.Column_ID_AutoIncrement_Value)
        Next

        If ZaznaczoneWiersze_List.Count > 0 Then
            Dim tb As DataTable = DGV_PlanKont.DataSource
            ' Same row lookup as in the account-type handler: checked auto-increment ids are
            ' matched in the grid's DataTable.
            Dim zaznaczoneWiersze_DataRow() As DataRow = tb.Select(" Column_ID_AutoIncrement in ( " & String.Join(",", ZaznaczoneWiersze_List_IDAutoIncrement) & " ) ")

            ' When unchecked, an empty first line is written, which clears the flag while
            ' keeping any text after the first CRLF (a value without CRLF is replaced whole).
            Dim wartoscPola_Str As String = If(CheckBox_Rozrachunkowe.Checked, "Tak", "")
            ' This checkbox decides whether sub-accounts are updated too. The other checkbox
            ' decides the value written.
            Dim rozrachunkowe_BoolWybor As Boolean = CheckBox_Rozrachunkowe_Analityki.Checked
            For Each tr As DataRow In zaznaczoneWiersze_DataRow
                Dim idKonta_Str As String = tr.Item("ID").ToString
                Dim numerKonta_Str As String = tr.Item("Numer_Konta").ToString.Replace("'", "''")
                Dim sqlPole_Str As String = ""

                ' Sub-accounts match by prefix and must sort after the account's own number, so
                ' the account itself is updated only by the ID statement below.
                If rozrachunkowe_BoolWybor = True Then
                    sqlPole_Str &= vbCrLf & "                        UPDATE podkonta
                                SET podkonta.Rozrachunkowe = '" & wartoscPola_Str & "' + CHAR(13) + CHAR(10) + ISNULL(SUBSTRING(podkonta.Rozrachunkowe, NULLIF(CHARINDEX(CHAR(13) + CHAR(10), podkonta.Rozrachunkowe), 0) + 2, LEN(podkonta.Rozrachunkowe)), '')
                        FROM dbo.JK_JPK_KR_PlanKont podkonta
                        WHERE podkonta.Numer_Konta LIKE '" & numerKonta_Str & "%' AND podkonta.Numer_Konta > '" & numerKonta_Str & "';"
                End If

                ' The same first-line replacement is used as for sub-accounts. A NULL field ends
                ' up as just the flag followed by CRLF.
                sqlPole_Str &= vbCrLf & "                        UPDATE dbo.JK_JPK_KR_PlanKont 
                                SET Rozrachunkowe = '" & wartoscPola_Str & "' + CHAR(13) + CHAR(10) + ISNULL(SUBSTRING(Rozrachunkowe, NULLIF(CHARINDEX(CHAR(13) + CHAR(10), Rozrachunkowe), 0) + 2, LEN(Rozrachunkowe)), '')
                        WHERE ID = " & idKonta_Str & ";"


                ' Each checked account is sent as one command, holding its sub-account update
                ' before its own.
                Tabela_WykonajPolecenie(sqlPole_Str, False, 0)
            Next

            JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)

            If JK_Komunikat(_Tlo.Pytanie, _Ikona.Question_48, "",
                    "||Czy usunąć zaznaczenia ?",
                    "Tak", _Button_Ikona.OK, "Nie", _Button_Ikona.Anuluj, True,
                    -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing) <> JK_Komunikat_DialogResult_Enum.OK Then
                ' On any answer other than Tak, the checks lost in the refresh are put back on the
                ' same grid row indexes.
                For Each wiersz In ZaznaczoneWiersze_List : JKDGV_PlanKont.AddCheckedRows(wiersz) : DGV_PlanKont.Rows(wiersz).Cells("Column_CheckBox").Value = True : Next
            End If
        End If

        ' Restores the saved scroll position, skipped when the grid has no rows.
        If DGV_PlanKont.RowCount > 0 Then DGV_PlanKont.FirstDisplayedScrollingRowIndex = poczatekOfset


        TS_ProgressBar.Visible = False
        TSL_Status.Text = ""
    End Sub

End Class
