' Lets the user edit, add and duplicate chart-of-accounts rows shown in DGV_PlanKont, and creates
' any parent accounts that are missing. Editing passes the selected row to Form2 and, on OK, runs
' UPDATE statements through Tabela_WykonajPolecenie on the plan table and, if the user chose it,
' on the OiS and ZK tables. Adding and duplicating fill Form3, build the new number from the level
' the user picks, and insert one row over a new SqlConnection. After each confirmed change,
' Uzupelnij_Brakujace_Konta inserts every missing '-' prefix of each account and then refreshes
' the grid.
Imports System.Data.SqlClient
Imports JK_Bibliotekax_4

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    ''' <summary>
    ''' Edit and duplicate are enabled only while at least one cell is selected. The duplicate
    ''' handler reads SelectedCells(0) without checking the count itself, so it depends on this.
    ''' </summary>
    Private Sub DGV_PlanKont_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_PlanKont.SelectionChanged
        Button_Edytuj_Konto.Enabled = (DGV_PlanKont.SelectedCells.Count > 0)
        Button_DuplikujKonto.Enabled = (DGV_PlanKont.SelectedCells.Count > 0)
    End Sub

    ''' <summary>
    ''' Only the row of the first selected cell is used, even when cells in several rows are
    ''' selected. Its number and name go to Form2 as the old values, and nothing is written unless
    ''' the dialog returns OK.
    ''' </summary>
    Private Sub Button_Edytuj_Konto_Click(sender As Object, e As EventArgs) Handles Button_Edytuj_Konto.Click
        If (DGV_PlanKont.SelectedCells.Count > 0) Then
            Dim Form2 As New Form2
            Dim stNumer As String = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Numer_konta").Value
            Dim stNazwa As String = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Nazwa_konta").Value
            Form2.TextBox_NumerKonta_Old.Text = stNumer
            Form2.TextBox_Obecna_Nazwa_Konta.Text = stNazwa
            If (Form2.ShowDialog() = DialogResult.OK) Then
                'zmiana nazwy konta
                Application.DoEvents()
                ' The name is updated first, while the row still has its old number, because this
                ' WHERE matches the old number. If the renumbering ran first, this update would
                ' find no row.
                Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_PlanKont set Nazwa_Konta = '" & Form2.TextBox_Nowa_Nazwa_Konta.Text.Trim().Replace("'", "''") & "'" &
                                   " where Numer_Konta = '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "' ", False, 0)
                'zmiana numeru konta
                If (Form2.CheckBox_SubKonta.Checked) Then
                    ' SUBSTRING from old length + 1 keeps whatever follows the old prefix, and the
                    ' 1000 takes the rest of the string. Example: old "201", new "202", row
                    ' "201-1-05" becomes "202-1-05". Only the account and the numbers that go on
                    ' after it with '-' or '_' match, so "2010" stays for old "201".
                    Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_PlanKont set Numer_konta = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(Numer_konta," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                       " where Numer_Konta like '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "%' and SUBSTRING(Numer_Konta + '-', " & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ", 1) in ('-', '_') ", False, 0)
                Else
                    ' Without sub-accounts only the exact number matches. SUBSTRING from the old
                    ' length + 1 then returns an empty string, so old "201" with new "202" becomes
                    ' just "202".
                    Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_PlanKont set Numer_konta = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(Numer_konta," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                       " where Numer_Konta = '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "' ", False, 0)
                End If
                ' DoEvents lets the window repaint between the update batches, which run on the UI
                ' thread.
                Application.DoEvents()
                'zmiana w OiS
                If (Form2.CheckBox_OiS.Checked) Then
                    ' OiS rows get the same rename and renumber, in the same order: the name
                    ' first, keyed on the old number, and then the number.
                    Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_OiS set Nazwa_Konta = '" & Form2.TextBox_Nowa_Nazwa_Konta.Text.Trim().Replace("'", "''") & "'" &
                                               " where Numer_Konta = '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "' ", False, 0)
                    'zmiana numeru konta
                    If (Form2.CheckBox_SubKonta.Checked) Then
                        Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_OiS set Numer_konta = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(Numer_konta," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                       " where Numer_Konta like '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "%' and SUBSTRING(Numer_Konta + '-', " & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ", 1) in ('-', '_') ", False, 0)
                    Else
                        Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_OiS set Numer_konta = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(Numer_konta," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                       " where Numer_Konta = '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "' ", False, 0)
                    End If

                    ' The OiS grid is reloaded only when OiS was changed, so it shows the new
                    ' names and numbers.
                    JKDGV_OiS.Odswiez_DGV(True, Nothing, False)
                    Application.DoEvents()
                End If

                'zmiana w zapisach ksiegowych
                If (Form2.CheckBox_ZK.Checked) Then
                    ' The two account-code columns of ZK are rewritten by separate statements,
                    ' each with its own WHERE, so an entry where both columns match is changed in
                    ' both. ZK gets no name update here.
                    If (Form2.CheckBox_SubKonta.Checked) Then
                        Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_ZK set KodKontaWinien = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(KodKontaWinien," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                   " where KodKontaWinien like '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "%' and SUBSTRING(KodKontaWinien + '-', " & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ", 1) in ('-', '_') ", False, 0)
                        Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_ZK set KodKontaMa = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(KodKontaMa," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                   " where KodKontaMa like '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "%' and SUBSTRING(KodKontaMa + '-', " & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ", 1) in ('-', '_') ", False, 0)
                    Else
                        Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_ZK set KodKontaWinien = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(KodKontaWinien," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                   " where KodKontaWinien = '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "' ", False, 0)
                        Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_ZK set KodKontaMa = '" & Form2.TextBox_Konto_Wynik.Text.Trim().Replace("'", "''") & "' + SUBSTRING(KodKontaMa," & Form2.TextBox_NumerKonta_Old.Text.Trim().Length + 1 & ",1000)" &
                                   " where KodKontaMa = '" & Form2.TextBox_NumerKonta_Old.Text.Trim().Replace("'", "''") & "' ", False, 0)
                    End If

                    ' The ZK grid is reloaded after both columns are updated.
                    JKDGV_ZK.Odswiez_DGV(True, Nothing, False)
                    Application.DoEvents()
                End If

                'uzupełnienie brakujących kont
                Uzupelnij_Brakujace_Konta(True)

            End If
        Else
            ' This message appears when the edit button is clicked with nothing selected.
            Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Błąd, JK_Funkcje_Graficzne._Ikona.Błąd16, "", "||Zaznacz konto do zmiany!", "", JK_Funkcje_Graficzne._Button_Ikona.OK, "", JK_Funkcje_Graficzne._Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.Brak, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Number and name are both required here. With a row selected, the dialog defaults to a
    ''' sub-account of that row and takes its type. Otherwise only a top-level account can be
    ''' created.
    ''' </summary>
    Private Sub Button_Dodaj_Konto_Click(sender As Object, e As EventArgs) Handles Button_Dodaj_Konto.Click

        Dim Form3 As New Form3
        Form3.JK_TextBox_NrKonta.Czy_Wartosc_Wymagana = True
        Form3.JK_TextBox_NrKonta.Validated_PictureBox_Visible = True
        Form3.JK_TextBox_NazwaKonta.Czy_Wartosc_Wymagana = True
        Form3.JK_TextBox_NazwaKonta.Validated_PictureBox_Visible = True

        If (DGV_PlanKont.SelectedCells.Count > 0) Then
            Form3.RadioButton_Analityka.Enabled = True
            Form3.RadioButton_Analityka.Checked = True
            Form3.RadioButton_TenSamPoziom.Enabled = True
            ' The selected number is stored trimmed. The number-building code below treats it as
            ' the parent or sibling reference.
            Form3.TextBox_NumerKonta_Old.Text = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Numer_Konta").Value.ToString.Trim()
            Form3.ComboBox_TypKonta.Text = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Typ_konta").Value.ToString.Trim()
        Else
            Form3.RadioButton_Syntetyka.Checked = True
            Form3.RadioButton_Analityka.Enabled = False
            Form3.RadioButton_TenSamPoziom.Enabled = False
            ' With no row to copy a type from, the first entry in the type list is used.
            Form3.ComboBox_TypKonta.SelectedIndex = 0
        End If

        If (Form3.ShowDialog() = DialogResult.OK) Then


            Dim stSQL_Insert As String = "INSERT INTO dbo.JK_JPK_KR_PlanKont ( " &
                           " Lp," &
                           " Numer_konta," &
                           " Nazwa_konta," &
                           " Typ_konta," &
                           " Slownik," &
                           " Rozrachunkowe) "

            Dim NewNumer_Konta As String = ""

            ' A sub-account appends '-' and the entered segment to the selected number, so "201"
            ' with "05" gives "201-05". A top-level account uses the entered text as it stands.
            If (Form3.RadioButton_Analityka.Checked = True) Then
                NewNumer_Konta = Form3.TextBox_NumerKonta_Old.Text.Trim() & "-" & Form3.JK_TextBox_NrKonta.Text.Trim()
            ElseIf (Form3.RadioButton_Syntetyka.Checked = True) Then
                NewNumer_Konta = Form3.JK_TextBox_NrKonta.Text.Trim()
            Else
                ' This replaces the last segment of the selected number, so "201-1-05" with "07"
                ' gives "201-1-07". Beside a top-level account it is a top-level number.
                NewNumer_Konta = If(InStrRev(Form3.TextBox_NumerKonta_Old.Text.Trim(), "-") > 0, Mid(Form3.TextBox_NumerKonta_Old.Text.Trim(), 1, InStrRev(Form3.TextBox_NumerKonta_Old.Text.Trim(), "-") - 1) & "-", "") & Form3.JK_TextBox_NrKonta.Text.Trim()
            End If

            ' Lp is the highest numeric Lp plus one, stored as text; 1 on an empty table.
            stSQL_Insert &= " VALUES(   cast((select isnull(max(cast(lp as int)), 0)+1 from dbo.JK_JPK_KR_PlanKont) as nvarchar(10)) ,'" & NewNumer_Konta.Replace("'", "''") & "','" & Form3.JK_TextBox_NazwaKonta.Text.Trim().Replace("'", "''") & "','" & Form3.ComboBox_TypKonta.Text.Replace("'", "''") & "','" & Form3.ComboBox_Slownik.Text.Replace("'", "''") & "','" & IIf(Form3.CheckBox_Rozrachunkowe.Checked, "Tak", "") & "' )"

            Dim stConnectionString As String = ""
            ' The catalog is cut from Connection_Baza after "Initial Catalog=" and up to the next
            ' ';'. For "...;Initial Catalog=Db1;User..." the next line leaves "Db1". It is then
            ' joined with the separately held server and login settings.
            Dim stCatalog As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "") ' InitialCatalog
            stCatalog = stCatalog.Split(";")(0)
            stConnectionString = "Data Source=" & _Serwer & ";" &
                          "Initial Catalog=" & stCatalog & ";" &
                          IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";" &
                                                                  "password=" & _Serwer_Haslo).ToString() & ";" &
                          "Connection Timeout=" & _Serwer_SQL_CommandTimeout

            Using cn As SqlConnection = New SqlConnection(stConnectionString)
                cn.Open()
                ' ExecuteScalar only runs the INSERT, and its result is ignored. The Using block
                ' closes the connection when the block ends, even if the insert throws.
                Dim cmd As SqlCommand = New SqlCommand(stSQL_Insert, cn)
                cmd.ExecuteScalar()
            End Using

            My.Application.DoEvents()

            ' Any missing parents of the new number are created. Inserting "201-1-05" when "201-1"
            ' is absent adds "201-1", and also "201" if it is absent.
            Uzupelnij_Brakujace_Konta(True)

        End If

    End Sub

    ''' <summary>
    ''' Form3 is preloaded from every column of the selected row, and the name is not required. The
    ''' number box starts with the full selected number, so accepting the default sub-account level
    ''' as it stands turns "201" into "201-201".
    ''' </summary>
    Private Sub Button_DuplikujKonto_Click(sender As Object, e As EventArgs) Handles Button_DuplikujKonto.Click

        Dim Form3 As New Form3
        Form3.JK_TextBox_NrKonta.Czy_Wartosc_Wymagana = True
        Form3.JK_TextBox_NrKonta.Validated_PictureBox_Visible = True
        Form3.JK_TextBox_NazwaKonta.Czy_Wartosc_Wymagana = False
        Form3.JK_TextBox_NazwaKonta.Validated_PictureBox_Visible = False
        Form3.TextBox_NumerKonta_Old.Text = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Numer_Konta").Value.ToString.Trim()
        Form3.JK_TextBox_NrKonta.Text = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Numer_Konta").Value.ToString.Trim()
        Form3.JK_TextBox_NazwaKonta.Text = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Nazwa_Konta").Value.ToString.Trim()
        Form3.ComboBox_TypKonta.Text = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Typ_konta").Value.ToString.Trim()
        Form3.ComboBox_Slownik.Text = DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Slownik").Value.ToString.Trim()
        ' "Tak" is the stored value for a settlement account and is written back the same way by
        ' the INSERT below.
        Form3.CheckBox_Rozrachunkowe.Checked = (DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Rozrachunkowe").Value.ToString.Trim() = "Tak")

        ' This check runs after the row has already been read above. The number and type are
        ' already copied, so only the radio buttons are set here.
        If (DGV_PlanKont.SelectedCells.Count > 0) Then
            Form3.RadioButton_Analityka.Enabled = True
            Form3.RadioButton_Analityka.Checked = True
            Form3.RadioButton_TenSamPoziom.Enabled = True
        Else
            Form3.RadioButton_Syntetyka.Checked = True
            Form3.RadioButton_Analityka.Enabled = False
            Form3.RadioButton_TenSamPoziom.Enabled = False
            Form3.ComboBox_TypKonta.SelectedIndex = 0
        End If

        If (Form3.ShowDialog() = DialogResult.OK) Then


            Dim stSQL_Insert As String = "INSERT INTO dbo.JK_JPK_KR_PlanKont ( " &
                           " Lp," &
                           " Numer_konta," &
                           " Nazwa_konta," &
                           " Typ_konta," &
                           " Slownik," &
                           " Rozrachunkowe) "

            Dim NewNumer_Konta As String = ""

            If (Form3.RadioButton_Analityka.Checked = True) Then
                NewNumer_Konta = Form3.TextBox_NumerKonta_Old.Text.Trim() & "-" & Form3.JK_TextBox_NrKonta.Text.Trim()
            ElseIf (Form3.RadioButton_Syntetyka.Checked = True) Then
                NewNumer_Konta = Form3.JK_TextBox_NrKonta.Text.Trim()
            Else
                NewNumer_Konta = If(InStrRev(Form3.TextBox_NumerKonta_Old.Text.Trim(), "-") > 0, Mid(Form3.TextBox_NumerKonta_Old.Text.Trim(), 1, InStrRev(Form3.TextBox_NumerKonta_Old.Text.Trim(), "-") - 1) & "-", "") & Form3.JK_TextBox_NrKonta.Text.Trim()
            End If

            ' Unlike the add handler, Lp has no isnull here. The duplicated row already exists, so
            ' max(lp) has a value.
            stSQL_Insert &= " VALUES(   cast((select max(cast(lp as int))+1 from dbo.JK_JPK_KR_PlanKont) as nvarchar(10)) ,'" & NewNumer_Konta.Replace("'", "''") & "','" & Form3.JK_TextBox_NazwaKonta.Text.Trim().Replace("'", "''") & "','" & Form3.ComboBox_TypKonta.Text.Replace("'", "''") & "','" & Form3.ComboBox_Slownik.Text.Replace("'", "''") & "','" & IIf(Form3.CheckBox_Rozrachunkowe.Checked, "Tak", "") & "' )"

            Dim stConnectionString As String = ""
            Dim stCatalog As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "") ' InitialCatalog
            stCatalog = stCatalog.Split(";")(0)
            stConnectionString = "Data Source=" & _Serwer & ";" &
                          "Initial Catalog=" & stCatalog & ";" &
                          IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";" &
                                                                  "password=" & _Serwer_Haslo).ToString() & ";" &
                          "Connection Timeout=" & _Serwer_SQL_CommandTimeout

            Using cn As SqlConnection = New SqlConnection(stConnectionString)
                cn.Open()
                Dim cmd As SqlCommand = New SqlCommand(stSQL_Insert, cn)
                cmd.ExecuteScalar()
            End Using

            My.Application.DoEvents()

            ' This creates any missing parents of the duplicate, in the same way as after adding
            ' an account.
            Uzupelnij_Brakujace_Konta(True)

        End If

    End Sub

    Private Sub Button_Dodaj_Brakujace_Konta_Click(sender As Object, e As EventArgs) Handles Button_Dodaj_Brakujace_Konta.Click
        Uzupelnij_Brakujace_Konta(True)

    End Sub

    ''' <summary>
    ''' The loop walks a copy of the plan, deepest accounts first. For each number it builds every
    ''' shorter '-' prefix and inserts those not yet in the plan, giving each one the child's type
    ''' and a CRC of its number. The in-memory table is updated as it goes, so a prefix shared by
    ''' many accounts is inserted only once.
    ''' </summary>
    Private Sub Uzupelnij_Brakujace_Konta(odswiezDGV As Boolean)
        Form_Status_Dodaj_Opis("#SGenerowanie brakujących kont ...", False, "", True, False)
        Form_Status_Opis_Ukryj_Liste()

        ' The level is the count of '-' plus one, so "201-1-05" has level 3. Sorting by level DESC
        ' handles the deepest numbers first.
        Dim dtPlanKont As DataTable = Tabela_Select("*, LEN(Numer_konta) - LEN(REPLACE(Numer_konta, '-', '')) + 1 AS poziom ", "JK_JPK_KR_PlanKont", "", "poziom DESC, Numer_konta", False, 0)

        Dim stConnectionString As String = ""
        Dim stCatalog As String = ""
        stCatalog = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "") ' InitialCatalog
        stCatalog = stCatalog.Split(";")(0)
        stConnectionString = "Data Source=" & _Serwer & ";" &
                      "Initial Catalog=" & stCatalog & ";" &
                      IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";" &
                                                              "password=" & _Serwer_Haslo).ToString() & ";" &
                      "Connection Timeout=" & _Serwer_SQL_CommandTimeout

        Dim drZnalezione() As DataRow
        Dim drNowy As DataRow
        Dim dtKopia As New DataTable
        ' The loop runs over this copy because rows are added to dtPlanKont inside it. The rows it
        ' adds are not visited themselves, but their prefixes are already covered by the child
        ' that produced them.
        dtKopia = dtPlanKont.Copy()

        ' Names for generated accounts come from the chart rows of the accounting period selected
        ' in ComboBox_OkresObrachunkowy.
        Dim dtKonta As DataTable = Tabela_Select("Acc_Numer, Acc_Nazwa, Acc_Rozrachunkowe, Acc_Slownik, Acc_TypKonta", "cdn.Konta", " Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)

        Dim slKonta As New Dictionary(Of String, DataRow)
        Dim drKonto As DataRow
        Dim stKluczKonta As String
        For Each drKonto In dtKonta.Rows
            ' Chart numbers are trimmed and upper-cased so the lookup below ignores case. When a
            ' number appears twice, the first row is kept and later duplicates are skipped.
            stKluczKonta = drKonto("Acc_Numer")?.ToString()?.Trim()?.ToUpper()
            If stKluczKonta IsNot Nothing AndAlso Not slKonta.ContainsKey(stKluczKonta) Then slKonta.Add(stKluczKonta, drKonto)
        Next

        For Each drWiersz As DataRow In dtKopia.Rows
            ' Only '-' splits segments, matching how the level is counted above. An '_' stays
            ' inside its segment.
            Dim stCzesci() As String = drWiersz("Numer_Konta").ToString().Trim().Split("-")
            Dim stKonto As String = ""
            ' i runs from Length - 2 down to 0, so the full number is never rebuilt. For
            ' "201-1-05", i = 1 gives "201-1" and i = 0 gives "201". A number with one segment
            ' skips the loop.
            For i As Integer = stCzesci.Length - 1 - 1 To 0 Step -1
                stKonto = ""
                For j As Integer = 0 To i
                    ' Segments are trimmed and rejoined. The separator is added only once stKonto
                    ' holds text, so an empty leading segment adds no '-'.
                    stKonto &= IIf(stKonto.Trim() <> "", "-", "") & stCzesci(j).Trim()
                Next
                If stKonto.Trim() <> "" Then
                    ' The check runs against dtPlanKont, which includes rows added earlier in this
                    ' run, not against the copy.
                    drZnalezione = dtPlanKont.Select(" Numer_Konta = '" & stKonto.Replace("'", "''") & "' ")
                    If drZnalezione.Length = 0 Then
                        Form_Status_Dodaj_Opis("       dodaję konto: " & stKonto, False, "", False, False)
                        ' Licznik_Application_DoEvents is a counter shared with other code. From 0
                        ' it climbs to 51, and the 52nd addition pumps messages and resets it,
                        ' which keeps the status list responsive without a repaint on every row.
                        If Licznik_Application_DoEvents > 50 Then
                            My.Application.DoEvents()
                            Licznik_Application_DoEvents = 0
                        Else
                            Licznik_Application_DoEvents += 1
                        End If

                        drNowy = dtPlanKont.NewRow()
                        drNowy("Numer_Konta") = stKonto
                        dtPlanKont.Rows.Add(drNowy)
                        ' AcceptChanges commits the new row so that the next Select above sees it
                        ' as an existing account.
                        dtPlanKont.AcceptChanges()


                        ' Every generated account carries this fixed text. When the period's chart
                        ' has the number, a new line and that chart's name are added after it.
                        Dim stNazwaKonta As String = "konto wygenerowane w JK_Import_JPK_KR"
                        Dim stSQL_Insert As String

                        ' The key is upper-cased to match the dictionary keys. stKonto is already
                        ' built from trimmed segments, so no trim is needed here.
                        If slKonta.ContainsKey(drNowy("Numer_Konta").ToString().ToUpper()) Then
                            Dim drAcc As DataRow = slKonta(drNowy("Numer_Konta").ToString().ToUpper())
                            Dim stAccNazwa As String = drAcc("Acc_Nazwa")?.ToString()?.Trim()
                            stNazwaKonta = stNazwaKonta & vbCrLf & stAccNazwa
                        End If

                        stSQL_Insert = "INSERT INTO dbo.JK_JPK_KR_PlanKont ( " &
                                   " Lp," &
                                   " Numer_konta," &
                                   " Nazwa_konta," &
                                   " Typ_konta," &
                                   " Slownik," &
                                   " Rozrachunkowe," &
                                   " CRC) "

                        ' The type is copied from the child row drWiersz. Slownik and
                        ' Rozrachunkowe are inserted empty, and CRC is JK_CRC32_Oddaj of the
                        ' number in UTF8. Lp is computed when each insert runs, so each insert
                        ' takes the next number after the previous one.
                        stSQL_Insert &= " VALUES(  cast((select max(cast(lp as int))+1 from dbo.JK_JPK_KR_PlanKont) as nvarchar(10)) ,'" & stKonto.Replace("'", "''") & "','" & stNazwaKonta.Replace("'", "''") & "','" & drWiersz("Typ_Konta").ToString().Trim().Replace("'", "''") & "','" & "','" & "', " & JK_CRC32_Oddaj(stKonto, JK_CRC32_Module._Encoding_Enum.UTF8) & "  )"

                        ' Each missing account is inserted over its own new connection, which is
                        ' opened and closed inside this block.
                        Using cn As SqlConnection = New SqlConnection(stConnectionString)
                            cn.Open()
                            Dim cmd As SqlCommand = New SqlCommand(stSQL_Insert, cn)
                            cmd.ExecuteScalar()
                        End Using
                    End If
                End If
            Next
        Next

        My.Application.DoEvents()

        ' The grid is reloaded only on request. All the callers shown pass True.
        If odswiezDGV Then
            JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)
        End If

        ' This status line ends the progress list started at the top of the method.
        Form_Status_Dodaj_Opis("#SZakończono generowanie brakujących kont.", False, "", False, False)
    End Sub

End Class
