' Fills the working table dbo.JK_JPK_KR_PlanKont with the chart of accounts from the loaded JPK_KR
' data and then refreshes the grid that shows it. Each account is paired with its cdn.Konta record
' for the accounting period chosen in Form1.ComboBox_OkresObrachunkowy. Wczytaj_PlanKont_New
' writes each compared field as two lines, the JPK value first and the database value after
' vbNewLine. It sends the rows as batched INSERT statements over a connection it builds itself.
' Odswiez_PlanKont reads those two-line cells back from the grid's DataTable and grades each row
' by how its lines differ. Both routines share the counter Licznik_Application_DoEvents to pump UI
' messages while they run.
Imports JK_Bibliotekax_4

Public Module PlanKont
    ''' <summary>
    ''' This module never assigns this object, so it must be set before Wczytaj_PlanKont_New calls
    ''' Odswiez_DGV on it, or the load ends in the error branch.
    ''' </summary>
    Public JKDGV_PlanKont As JKDGV_Class
    ''' <summary>
    ''' Returns "Brak danych." when there are no JPK accounts, "Wczytano." after a full load, and
    ''' "Błąd!" when an exception escapes the per-account handler; the progress bar is hidden on all
    ''' three paths.
    ''' </summary>
    Function Wczytaj_PlanKont_New() As String
        Dim C_Return As String = "Brak danych."

        If IsNothing(JK_JPK_KR.ZOiSy) = False Then
            If JK_JPK_KR.ZOiSy.Count > 0 Then
                Try
                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych..."

                    Form1.DGV_PlanKont.Visible = False
                    My.Application.DoEvents()
                    ' A wParam of 0 stops the grid from repainting while its data changes; both
                    ' the success path and the error branch turn it back on with -1, so any new
                    ' exit path must do the same.
                    Form_Pusta.SendMessage(Form1.DGV_PlanKont.Handle, WM_SETREDRAW, 0, 0)

                    ' Only accounts of the selected accounting period are read, once; the DataView
                    ' below filters this set for each JPK account instead of querying the database
                    ' per account.
                    Dim TKonta As DataTable = Tabela_Select("Acc_Numer, Acc_Nazwa, Acc_Rozrachunkowe, Acc_Slownik, Acc_TypKonta", "cdn.Konta", " Acc_OObId = " & CInt(Form1.ComboBox_OkresObrachunkowy.SelectedValue), "", False, 0)
                    Dim TKonta_DV As New DataView(TKonta)

                    My.Application.DoEvents()

                    Dim Jest As Boolean = False

                    'Przepisuję listę kont z JPK_KR bez powtórzeń - jak pojawia sie to samo - to dostanie nową nazwę i zmienia mi się kolejność - 
                    'sortując nazwami - powodując "kolejne" powtarzanie się kont.
                    Dim D_ZOiS As New Dictionary(Of String, JK_Struktury.JK_JPK_KR_Class.ZOiS)
                    Dim ZOiS_Temp As New JK_Struktury.JK_JPK_KR_Class.ZOiS

                    ' Keying by KodKonta makes a repeated account code throw in Add, which aborts
                    ' the whole load through the outer Catch with "Błąd!".
                    For Each IL_ZOiS In JK_JPK_KR.ZOiSy
                        D_ZOiS.Add(IL_ZOiS.KodKonta, IL_ZOiS)
                    Next

                    ' The dictionary is rebuilt from the key-sorted sequence so the loop visits
                    ' accounts by code and Lp follows that order: codes 201, 100, 130 become Lp 1
                    ' = 100, 2 = 130, 3 = 201.
                    D_ZOiS = D_ZOiS.OrderBy(Function(entry) entry.Key).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)

                    'Czyszczę Plan Kont
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PlanKont", False, 0)
                    'Pobieram pustą tabelę
                    Dim TPK As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_PlanKont", "", "", False, 0)

                    My.Application.DoEvents()

                    ' Licznik numbers the rows from 1 and also feeds the status text "Wczytuję
                    ' konto n z IleKont".
                    Dim IleKont As Integer = D_ZOiS.Count
                    Dim Licznik As Integer = 0

                    Dim Baza As String = ""
                    ' Only the database name is taken from Connection_Baza: for "...;Initial
                    ' Catalog=Ksiegi;User ID=x", Mid starts at the key, Replace drops it and Split
                    ' keeps "Ksiegi". Without the key, InStr gives 0, Mid throws, and the outer
                    ' Catch ends the load.
                    Baza = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    Baza = Baza.Split(";"c)(0)
                    ' Server, credentials and timeout come from module-level settings rather than
                    ' from Connection_Baza; _Serwer_SQL_CommandTimeout becomes the connection's
                    ' Connection Timeout.
                    Dim T_ConnectionString As String = "Data Source=" & _Serwer & ";Initial Catalog=" & Baza & ";" & IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout
                    Using Connection As New SqlClient.SqlConnection(T_ConnectionString)
                        Connection.Open()

                        ' One command is reused for every batch, and its text is replaced before
                        ' each run.
                        Dim Command As New SqlClient.SqlCommand("", Connection)
                        Dim SB As New Text.StringBuilder
                        Dim Licznik_TPK As Integer = 0

                        TPK.BeginLoadData()

                        For Each Konto In D_ZOiS
                            ' An exception for one account is logged and shown in the status form,
                            ' and the loop moves on to the next account; only the outer Catch
                            ' aborts the load.
                            Try
                                ZOiS_Temp = Konto.Value
                                ' Rows from NewRow are never added to TPK; the table supplies the
                                ' column layout and holds the values until they are written into
                                ' the SQL text.
                                Dim RowPK As DataRow = TPK.NewRow

                                Licznik += 1
                                RowPK("Lp") = Licznik

                                Form1.TSL_Status.Text = "Wczytuję konto " & Licznik & " z " & IleKont

                                RowPK("Numer_konta") = ZOiS_Temp.KodKonta
                                RowPK("Nazwa_konta") = ZOiS_Temp.OpisKonta

                                ' The JPK type "AktywaPasywa" is rewritten as "Aktywa-pasywa" so
                                ' it matches the label used for Acc_TypKonta 3 below; other JPK
                                ' types are copied unchanged.
                                Select Case ZOiS_Temp.TypKonta
                                    Case "AktywaPasywa"
                                        RowPK("Typ_konta") = "Aktywa-pasywa"
                                    Case Else
                                        RowPK("Typ_konta") = ZOiS_Temp.TypKonta
                                End Select

                                Jest = False

                                ' The code is upper-cased and its single quotes doubled for the
                                ' RowFilter expression. When no cdn.Konta row matches, the cells
                                ' keep only the JPK value and Slownik and Rozrachunkowe stay
                                ' unset.
                                TKonta_DV.RowFilter = " Acc_Numer = '" & ZOiS_Temp.KodKonta.ToUpper.Replace("'", "''") & "' "
                                If TKonta_DV.Count > 0 Then
                                    Jest = IIf(Jest, True, IIf(RowPK("Nazwa_konta").ToString.ToUpper = TKonta_DV(0)("Acc_Nazwa").ToString.ToUpper, False, True))
                                    ' Each compared cell becomes the JPK value, vbNewLine and the
                                    ' database value, so "Kasa" and "Kasa główna" give "Kasa\nKasa
                                    ' główna"; Odswiez_PlanKont splits on vbNewLine to compare the
                                    ' two lines.
                                    RowPK("Nazwa_konta") = RowPK("Nazwa_konta") & vbNewLine & TKonta_DV(0)("Acc_Nazwa")

                                    ' Codes map to 1 Aktywa, 2 Pasywa, 3 Aktywa-pasywa, 4
                                    ' Przychody, 5 Koszty, 6 Pozabilansowe and 7 Przychody-koszty;
                                    ' any other code leaves only the JPK line in Typ_konta.
                                    Select Case TKonta_DV(0)("Acc_TypKonta")
                                        Case 1
                                            Jest = IIf(Jest, True, IIf(RowPK("Typ_konta").ToString.ToUpper = "Aktywa".ToUpper, False, True))
                                            RowPK("Typ_konta") = RowPK("Typ_konta") & vbNewLine & "Aktywa"
                                        Case 2
                                            Jest = IIf(Jest, True, IIf(RowPK("Typ_konta").ToString.ToUpper = "Pasywa".ToUpper, False, True))
                                            RowPK("Typ_konta") = RowPK("Typ_konta") & vbNewLine & "Pasywa"
                                        Case 3
                                            Jest = IIf(Jest, True, IIf(RowPK("Typ_konta").ToString.ToUpper = "Aktywa-pasywa".ToUpper, False, True))
                                            RowPK("Typ_konta") = RowPK("Typ_konta") & vbNewLine & "Aktywa-pasywa"
                                        Case 4
                                            Jest = IIf(Jest, True, IIf(RowPK("Typ_konta").ToString.ToUpper = "Przychody".ToUpper, False, True))
                                            RowPK("Typ_konta") = RowPK("Typ_konta") & vbNewLine & "Przychody"
                                        Case 5
                                            Jest = IIf(Jest, True, IIf(RowPK("Typ_konta").ToString.ToUpper = "Koszty".ToUpper, False, True))
                                            RowPK("Typ_konta") = RowPK("Typ_konta") & vbNewLine & "Koszty"
                                        Case 7
                                            Jest = IIf(Jest, True, IIf(RowPK("Typ_konta").ToString.ToUpper = "Przychody-koszty".ToUpper, False, True))
                                            RowPK("Typ_konta") = RowPK("Typ_konta") & vbNewLine & "Przychody-koszty"
                                        Case 6
                                            Jest = IIf(Jest, True, IIf(RowPK("Typ_konta").ToString.ToUpper = "Pozabilansowe".ToUpper, False, True))
                                            RowPK("Typ_konta") = RowPK("Typ_konta") & vbNewLine & "Pozabilansowe"
                                    End Select

                                    Jest = IIf(Jest, True, IIf(TKonta_DV(0)("Acc_Rozrachunkowe") = 1, True, False))
                                    ' Rozrachunkowe has no JPK counterpart, so its first line is
                                    ' always empty: "\nTak" when Acc_Rozrachunkowe is 1, otherwise
                                    ' a bare vbNewLine.
                                    RowPK("Rozrachunkowe") = IIf(TKonta_DV(0)("Acc_Rozrachunkowe") = 1, vbNewLine & "Tak", vbNewLine)
                                    ' Slownik also starts with an empty line. Code 0 writes
                                    ' nothing, 1 and 3 write a label, and any other code is
                                    ' written as "??? " plus the number, so 2 gives "\n??? 2".
                                    Select Case TKonta_DV(0)("Acc_Slownik")
                                        Case 0
                                            oo()
                                        Case 1
                                            Jest = True
                                            RowPK("Slownik") = vbNewLine & "Kontrahenci"
                                        Case 3
                                            Jest = True
                                            RowPK("Slownik") = vbNewLine & "Pracownicy"
                                        Case Else
                                            Jest = True
                                            RowPK("Slownik") = vbNewLine & "??? " & TKonta_DV(0)("Acc_Slownik")
                                    End Select
                                End If

                                SB.Append(vbNewLine & "INSERT INTO dbo.JK_JPK_KR_PlanKont (  Lp, Numer_konta, Nazwa_konta, Typ_konta, Slownik, Rozrachunkowe) ")
                                SB.Append(" VALUES(  '" & RowPK("Lp") & "'," & "'" & RowPK("Numer_konta").ToString.Replace("'", "''") & "'," & "'" & RowPK("Nazwa_konta").ToString.Replace("'", "''") & "'," & "'" & RowPK("Typ_konta").ToString.Replace("'", "''") & "'," & "'" & RowPK("Slownik").ToString.Replace("'", "''") & "'," & "'" & RowPK("Rozrachunkowe") & "' )")
                                Licznik_TPK += 1

                                ' Every 100 rows the built-up INSERT batch is sent as one command.
                                ' The remainder is sent after the loop.
                                ' The batch is cleared before it runs, so a failing batch is not
                                ' sent again with the next rows.
                                If Licznik_TPK >= 100 Then
                                    Command.CommandText = SB.ToString
                                    SB = New Text.StringBuilder
                                    Licznik_TPK = 0
                                    Command.ExecuteScalar()
                                End If
                            Catch ex As Exception
                                oo()
                                LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_PlanKont) => " & ex.Message, "", "Ścieżka do plików LOG")
                                Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_PlanKont) => " & ex.Message, False, "", False, False)
                            End Try

                            ' UI messages are pumped about once per 101 accounts; Odswiez_PlanKont
                            ' uses the same counter with a threshold of 10, so its value carries
                            ' over between the two routines.
                            If Licznik_Application_DoEvents > 100 Then
                                My.Application.DoEvents()
                                Licznik_Application_DoEvents = 0
                            Else
                                Licznik_Application_DoEvents = Licznik_Application_DoEvents + 1
                            End If
                        Next

                        ' Sends the rows left after the last full batch, so 250 accounts go as
                        ' 100, 100 and 50.
                        If Licznik_TPK > 0 Then
                            Command.CommandText = SB.ToString
                            Command.ExecuteScalar()
                        End If

                        TPK.EndLoadData()
                        TPK.AcceptChanges()

                    End Using

                    Form1.DGV_PlanKont.Visible = True
                    Form_Pusta.SendMessage(Form1.DGV_PlanKont.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TSL_Status.Text = ""
                    My.Application.DoEvents()

                    ' The grid is reloaded only after redraw is back on and every batch is
                    ' written, so it shows the table as just stored.
                    JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)

                    C_Return = "Wczytano."
                Catch ex As Exception
                    LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_PlanKont) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_PlanKont) => " & ex.Message, False, "", False, False)

                    C_Return = "Błąd!"
                    Form1.DGV_PlanKont.Visible = True
                    Form_Pusta.SendMessage(Form1.DGV_PlanKont.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TS_ProgressBar.Visible = False
                    Return C_Return
                End Try
            End If
        End If

        Form1.TS_ProgressBar.Visible = False

        Return C_Return
    End Function
    ''' <summary>
    ''' Grades each row as 0, 1 or 2 by comparing the JPK and database lines of Nazwa_konta,
    ''' Typ_konta, Slownik and Rozrachunkowe, in that order; once a field gives 2 the later fields
    ''' are skipped. There is no Try here, so a grid without a DataTable source, or a connection
    ''' string without "Initial Catalog=", raises to the caller.
    ''' </summary>
    Sub Odswiez_PlanKont()
        Form1.TSL_Status.Text = "Odświeżanie planu kont..."

        Dim DT_PlanKont As DataTable = CType(Form1.DGV_PlanKont.DataSource, DataTable)

        Dim Status As Integer = 0

        Dim Czesci() As String

        Dim TPK As DataRow

        Dim Baza As String = ""
        Baza = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        Baza = Baza.Split(";"c)(0)
        Dim T_ConnectionString As String = "Data Source=" & _Serwer & ";Initial Catalog=" & Baza & ";" & IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout

        For Each TPK In DT_PlanKont.Rows
            Status = 0
            ' With two lines, a differing non-empty database line gives 2, a differing empty one
            ' gives 1, and equal lines (ignoring case and outer spaces) give 0: "Kasa\nKASA "
            ' gives 0 and "Kasa\nBank" gives 2. A single-line name goes to the JK_MAX branch.
            Czesci = JK_Split(TPK("Nazwa_konta").ToString, vbNewLine, StringSplitOptions.None)
            If Czesci.Length > 1 Then
                If Czesci(0).Trim.ToUpper <> Czesci(1).Trim.ToUpper And Czesci(1).Trim <> "" Then
                    Status = 2
                ElseIf Czesci(0).Trim.ToUpper <> Czesci(1).Trim.ToUpper And Czesci(1).Trim = "" Then
                    Status = 1
                Else
                    Status = 0
                End If
            Else
                If Czesci(0).Trim.ToUpper <> "" Then
                    Status = JK_MAX(1, Status)
                Else
                    Status = JK_MAX(0, Status)
                End If
            End If
            If Status < 2 Then
                ' Typ_konta follows the name's rules, so "Koszty\nPasywa" gives 2 and
                ' "Aktywa-pasywa\nAktywa-pasywa" passes the earlier status through JK_MAX.
                Czesci = JK_Split(TPK("Typ_konta").ToString, vbNewLine, StringSplitOptions.None)
                If Czesci.Length > 1 Then
                    If Czesci(0).Trim.ToUpper <> Czesci(1).Trim.ToUpper And Czesci(1).Trim <> "" Then
                        Status = 2
                    ElseIf Czesci(0).Trim.ToUpper <> Czesci(1).Trim.ToUpper And Czesci(1).Trim = "" Then
                        Status = 1
                    Else
                        Status = JK_MAX(0, Status)
                    End If
                Else
                    If Czesci(0).Trim.ToUpper <> "" Then
                        Status = JK_MAX(1, Status)
                    Else
                        Status = JK_MAX(0, Status)
                    End If
                End If
            End If
            If Status < 2 Then
                ' Here the emptiness test is on the first line, which the loader always leaves
                ' empty: "\nKontrahenci" splits into "" and "Kontrahenci" and gives 1. An unset
                ' Slownik has no vbNewLine and goes to the single-line branch.
                Czesci = JK_Split(TPK("Slownik").ToString, vbNewLine, StringSplitOptions.None)
                If Czesci.Length > 1 Then
                    If Czesci(0).Trim.ToUpper <> Czesci(1).Trim.ToUpper And Czesci(0).Trim <> "" Then
                        Status = 2
                    ElseIf Czesci(0).Trim.ToUpper <> Czesci(1).Trim.ToUpper And Czesci(0).Trim = "" Then
                        Status = 1
                    Else
                        Status = JK_MAX(0, Status)
                    End If
                Else
                    If Czesci(0).Trim.ToUpper <> "" Then
                        Status = JK_MAX(1, Status)
                    Else
                        Status = JK_MAX(0, Status)
                    End If
                End If
            End If
            If Status < 2 Then
                ' Any difference gives 2, so "\nTak" gives 2, while a bare vbNewLine splits into
                ' two empty lines and goes to the JK_MAX branch.
                Czesci = JK_Split(TPK("Rozrachunkowe").ToString, vbNewLine, StringSplitOptions.None)
                If Czesci.Length > 1 Then
                    If Czesci(0).Trim.ToUpper <> Czesci(1).Trim.ToUpper Then
                        Status = 2
                    Else
                        Status = JK_MAX(0, Status)
                    End If
                Else
                    If Czesci(0).Trim.ToUpper <> "" Then
                        Status = JK_MAX(1, Status)
                    Else
                        Status = JK_MAX(0, Status)
                    End If
                End If
            End If

            ' The status text names the account being checked, and DoEvents runs about every 11
            ' rows to keep the form responsive.
            Form1.TSL_Status.Text = "Odświeżanie planu kont (" & TPK("Numer_Konta").ToString.Trim & ")..."
            If Licznik_Application_DoEvents > 10 Then
                My.Application.DoEvents()
                Licznik_Application_DoEvents = 0
            Else
                Licznik_Application_DoEvents = Licznik_Application_DoEvents + 1
            End If
        Next

        Form1.TSL_Status.Text = "Koniec odświeżania planu kont."
        My.Application.DoEvents()
    End Sub
End Module
