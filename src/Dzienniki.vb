' Refills the dbo.JK_JPK_KR_Dzienniki table from the journal list in
' Module_OPT.JK_JPK_KR.Dzienniki. Each entry is paired with a matching CDN.Dzienniki row for the
' period selected on Form1, and the Form1 grid is then refreshed. Wczytaj_Dzienniki clears the
' table and orders the source journals by description, dropping duplicates. It then inserts one
' row per distinct symbol over its own SqlConnection, built from the shared Module_JK_Tabele
' settings. Odswiez_Dzienniki walks the grid's bound DataTable and grades each row 0, 1 or 2 from
' its text lengths and line counts. The grade selects one of three image byte arrays held in
' Module_OPT.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports JK_Bibliotekax_4.JK_Funkcje_SortowanieStringow
Public Module Dzienniki
    ''' <summary>
    ''' Grid wrapper used after loading; it must be assigned before Wczytaj_Dzienniki reaches its
    ''' refresh step, or that call throws inside the outer Try and the result becomes "Błąd!".
    ''' </summary>
    Public JKDGV_Dzienniki As JK_Bibliotekax_4.JKDGV_Class
    ''' <summary>
    ''' Returns "Brak danych." when the source list is Nothing or empty, "Wczytano." after a full
    ''' pass, and "Błąd!" when the outer Try fails; errors on single journals are logged and skipped
    ''' without changing the result.
    ''' </summary>
    Public Function Wczytaj_Dzienniki() As String
        Wczytaj_Dzienniki = "Brak danych."
        If IsNothing(Module_OPT.JK_JPK_KR.Dzienniki) = False Then
            Dim sqlConn_import_JPK_KR_Optima_data As SqlConnection = Nothing
            Dim View As DataView
            If Module_OPT.JK_JPK_KR.Dzienniki.Count > 0 Then
                Try
                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych..."
                    Form1.DGV_Dzienniki.Visible = False
                    My.Application.DoEvents()
                    ' WM_SETREDRAW with wParam 0 stops the grid repainting while rows
                    ' are loaded, and the call after the loop turns it back on.
                    JK_Bibliotekax_4.Form_Pusta.SendMessage(Form1.DGV_Dzienniki.Handle, WM_SETREDRAW, 0, 0)

                    ' The period's journals (id, symbol, name) become the DataView that is
                    ' filtered once per source journal below.
                    Dim Dzienniki_Dt As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("Dzi_DziId, Dzi_Symbol, Dzi_Nazwa", "CDN.Dzienniki", " Dzi_OObId = " & Form1.ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
                    View = New DataView(Dzienniki_Dt)

                    My.Application.DoEvents()
                    Dim Czy_rozny_dziennik As Boolean = False
                    'Sortowanie dziennikow po TAG
                    Dim dictionary_List_Dzienniki As New Dictionary(Of String, JK_Bibliotekax_4.JK_Struktury.JK_JPK_KR_Class.Dziennik_Class)
                    ' This instance is only a placeholder; the loop variables overwrite it.
                    Dim Dziennik As New JK_Bibliotekax_4.JK_Struktury.JK_JPK_KR_Class.Dziennik_Class
                    Dim Dzienniki_DataTable As DataTable
                    For Each Dziennik In Module_OPT.JK_JPK_KR.Dzienniki
                        ' The first entry wins for each OpisDziennika, so later entries with the
                        ' same description are dropped even if their RodzajDowodu differs.
                        If dictionary_List_Dzienniki.ContainsKey(Dziennik.OpisDziennika) = False Then
                            dictionary_List_Dzienniki.Add(Dziennik.OpisDziennika, Dziennik)
                        End If
                    Next
                    'Sortowanie dziennikow po TAG
                    dictionary_List_Dzienniki = (From entry In dictionary_List_Dzienniki
                                                 Order By entry.Key
                                                 Select entry).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)

                    ' Holds the combined symbol texts already inserted, so two source journals
                    ' that upper-case to the same symbol (for example keys "ks" and "KS") insert
                    ' only one row.
                    Dim Dzienniki_List As New List(Of String)

                    ' The table is emptied first, so each load replaces the previous contents;
                    ' rows inserted before a failure stay in place.
                    JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_Dzienniki", False, 0)

                    ' Read only to get the column schema for NewRow; the rows are never added to
                    ' this DataTable, because the inserts go through sqlCmd.
                    Dzienniki_DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("*", "dbo.JK_JPK_KR_Dzienniki", "", "", False, 0)

                    My.Application.DoEvents()
                    Dim PolaczenieSQL As String = ""
                    Dim Baza_Optima_data As String = ""
                    ' The database name comes from the shared connection: "Data Source=S;Initial
                    ' Catalog=DB1;User ID=u" is cut at "Initial Catalog=", the key is stripped to
                    ' give "DB1;User ID=u", and the next line keeps "DB1".
                    Baza_Optima_data = Mid(JK_Bibliotekax_4.Module_JK_Tabele.Connection_Baza.ConnectionString, InStr(JK_Bibliotekax_4.Module_JK_Tabele.Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    Baza_Optima_data = (Baza_Optima_data.Split(";"))(0)
                    ' Only the catalog is reused. Server, credentials and timeout come from the
                    ' Module_JK_Tabele fields, and _Serwer_Integrated_Security chooses between
                    ' integrated security and user id/password.
                    PolaczenieSQL = "Data Source=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer & ";Initial Catalog=" & Baza_Optima_data & ";" & IIf(JK_Bibliotekax_4.Module_JK_Tabele._Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer_User & ";password=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer_Haslo).ToString & ";Connection Timeout=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout
                    sqlConn_import_JPK_KR_Optima_data = New SqlConnection(PolaczenieSQL)
                    ' Using closes and disposes the connection when the loop ends, and also when
                    ' an exception escapes to the outer Catch.
                    Using sqlConn_import_JPK_KR_Optima_data
                        sqlConn_import_JPK_KR_Optima_data.Open()
                        ' One command serves every insert; its parameters are cleared before each
                        ' use.
                        Dim sqlCmd As New SqlCommand("", sqlConn_import_JPK_KR_Optima_data)
                        Dim svSQL As String = ""
                        ' Both sides are upper-cased, so any casing of "RodzajDowodu" in this
                        ' setting takes the symbol and name from RodzajDowodu; every other value
                        ' uses OpisDziennika.
                        Dim Odczytuj_Symbole_dziennikow_z As String = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Odczytuj dzinniki z pola", False).ToString.Trim.ToUpper
                        For Each dictionary_Dziennik In dictionary_List_Dzienniki
                            Try
                                Dziennik = dictionary_Dziennik.Value
                                Dim MyRow As DataRow
                                MyRow = Dzienniki_DataTable.NewRow

                                If Odczytuj_Symbole_dziennikow_z = "RodzajDowodu".ToUpper Then
                                    MyRow("Symbol_dziennika") = Dziennik.RodzajDowodu.ToUpper
                                    MyRow("Nazwa_dziennika") = Dziennik.RodzajDowodu
                                    ' Single quotes are doubled for the RowFilter literal: O'K
                                    ' becomes 'O''K'.
                                    View.RowFilter = " Dzi_Symbol = '" & Dziennik.RodzajDowodu.ToUpper.Replace("'", "''") & "' "
                                Else
                                    MyRow("Symbol_dziennika") = Dziennik.OpisDziennika.ToUpper
                                    MyRow("Nazwa_dziennika") = Dziennik.OpisDziennika
                                    View.RowFilter = " Dzi_Symbol = '" & Dziennik.OpisDziennika.ToUpper.Replace("'", "''") & "' "
                                End If

                                Czy_rozny_dziennik = False
                                If View.Count > 0 Then
                                    Czy_rozny_dziennik = IIf(Czy_rozny_dziennik = True, True, IIf(MyRow("Symbol_dziennika").ToString.ToUpper = View(0)("Dzi_Symbol").ToString.ToUpper, False, True))
                                    ' A match turns each field into two lines, source then CDN
                                    ' value: "ks" becomes "KS", a newline, then "KS". Rows without
                                    ' a match stay single-line, and Odswiez_Dzienniki reads that
                                    ' line count.
                                    MyRow("Symbol_dziennika") &= vbNewLine & View(0)("Dzi_Symbol")
                                    Czy_rozny_dziennik = IIf(Czy_rozny_dziennik = True, True, IIf(MyRow("Nazwa_dziennika").ToString.ToUpper = View(0)("Dzi_Nazwa").ToString.ToUpper, False, True))
                                    MyRow("Nazwa_dziennika") &= vbNewLine & View(0)("Dzi_Nazwa")
                                    If Czy_rozny_dziennik Then
                                        'Żadnej akcji
                                    Else
                                    End If
                                Else
                                End If
                                ' Duplicates are checked on the combined text, so the same source
                                ' symbol paired with different CDN values would still give
                                ' separate rows.
                                If Dzienniki_List.Contains(MyRow("Symbol_dziennika")) = False Then
                                    Dzienniki_List.Add(MyRow("Symbol_dziennika"))

                                    svSQL = "INSERT INTO dbo.JK_JPK_KR_Dzienniki (  Symbol_dziennika, Nazwa_dziennika) "
                                    svSQL &= " VALUES(   @Symbol_dziennika, @Nazwa_dziennika )"
                                    sqlCmd.CommandText = svSQL
                                    sqlCmd.Parameters.Clear()
                                    sqlCmd.Parameters.AddWithValue("@Symbol_dziennika", MyRow("Symbol_dziennika").ToString)
                                    sqlCmd.Parameters.AddWithValue("@Nazwa_dziennika", MyRow("Nazwa_dziennika").ToString)
                                    sqlCmd.ExecuteScalar()
                                End If
                            Catch ex As Exception
                                'w przypadku bledu
                                JK_Bibliotekax_4.Module_LOG.LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_Dzienniki) => " & ex.Message, "", "Ścieżka do plików LOG")
                                JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_Dzienniki) => " & ex.Message, False, "", False, False)
                            End Try
                            ' The counter is shared module state. Starting from 0, it climbs to 51
                            ' before DoEvents runs and it resets, so messages are pumped about
                            ' once every 52 iterations, counted across calls.
                            If Module_OPT.Licznik_Application_DoEvents > 50 Then
                                My.Application.DoEvents()
                                Module_OPT.Licznik_Application_DoEvents = 0
                            Else
                                Module_OPT.Licznik_Application_DoEvents += 1
                            End If
                        Next
                    End Using
                    ' Visibility and redraw (nonzero wParam) are restored before the refresh so
                    ' the grid paints the new data.
                    Form1.DGV_Dzienniki.Visible = True
                    JK_Bibliotekax_4.Form_Pusta.SendMessage(Form1.DGV_Dzienniki.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TSL_Status.Text = ""
                    My.Application.DoEvents()
                    JKDGV_Dzienniki.Odswiez_DGV(True, Nothing, False)
                    Wczytaj_Dzienniki = "Wczytano."
                Catch ex As Exception
                    'w przypadku bledu
                    JK_Bibliotekax_4.Module_LOG.LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_Dzienniki) => " & ex.Message, "", "Ścieżka do plików LOG")
                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_Dzienniki) => " & ex.Message, False, "", False, False)
                    ' The error path repeats the success cleanup and hides the progress bar
                    ' itself, because Return skips the shared line at the end.
                    Form1.DGV_Dzienniki.Visible = True
                    JK_Bibliotekax_4.Form_Pusta.SendMessage(Form1.DGV_Dzienniki.Handle, WM_SETREDRAW, -1, 0)
                    Form1.TS_ProgressBar.Visible = False
                    Return "Błąd!"
                End Try
            End If
        End If
        ' Reached after a successful load and when the source list is Nothing or empty.
        Form1.TS_ProgressBar.Visible = False
    End Function
    Public Sub Odswiez_Dzienniki()
        Dim Status As Integer = 0
        Dim Content() As String
        ' Expects the grid's DataSource to be a DataTable with Nazwa_dziennika and
        ' Symbol_dziennika columns; CType throws otherwise.
        For Each My_Row As DataRow In CType(Form1.DGV_Dzienniki.DataSource, DataTable).Rows
            Status = 0
            ' More than one line here means a CDN match was appended during loading.
            Content = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Split(My_Row("Nazwa_dziennika").ToString, vbNewLine, StringSplitOptions.None)
            ' A name whose first line is longer than 50 characters after trimming grades 2 and
            ' skips the symbol check. A two-line name resets the grade to 0, and a single-line
            ' name passes 1 to JK_MAX.
            If Content(0).Trim.Length > 50 Then
                Status = JK_Bibliotekax_4.Module_JK_Funkcje.JK_MAX(2, Status)
            ElseIf Content.Length > 1 Then
                Status = 0
            Else
                Status = JK_Bibliotekax_4.Module_JK_Funkcje.JK_MAX(1, Status)
            End If
            If Status < 2 Then
                Content = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Split(My_Row("Symbol_dziennika").ToString, vbNewLine, StringSplitOptions.None)
                ' Symbols use a 20-character limit on the first line; a symbol "KS" plus newline
                ' plus "KS" after a two-line name passes 0 and 0 to JK_MAX.
                If Content(0).Trim.Length > 20 Then
                    Status = JK_Bibliotekax_4.Module_JK_Funkcje.JK_MAX(2, Status)
                ElseIf Content.Length > 1 Then
                    Status = JK_Bibliotekax_4.Module_JK_Funkcje.JK_MAX(0, Status)
                Else
                    Status = JK_Bibliotekax_4.Module_JK_Funkcje.JK_MAX(1, Status)
                End If
            End If
            ' Grade 2 selects pImageByteArray_Uwaga, grade 1 pImageByteArray_Dzwonek, and anything
            ' else pImageByteArray_OK.
            If Status = 2 Then
                Dim myarray(Module_OPT.pImageByteArray_Uwaga.Length - 1) As Byte
                myarray = Module_OPT.pImageByteArray_Uwaga
            ElseIf Status = 1 Then
                Dim myarray(Module_OPT.pImageByteArray_Dzwonek.Length - 1) As Byte
                myarray = Module_OPT.pImageByteArray_Dzwonek
            Else
                Dim myarray(Module_OPT.pImageByteArray_OK.Length - 1) As Byte
                myarray = Module_OPT.pImageByteArray_OK
            End If
        Next
    End Sub
End Module
