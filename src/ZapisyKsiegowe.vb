' Copies the journal entry headers and journal entry lines held in JK_JPK_KR into the tables
' dbo.JK_JPK_KR_ZK_Nag and dbo.JK_JPK_KR_ZK, then refreshes the two grids on Form1 that show them.
' Headers are handled first, then lines. Each section empties its table, builds one INSERT per
' item and sends the INSERTs in batches over its own connection. Lines are sorted by entry number
' and position, matched against the accounts in cdn.Konta for the selected accounting period, and
' given a status image. The grids and split container stay hidden during the load, and
' Application.DoEvents, paced by the shared counter Licznik_Application_DoEvents, keeps the form
' responsive.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Struktury
Imports JK_Bibliotekax_4.Form_Pusta
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports System.Text

Module ZapisyKsiegowe
    ''' <summary>
    ''' Grid wrapper for the journal lines; Wczytaj_ZK calls its Odswiez_DGV unconditionally, so it
    ''' must be assigned before that function runs.
    ''' </summary>
    Public JKDGV_ZK As JKDGV_Class
    ''' <summary>
    ''' Grid wrapper for the journal headers, refreshed after the header section in the same way.
    ''' </summary>
    Public JKDGV_ZK_Nag As JKDGV_Class

    ''' <summary>
    ''' Returns "Wczytano." only when the lines section completes. If only headers exist, they are
    ''' written but the result stays "Brak danych.". A failure caught by a section's outer Try
    ''' returns "Błąd!" at once. Per-row failures are only logged and do not change the result.
    ''' </summary>
    Function Wczytaj_ZK() As String
        Dim ret_message As String = "Brak danych."
        Dim ConnectionString As String = ""
        Dim bazadanych As String = ""

        ' Takes the catalog name from the main connection string, e.g. "Data Source=S;Initial
        ' Catalog=Firma;User Id=u" gives "Firma" after the split below. InStr returns 0 when the
        ' key is absent, and Mid then raises an error, so the main connection string must name the
        ' catalog.
        bazadanych = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        bazadanych = bazadanych.Split(";")(0)
        ' Builds a separate connection string from the server settings and that catalog, using
        ' integrated security or the stored user and password. It is used only for the two batched
        ' INSERT connections.
        ConnectionString = "Data Source=" & _Serwer & ";Initial Catalog=" & bazadanych & ";" & IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout

        ' Hides both grids and their container for the whole load; DoEvents lets the form repaint
        ' before the long loops start.
        Form1.DGV_ZK.Visible = False
        Form1.DGV_ZK_Nag.Visible = False
        Form1.SplitContainer1.Visible = False
        My.Application.DoEvents()


        'ZAPIS-Y KSIĘGOWE    NAGŁÓWEK... NAGŁÓWEK ZAPISU W DZIENNIKU OPERACJI KSIĘGOWEJ
        If Not IsNothing(JK_JPK_KR.KontaZapisyNag) Then
            If JK_JPK_KR.KontaZapisyNag.Count > 0 Then
                Try
                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych..."
                    My.Application.DoEvents()

                    ' WM_SETREDRAW with 0 stops the header grid from painting until it is
                    ' re-enabled after the load.
                    SendMessage(Form1.DGV_ZK_Nag.Handle, WM_SETREDRAW, 0, 0)
                    My.Application.DoEvents()

                    Dim ZapisyNag As New List(Of JK_JPK_KR_Class.KontoZapisNag_Class)
                    Dim ZapisNag As JK_JPK_KR_Class.KontoZapisNag_Class = Nothing
                    For Each ZapisNag In JK_JPK_KR.KontaZapisyNag
                        ZapisyNag.Add(ZapisNag)
                    Next

                    ' Deletes every header row first, so the table holds only this run's data. The
                    ' select that follows returns the now-empty table, used only for its columns.
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK_Nag", False, 0)
                    Dim dt_zkn As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_ZK_Nag", "", "", False, 0)
                    My.Application.DoEvents()
                    Dim i_zkn As Integer = 0
                    Dim i_zkn_all As Integer = ZapisyNag.Count
                    Using sqlpolaczenie_Nag As New SqlClient.SqlConnection(ConnectionString)
                        sqlpolaczenie_Nag.Open()
                        Dim SqlCommand_Nag As New SqlClient.SqlCommand("", sqlpolaczenie_Nag)
                        Dim SB_Nag As New Text.StringBuilder
                        Dim Licznik_SB_Nag As Integer = 0
                        Dim wiersz_Nag As DataRow
                        ' The rows made by NewRow below are filled and read back to format the SQL
                        ' text; they are not added to dt_zkn.
                        dt_zkn.BeginLoadData()
                        For Each element_Nag In ZapisyNag
                            Try
                                ZapisNag = element_Nag
                                wiersz_Nag = dt_zkn.NewRow
                                i_zkn += 1
                                ' The label text changes on every row but is painted only when
                                ' DoEvents runs.
                                Form1.TSL_Status.Text = "Wczytuję zapis nagłówka " & i_zkn & " z " & i_zkn_all
                                ' Lp is the item's 1-based position in the list, independent of
                                ' LpZapisuDziennika.
                                wiersz_Nag("Lp") = i_zkn
                                wiersz_Nag("LpZapisuDziennika") = ZapisNag.LpZapisuDziennika
                                wiersz_Nag("NrZapisuDziennika") = ZapisNag.NrZapisuDziennika
                                wiersz_Nag("OpisDziennika") = ZapisNag.OpisDziennika
                                wiersz_Nag("NrDowoduKsiegowego") = ZapisNag.NrDowoduKsiegowego
                                wiersz_Nag("RodzajDowodu") = ZapisNag.RodzajDowodu
                                wiersz_Nag("DataOperacji") = ZapisNag.DataOperacji
                                wiersz_Nag("DataDowodu") = ZapisNag.DataDowodu
                                wiersz_Nag("DataKsiegowania") = ZapisNag.DataKsiegowania
                                wiersz_Nag("DziennikKwotaOperacji") = ZapisNag.DziennikKwotaOperacji
                                wiersz_Nag("OpisOperacji") = ZapisNag.OpisOperacji
                                wiersz_Nag("KodOperatora") = ZapisNag.KodOperatora
                                SB_Nag.Append(vbCrLf & "INSERT INTO dbo.JK_JPK_KR_ZK_Nag (  Lp, LpZapisuDziennika, NrZapisuDziennika, OpisDziennika, NrDowoduKsiegowego, RodzajDowodu, DataOperacji, DataDowodu, DataKsiegowania, DziennikKwotaOperacji, OpisOperacji, KodOperatora) ")
                                ' Text values get their single quotes doubled, e.g. O'Neil becomes
                                ' O''Neil. Dates are sent as yyyy-MM-dd. The amount is unquoted,
                                ' with the decimal comma turned into a dot, e.g. 1234,56 becomes
                                ' 1234.56.
                                SB_Nag.Append(" VALUES( '" & wiersz_Nag("Lp") & "'," & "'" & wiersz_Nag("LpZapisuDziennika").ToString.Replace("'", "''") & "'," & "'" & wiersz_Nag("NrZapisuDziennika").ToString.Replace("'", "''") & "'," & "'" & wiersz_Nag("OpisDziennika").ToString.Replace("'", "''") & "'," & "'" & wiersz_Nag("NrDowoduKsiegowego").ToString.Replace("'", "''") & "'," & "'" & wiersz_Nag("RodzajDowodu").ToString.Replace("'", "''") & "'," & "'" & Format(wiersz_Nag("DataOperacji"), "yyyy-MM-dd") & "'," & "'" & Format(wiersz_Nag("DataDowodu"), "yyyy-MM-dd") & "'," & "'" & Format(wiersz_Nag("DataKsiegowania"), "yyyy-MM-dd") & "'," & wiersz_Nag("DziennikKwotaOperacji").ToString.Replace(",", ".") & "," & "'" & wiersz_Nag("OpisOperacji").ToString.Replace("'", "''") & "'," & "'" & wiersz_Nag("KodOperatora").ToString.Replace("'", "''") & "'" & " )")
                                Licznik_SB_Nag += 1
                                ' Sends 100 INSERT statements as one command. For example, 250
                                ' headers go out as 100, 100, then 50 in the flush after the loop.
                                ' The batch is cleared before it runs, so a failing batch is not
                                ' sent again with the next rows.
                                If Licznik_SB_Nag >= 100 Then
                                    SqlCommand_Nag.CommandText = SB_Nag.ToString
                                    SB_Nag = New Text.StringBuilder
                                    Licznik_SB_Nag = 0
                                    ' Runs every statement in the batch in one round trip; the
                                    ' scalar result is ignored.
                                    SqlCommand_Nag.ExecuteScalar()
                                End If
                            Catch ex As Exception
                                oo()
                                ' A failure on one row is logged and the loop moves on. If the
                                ' batch execution itself fails, that batch's statements are lost,
                                ' because the builder was already reset.
                                LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK_Nag) => " & ex.Message, "", "Ścieżka do plików LOG")
                                Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK_Nag) => " & ex.Message, False, "", False, False)
                            End Try
                            ' The counter is shared module state, so its count carries over
                            ' between sections. Starting from 0, it is incremented on 101 rows and
                            ' DoEvents runs on the 102nd, then the cycle repeats.
                            If Licznik_Application_DoEvents > 100 Then My.Application.DoEvents() : Licznik_Application_DoEvents = 0 Else Licznik_Application_DoEvents += 1
                        Next
                        ' Sends the rows left after the last full batch; nothing is sent when the
                        ' count was an exact multiple of 100, since the counter was reset to 0.
                        If Licznik_SB_Nag > 0 Then
                            SqlCommand_Nag.CommandText = SB_Nag.ToString
                            SqlCommand_Nag.ExecuteScalar()
                        End If
                        dt_zkn.EndLoadData()
                        dt_zkn.AcceptChanges()
                    End Using


                    ' Shows the header grid, turns painting back on with a nonzero WM_SETREDRAW,
                    ' and asks the wrapper to refresh the grid.
                    Form1.DGV_ZK_Nag.Visible = True
                    SendMessage(Form1.DGV_ZK_Nag.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TSL_Status.Text = ""
                    My.Application.DoEvents()
                    JKDGV_ZK_Nag.Odswiez_DGV(True, Nothing, False)


                Catch ex As Exception
                    LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK_Nag) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK_Nag) => " & ex.Message, False, "", False, False)
                    ' Returning here skips the lines section and leaves the split container hidden
                    ' and the progress bar visible.
                    ret_message = "Błąd!"
                    Return ret_message
                End Try
            End If
        End If

        'ZAPIS-Y KSIĘGOWE    POZYCJE... POZYCJE ZAPISU W DZIENNIKU OPERACJI KSIĘGOWEJ
        If Not IsNothing(JK_JPK_KR.KontoZapisPozycje) Then
            If JK_JPK_KR.KontoZapisPozycje.Count > 0 Then
                Try
                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych..."
                    My.Application.DoEvents()

                    ' Stops the line grid from painting until it is re-enabled after the load.
                    SendMessage(Form1.DGV_ZK.Handle, WM_SETREDRAW, 0, 0)

                    'CDN.Konta
                    'Acc_OObId - Okres obrachunkowy KSI (KSIIAccountYearPeriodsITEMS) - jeżeli ustawiony to dane są powiązane z okresem obrachunkowym
                    'Acc_Numer - Numer pełny konta
                    'Acc_Nazwa - Nazwa konta
                    'Acc_Slownik - Flaga wskazująca na typ słownika, do którego przypisane jest konto (0 – dostawcy, 1 – odbiorcy, 2 – kont bankowych, 3 - nie przypisane)
                    'Acc_TypKonta - Typ konta:  0 – bilansowe czynne 1 – bilansowe bierne 2 – wynikowe 3 – pozabilansowe odejmowane 4 – pozabilansowe dodawane
                    Dim dt_kpk As DataTable = Tabela_Select("Acc_Numer, Acc_Nazwa, Acc_Rozrachunkowe, Acc_Slownik, Acc_TypKonta", "cdn.Konta", " Acc_OObId = " & Form1.ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
                    My.Application.DoEvents()

                    'ZAPIS-Y KSIĘGOWE    POZYCJE... POZYCJE ZAPISU W DZIENNIKU OPERACJI KSIĘGOWEJ
                    Dim ZapisPozycja As JK_JPK_KR_Class.KontoZapisPozycje_Class = Nothing
                    ' Keys are entry number plus the position padded to five digits, e.g. entry
                    ' "PK 7" position 3 gives "PK 7_00003". Padding makes position 2 sort before
                    ' 10, but only up to 99999.
                    Dim ZapisPozycje_dictionary As Dictionary(Of String, JK_JPK_KR_Class.KontoZapisPozycje_Class) = New Dictionary(Of String, JK_JPK_KR_Class.KontoZapisPozycje_Class)
                    For Each ZapisPozycja In JK_JPK_KR.KontoZapisPozycje
                        ' Add throws on a repeated entry and position pair. That is outside the
                        ' per-row Try, so the whole lines section ends with "Błąd!".
                        ZapisPozycje_dictionary.Add(ZapisPozycja.NrZapisu & "_" & Format(ZapisPozycja.LpZapisu, "00000"), ZapisPozycja)
                    Next
                    ' Sorts by key and rebuilds the dictionary; the loop below numbers rows in the
                    ' order it enumerates.
                    ZapisPozycje_dictionary = ZapisPozycje_dictionary.OrderBy(Function(entry) entry.Key).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)

                    ' Same reset as for the headers: empty the lines table, then read it back only
                    ' for its columns.
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK", False, 0)
                    Dim dt_zk As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_ZK", "", "", False, 0)
                    My.Application.DoEvents()
                    Dim i_zk As Integer = 0
                    Dim i_zk_all As Integer = ZapisPozycje_dictionary.Count

                    Using sqlpolaczenie As New SqlClient.SqlConnection(ConnectionString)
                        sqlpolaczenie.Open()
                        Dim SqlCommand_ZK As New SqlClient.SqlCommand("", sqlpolaczenie)
                        Dim SQL_ZK As String = ""
                        Dim Licznik_SQL_ZK As Integer = 0
                        Dim wiersz_ZK As DataRow
                        dt_zk.BeginLoadData()
                        For Each element In ZapisPozycje_dictionary
                            Try
                                ZapisPozycja = element.Value
                                wiersz_ZK = dt_zk.NewRow
                                i_zk += 1
                                Form1.TSL_Status.Text = "Wczytuję zapis pozycji " & i_zk & " z " & i_zk_all
                                ' Lp follows the sorted order, starting at 1.
                                wiersz_ZK("Lp") = i_zk
                                wiersz_ZK("LpZapisu") = ZapisPozycja.LpZapisu
                                wiersz_ZK("NrZapisu") = ZapisPozycja.NrZapisu
                                ' Appending "" turns a Nothing code into an empty string, so the
                                ' emptiness checks below work.
                                wiersz_ZK("KodKontaWinien") = ZapisPozycja.KodKontaWinien & ""
                                wiersz_ZK("KwotaWinien") = ZapisPozycja.KwotaWinien
                                wiersz_ZK("KwotaWinienWaluta") = ZapisPozycja.KwotaWinienWaluta
                                wiersz_ZK("KodWalutyWinien") = ZapisPozycja.KodWalutyWinien
                                wiersz_ZK("OpisZapisuWinien") = ZapisPozycja.OpisZapisuWinien
                                wiersz_ZK("KodKontaMa") = ZapisPozycja.KodKontaMa & ""
                                wiersz_ZK("KwotaMa") = ZapisPozycja.KwotaMa
                                wiersz_ZK("KwotaMaWaluta") = ZapisPozycja.KwotaMaWaluta
                                wiersz_ZK("KodWalutyMa") = ZapisPozycja.KodWalutyMa
                                wiersz_ZK("OpisZapisuMa") = ZapisPozycja.OpisZapisuMa

                                'sprawdzmimy czy znajdziemy Konto 
                                Dim znalezioneKonta() As DataRow
                                ' Status is 0 when every non-empty code matches an account
                                ' exactly, 1 when a code has no account in the selected period,
                                ' and 2 when a match's trimmed, uppercased number still differs
                                ' from the code.
                                Dim Status As Integer = 0
                                If Not wiersz_ZK("KodKontaWinien").ToString.Trim.ToUpper = "" Then
                                    ' DataTable.Select compares case-insensitively by default.
                                    ' Quotes in the code are doubled so the filter expression
                                    ' stays valid.
                                    znalezioneKonta = dt_kpk.Select(" Acc_Numer = '" & ZapisPozycja.KodKontaWinien.ToUpper.Replace("'", "''") & "' ")
                                    If znalezioneKonta.Length > 0 Then
                                        If Not wiersz_ZK("KodKontaWinien").ToString.Trim.ToUpper = "" And Not wiersz_ZK("KodKontaWinien").ToString.Trim.ToUpper = znalezioneKonta(0)("Acc_Numer").ToString.Trim.ToUpper Then
                                            Status = 2
                                        End If
                                        ' The matched account number is added on a new line in the
                                        ' same column, and this combined text is what the INSERT
                                        ' stores, e.g. "201-1" becomes "201-1" + CRLF + "201-1".
                                        wiersz_ZK("KodKontaWinien") = wiersz_ZK("KodKontaWinien") & vbCrLf & znalezioneKonta(0)("Acc_Numer")
                                    Else
                                        ' No account in the selected period matches this code.
                                        Status = JK_MAX(1, Status)
                                    End If
                                End If

                                ' The credit-side code goes through the same lookup, so either
                                ' side can set the status.
                                If Not wiersz_ZK("KodKontaMa").ToString.Trim.ToUpper = "" Then
                                    znalezioneKonta = dt_kpk.Select(" Acc_Numer = '" & ZapisPozycja.KodKontaMa.ToUpper.Replace("'", "''") & "' ")
                                    If znalezioneKonta.Length > 0 Then
                                        If Not wiersz_ZK("KodKontaMa").ToString.Trim.ToUpper = "" And Not wiersz_ZK("KodKontaMa").ToString.Trim.ToUpper = znalezioneKonta(0)("Acc_Numer").ToString.Trim.ToUpper Then
                                            Status = 2
                                        End If
                                        wiersz_ZK("KodKontaMa") = wiersz_ZK("KodKontaMa") & vbCrLf & znalezioneKonta(0)("Acc_Numer")
                                    Else
                                        Status = JK_MAX(1, Status)
                                    End If
                                End If
                                'ściągnięcie Image
                                Select Case Status
                                    ' Picks the row image from Status: warning for 2, bell for 1,
                                    ' OK otherwise. The image is set only on the row; the INSERT
                                    ' below does not list this column.
                                    Case 2
                                        wiersz_ZK("Image") = pImageByteArray_Uwaga
                                    Case 1
                                        wiersz_ZK("Image") = pImageByteArray_Dzwonek
                                    Case Else
                                        wiersz_ZK("Image") = pImageByteArray_OK
                                End Select

                                SQL_ZK &= vbCrLf & "INSERT INTO dbo.JK_JPK_KR_ZK (  Lp, LpZapisu, NrZapisu, KodKontaWinien, KwotaWinien, KwotaWinienWaluta, KodWalutyWinien, OpisZapisuWinien, KodKontaMa, KwotaMa, KwotaMaWaluta, KodWalutyMa, OpisZapisuMa) "
                                ' LpZapisu and the four amounts go in unquoted with the decimal
                                ' comma turned into a dot. Texts have their quotes doubled.
                                SQL_ZK &= " VALUES(  '" & wiersz_ZK("Lp") & "'," & wiersz_ZK("LpZapisu").ToString.Replace(",", ".") & "," & "'" & wiersz_ZK("NrZapisu").ToString.Replace("'", "''") & "'," & "'" & wiersz_ZK("KodKontaWinien").ToString.Replace("'", "''") & "'," & wiersz_ZK("KwotaWinien").ToString.Replace(",", ".") & "," & wiersz_ZK("KwotaWinienWaluta").ToString.Replace(",", ".") & "," & "'" & wiersz_ZK("KodWalutyWinien").ToString.Replace("'", "''") & "'," & "'" & wiersz_ZK("OpisZapisuWinien").ToString.Replace("'", "''") & "'," & "'" & wiersz_ZK("KodKontaMa").ToString.Replace("'", "''") & "'," & wiersz_ZK("KwotaMa").ToString.Replace(",", ".") & "," & wiersz_ZK("KwotaMaWaluta").ToString.Replace(",", ".") & "," & "'" & wiersz_ZK("KodWalutyMa").ToString.Replace("'", "''") & "'," & "'" & wiersz_ZK("OpisZapisuMa").ToString.Replace("'", "''") & "'" & " )"
                                Licznik_SQL_ZK += 1

                                ' Batches here hold 50 statements, e.g. 120 lines go out as 50,
                                ' 50, then 20 in the flush after the loop. The text is cleared
                                ' before execution, as for the headers.
                                If Licznik_SQL_ZK >= 50 Then
                                    SqlCommand_ZK.CommandText = SQL_ZK
                                    SQL_ZK = ""
                                    Licznik_SQL_ZK = 0
                                    SqlCommand_ZK.ExecuteScalar()
                                End If

                            Catch ex As Exception
                                oo()
                                LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK) => " & ex.Message, "", "Ścieżka do plików LOG")
                                Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK) => " & ex.Message, False, "", False, False)
                            End Try
                            ' With the threshold at 50, DoEvents runs on every 52nd row once the
                            ' shared counter cycles from 0.
                            If Licznik_Application_DoEvents > 50 Then My.Application.DoEvents() : Licznik_Application_DoEvents = 0 Else Licznik_Application_DoEvents += 1
                        Next
                        ' Sends the rest; nothing is sent when the last batch was exactly full.
                        If Licznik_SQL_ZK > 0 Then
                            SqlCommand_ZK.CommandText = SQL_ZK
                            SqlCommand_ZK.ExecuteScalar()
                        End If
                        dt_zk.EndLoadData()
                        dt_zk.AcceptChanges()

                    End Using


                    ' Shows the line grid, resumes painting and asks the wrapper to refresh it.
                    Form1.DGV_ZK.Visible = True
                    SendMessage(Form1.DGV_ZK.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TSL_Status.Text = ""
                    My.Application.DoEvents()
                    JKDGV_ZK.Odswiez_DGV(True, Nothing, False)
                    ' This is the only place the success message is set.
                    ret_message = "Wczytano."
                Catch ex As Exception
                    LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK) => " & ex.Message, False, "", False, False)
                    ret_message = "Błąd!"
                    Return ret_message
                End Try
            End If
        End If


        ' Shows the container again; this is reached only when neither section returned early.
        Form1.SplitContainer1.Visible = True
        My.Application.DoEvents()

        ' The progress bar is hidden only on this path; early error returns leave it visible.
        Form1.TS_ProgressBar.Visible = False
        Return ret_message
    End Function

    Sub Odswiez_ZK()

    End Sub


End Module
