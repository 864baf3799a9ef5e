Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Struktury
Imports JK_Bibliotekax_4.Form_Pusta
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports System.Text

''' <summary>
''' Loads the imported journal headers, then the journal line items, into SQL Server staging tables,
''' and refreshes both grids. The two parts run one after the other on the UI thread.
''' </summary>
Module ZapisyKsiegowe
    Public JKDGV_ZK As JKDGV_Class
    Public JKDGV_ZK_Nag As JKDGV_Class

    ''' <summary>
    ''' Returns "Wczytano." only after the line items load. If there are no line items it returns
    ''' "Brak danych.", even when headers were loaded. An outer failure returns "Błąd!" at once,
    ''' which leaves the grids and split container hidden.
    ''' </summary>
    Function Wczytaj_ZK() As String
        Dim ret_message As String = "Brak danych."
        Dim ci As String = ""
        Dim bazadanych As String = ""
        Dim serwer As String = ""

        ' Takes everything after "Initial Catalog=" in Connection_Baza. The connection string must
        ' contain that text, because InStr returns 0 without it and Mid then throws.
        bazadanych = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        serwer = bazadanych
        ' Keeps the part up to the first ";". For "Initial Catalog=Db1;User ID=x" the result is
        ' "Db1".
        bazadanych = serwer.Split(";")(0)
        ' Builds a separate connection: the database comes from Connection_Baza, while the server,
        ' credentials and timeout come from the _Serwer settings.
        ci = "Data Source=" & _Serwer & ";Initial Catalog=" & bazadanych & ";" & IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout

        Form1.DGV_ZK.Visible = False
        Form1.DGV_ZK_Nag.Visible = False
        Form1.SplitContainer1.Visible = False
        ' Lets the hidden grids repaint before the long load starts.
        My.Application.DoEvents()


        'ZAPIS-Y KSIĘGOWE    NAGŁÓWEK... NAGŁÓWEK ZAPISU W DZIENNIKU OPERACJI KSIĘGOWEJ
        If Not IsNothing(JK_JPK_KR.KontaZapisyNag) Then
            If JK_JPK_KR.KontaZapisyNag.Count > 0 Then
                Try
                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych..."
                    My.Application.DoEvents()

                    SendMessage(Form1.DGV_ZK_Nag.Handle, WM_SETREDRAW, 0, 0)
                    My.Application.DoEvents()

                    Dim i2zk As Integer = 0
                    Dim NieWczytanychzapisyNag As New List(Of JK_JPK_KR_Class.KontoZapisNag_Class)
                    Dim NieWczytanychzapisyNag_lista As JK_JPK_KR_Class.KontoZapisNag_Class = Nothing
                    For Each NieWczytanychzapisyNag_lista In JK_JPK_KR.KontaZapisyNag
                        NieWczytanychzapisyNag.Add(NieWczytanychzapisyNag_lista)
                    Next

                    ' Empties the whole staging table, so any earlier import is discarded before
                    ' this one is written.
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK_Nag", False, 0)
                    ' Read after the delete, so the table is empty. It only supplies the column
                    ' layout for NewRow. Rows are never added to it.
                    Dim dt_zkn As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_ZK_Nag", "", "", False, 0)
                    My.Application.DoEvents()
                    Dim i_zkn As Integer = 0
                    Dim i_zkn_all As Integer = NieWczytanychzapisyNag.Count
                    Using sqlpolaczenie5 As New SqlClient.SqlConnection(ci)
                        sqlpolaczenie5.Open()
                        Dim SqlCommand5 As New SqlClient.SqlCommand("", sqlpolaczenie5)
                        Dim stringb5 As New Text.StringBuilder
                        Dim sbint5 As Integer = 0
                        Dim row5 As DataRow
                        dt_zkn.BeginLoadData()
                        For Each lista5 In NieWczytanychzapisyNag
                            Try
                                NieWczytanychzapisyNag_lista = lista5
                                row5 = dt_zkn.NewRow
                                i_zkn += 1
                                Form1.TSL_Status.Text = "Wczytuję zapis nagłówka " & i_zkn & " z " & i_zkn_all
                                ' Lp is a 1-based counter in list order. It also advances for
                                ' headers whose insert fails.
                                row5("Lp") = i_zkn
                                row5("LpZapisuDziennika") = NieWczytanychzapisyNag_lista.LpZapisuDziennika
                                row5("NrZapisuDziennika") = NieWczytanychzapisyNag_lista.NrZapisuDziennika
                                row5("OpisDziennika") = NieWczytanychzapisyNag_lista.OpisDziennika
                                row5("NrDowoduKsiegowego") = NieWczytanychzapisyNag_lista.NrDowoduKsiegowego
                                row5("RodzajDowodu") = NieWczytanychzapisyNag_lista.RodzajDowodu
                                row5("DataOperacji") = NieWczytanychzapisyNag_lista.DataOperacji
                                row5("DataDowodu") = NieWczytanychzapisyNag_lista.DataDowodu
                                row5("DataKsiegowania") = NieWczytanychzapisyNag_lista.DataKsiegowania
                                row5("DziennikKwotaOperacji") = NieWczytanychzapisyNag_lista.DziennikKwotaOperacji
                                row5("OpisOperacji") = NieWczytanychzapisyNag_lista.OpisOperacji
                                row5("KodOperatora") = NieWczytanychzapisyNag_lista.KodOperatora
                                i2zk = 0
                                Select Case i2zk
                                    Case 2
                                    Case 1
                                End Select
                                stringb5.Append(vbCrLf & "INSERT INTO dbo.JK_JPK_KR_ZK_Nag (  Lp, LpZapisuDziennika, NrZapisuDziennika, OpisDziennika, NrDowoduKsiegowego, RodzajDowodu, DataOperacji, DataDowodu, DataKsiegowania, DziennikKwotaOperacji, OpisOperacji, KodOperatora) ")
                                ' Text values double their single quotes. Dates go out as
                                ' yyyy-MM-dd. The amount is unquoted, with its comma turned into a
                                ' dot, so "1234,56" becomes 1234.56.
                                stringb5.Append(" VALUES( '" & row5("Lp") & "'," & "'" & row5("LpZapisuDziennika").ToString.Replace("'", "''") & "'," & "'" & row5("NrZapisuDziennika").ToString.Replace("'", "''") & "'," & "'" & row5("OpisDziennika").ToString.Replace("'", "''") & "'," & "'" & row5("NrDowoduKsiegowego").ToString.Replace("'", "''") & "'," & "'" & row5("RodzajDowodu").ToString.Replace("'", "''") & "'," & "'" & Format(row5("DataOperacji"), "yyyy-MM-dd") & "'," & "'" & Format(row5("DataDowodu"), "yyyy-MM-dd") & "'," & "'" & Format(row5("DataKsiegowania"), "yyyy-MM-dd") & "'," & row5("DziennikKwotaOperacji").ToString.Replace(",", ".") & "," & "'" & row5("OpisOperacji").ToString.Replace("'", "''") & "'," & "'" & row5("KodOperatora").ToString.Replace("'", "''") & "'" & " )")
                                sbint5 += 1
                                ' Sends 100 INSERT statements as one command. For example, 250
                                ' headers go out as 100, 100, then 50 in the flush after the loop.
                                ' The batch is cleared before it runs, so a failing batch is not
                                ' sent again with the next rows.
                                If sbint5 >= 100 Then
                                    SqlCommand5.CommandText = stringb5.ToString
                                    stringb5 = New Text.StringBuilder
                                    sbint5 = 0
                                    SqlCommand5.ExecuteScalar()
                                End If
                            Catch ex As Exception
                                oo()
                                LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK_Nag) => " & ex.Message, "", "Ścieżka do plików LOG")
                                Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK_Nag) => " & ex.Message, False, "", False, False)
                            End Try
                            ' Pumps messages only about every 101 rows. Status text set in between
                            ' is not repainted until then.
                            If Licznik_Application_DoEvents > 100 Then My.Application.DoEvents() : Licznik_Application_DoEvents = 0 Else Licznik_Application_DoEvents += 1
                        Next
                        ' Sends the last partial batch.
                        If sbint5 > 0 Then
                            SqlCommand5.CommandText = stringb5.ToString
                            SqlCommand5.ExecuteScalar()
                        End If
                        dt_zkn.EndLoadData()
                        dt_zkn.AcceptChanges()
                    End Using


                    Form1.DGV_ZK_Nag.Visible = True
                    SendMessage(Form1.DGV_ZK_Nag.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TSL_Status.Text = ""
                    My.Application.DoEvents()
                    JKDGV_ZK_Nag.Odswiez_DGV(True, Nothing, False)


                Catch ex As Exception
                    LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK_Nag) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK_Nag) => " & ex.Message, False, "", False, False)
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
                    Dim i3zk As Integer = 0
                    Dim ZapisPozycje_lista3 As JK_JPK_KR_Class.KontoZapisPozycje_Class = Nothing
                    Dim ZapisPozycje_dictionary3 As Dictionary(Of String, JK_JPK_KR_Class.KontoZapisPozycje_Class) = New Dictionary(Of String, JK_JPK_KR_Class.KontoZapisPozycje_Class)
                    For Each ZapisPozycje_lista3 In JK_JPK_KR.KontoZapisPozycje
                        ' The key is NrZapisu plus LpZapisu padded to 5 digits, so "X_00002" sorts
                        ' before "X_00010". A duplicate key throws and ends the line-item load
                        ' with "Błąd!". An LpZapisu above 99999 gets more digits and no longer
                        ' sorts in number order.
                        ZapisPozycje_dictionary3.Add(ZapisPozycje_lista3.NrZapisu & "_" & Format(ZapisPozycje_lista3.LpZapisu, "00000"), ZapisPozycje_lista3)
                    Next
                    ' Sorts by key and rebuilds the dictionary. The insert loop walks it in that
                    ' sorted order, which sets Lp.
                    ZapisPozycje_dictionary3 = ZapisPozycje_dictionary3.OrderBy(Function(entry) entry.Key).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)

                    ' Empties the whole line-item staging table before loading.
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK", False, 0)
                    Dim dt_zk As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_ZK", "", "", False, 0)
                    My.Application.DoEvents()
                    Dim i_zk As Integer = 0
                    Dim i_zk_all As Integer = ZapisPozycje_dictionary3.Count

                    Using sqlpolaczenie As New SqlClient.SqlConnection(ci)
                        sqlpolaczenie.Open()
                        Dim SqlCommand4 As New SqlClient.SqlCommand("", sqlpolaczenie)
                        Dim cc0 As String = ""
                        Dim sbint4 As Integer = 0
                        Dim row4 As DataRow
                        dt_zk.BeginLoadData()
                        For Each l3 In ZapisPozycje_dictionary3
                            Try
                                ZapisPozycje_lista3 = l3.Value
                                row4 = dt_zk.NewRow
                                i_zk += 1
                                Form1.TSL_Status.Text = "Wczytuję zapis pozycji " & i_zk & " z " & i_zk_all
                                row4("Lp") = i_zk
                                row4("LpZapisu") = ZapisPozycje_lista3.LpZapisu
                                row4("NrZapisu") = ZapisPozycje_lista3.NrZapisu
                                ' Appending "" turns Nothing into an empty string, so the Trim
                                ' checks below do not fail.
                                row4("KodKontaWinien") = ZapisPozycje_lista3.KodKontaWinien & ""
                                row4("KwotaWinien") = ZapisPozycje_lista3.KwotaWinien
                                row4("KwotaWinienWaluta") = ZapisPozycje_lista3.KwotaWinienWaluta
                                row4("KodWalutyWinien") = ZapisPozycje_lista3.KodWalutyWinien
                                row4("OpisZapisuWinien") = ZapisPozycje_lista3.OpisZapisuWinien
                                row4("KodKontaMa") = ZapisPozycje_lista3.KodKontaMa & ""
                                row4("KwotaMa") = ZapisPozycje_lista3.KwotaMa
                                row4("KwotaMaWaluta") = ZapisPozycje_lista3.KwotaMaWaluta
                                row4("KodWalutyMa") = ZapisPozycje_lista3.KodWalutyMa
                                row4("OpisZapisuMa") = ZapisPozycje_lista3.OpisZapisuMa

                                'sprawdzmimy czy znajdziemy Konto 
                                Dim kpr() As DataRow
                                ' Status: 0 means both accounts were found and match. 1 goes
                                ' through JK_MAX when an account is not in the chart. 2 is set
                                ' directly when the found Acc_Numer differs from the code after
                                ' Trim and ToUpper.
                                Dim myprz_0 As Integer = 0
                                If Not row4("KodKontaWinien").ToString.Trim.ToUpper = "" Then
                                    kpr = dt_kpk.Select(" Acc_Numer = '" & ZapisPozycje_lista3.KodKontaWinien.ToUpper.Replace("'", "''") & "' ")
                                    If kpr.Length > 0 Then
                                        If Not row4("KodKontaWinien").ToString.Trim.ToUpper = "" And Not row4("KodKontaWinien").ToString.Trim.ToUpper = kpr(0)("Acc_Numer").ToString.Trim.ToUpper Then
                                            myprz_0 = 2
                                        End If
                                        ' Puts the ERP account on a new line of the same cell, and
                                        ' this combined text is what gets inserted. For example,
                                        ' "201-1" becomes "201-1" CRLF "201-1".
                                        row4("KodKontaWinien") = row4("KodKontaWinien") & vbCrLf & kpr(0)("Acc_Numer")
                                    Else
                                        myprz_0 = JK_MAX(1, myprz_0)
                                    End If
                                End If

                                If Not row4("KodKontaMa").ToString.Trim.ToUpper = "" Then
                                    kpr = dt_kpk.Select(" Acc_Numer = '" & ZapisPozycje_lista3.KodKontaMa.ToUpper.Replace("'", "''") & "' ")
                                    If kpr.Length > 0 Then
                                        If Not row4("KodKontaMa").ToString.Trim.ToUpper = "" And Not row4("KodKontaMa").ToString.Trim.ToUpper = kpr(0)("Acc_Numer").ToString.Trim.ToUpper Then
                                            myprz_0 = 2
                                        End If
                                        ' Same as for the debit side: the Ma cell keeps the
                                        ' imported code with the ERP account on a second line.
                                        row4("KodKontaMa") = row4("KodKontaMa") & vbCrLf & kpr(0)("Acc_Numer")
                                    Else
                                        myprz_0 = JK_MAX(1, myprz_0)
                                    End If
                                End If
                                'ściągnięcie Image
                                Select Case myprz_0
                                    Case 2
                                        row4("Image") = pImageByteArray_Uwaga
                                    Case 1
                                        row4("Image") = pImageByteArray_Dzwonek
                                    Case Else
                                        row4("Image") = pImageByteArray_OK
                                End Select

                                Dim ddata(row4("Image").Length - 1) As Byte
                                ddata = row4("Image")

                                cc0 &= vbCrLf & "INSERT INTO dbo.JK_JPK_KR_ZK (  Lp, LpZapisu, NrZapisu, KodKontaWinien, KwotaWinien, KwotaWinienWaluta, KodWalutyWinien, OpisZapisuWinien, KodKontaMa, KwotaMa, KwotaMaWaluta, KodWalutyMa, OpisZapisuMa) "
                                ' LpZapisu and the four amounts go in unquoted, with commas turned
                                ' into dots. Text values double their single quotes.
                                cc0 &= " VALUES(  '" & row4("Lp") & "'," & row4("LpZapisu").ToString.Replace(",", ".") & "," & "'" & row4("NrZapisu").ToString.Replace("'", "''") & "'," & "'" & row4("KodKontaWinien").ToString.Replace("'", "''") & "'," & row4("KwotaWinien").ToString.Replace(",", ".") & "," & row4("KwotaWinienWaluta").ToString.Replace(",", ".") & "," & "'" & row4("KodWalutyWinien").ToString.Replace("'", "''") & "'," & "'" & row4("OpisZapisuWinien").ToString.Replace("'", "''") & "'," & "'" & row4("KodKontaMa").ToString.Replace("'", "''") & "'," & row4("KwotaMa").ToString.Replace(",", ".") & "," & row4("KwotaMaWaluta").ToString.Replace(",", ".") & "," & "'" & row4("KodWalutyMa").ToString.Replace("'", "''") & "'," & "'" & row4("OpisZapisuMa").ToString.Replace("'", "''") & "'" & " )"
                                sbint4 += 1

                                ' Line items are sent 50 statements per command.
                                If sbint4 >= 50 Then
                                    SqlCommand4.CommandText = cc0
                                    cc0 = ""
                                    sbint4 = 0
                                    SqlCommand4.ExecuteScalar()
                                End If

                            Catch ex As Exception
                                oo()
                                LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK) => " & ex.Message, "", "Ścieżka do plików LOG")
                                Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK) => " & ex.Message, False, "", False, False)
                            End Try
                            ' Pumps messages about every 51 rows, using the same module-level
                            ' counter as the header loop.
                            If Licznik_Application_DoEvents > 50 Then My.Application.DoEvents() : Licznik_Application_DoEvents = 0 Else Licznik_Application_DoEvents += 1
                        Next
                        ' Sends the remaining statements that did not fill a batch of 50.
                        If sbint4 > 0 Then
                            SqlCommand4.CommandText = cc0
                            SqlCommand4.ExecuteScalar()
                        End If
                        dt_zk.EndLoadData()
                        dt_zk.AcceptChanges()

                    End Using


                    Form1.DGV_ZK.Visible = True
                    ' Turns redraw back on for the line-item grid before it is refreshed from the
                    ' staging table.
                    SendMessage(Form1.DGV_ZK.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TSL_Status.Text = ""
                    My.Application.DoEvents()
                    JKDGV_ZK.Odswiez_DGV(True, Nothing, False)
                    ret_message = "Wczytano."
                Catch ex As Exception
                    LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_ZK) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_ZK) => " & ex.Message, False, "", False, False)
                    ret_message = "Błąd!"
                    Return ret_message
                End Try
            End If
        End If


        ' Shows the split container only on the paths that do not return early.
        Form1.SplitContainer1.Visible = True
        My.Application.DoEvents()

        Form1.TS_ProgressBar.Visible = False
        Return ret_message
    End Function

    Sub Odswiez_ZK()

    End Sub


End Module
