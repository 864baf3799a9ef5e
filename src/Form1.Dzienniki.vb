' Lets the user rename journals and push them to Optima. The user checks rows in the journals
' grid, and the handlers edit those rows in the import tables or create and update journals in
' Optima. Each cell in Symbol_dziennika and Nazwa_dziennika holds the imported value, then CRLF,
' then the latest replacement, and every step reads part 1 when it exists. Each handler saves the
' grid's scroll position first and restores it at the end. After refreshing, each one asks whether
' to drop the checks and re-checks the same row keys if the answer is not "Tak".
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.JKDGV_Class.JK_Dictionary_DataGridViewRow

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    Private Sub Button_Dzienniki_Symbol_Click(sender As Object, e As EventArgs) Handles Button_Dzienniki_Symbol.Click
        ' Restored on the last line so the grid does not jump back to the top after a refresh.
        Dim Pozycja As Integer = DGV_Dzienniki.FirstDisplayedScrollingRowIndex

        Dim ListaID As List(Of Integer) = New List(Of Integer)
        Dim ListaKey As List(Of Integer) = New List(Of Integer)
        ' Each key is reused later as a row index into DGV_Dzienniki.Rows, and each value supplies
        ' the grid's own numbering used to find the DataRows.
        For Each Wiersz_Zaznaczony As KeyValuePair(Of Integer, DataGridViewRow_DataRow_Class) In JKDGV_Dzienniki.Oddaj_Zaznaczone_Wiersze
            ListaKey.Add(Wiersz_Zaznaczony.Key)
            ListaID.Add(Wiersz_Zaznaczony.Value.Column_ID_AutoIncrement_Value)
        Next

        ' With no checked rows, the filter would read "in (  )". The whole body is skipped, and
        ' only the scroll position is put back.
        If ListaKey.Count > 0 Then
            Dim DTB As DataTable = DGV_Dzienniki.DataSource
            ' For checked IDs 3 and 7, the filter becomes "Column_ID_AutoIncrement in ( 3,7 )".
            Dim SelectRows() As DataRow = DTB.Select(" Column_ID_AutoIncrement in ( " & String.Join(",", ListaID) & " ) ")

            ' Trimmed and upper-cased, so only a setting of RODZAJDOWODU (any case, with spaces)
            ' routes the rename to that column. Any other value updates OpisDziennika.
            Dim Pole_Dziennikow As String = JK_Rejestry.Rejestr_Odczytaj("Odczytuj dzinniki z pola", False).ToString.Trim.ToUpper

            For Each WZ As DataRow In SelectRows
                ' Part 0 is the imported symbol and part 1, where there is one, the symbol the
                ' header rows hold now (the journal's or the last new one).
                Dim ParsSymbol() As String = JK_Split(WZ("Symbol_dziennika").ToString, vbCrLf, StringSplitOptions.None)
                ' Example: "KS" renamed to "BANK" matches headers holding "KS". Once the cell
                ' reads "KS" CRLF "BANK", a second rename matches "BANK" instead.
                Dim Symbol_Naglowkow As String = ParsSymbol(If(ParsSymbol.Length > 1, 1, 0))

                If Pole_Dziennikow = "RODZAJDOWODU" Then
                    ' Quotes are doubled so that both values stay valid SQL string literals.
                    Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_ZK_Nag set RODZAJDOWODU = '" & TextBox_Dzienniki_SymbolDziennika.Text.Replace("'", "''") & "' where RODZAJDOWODU = '" & Symbol_Naglowkow.Replace("'", "''") & "' ", False, 0)
                Else
                    Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_ZK_Nag set OpisDziennika = '" & TextBox_Dzienniki_SymbolDziennika.Text.Replace("'", "''") & "' where OpisDziennika = '" & Symbol_Naglowkow.Replace("'", "''") & "' ", False, 0)
                End If

                ' Headers are moved before this write, because the old part 1 is needed as their
                ' match key. Part 0 is kept and only the replacement changes, so the imported
                ' symbol is never lost.
                Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_Dzienniki set Symbol_dziennika = '" & ParsSymbol(0).Replace("'", "''") & vbCrLf & TextBox_Dzienniki_SymbolDziennika.Text.Replace("'", "''") & "' where ID = " & WZ("ID"), False, 0)
            Next

            JKDGV_Dzienniki.Odswiez_DGV(True, Nothing, False)
            ' Both grids are refreshed, because the header table changed as well as the journal
            ' table.
            JKDGV_ZK_Nag.Odswiez_DGV(True, Nothing, False)

            If JK_Komunikat(_Tlo.Blad, _Ikona.Uwaga, "", "||Czy usunąć zaznaczenia ?", "Tak", _Button_Ikona.Tak,
                              "Nie", _Button_Ikona.Nie, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing) <> _Button_Ikona.Tak Then

                ' Re-checking only lands on the same journals if the refreshed grid keeps its row
                ' order.
                For Each Wiersz As Integer In ListaKey
                    JKDGV_Dzienniki.AddCheckedRows(Wiersz)
                    DGV_Dzienniki.Rows(Wiersz).Cells("Column_CheckBox").Value = True
                Next
            End If
        End If

        DGV_Dzienniki.FirstDisplayedScrollingRowIndex = Pozycja
    End Sub

    ''' <summary>
    ''' Same flow as the symbol rename, but only the journal table changes. No header rows refer to
    ''' the name.
    ''' </summary>
    Private Sub Button_Dzienniki_Nazwa_Click(sender As Object, e As EventArgs) Handles Button_Dzienniki_Nazwa.Click
        Dim Pozycja As Integer = DGV_Dzienniki.FirstDisplayedScrollingRowIndex

        Dim ListaID As List(Of Integer) = New List(Of Integer)
        Dim ListaKey As List(Of Integer) = New List(Of Integer)

        For Each Wiersz_Zaznaczony As KeyValuePair(Of Integer, DataGridViewRow_DataRow_Class) In JKDGV_Dzienniki.Oddaj_Zaznaczone_Wiersze
            ListaKey.Add(Wiersz_Zaznaczony.Key)
            ListaID.Add(Wiersz_Zaznaczony.Value.Column_ID_AutoIncrement_Value)
        Next

        If ListaKey.Count > 0 Then
            Dim DTB As DataTable = DGV_Dzienniki.DataSource
            Dim SelectRows() As DataRow = DTB.Select(" Column_ID_AutoIncrement in ( " & String.Join(",", ListaID) & " ) ")

            For Each WZ As DataRow In SelectRows
                Dim ParsNazwa() As String = JK_Split(WZ("Nazwa_dziennika").ToString, vbCrLf, StringSplitOptions.None)
                ' Yields "imported name" CRLF "new name". Repeated renames overwrite only the
                ' second part.
                Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_Dzienniki set Nazwa_dziennika = '" & ParsNazwa(0).Replace("'", "''") & vbCrLf & TextBox_Dzienniki_NazwaDziennika.Text.Replace("'", "''") & "' where ID = " & WZ("ID"), False, 0)
            Next

            JKDGV_Dzienniki.Odswiez_DGV(True, Nothing, False)

            If JK_Komunikat(_Tlo.Blad, _Ikona.Uwaga, "", "||Czy usunąć zaznaczenia ?", "Tak", _Button_Ikona.Tak,
                              "Nie", _Button_Ikona.Nie, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing) <> _Button_Ikona.Tak Then

                For Each Wiersz As Integer In ListaKey
                    JKDGV_Dzienniki.AddCheckedRows(Wiersz)
                    DGV_Dzienniki.Rows(Wiersz).Cells("Column_CheckBox").Value = True
                Next
            End If
        End If

        DGV_Dzienniki.FirstDisplayedScrollingRowIndex = Pozycja
    End Sub

    ''' <summary>
    ''' Sends each checked journal to Optima for the chosen accounting period. A journal found by
    ''' period and symbol gets its name updated; when the lookup throws, the catch treats the
    ''' journal as missing and adds it. Afterwards the journal combo is reloaded from Optima's
    ''' table.
    ''' </summary>
    Private Sub Dzienniki_Zapisz()
        Dim Pozycja As Integer = DGV_Dzienniki.FirstDisplayedScrollingRowIndex

        Dim ListaID As List(Of Integer) = New List(Of Integer)
        Dim ListaKey As List(Of Integer) = New List(Of Integer)
        For Each Wiersz_Zaznaczony As KeyValuePair(Of Integer, DataGridViewRow_DataRow_Class) In JKDGV_Dzienniki.Oddaj_Zaznaczone_Wiersze
            ListaKey.Add(Wiersz_Zaznaczony.Key)
            ListaID.Add(Wiersz_Zaznaczony.Value.Column_ID_AutoIncrement_Value)
        Next

        If ListaKey.Count > 0 Then
            ' All Optima work depends on this login succeeding. If it fails, nothing is written,
            ' and the user is not asked about the checks.
            If JK_CDN_Logowanie_OPT("KB;KH", TSCB_Wielofirmowosc, New CDNBase.ApplicationClass, JK_OPT_Login, False, Nothing, False) Then
                JK_OPT_Sesja = JK_OPT_Login.CreateSession

                Dim DTB As DataTable = DGV_Dzienniki.DataSource
                Dim SelectRows() As DataRow = DTB.Select(" Column_ID_AutoIncrement in ( " & String.Join(",", ListaID) & " ) ")

                Dim Dzienniki_OPT As CDNDave.Dzienniki = JK_OPT_Sesja.CreateObject("CDN.Dzienniki")

                For Each WZ As DataRow In SelectRows
                    ' przepisywanie do Optimy
                    Dim Symbol As String = ""
                    If JK_Split(WZ("Symbol_dziennika").ToString, vbCrLf, StringSplitOptions.None).Length > 1 Then
                        ' Part 1 (the rename) wins. The value is trimmed, upper-cased and cut to
                        ' 20 characters, so " ks " becomes "KS".
                        Symbol = Mid(JK_Split(WZ("Symbol_dziennika").ToString, vbCrLf, StringSplitOptions.None)(1).ToString.Trim.ToUpper, 1, 20)
                    Else
                        Symbol = Mid(JK_Split(WZ("Symbol_dziennika").ToString, vbCrLf, StringSplitOptions.None)(0).ToString.Trim.ToUpper, 1, 20)
                    End If
                    ' A renamed name (part 1) wins over the imported one, as with the symbol.
                    Dim ParsNazwa() As String = JK_Split(WZ("Nazwa_dziennika").ToString, vbCrLf, StringSplitOptions.None)
                    ' The name is cut to 50 characters, the same way the symbol is cut to 20.
                    Dim Nazwa As String = Mid(ParsNazwa(If(ParsNazwa.Length > 1, 1, 0)).ToString.Trim.ToUpper, 1, 50)

                    Dim Dziennik_OPT As CDNDave.Dziennik

                    Try
                        ' The lookup filters on the selected period and the escaped symbol, and
                        ' any exception from it leads to the add path below.
                        Dziennik_OPT = Dzienniki_OPT(" Dzi_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue &
                                               " and Dzi_Symbol = '" & Symbol.Replace("'", "''") & "' ")

                        ' An existing journal takes the name when it differs.
                        If Dziennik_OPT.Nazwa.Trim.ToUpper <> Nazwa Then

                            Dziennik_OPT.Nazwa = Nazwa

                            ' Saving is followed by a new session and collection, so the next row
                            ' works on a fresh session.
                            JK_OPT_Sesja.Save()
                            ZapiszIkone("dbo.JK_JPK_KR_Dzienniki",
                                        CInt(WZ("ID")))
                            JK_OPT_Sesja = JK_OPT_Login.CreateSession
                            ' wczytuje session jeżeli nie dodało zmiany
                            Dzienniki_OPT = JK_OPT_Sesja.CreateObject("CDN.Dzienniki")
                        End If
                    Catch ex As Exception
                        Try
                            ' A separate session is used for the insert, apart from the one the
                            ' failed lookup ran in.
                            Dim TmpSesja As Object = JK_OPT_Login.CreateSession
                            Dzienniki_OPT = TmpSesja.CreateObject("CDN.Dzienniki")

                            Dim NowyDziennik_OPT As CDNDave.Dziennik

                            NowyDziennik_OPT = Dzienniki_OPT.AddNew

                            ' A new journal takes the same period, symbol and name that the lookup
                            ' used.
                            NowyDziennik_OPT.OObId = ComboBox_OkresObrachunkowy.SelectedValue
                            NowyDziennik_OPT.Symbol = Symbol
                            NowyDziennik_OPT.Nazwa = Nazwa

                            TmpSesja.Save()
                            ' Called only after a successful Save, so the row is marked only when
                            ' Optima accepted the change.
                            ZapiszIkone("dbo.JK_JPK_KR_Dzienniki",
                                        CInt(WZ("ID")))
                            JK_OPT_Sesja = JK_OPT_Login.CreateSession
                            ' wczytuje session jeżeli nie dodało zmiany
                            Dzienniki_OPT = JK_OPT_Sesja.CreateObject("CDN.Dzienniki")
                        Catch ex2 As Exception
                            ' If the insert itself fails, that row is skipped and the loop goes on
                            ' to the next one.
                            oo()
                        End Try
                    End Try
                Next

                ' Only a numeric selected period is put into the query. Otherwise the combo is
                ' cleared rather than filled with journals from no period.
                If ComboBox_OkresObrachunkowy.Items.Count > 0 AndAlso IsNumeric(ComboBox_OkresObrachunkowy.SelectedValue) Then
                    Dim tabelaDziennikow As DataTable = Tabela_Select("Dzi_Symbol, Dzi_DziId", "CDN.Dzienniki", "Dzi_OObId=" & ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
                    ComboBox_OiS_Dziennik.DisplayMember = "Dzi_Symbol"
                    ComboBox_OiS_Dziennik.ValueMember = "Dzi_DziId"
                    ComboBox_OiS_Dziennik.DataSource = tabelaDziennikow
                Else
                    ComboBox_OiS_Dziennik.DataSource = Nothing
                End If

                JKDGV_Dzienniki.Odswiez_DGV(True, Nothing, False)

                If JK_Komunikat(_Tlo.Blad, _Ikona.Uwaga, "", "||Czy usunąć zaznaczenia ?", "Tak", _Button_Ikona.Tak,
                              "Nie", _Button_Ikona.Nie, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing) <> _Button_Ikona.Tak Then

                    For Each Wiersz As Integer In ListaKey
                        JKDGV_Dzienniki.AddCheckedRows(Wiersz)
                        DGV_Dzienniki.Rows(Wiersz).Cells("Column_CheckBox").Value = True
                    Next
                End If
            End If
        End If

        DGV_Dzienniki.FirstDisplayedScrollingRowIndex = Pozycja
    End Sub

    Private Sub Button_Dziennik_Wykonaj_Click(sender As Object, e As EventArgs) Handles Button_Dziennik_Wykonaj.Click

        ' In demo mode, the user gets a message and Optima is never touched.
        If _Czy_Wersja_Demo Then
            JK_Komunikat(_Tlo.Informacja, _Ikona.Blad, "", "||Wersja DEMO nie zapisuje danych do Optimy!", "", _Button_Ikona.Tak,
                         "", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
            Exit Sub
        End If

        Dzienniki_Zapisz()
    End Sub

    Private Sub CheckBox_OiS_Generowanie_Dok_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_OiS_Generowanie_Dok.CheckedChanged
        ' The generation options can only be edited while document generation is checked.
        GroupBox_OiS_Generowanie.Enabled = CheckBox_OiS_Generowanie_Dok.Checked
    End Sub
End Class
