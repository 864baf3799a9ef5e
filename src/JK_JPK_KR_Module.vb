' Loads the JPK data held in the shared JK_JPK_KR object into four SQL tables and refreshes the
' matching grids on Form1: the account plan, the journals, the turnovers and balances, and the
' accounting entries as headers plus lines. Each loader first freezes its grid. The plan and
' journal loaders also read cdn tables for the period chosen in ComboBox_OkresObrachunkowy, so
' they can compare against them. Each loader then empties its target table, reads the table's
' empty schema with a "1=0" select, builds the rows in memory and writes them with SqlBulkCopy on
' a separate connection. JK_JPK_KR must be assigned before any loader runs. Each loader returns a
' status text: "Brak danych." when its input list is null or empty, a "Wczytano" text on success,
' or an error text.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_LOG
Imports JK_Bibliotekax_4.JK_Rejestry
Imports JK_Bibliotekax_4.Form_Pusta

Module JK_JPK_KR_Module

    ''' <summary>
    ''' Grid wrappers are only read in this module, never assigned. Odswiez_DGV is called on the
    ''' plan, journal and balances wrappers after their loads. A wrapper still Nothing at that point
    ''' throws inside the Try, so the load reports an error after its rows were already written.
    ''' </summary>
    Public JKDGV_PlanKont As JKDGV_Class
    Public JKDGV_Dzienniki As JKDGV_Class
    Public JKDGV_OiS As JKDGV_Class
    Public JKDGV_ZK As JKDGV_Class
    Public JKDGV_ZK_Nag As JKDGV_Class

    ''' <summary>
    ''' Each icon is converted to a byte array once, when the module's fields are initialised, not
    ''' on every use.
    ''' </summary>
    Public pImageByteArray_Uwaga As Byte() = JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.Uwaga_16x16)
    Public pImageByteArray_OK As Byte() = JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.OK_16x16)
    Public pImageByteArray_Dzwonek As Byte() = JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.DZWONEK_16x16)
    Public pImageByteArray_Zapisano As Byte() = JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.Zapisz_do_Optimy_16x16)

    ''' <summary>
    ''' Shared input for every loader: ZOiSy feeds the plan and balances loaders, Dzienniki the
    ''' journal loader, and KontaZapisyNag and KontoZapisPozycje the entries loader.
    ''' </summary>
    Public JK_JPK_KR As JK_Struktury.JK_JPK_KR_Class
    ''' <summary>
    ''' Module-level, so its count carries over between calls of Wczytaj_Dzienniki, the only method
    ''' here that uses it to pace DoEvents.
    ''' </summary>
    Public Licznik_Application_DoEvents As Integer = 0

#Region "METODY"

    ''' <summary>
    ''' Wczytanie danych z JPK do tabeli (Plan Kont)
    ''' </summary>
    Public Function Wczytaj_PlanKont_New() As String
        ' The default result stays when ZOiSy is Nothing or empty. In that case the code only
        ' hides the progress bar at the end.
        Wczytaj_PlanKont_New = "Brak danych."

        If IsNothing(JK_JPK_KR.ZOiSy) = False Then
            If JK_JPK_KR.ZOiSy.Count > 0 Then


                Try


                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych (Plan Kont)..."

                    ' Hiding the grid and pumping messages lets the status text paint before the
                    ' long work starts.
                    Form1.DGV_PlanKont.Visible = False
                    My.Application.DoEvents()


                    ' WM_SETREDRAW False stops the grid repainting while its data changes. Both
                    ' the success path and the Catch send True again; without that the grid would
                    ' stay frozen.
                    SendMessage(Form1.DGV_PlanKont.Handle, WM_SETREDRAW, False, 0)


                    ' Odczyt konfiguracji z rejestru
                    Dim useOpisKontaFromRegistry As Boolean = String.Equals(JK_Rejestry.Rejestr_Odczytaj("Do nazwy konta pobierać dane z", False)?.ToString?.Trim, "OpisKonta", StringComparison.OrdinalIgnoreCase)

                    ' 1. Pobranie danych z bazy i utworzenie słownika
                    Dim Tabela_SprawdzKonta As DataTable = Tabela_Select("Acc_Numer, Acc_Nazwa, Acc_Rozrachunkowe, Acc_Slownik, Acc_TypKonta", "cdn.Konta", " Acc_OObId = " & Form1.ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
                    ' Database accounts are keyed by trimmed, upper-cased Acc_Numer. Null numbers
                    ' are skipped, and for a duplicate number only the first row is kept.
                    Dim slownikKontOPT As New Dictionary(Of String, DataRow)
                    For Each row As DataRow In Tabela_SprawdzKonta.Rows
                        Dim key As String = row("Acc_Numer")?.ToString?.Trim?.ToUpper
                        If key IsNot Nothing AndAlso Not slownikKontOPT.ContainsKey(key) Then
                            slownikKontOPT.Add(key, row)
                        End If
                    Next


                    ' Czyszczenie tabeli
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PlanKont", False, 0)
                    ' The "1=0" filter returns no rows but gives a DataTable with the target
                    ' table's columns, so the bulk copy can map columns by name. The delete runs
                    ' before any row is built, so the table stays empty if a later step fails.
                    Dim Tabela_PlanKont_New As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_PlanKont", "1=0", "", False, 0)


                    ' 2. Przygotowanie listy i sortowanie
                    Dim posortowaneKontaJPK As List(Of JK_Struktury.JK_JPK_KR_Class.ZOiS_Class) = (From z In JK_JPK_KR.ZOiSy Order By z.KodKonta).ToList()

                    ' The list is only sorted, not de-duplicated. A KodKonta that appears twice in
                    ' ZOiSy gives two rows here and is counted twice in LicznikMax.
                    Dim LicznikMax As Integer = posortowaneKontaJPK.Count
                    Dim Licznik As Integer = 0


                    ' BeginLoadData suspends notifications, index upkeep and constraints while
                    ' rows are added; EndLoadData below turns them back on.
                    Tabela_PlanKont_New.BeginLoadData()


                    For Each Konto As JK_Struktury.JK_JPK_KR_Class.ZOiS_Class In posortowaneKontaJPK

                        Licznik += 1
                        ' Status and message pumping happen only every 5000 rows. For 12000
                        ' accounts the text updates at 5000 and 10000.
                        If Licznik Mod 5000 = 0 Then
                            Form1.TSL_Status.Text = "Wczytywanie danych (Plan Kont) " & Licznik & " z " & LicznikMax
                            My.Application.DoEvents()
                        End If


                        ' Przygotowanie wiersza
                        Dim wiersz As DataRow = Tabela_PlanKont_New.NewRow()
                        ' Lp numbers the rows 1..N in the KodKonta sort order.
                        wiersz("Lp") = Licznik
                        wiersz("Numer_konta") = Konto.KodKonta

                        wiersz("CRC") = Konto.CRC
                        ' The registry value "OpisKonta" (case-insensitive) picks OpisKonta as the
                        ' name; any other or missing value picks OpisPodkategorii.
                        wiersz("Nazwa_konta") = If(useOpisKontaFromRegistry, Konto.OpisKonta, Konto.OpisPodkategorii)
                        ' JPK "AktywaPasywa" is rewritten to "Aktywa-pasywa" so that it compares
                        ' equal to the name for database type code 3 below. Other JPK types pass
                        ' through unchanged.
                        wiersz("Typ_konta") = If(String.Equals(Konto.TypKonta, "AktywaPasywa", StringComparison.OrdinalIgnoreCase), "Aktywa-pasywa", Konto.TypKonta)


                        Dim flag_KolorujWiersz As Boolean = False
                        ' The lookup key is upper-cased but not trimmed, while the dictionary keys
                        ' are trimmed. A code with surrounding spaces therefore finds no match. A
                        ' null KodKonta makes ContainsKey throw, which sends the whole load to the
                        ' Catch.
                        Dim klucz As String = Konto.KodKonta?.ToUpper
                        ' For a matched account, each compared cell becomes two lines: the JPK
                        ' value, a newline, then the database value.
                        If slownikKontOPT.ContainsKey(klucz) Then

                            Dim Wiersz_OPT As DataRow = slownikKontOPT(klucz)


                            Dim Nazwa_OPT As String = Wiersz_OPT("Acc_Nazwa")?.ToString
                            ' The names are compared ignoring case, so "Kasa" and "KASA" count as
                            ' equal. The comparison must run before the next line appends the
                            ' database name.
                            If Not String.Equals(wiersz("Nazwa_konta").ToString, Nazwa_OPT, StringComparison.OrdinalIgnoreCase) Then flag_KolorujWiersz = True
                            ' Example: JPK name "Kasa" and database name "Kasa główna" give the
                            ' cell "Kasa" + CR LF + "Kasa główna".
                            wiersz("Nazwa_konta") = wiersz("Nazwa_konta").ToString + vbNewLine + Nazwa_OPT

                            ' Convert.ToInt32 throws on a DBNull type. That exception is not
                            ' caught per row, so it ends the whole load in the Catch.
                            Dim TypKonta_OPT_Kod As Integer = Convert.ToInt32(Wiersz_OPT("Acc_TypKonta"))
                            Dim TypKonta_OPT_Nazwa As String = ""
                            ' A code outside 1 to 7 other than those listed leaves an empty name,
                            ' which counts as a difference from any non-empty JPK type.
                            Select Case TypKonta_OPT_Kod
                                Case 1 : TypKonta_OPT_Nazwa = "Aktywa"
                                Case 2 : TypKonta_OPT_Nazwa = "Pasywa"
                                Case 3 : TypKonta_OPT_Nazwa = "Aktywa-pasywa"
                                Case 4 : TypKonta_OPT_Nazwa = "Przychody"
                                Case 5 : TypKonta_OPT_Nazwa = "Koszty"
                                Case 7 : TypKonta_OPT_Nazwa = "Przychody-koszty"
                                Case 6 : TypKonta_OPT_Nazwa = "Pozabilansowe"
                            End Select
                            If Not String.Equals(wiersz("Typ_konta").ToString, TypKonta_OPT_Nazwa, StringComparison.OrdinalIgnoreCase) Then flag_KolorujWiersz = True

                            wiersz("Typ_konta") = wiersz("Typ_konta").ToString + vbNewLine + TypKonta_OPT_Nazwa


                            ' Rozrachunkowe and Slownik are filled only for matched accounts.
                            ' Their text starts with a newline so it sits on the second line,
                            ' level with the database half of the other cells.
                            Dim Rozrachunkowe_OPT As Integer = Convert.ToInt32(Wiersz_OPT("Acc_Rozrachunkowe"))
                            If Rozrachunkowe_OPT = 1 Then
                                flag_KolorujWiersz = True
                                wiersz("Rozrachunkowe") = vbNewLine + "Tak"
                            Else
                                wiersz("Rozrachunkowe") = vbNewLine + ""
                            End If


                            ' Only Acc_Slownik values 1 and 3 get a text; any other value leaves
                            ' the Slownik column unset in the row.
                            Select Case Convert.ToInt32(Wiersz_OPT("Acc_Slownik"))
                                Case 1 : flag_KolorujWiersz = True : wiersz("Slownik") = vbNewLine + "Kontrahenci"
                                Case 3 : flag_KolorujWiersz = True : wiersz("Slownik") = vbNewLine + "Pracownicy"
                            End Select


                        End If

                        Tabela_PlanKont_New.Rows.Add(wiersz)

                    Next


                    ' This must run before WriteToServer so that the table's load mode is ended.
                    Tabela_PlanKont_New.EndLoadData()


                    ' Konfiguracja SqlBulkCopy
                    Dim optimaBazaString As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    optimaBazaString = optimaBazaString.Split(";")(0)
                    ' The bulk copy opens its own connection from the module's server settings. It
                    ' uses Integrated Security or the user and password, and
                    ' _Serwer_SQL_CommandTimeout becomes the connection timeout.
                    Dim connectionString_SQLBulkCopy As String = "Data Source=" & _Serwer & ";Initial Catalog=" & optimaBazaString & ";" & If(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" + _Serwer_Haslo) & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout

                    ' Wykonanie BulkInsert
                    Using connection As New SqlConnection(connectionString_SQLBulkCopy)
                        connection.Open()
                        ' Rows are sent in batches of 50000. The whole copy may take up to 120
                        ' seconds before it times out.
                        Using bulkCopy As New SqlBulkCopy(connection)
                            bulkCopy.DestinationTableName = "dbo.JK_JPK_KR_PlanKont"
                            bulkCopy.BatchSize = 50000
                            bulkCopy.BulkCopyTimeout = 120
                            ' Every column is mapped to the column of the same name. This holds
                            ' because the DataTable was built from the target table's own schema.
                            For Each column As DataColumn In Tabela_PlanKont_New.Columns
                                bulkCopy.ColumnMappings.Add(column.ColumnName, column.ColumnName)
                            Next
                            bulkCopy.WriteToServer(Tabela_PlanKont_New)
                        End Using
                    End Using


                    ' The grid is shown and repainting is resumed before Odswiez_DGV, so the
                    ' refresh is drawn.
                    Form1.DGV_PlanKont.Visible = True
                    SendMessage(Form1.DGV_PlanKont.Handle, WM_SETREDRAW, True, 0)
                    JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)
                    Wczytaj_PlanKont_New = "Wczytano (Plan Kont)."

                Catch ex As Exception
                    ' The error path logs the error, reports it on the status form, restores the
                    ' grid and redraw, and hides the progress bar. Exit Function skips the final
                    ' line, which would do the same.
                    LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_PlanKont) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_PlanKont) => " & ex.Message, False, "", False, False)
                    Wczytaj_PlanKont_New = "Błąd!"
                    Form1.DGV_PlanKont.Visible = True
                    SendMessage(Form1.DGV_PlanKont.Handle, WM_SETREDRAW, True, 0)
                    Form1.TS_ProgressBar.Visible = False
                    Exit Function
                End Try

            End If
        End If

        ' Reached both when there is no data and after a successful load.
        Form1.TS_ProgressBar.Visible = False

    End Function
    ''' <summary>
    ''' Wczytanie danych z JPK do tabeli (Dzienniki)
    ''' </summary>
    Public Function Wczytaj_Dzienniki() As String
        ' The default result stays when Dzienniki is Nothing or empty. In that case no UI state
        ' changes.
        Wczytaj_Dzienniki = "Brak danych."

        If JK_JPK_KR.Dzienniki IsNot Nothing Then

            If JK_JPK_KR.Dzienniki.Count > 0 Then

                Try


                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych (Dzienniki)..."

                    Form1.DGV_Dzienniki.Visible = False
                    My.Application.DoEvents()

                    ' Redraw is suspended until the matching True message on the success or error
                    ' path.
                    SendMessage(Form1.DGV_Dzienniki.Handle, WM_SETREDRAW, False, 0)

                    ' 1. Pobranie i bufor bazy

                    Dim Tabela_Dzienniki_OPT As DataTable = Tabela_Select("Dzi_DziId, Dzi_Symbol, Dzi_Nazwa", "CDN.Dzienniki", " Dzi_OObId = " & Form1.ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
                    ' Database journals for the selected period are keyed by trimmed, upper-cased
                    ' Dzi_Symbol. The first row for each symbol wins.
                    Dim optimaSymbols As New Dictionary(Of String, DataRow)
                    For Each row As DataRow In Tabela_Dzienniki_OPT.Rows
                        Dim key As String = row("Dzi_Symbol")?.ToString?.Trim?.ToUpper
                        If key IsNot Nothing AndAlso Not optimaSymbols.ContainsKey(key) Then
                            optimaSymbols.Add(key, row)
                        End If
                    Next

                    My.Application.DoEvents()


                    ' Reset for every row before the comparison.
                    Dim czyKolorowac As Boolean = False
                    Dim slownikDziennikow As New Dictionary(Of String, JK_Struktury.JK_JPK_KR_Class.Dziennik_Class)
                    ' The registry value "OpisDziennika" (case-insensitive) makes OpisDziennika
                    ' the journal key; any other or missing value uses RodzajDowodu.
                    Dim __SkadImportDziennikow As String = Rejestr_Odczytaj("Odczytuj dzinniki z pola", False)?.ToString?.Trim
                    Dim jpkIsOpis As Boolean = (String.Equals(__SkadImportDziennikow, "OpisDziennika", StringComparison.OrdinalIgnoreCase))

                    ' Journals are de-duplicated by the chosen field, case-sensitively, and null
                    ' keys are dropped. "PK" and "pk" both stay here, but both become "PK" below,
                    ' and the list check keeps only the first.
                    For Each dziennik As JK_Struktury.JK_JPK_KR_Class.Dziennik_Class In JK_JPK_KR.Dzienniki
                        Dim key As String = If(jpkIsOpis, dziennik.OpisDziennika, dziennik.RodzajDowodu)
                        If key IsNot Nothing Then
                            If Not slownikDziennikow.ContainsKey(key) Then
                                slownikDziennikow.Add(key, dziennik)
                            End If
                        End If
                    Next

                    ' The dictionary is rebuilt in key order so that the loop below walks the
                    ' journals sorted.
                    slownikDziennikow = (From pair As KeyValuePair(Of String, JK_Struktury.JK_JPK_KR_Class.Dziennik_Class)
                                         In slownikDziennikow
                                         Order By pair.Key
                                         Select pair).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)


                    ' Holds the final Symbol_dziennika texts already added, for the duplicate
                    ' check further down.
                    Dim listaDodanych_SymbolDziennika As New List(Of String)
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_Dzienniki", False, 0)
                    Dim Tabela_Dzienniki_New As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_Dzienniki", "1=0", "", False, 0)

                    My.Application.DoEvents()


                    ' 3. Przetwarzanie uproszczone
                    Tabela_Dzienniki_New.BeginLoadData()

                    For Each element As KeyValuePair(Of String, JK_Struktury.JK_JPK_KR_Class.Dziennik_Class) In slownikDziennikow
                        Try


                            Dim dziennik As JK_Struktury.JK_JPK_KR_Class.Dziennik_Class = element.Value


                            ' Przygotowanie wiersza
                            Dim wiersz As DataRow = Tabela_Dzienniki_New.NewRow()

                            ' This is the same key as element.Key. The symbol is stored
                            ' upper-cased, while the name keeps the original case.
                            Dim key As String = If(jpkIsOpis, dziennik.OpisDziennika, dziennik.RodzajDowodu)
                            Dim klucz As String = key?.ToUpper
                            Dim nazwa As String = key


                            wiersz("Symbol_dziennika") = klucz
                            wiersz("Nazwa_dziennika") = nazwa

                            czyKolorowac = False
                            ' For a journal found in the database, the symbol and name cells each
                            ' get the database value on a second line.
                            If optimaSymbols.ContainsKey(klucz) Then

                                Dim pdaneOptima As DataRow = optimaSymbols(klucz)

                                Dim symb_Optima As String = pdaneOptima("Dzi_Symbol")?.ToString
                                Dim nazwa_Optima As String = pdaneOptima("Dzi_Nazwa")?.ToString
                                ' The symbol comparison ignores case, and the name comparison at
                                ' the next If works the same way.
                                If Not String.Equals(klucz, symb_Optima, StringComparison.OrdinalIgnoreCase) Then czyKolorowac = True
                                wiersz("Symbol_dziennika") = wiersz("Symbol_dziennika").ToString + vbNewLine + symb_Optima
                                If Not String.Equals(nazwa, nazwa_Optima, StringComparison.OrdinalIgnoreCase) Then czyKolorowac = True
                                wiersz("Nazwa_dziennika") = wiersz("Nazwa_dziennika").ToString + vbNewLine + nazwa_Optima

                            End If

                            ' Funkcja LINQ ToDictionary nie może otrzymać ZDUPLIKOWANYCH kluczy.
                            ' Tak że jaka by lista nie przeszła, przetworzy zawsze unikalne wiersze.
                            Dim symbolDziennika As String = wiersz("Symbol_dziennika").ToString
                            ' The check uses the final cell text, including any appended database
                            ' symbol. Two JPK keys that differ only in case end with the same
                            ' text, and only the first is added.
                            If Not listaDodanych_SymbolDziennika.Contains(symbolDziennika) Then
                                listaDodanych_SymbolDziennika.Add(symbolDziennika)
                                Tabela_Dzienniki_New.Rows.Add(wiersz)
                            End If


                        Catch ex As Exception
                            ' Errors for a single journal are logged and reported, and the loop
                            ' moves on to the next one.
                            LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_Dzienniki) => " & ex.Message, "", "Ścieżka do plików LOG")
                            Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_Dzienniki) => " & ex.Message, False, "", False, False)
                        End Try

                        ' Messages are pumped once every 52 passes: the counter climbs 0..51, and
                        ' at 51 it calls DoEvents and resets.
                        If Licznik_Application_DoEvents > 50 Then
                            My.Application.DoEvents()
                            Licznik_Application_DoEvents = 0
                        Else
                            Licznik_Application_DoEvents += 1
                        End If

                    Next

                    Tabela_Dzienniki_New.EndLoadData()


                    ' Konfiguracja SqlBulkCopy
                    Dim optimaBazaString As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    optimaBazaString = optimaBazaString.Split(";")(0)
                    Dim connectionString_SQLBulkCopy As String = "Data Source=" & _Serwer & ";Initial Catalog=" & optimaBazaString & ";" & If(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" + _Serwer_Haslo) & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout

                    ' Wykonanie BulkInsert
                    Using connection As New SqlConnection(connectionString_SQLBulkCopy)

                        connection.Open()

                        Using bulkCopy As New SqlBulkCopy(connection)

                            bulkCopy.DestinationTableName = "dbo.JK_JPK_KR_Dzienniki"
                            bulkCopy.BatchSize = 50000
                            bulkCopy.BulkCopyTimeout = 120
                            For Each column As DataColumn In Tabela_Dzienniki_New.Columns
                                bulkCopy.ColumnMappings.Add(column.ColumnName, column.ColumnName)
                            Next

                            bulkCopy.WriteToServer(Tabela_Dzienniki_New)

                        End Using

                    End Using

                    Form1.DGV_Dzienniki.Visible = True

                    ' Odblokuj kontrolkę
                    SendMessage(Form1.DGV_Dzienniki.Handle, WM_SETREDRAW, True, 0)
                    ' The status text is cleared only on success.
                    Form1.TSL_Status.Text = ""

                    My.Application.DoEvents()
                    JKDGV_Dzienniki.Odswiez_DGV(True, Nothing, False)

                    Wczytaj_Dzienniki = "Wczytano (Dzienniki)."

                Catch ex As Exception

                    ' The error path logs the error and returns its message with the grid and
                    ' redraw restored; unlike the plan loader it posts nothing to the status form.
                    LOG_Zapisz_do_LOGu("Błąd krytyczny! (Wczytaj_Dzienniki) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Wczytaj_Dzienniki = "Błąd krytyczny: " & ex.Message
                    Form1.DGV_Dzienniki.Visible = True
                    SendMessage(Form1.DGV_Dzienniki.Handle, WM_SETREDRAW, True, 0)

                End Try

            End If
        End If
    End Function
    ''' <summary>
    ''' Wczytanie danych z JPK do tabeli (Obroty i Salda)
    ''' </summary>
    Public Function Wczytaj_OiS_New() As String
        ' The default result stays when ZOiSy is Nothing or empty.
        Wczytaj_OiS_New = "Brak danych."


        If JK_JPK_KR.ZOiSy IsNot Nothing Then
            If JK_JPK_KR.ZOiSy.Count > 0 Then

                Try


                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych (Obroty i Salda)..."

                    Form1.DGV_OiS.Visible = False
                    My.Application.DoEvents()

                    SendMessage(Form1.DGV_OiS.Handle, WM_SETREDRAW, False, 0)

                    ' Pobranie kont z bazy
                    Dim Tabela_SprawdzKonta As DataTable = Tabela_Select("Acc_Numer, Acc_Nazwa, Acc_Rozrachunkowe, Acc_Slownik, Acc_TypKonta", "cdn.Konta", " Acc_OObId = " & Form1.ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
                    My.Application.DoEvents()


                    ' Wypełnij dictionary bez całego procesowania - dane przygotujemy w pętli
                    Dim slownikDanychJPK As New Dictionary(Of String, JK_Struktury.JK_JPK_KR_Class.ZOiS_Class)

                    ' Accounts are de-duplicated by exact, case-sensitive KodKonta, and null codes
                    ' are skipped. A code repeated in ZOiSy therefore gives one row here but
                    ' several in the plan table.
                    For Each Konto As JK_Struktury.JK_JPK_KR_Class.ZOiS_Class In JK_JPK_KR.ZOiSy
                        If Konto.KodKonta IsNot Nothing AndAlso Not slownikDanychJPK.ContainsKey(Konto.KodKonta) Then
                            slownikDanychJPK.Add(Konto.KodKonta, Konto)
                        End If
                    Next


                    ' The dictionary is rebuilt in KodKonta order, so Lp follows the sorted
                    ' account codes.
                    slownikDanychJPK = (From pair As KeyValuePair(Of String, JK_Struktury.JK_JPK_KR_Class.ZOiS_Class)
                                        In slownikDanychJPK
                                        Order By pair.Key
                                        Select pair).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)


                    ' Wyczyść tabelę docelową
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_OiS", False, 0)
                    Dim Tabela_OiS_New As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_OiS", "1=0", "", False, 0)

                    My.Application.DoEvents()

                    ' Counts unique account codes, matching the number of loop passes.
                    Dim LicznikMax As Integer = slownikDanychJPK.Count
                    Dim licznik As Integer = 0
                    ' This is the same registry switch as in the plan loader, so both tables use
                    ' the same name field.
                    Dim useOpisKontaFromRegistry As Boolean = String.Equals(Rejestr_Odczytaj("Do nazwy konta pobierać dane z", False)?.ToString?.Trim, "OpisKonta", StringComparison.OrdinalIgnoreCase)

                    Tabela_OiS_New.BeginLoadData()

                    ' Iteruj przez konta z JPK i przygotuj dane w pętli
                    For Each element As KeyValuePair(Of String, JK_Struktury.JK_JPK_KR_Class.ZOiS_Class) In slownikDanychJPK
                        Try


                            Dim Konto As JK_Struktury.JK_JPK_KR_Class.ZOiS_Class = element.Value

                            ' Przygotuj wiersz w pamięci
                            Dim wiersz As DataRow = Tabela_OiS_New.NewRow()

                            ' The counter rises before the row is filled. If a row throws, its Lp
                            ' number is skipped, for example 6, then 8.
                            licznik += 1

                            If licznik Mod 5000 = 0 Then
                                Form1.TSL_Status.Text = "Wczytywanie danych (Obroty i Salda) " & licznik & " z " & LicznikMax

                                My.Application.DoEvents()
                            End If


                            wiersz("Lp") = licznik
                            wiersz("Numer_konta") = If(Konto.KodKonta, "")
                            If useOpisKontaFromRegistry = True Then
                                wiersz("Nazwa_konta") = Konto.OpisKonta
                            Else
                                wiersz("Nazwa_konta") = Konto.OpisPodkategorii
                            End If
                            ' The amounts are assigned as they are, and the DataRow converts them
                            ' to the column types. A value that cannot be converted throws, and
                            ' the per-row Catch skips that account.
                            wiersz("BilansOtwarciaWinien") = Konto.BilansOtwarciaWinien
                            wiersz("BilansOtwarciaMa") = Konto.BilansOtwarciaMa
                            wiersz("ObrotyWinien") = Konto.ObrotyWinien
                            wiersz("ObrotyMa") = Konto.ObrotyMa
                            wiersz("ObrotyWinienNarastajaco") = Konto.ObrotyWinienNarast
                            wiersz("ObrotyMaNarastajaco") = Konto.ObrotyMaNarast
                            wiersz("SaldoWinien") = Konto.SaldoWinien
                            wiersz("SaldoMa") = Konto.SaldoMa


                            Tabela_OiS_New.Rows.Add(wiersz)

                        Catch ex As Exception
                            LOG_Zapisz_do_LOGu("Błąd! (Wczytaj_OiS) => " & ex.Message, "", "Ścieżka do plików LOG")
                            Form_Status_Dodaj_Opis("#CBłąd! (Wczytaj_OiS) => " & ex.Message, False, "", False, False)
                        End Try
                    Next

                    ' Ends the load mode before the bulk copy.
                    Tabela_OiS_New.EndLoadData()

                    ' Użyj SqlBulkCopy do szybkiego wstawiania danych

                    Dim optimaBazaString As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    optimaBazaString = optimaBazaString.Split(";")(0)
                    Dim connectionString_SQLBulkCopy As String = "Data Source=" & _Serwer & ";Initial Catalog=" & optimaBazaString & ";" & If(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" + _Serwer_Haslo) & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout

                    ' The bulk copy uses the same settings as the plan and journal loaders:
                    ' batches of 50000 and a 120-second timeout.
                    Using connection As New SqlConnection(connectionString_SQLBulkCopy)
                        connection.Open()

                        Using bulkCopy As New SqlBulkCopy(connection)

                            bulkCopy.DestinationTableName = "dbo.JK_JPK_KR_OiS"
                            bulkCopy.BatchSize = 50000
                            bulkCopy.BulkCopyTimeout = 120
                            For Each column As DataColumn In Tabela_OiS_New.Columns

                                bulkCopy.ColumnMappings.Add(column.ColumnName, column.ColumnName)

                            Next

                            bulkCopy.WriteToServer(Tabela_OiS_New)

                        End Using
                    End Using

                    Form1.DGV_OiS.Visible = True

                    ' Odblokuj kontrolkę
                    SendMessage(Form1.DGV_OiS.Handle, WM_SETREDRAW, True, 0)
                    Form1.TSL_Status.Text = ""

                    My.Application.DoEvents()
                    JKDGV_OiS.Odswiez_DGV(True, Nothing, False)

                    Wczytaj_OiS_New = "Wczytano (Obroty i Salda)."

                Catch ex As Exception

                    ' The error path logs the error, returns its message, and restores the grid
                    ' and redraw.
                    LOG_Zapisz_do_LOGu("Błąd krytyczny! (Wczytaj_OiS_New) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Wczytaj_OiS_New = "Błąd krytyczny: " & ex.Message
                    Form1.DGV_OiS.Visible = True
                    SendMessage(Form1.DGV_OiS.Handle, WM_SETREDRAW, True, 0)

                End Try

            End If
        End If
    End Function

    ''' <summary>
    ''' Wczytaj Zapisy Księgowe
    ''' </summary>
    Public Function Wczytaj_ZK() As String
        ' The default result stays only when neither the headers nor the lines have data.
        Wczytaj_ZK = "Brak danych."

        ' The connection string is built before any Try. A Connection_Baza without "Initial
        ' Catalog=" throws here, and the exception goes to the caller with the grids still
        ' visible.
        Dim optimaBazaString As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        optimaBazaString = optimaBazaString.Split(";")(0)
        Dim connectionString_SQLBulkCopy As String = "Data Source=" & _Serwer & ";Initial Catalog=" & optimaBazaString & ";" & If(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" + _Serwer_Haslo) & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout

        ' The grids and the splitter stay hidden for both sections. They are shown again at the
        ' end, which is always reached because each section catches its own errors.
        Form1.DGV_ZK.Visible = False
        Form1.DGV_ZK_Nag.Visible = False
        Form1.SplitContainer1.Visible = False
        My.Application.DoEvents()


        ' 1. Nagłówki
        If JK_JPK_KR.KontaZapisyNag IsNot Nothing Then
            If JK_JPK_KR.KontaZapisyNag.Count > 0 Then

                Try

                    Form1.TS_ProgressBar.Visible = True
                    Form1.TSL_Status.Text = "Wczytywanie danych (Zapisy księgowe - nagłówki)..."
                    My.Application.DoEvents()

                    ' Only DGV_ZK has its redraw suspended; it is resumed after both sections.
                    SendMessage(Form1.DGV_ZK.Handle, WM_SETREDRAW, False, 0)


                    ' The header table is emptied only when headers exist.
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK_Nag", False, 0)

                    Dim Tabela_ZK_Nag_New As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_ZK_Nag", "1=0", "", False, 0)

                    My.Application.DoEvents()

                    Dim Licznik As Integer = 0
                    Dim LicznikMax As Integer = JK_JPK_KR.KontaZapisyNag.Count

                    Tabela_ZK_Nag_New.BeginLoadData()


                    For Each DaneKontoJPK As JK_Struktury.JK_JPK_KR_Class.KontoZapisNag_Class In JK_JPK_KR.KontaZapisyNag

                        Try


                            Dim wiersz As DataRow = Tabela_ZK_Nag_New.NewRow()


                            ' Lp follows the order of KontaZapisyNag, which is not sorted or
                            ' de-duplicated.
                            Licznik += 1

                            If Licznik Mod 5000 = 0 Then
                                Form1.TSL_Status.Text = "Wczytywanie danych (Zapisy księgowe - nagłówki) " & Licznik & " z " & LicznikMax
                                My.Application.DoEvents()
                            End If


                            wiersz("Lp") = Licznik
                            wiersz("LpZapisuDziennika") = DaneKontoJPK.LpZapisuDziennika
                            wiersz("NrZapisuDziennika") = DaneKontoJPK.NrZapisuDziennika
                            wiersz("OpisDziennika") = DaneKontoJPK.OpisDziennika
                            wiersz("NrDowoduKsiegowego") = DaneKontoJPK.NrDowoduKsiegowego
                            wiersz("RodzajDowodu") = DaneKontoJPK.RodzajDowodu
                            wiersz("DataOperacji") = DaneKontoJPK.DataOperacji
                            wiersz("DataDowodu") = DaneKontoJPK.DataDowodu
                            wiersz("DataKsiegowania") = DaneKontoJPK.DataKsiegowania
                            wiersz("DziennikKwotaOperacji") = DaneKontoJPK.DziennikKwotaOperacji
                            wiersz("OpisOperacji") = DaneKontoJPK.OpisOperacji
                            wiersz("KodOperatora") = DaneKontoJPK.KodOperatora
                            ' The CRC is computed over NrZapisuDziennika as UTF-8. The lines below
                            ' apply the same call to NrZapisu for CRC_Nag, so a header and its
                            ' lines share a value when their numbers are equal.
                            wiersz("CRC") = JK_CRC32_Module.JK_CRC32_Oddaj(DaneKontoJPK.NrZapisuDziennika, JK_CRC32_Module._Encoding_Enum.UTF8)

                            Tabela_ZK_Nag_New.Rows.Add(wiersz)

                        Catch ex As Exception
                            ' A failing header is logged and skipped, and the loop continues.
                            LOG_Zapisz_do_LOGu("Błąd! (Nagłówek pętla) => " & ex.Message, "", "Ścieżka do plików LOG")
                        End Try

                    Next

                    Tabela_ZK_Nag_New.EndLoadData()


                    ' Wykonaj BulkInsert

                    Using connection As New SqlConnection(connectionString_SQLBulkCopy)

                        connection.Open()

                        Using bulkCopy As New SqlBulkCopy(connection)

                            bulkCopy.DestinationTableName = "dbo.JK_JPK_KR_ZK_Nag"

                            bulkCopy.BatchSize = 50000

                            bulkCopy.BulkCopyTimeout = 120

                            For Each column As DataColumn In Tabela_ZK_Nag_New.Columns
                                bulkCopy.ColumnMappings.Add(column.ColumnName, column.ColumnName)
                            Next

                            bulkCopy.WriteToServer(Tabela_ZK_Nag_New)

                        End Using

                    End Using

                Catch ex As Exception
                    ' A header error is kept in the result while the lines section still runs.
                    LOG_Zapisz_do_LOGu("Błąd krytyczny! (Wczytaj_ZK Nagłówki) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Wczytaj_ZK = "Błąd: " & ex.Message
                End Try

            End If
        End If


        ' 2. Pozycje
        If JK_JPK_KR.KontoZapisPozycje IsNot Nothing Then
            ' The lines section runs whether or not the headers loaded.
            If JK_JPK_KR.KontoZapisPozycje.Count > 0 Then

                Try

                    Form1.TSL_Status.Text = "Wczytywanie danych (Zapisy księgowe - pozycje)..."
                    My.Application.DoEvents()


                    ' 1. Pre-computing dla pozycji
                    Dim slownikPozycje As New Dictionary(Of String, JK_Struktury.JK_JPK_KR_Class.KontoZapisPozycje_Class)

                    For Each zapisPoz As JK_Struktury.JK_JPK_KR_Class.KontoZapisPozycje_Class In JK_JPK_KR.KontoZapisPozycje

                        Dim LpZapisuStr As String = ""
                        Dim lpZapisuLiczba As Integer

                        ' A numeric LpZapisu is padded to five digits so that string order matches
                        ' number order. "2" becomes "00002" and sorts before "00010". Non-numeric
                        ' text is kept as it is.
                        If Integer.TryParse(zapisPoz.LpZapisu, lpZapisuLiczba) Then
                            LpZapisuStr = lpZapisuLiczba.ToString("00000")
                        Else
                            LpZapisuStr = zapisPoz.LpZapisu
                        End If

                        ' The key is NrZapisu, "_", then the padded number, e.g. "PK/1_00012". A
                        ' later line with the same key is dropped. Because NrZapisu is compared as
                        ' text, "PK/10" sorts before "PK/2".
                        Dim kluczPozycja As String = zapisPoz.NrZapisu & "_" & LpZapisuStr
                        If Not slownikPozycje.ContainsKey(kluczPozycja) Then
                            slownikPozycje.Add(kluczPozycja, zapisPoz)
                        End If
                    Next

                    ' 2. Sortowanie przez LINQ

                    slownikPozycje = (From pair As KeyValuePair(Of String, JK_Struktury.JK_JPK_KR_Class.KontoZapisPozycje_Class)
                                      In slownikPozycje
                                      Order By pair.Key
                                      Select pair).ToDictionary(Function(pair) pair.Key, Function(pair) pair.Value)


                    ' 3. Przetwarzanie pozycji
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK", False, 0)
                    ' This is the empty schema of the lines table, filled below in the key order
                    ' set by the LINQ sort.
                    Dim Tabela_ZK_New As DataTable = Tabela_Select("*", "dbo.JK_JPK_KR_ZK", "1=0", "", False, 0)

                    My.Application.DoEvents()

                    Dim LicznikPoz As Integer = 0
                    ' Counts unique keys, so dropped duplicates are not included.
                    Dim LicznikPozMax As Integer = slownikPozycje.Count

                    Tabela_ZK_New.BeginLoadData()

                    For Each element As KeyValuePair(Of String, JK_Struktury.JK_JPK_KR_Class.KontoZapisPozycje_Class) In slownikPozycje
                        Try


                            Dim zapisPoz As JK_Struktury.JK_JPK_KR_Class.KontoZapisPozycje_Class = element.Value
                            Dim wiersz As DataRow = Tabela_ZK_New.NewRow()

                            LicznikPoz += 1

                            ' The status updates every 5000 lines, as in the other loaders.
                            If LicznikPoz Mod 5000 = 0 Then
                                Form1.TSL_Status.Text = "Wczytywanie danych (Zapisy księgowe - pozycje) " & LicznikPoz & " z " & LicznikPozMax
                                My.Application.DoEvents()
                            End If


                            wiersz("Lp") = LicznikPoz
                            wiersz("LpZapisu") = zapisPoz.LpZapisu
                            wiersz("NrZapisu") = zapisPoz.NrZapisu
                            ' Null account codes on either side are stored as empty strings; the
                            ' other fields pass through unchanged.
                            wiersz("KodKontaWinien") = If(zapisPoz.KodKontaWinien, "")


                            wiersz("KwotaWinien") = zapisPoz.KwotaWinien
                            wiersz("KwotaWinienWaluta") = zapisPoz.KwotaWinienWaluta
                            wiersz("KodWalutyWinien") = zapisPoz.KodWalutyWinien
                            wiersz("OpisZapisuWinien") = zapisPoz.OpisZapisuWinien


                            wiersz("KodKontaMa") = If(zapisPoz.KodKontaMa, "")


                            wiersz("KwotaMa") = zapisPoz.KwotaMa
                            wiersz("KwotaMaWaluta") = zapisPoz.KwotaMaWaluta
                            wiersz("KodWalutyMa") = zapisPoz.KodWalutyMa
                            wiersz("OpisZapisuMa") = zapisPoz.OpisZapisuMa
                            ' This holds the same CRC as the header column CRC, and it links the
                            ' line to its header.
                            wiersz("CRC_Nag") = JK_CRC32_Module.JK_CRC32_Oddaj(zapisPoz.NrZapisu, JK_CRC32_Module._Encoding_Enum.UTF8)

                            Tabela_ZK_New.Rows.Add(wiersz)

                        Catch ex As Exception
                            ' A failing line is logged and skipped.
                            LOG_Zapisz_do_LOGu("Błąd! (Pozycje pętla) => " & ex.Message, "", "Ścieżka do plików LOG")
                        End Try
                    Next

                    Tabela_ZK_New.EndLoadData()

                    ' wykonaj BulkInsert
                    Using connection As New SqlConnection(connectionString_SQLBulkCopy)

                        connection.Open()

                        Using bulkCopy As New SqlBulkCopy(connection)

                            bulkCopy.DestinationTableName = "dbo.JK_JPK_KR_ZK"
                            bulkCopy.BatchSize = 50000
                            ' The lines get 180 seconds, while every other bulk copy in this
                            ' module gets 120.
                            bulkCopy.BulkCopyTimeout = 180


                            For Each column As DataColumn In Tabela_ZK_New.Columns
                                bulkCopy.ColumnMappings.Add(column.ColumnName, column.ColumnName)
                            Next

                            bulkCopy.WriteToServer(Tabela_ZK_New)

                        End Using
                    End Using


                    ' The success text is set only after the lines load, and not over a header
                    ' error. With no lines the function returns "Brak danych.", even if headers
                    ' were written.
                    If Not Wczytaj_ZK.StartsWith("Błąd") Then Wczytaj_ZK = "Wczytano (Zapisy księgowe)."

                Catch ex As Exception
                    ' A lines error replaces any header error text in the result.
                    LOG_Zapisz_do_LOGu("Błąd krytyczny! (Wczytaj_ZK Pozycje) => " & ex.Message, "", "Ścieżka do plików LOG")
                    Wczytaj_ZK = "Błąd: " & ex.Message
                End Try

            End If
        End If


        ' Restores the grids and splitter and resumes DGV_ZK redraw on every path, then clears the
        ' status.
        Form1.DGV_ZK.Visible = True
        Form1.DGV_ZK_Nag.Visible = True
        Form1.SplitContainer1.Visible = True
        SendMessage(Form1.DGV_ZK.Handle, WM_SETREDRAW, True, 0)
        Form1.TSL_Status.Text = ""
        My.Application.DoEvents()


    End Function


#End Region


End Module
