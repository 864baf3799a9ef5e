' Loads the account entries held in JK_JPK_KR.ZOiSy into the SQL table dbo.JK_JPK_KR_OiS and shows
' them in Form1's DGV_OiS grid, then rates each grid row by its account name text. Wczytaj_OiS_New
' empties the table, sorts the entries by account code, and sends INSERT statements in batches
' over its own connection. That connection is built from the current database name and the shared
' server settings. The grid stays hidden and frozen during the load and is refreshed through
' JKDGV_OiS at the end. Odswiez_OiS reads whatever DataTable is bound to the grid.
Imports System.Data
Imports System.Data.SqlClient
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Tabele

Module OiS

    ''' <summary>
    ''' Grid helper used at the end of Wczytaj_OiS_New to redraw DGV_OiS. If it is Nothing at that
    ''' point, the call throws inside the outer Try and the load reports "Błąd!".
    ''' </summary>
    Public JKDGV_OiS As JKDGV_Class

    ''' <summary>
    ''' Wczytaj_OiS_New()
    ''' </summary>
    Public Function Wczytaj_OiS_New() As String
        ' There are three possible results. This text stays when ZOiSy is Nothing or empty,
        ' "Wczytano." is returned on success, and "Błąd!" is returned after any error caught by
        ' the outer Try.
        Dim tekst_wynikowy As String = "Brak danych."

        If IsNothing(JK_JPK_KR.ZOiSy) = False Then

            Dim lp As Integer

            Dim ZOiSy_Dictionary As Dictionary(Of String, JK_Struktury.JK_JPK_KR_Class.ZOiS)
            Dim NowyWiersz As DataRow
            Dim DataTable_Konta As DataTable
            Dim DataTable_JK_JPK_KR_OiS As DataTable

            Dim ZOiS_Kwoty As JK_Struktury.JK_JPK_KR_Class.ZOiS


            If JK_JPK_KR.ZOiSy.Count > 0 Then

                Try

                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych..."

                    ' The grid is hidden before the bulk load so that it does not repaint for
                    ' every change, and it is shown again on both the success path and the error
                    ' path.
                    Form1.DGV_OiS.Visible = False
                    My.Application.DoEvents()

                    'Wyłącz odświeżanie
                    Form_Pusta.SendMessage(Form1.DGV_OiS.Handle, WM_SETREDRAW, False, Nothing)

                    DataTable_Konta = Tabela_Select("Acc_Numer, Acc_Nazwa, Acc_Rozrachunkowe, Acc_Slownik, Acc_TypKonta", "cdn.Konta", " Acc_OObId = " & Form1.ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
                    My.Application.DoEvents()

                    ' Add throws on a duplicate or Nothing KodKonta. That exception ends in the
                    ' outer Catch, so one repeated account code aborts the whole load before any
                    ' insert runs.
                    ZOiSy_Dictionary = New Dictionary(Of String, JK_Struktury.JK_JPK_KR_Class.ZOiS)
                    ZOiS_Kwoty = Nothing
                    For Each ZOiS_Kwoty In JK_JPK_KR.ZOiSy
                        ZOiSy_Dictionary.Add(ZOiS_Kwoty.KodKonta, ZOiS_Kwoty)
                    Next

                    ' The entries are re-keyed in account-code order, and the insert loop numbers
                    ' rows in the order it enumerates them. For example, codes "201", "100" get Lp
                    ' 1 for "100" and Lp 2 for "201".
                    ZOiSy_Dictionary = ZOiSy_Dictionary.OrderBy(Function(entry) entry.Key).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)

                    ' Old rows are removed first, so the table holds only the current load and
                    ' reloading does not duplicate rows.
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_OiS", False, 0)

                    ' The table is read after the delete, so this returns only its column layout,
                    ' which NewRow then uses to build each row.
                    DataTable_JK_JPK_KR_OiS = Tabela_Select("*", "dbo.JK_JPK_KR_OiS", "", "", False, 0)
                    My.Application.DoEvents()
                    Dim Ilosc_Wierszy As Integer = ZOiSy_Dictionary.Count
                    lp = 0

                    Dim Connection_String As String = ""
                    Dim strbaza As String = ""

                    ' The database name is the text after "Initial Catalog=" up to the next
                    ' semicolon. For example, "...;Initial Catalog=Firma;User ID=x" gives "Firma".
                    ' If the key is missing, InStr returns 0 and Mid throws, which leads to the
                    ' outer Catch.
                    strbaza = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    strbaza = strbaza.Split(";")(0)
                    ' IIf returns Object, hence ToString. Either integrated security or the stored
                    ' user and password is appended, and the shared command-timeout value is
                    ' reused as the connection timeout.
                    Connection_String = "Data Source=" & _Serwer & ";Initial Catalog=" & strbaza & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout


                    Using SqlConnection_KR_ZOiS As New SqlConnection(Connection_String)
                        SqlConnection_KR_ZOiS.Open()
                        Dim SqlCommand_KR_ZOiS As SqlCommand = New SqlCommand("", SqlConnection_KR_ZOiS)

                        Dim strSQL_Full As New System.Text.StringBuilder()
                        Dim strSQL_Licznik As Integer = 0

                        DataTable_JK_JPK_KR_OiS.BeginLoadData()

                        For Each entry As KeyValuePair(Of String, JK_Struktury.JK_JPK_KR_Class.ZOiS) In ZOiSy_Dictionary

                            ' Errors for a single row are logged here and the loop moves on, so
                            ' one bad entry does not stop the rest of the load.
                            Try

                                ZOiS_Kwoty = entry.Value

                                NowyWiersz = DataTable_JK_JPK_KR_OiS.NewRow
                                lp = lp + 1

                                NowyWiersz("Lp") = lp
                                Form1.TSL_Status.Text = "Wczytuję OiS " & lp & " z " & Ilosc_Wierszy

                                NowyWiersz("Numer_konta") = ZOiS_Kwoty.KodKonta & ""

                                NowyWiersz("Nazwa_konta") = ZOiS_Kwoty.OpisKonta
                                NowyWiersz("BilansOtwarciaWinien") = ZOiS_Kwoty.BilansOtwarciaWinien
                                NowyWiersz("BilansOtwarciaMa") = ZOiS_Kwoty.BilansOtwarciaMa

                                NowyWiersz("ObrotyWinien") = ZOiS_Kwoty.ObrotyWinien
                                NowyWiersz("ObrotyMa") = ZOiS_Kwoty.ObrotyMa

                                NowyWiersz("ObrotyWinienNarastajaco") = ZOiS_Kwoty.ObrotyWinienNarast
                                NowyWiersz("ObrotyMaNarastajaco") = ZOiS_Kwoty.ObrotyMaNarast

                                NowyWiersz("SaldoWinien") = ZOiS_Kwoty.SaldoWinien
                                NowyWiersz("SaldoMa") = ZOiS_Kwoty.SaldoMa

                                strSQL_Full.Append(vbNewLine & "INSERT INTO dbo.JK_JPK_KR_OiS (  Lp, Numer_konta, Nazwa_konta, BilansOtwarciaWinien, BilansOtwarciaMa, ObrotyWinien, ObrotyMa, ObrotyWinienNarastajaco, ObrotyMaNarastajaco, SaldoWinien, SaldoMa) ")
                                ' Single quotes in text are doubled to stay inside the SQL string
                                ' literal. Decimal commas become dots because ToString can format
                                ' amounts like 12,5 under a comma-decimal culture, and SQL would
                                ' read that as two values.
                                strSQL_Full.Append(" VALUES(  '" & NowyWiersz("Lp") & "'," & "'" & NowyWiersz("Numer_konta").ToString.Replace("'", "''") & "'," &
                                                   "'" & NowyWiersz("Nazwa_konta").ToString.Replace("'", "''") & "'," &
                                                   NowyWiersz("BilansOtwarciaWinien").ToString.Replace(",", ".") & "," &
                                                   NowyWiersz("BilansOtwarciaMa").ToString.Replace(",", ".") & "," &
                                                   NowyWiersz("ObrotyWinien").ToString.Replace(",", ".") & "," &
                                                   NowyWiersz("ObrotyMa").ToString.Replace(",", ".") & "," &
                                                   NowyWiersz("ObrotyWinienNarastajaco").ToString.Replace(",", ".") & "," &
                                                   NowyWiersz("ObrotyMaNarastajaco").ToString.Replace(",", ".") & "," &
                                                   NowyWiersz("SaldoWinien").ToString.Replace(",", ".") & "," &
                                                   NowyWiersz("SaldoMa").ToString.Replace(",", ".") &
                                                   " )")

                                strSQL_Licznik += 1

                                ' Inserts go to the server in batches of 100 statements per
                                ' command. For example, 250 accounts run as 100 + 100, and the
                                ' remaining 50 are sent after the loop.
                                ' The batch is cleared before it runs, so a failing batch is not
                                ' sent again with the next rows.
                                If strSQL_Licznik >= 100 Then
                                    SqlCommand_KR_ZOiS.CommandText = strSQL_Full.ToString
                                    strSQL_Full = New System.Text.StringBuilder()
                                    strSQL_Licznik = 0
                                    SqlCommand_KR_ZOiS.ExecuteScalar()
                                End If

                            Catch ex As Exception
                                Application_StartupPath()
                                LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_OiS) => " & ex.Message, "", "Ścieżka do plików LOG")
                                Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_OiS) => " & ex.Message, False, "", False, False)
                            End Try


                            ' The shared counter lets the UI process messages roughly every
                            ' hundred rows, so the status label updates without the cost of
                            ' DoEvents on every row.
                            If Licznik_Application_DoEvents > 100 Then
                                My.Application.DoEvents()
                                Licznik_Application_DoEvents = 0
                            Else
                                Licznik_Application_DoEvents = Licznik_Application_DoEvents + 1
                            End If

                        Next


                        ' The last partial batch is sent here. It is outside the per-row Try, so a
                        ' failure here goes to the outer Catch and the result is "Błąd!".
                        If strSQL_Licznik > 0 Then
                            SqlCommand_KR_ZOiS.CommandText = strSQL_Full.ToString
                            SqlCommand_KR_ZOiS.ExecuteScalar()
                        End If

                        DataTable_JK_JPK_KR_OiS.EndLoadData()
                        DataTable_JK_JPK_KR_OiS.AcceptChanges()


                    End Using

                    Form1.DGV_OiS.Visible = True
                    Form_Pusta.SendMessage(Form1.DGV_OiS.Handle, WM_SETREDRAW, True, Nothing)

                    Form1.TSL_Status.Text = ""
                    My.Application.DoEvents()
                    ' The grid is refreshed only after redraw is switched back on, so it paints
                    ' the newly inserted data.
                    JKDGV_OiS.Odswiez_DGV(True, Nothing, False)

                    tekst_wynikowy = "Wczytano."


                Catch ex As Exception
                    LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_OiS) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_OiS) => " & ex.Message, False, "", False, False)
                    tekst_wynikowy = "Błąd!"
                    Form1.DGV_OiS.Visible = True
                    Form_Pusta.SendMessage(Form1.DGV_OiS.Handle, WM_SETREDRAW, True, Nothing)
                    Form1.TS_ProgressBar.Visible = False
                    Return tekst_wynikowy
                End Try

            End If
        End If
        Form1.TS_ProgressBar.Visible = False
        Return tekst_wynikowy
    End Function

    ''' <summary>
    ''' Odswiez_OiS
    ''' </summary>
    Public Sub Odswiez_OiS()
        Dim Status As Integer = 0
        Dim lines() As String
        ' DirectCast throws if the grid's DataSource is not a DataTable.
        Dim Tabela_OiS As DataTable = DirectCast(Form1.DGV_OiS.DataSource, DataTable)
        Dim Obrazek() As Byte

        For Each row As DataRow In Tabela_OiS.Rows
            Status = 0
            ' The account name is split on line breaks. The status compares the first and second
            ' lines, ignoring case and surrounding spaces.
            lines = JK_Split(row.Item("Nazwa_konta").ToString, vbNewLine, StringSplitOptions.None)
            If lines.Length > 1 Then
                ' If the lines differ and the second is not blank, the status is 2. For example,
                ' "Kasa" over "Bank" gives 2, while "Kasa" over " kasa" gives 0.
                If lines(0).Trim.ToUpper <> lines(1).Trim.ToUpper And lines(1).Trim <> "" Then
                    Status = 2
                ElseIf lines(0).Trim.ToUpper <> lines(1).Trim.ToUpper And lines(1).Trim = "" Then
                    Status = 1
                Else
                    Status = 0
                End If
            Else
                ' A single-line name combines 1 (non-blank) or 0 (blank) with the status just
                ' reset to 0, through JK_MAX.
                If lines(0).Trim.ToUpper <> "" Then
                    Status = CInt(JK_MAX(1, Status))
                Else
                    Status = CInt(JK_MAX(0, Status))
                End If
            End If

            ' The status picks one of three shared image byte arrays. The assignment makes Obrazek
            ' refer to that shared array itself, replacing the buffer that ReDim just sized.
            If Status = 2 Then
                ReDim Obrazek(pImageByteArray_Uwaga.Length - 1)
                Obrazek = pImageByteArray_Uwaga
            ElseIf Status = 1 Then
                ReDim Obrazek(pImageByteArray_Dzwonek.Length - 1)
                Obrazek = pImageByteArray_Dzwonek
            Else
                ReDim Obrazek(pImageByteArray_OK.Length - 1)
                Obrazek = pImageByteArray_OK
            End If
        Next
    End Sub


End Module
