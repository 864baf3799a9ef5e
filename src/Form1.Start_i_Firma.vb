' Sets up the main form for one accounting database. The constructor registers the user-adjustable
' parameters and prepares the connection. Choosing a company in TSCB_Wielofirmowosc then
' reconnects to that company's database and reloads the accounting-period and journal lists. The
' handler replaces Connection_Baza and Tabela_WykonajPolecenie_Baza_Command before it calls
' Tabele_Przygotuj and Tabela_Select. JK_WielowalutoweKonta assembles the text of an inline table
' function that lists ledger accounts booked in more than one currency.
Imports System.Xml
Imports System.Drawing.Printing
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports System.Data.SqlClient
Imports JK_Bibliotekax_4.JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Komunikacja
Imports JK_Bibliotekax_4.JK_Struktury
Imports JK_Bibliotekax_4.JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.JK_FIRMA
Imports JK_Bibliotekax_4.JK_Funkcje_Konta
Imports JK_Bibliotekax_4.JK_Module1

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    Dim _load As Boolean = True
    Public RodzajKursu As Integer = 3

    ''' <summary>
    ''' Assembles in SQL_ an inline table function over JK_JPK_KR_ZK and JK_JPK_KR_PlanKont. For
    ''' each side (Winien or Ma) and account, it returns the accounts whose postings use more than
    ''' one distinct currency, with those currencies collected in ListaWalut.
    ''' </summary>
    Private Sub JK_WielowalutoweKonta()
        Dim SQL_ As String = ""
        SQL_ += "SELECT CASE WHEN OBJECT_ID('dbo.fn_WielowalutoweKonta', 'IF') IS NOT NULL THEN 1 ELSE 0 END;" & vbCrLf
        ' WITH ENCRYPTION makes SQL Server store the function with its definition hidden from
        ' sp_helptext and the catalog views.
        SQL_ = "CREATE FUNCTION dbo.JK_WielowalutoweKonta() " & vbCrLf
        SQL_ += "RETURNS TABLE " & vbCrLf
        SQL_ += "WITH ENCRYPTION " & vbCrLf
        SQL_ += "AS " & vbCrLf
        SQL_ += "RETURN " & vbCrLf
        SQL_ += "( " & vbCrLf
        SQL_ += "    WITH KontaCzyste AS ( " & vbCrLf
        SQL_ += "        SELECT " & vbCrLf
        SQL_ += "            'Winien' AS Strona, " & vbCrLf
        SQL_ += "            CASE " & vbCrLf
        ' An account code is cut at its first carriage return, or failing that its first line
        ' feed, and then trimmed. So '201-1' followed by CR LF and more text becomes '201-1'. Both
        ' sides and the plan are cleaned the same way, so the join below compares like with like.
        SQL_ += "                WHEN CHARINDEX(CHAR(13), z.KodKontaWinien) > 0 THEN LTRIM(RTRIM(SUBSTRING(z.KodKontaWinien, 1, CHARINDEX(CHAR(13), z.KodKontaWinien) - 1))) " & vbCrLf
        SQL_ += "                WHEN CHARINDEX(CHAR(10), z.KodKontaWinien) > 0 THEN LTRIM(RTRIM(SUBSTRING(z.KodKontaWinien, 1, CHARINDEX(CHAR(10), z.KodKontaWinien) - 1))) " & vbCrLf
        SQL_ += "                ELSE LTRIM(RTRIM(z.KodKontaWinien)) " & vbCrLf
        SQL_ += "            END AS KodKonta, " & vbCrLf
        ' A null or empty currency counts as PLN, so a posting with no currency and one in PLN are
        ' the same currency in the count below.
        SQL_ += "            CASE WHEN ISNULL(z.KodWalutyWinien, '') = '' THEN 'PLN' ELSE z.KodWalutyWinien END AS KodWaluty " & vbCrLf
        SQL_ += "        FROM JK_JPK_KR_ZK z " & vbCrLf
        ' Rows with a null account code on this side are skipped, but an empty code is kept and
        ' stays '' after trimming.
        SQL_ += "        WHERE z.KodKontaWinien IS NOT NULL " & vbCrLf
        SQL_ += " " & vbCrLf
        ' UNION ALL keeps duplicate rows, which is harmless because the later count uses DISTINCT
        ' currencies.
        SQL_ += "        UNION ALL " & vbCrLf
        SQL_ += " " & vbCrLf
        SQL_ += "        SELECT " & vbCrLf
        SQL_ += "            'Ma' AS Strona, " & vbCrLf
        SQL_ += "            CASE " & vbCrLf
        SQL_ += "                WHEN CHARINDEX(CHAR(13), z.KodKontaMa) > 0 THEN LTRIM(RTRIM(SUBSTRING(z.KodKontaMa, 1, CHARINDEX(CHAR(13), z.KodKontaMa) - 1))) " & vbCrLf
        SQL_ += "                WHEN CHARINDEX(CHAR(10), z.KodKontaMa) > 0 THEN LTRIM(RTRIM(SUBSTRING(z.KodKontaMa, 1, CHARINDEX(CHAR(10), z.KodKontaMa) - 1))) " & vbCrLf
        SQL_ += "                ELSE LTRIM(RTRIM(z.KodKontaMa)) " & vbCrLf
        SQL_ += "            END AS KodKonta, " & vbCrLf
        SQL_ += "            CASE WHEN ISNULL(z.KodWalutyMa, '') = '' THEN 'PLN' ELSE z.KodWalutyMa END AS KodWaluty " & vbCrLf
        SQL_ += "        FROM JK_JPK_KR_ZK z " & vbCrLf
        SQL_ += "        WHERE z.KodKontaMa IS NOT NULL " & vbCrLf
        SQL_ += "    ), " & vbCrLf
        SQL_ += "    PlanKontCzysty AS ( " & vbCrLf
        SQL_ += "        SELECT " & vbCrLf
        SQL_ += "            CASE " & vbCrLf
        SQL_ += "                WHEN CHARINDEX(CHAR(13), pk.Numer_konta) > 0 THEN LTRIM(RTRIM(SUBSTRING(pk.Numer_konta, 1, CHARINDEX(CHAR(13), pk.Numer_konta) - 1))) " & vbCrLf
        SQL_ += "                WHEN CHARINDEX(CHAR(10), pk.Numer_konta) > 0 THEN LTRIM(RTRIM(SUBSTRING(pk.Numer_konta, 1, CHARINDEX(CHAR(10), pk.Numer_konta) - 1))) " & vbCrLf
        SQL_ += "                ELSE LTRIM(RTRIM(pk.Numer_konta)) " & vbCrLf
        SQL_ += "            END AS Numer_konta, " & vbCrLf
        ' Non-breaking spaces, tabs and line breaks are removed anywhere in the flag text, not
        ' only at the ends. So 'Tak' with a stray tab still matches 'Tak' in the filter below.
        SQL_ += "            REPLACE(REPLACE(REPLACE(REPLACE(LTRIM(RTRIM(pk.Rozrachunkowe)), CHAR(160), ''), CHAR(9), ''), CHAR(10), ''), CHAR(13), '') AS Rozrachunkowe, " & vbCrLf
        SQL_ += "            REPLACE(REPLACE(REPLACE(REPLACE(LTRIM(RTRIM(pk.Slownik)), CHAR(160), ''), CHAR(9), ''), CHAR(10), ''), CHAR(13), '') AS Slownik " & vbCrLf
        SQL_ += "        FROM JK_JPK_KR_PlanKont pk " & vbCrLf
        SQL_ += "    ), " & vbCrLf
        SQL_ += "    KontaZFiltracja AS ( " & vbCrLf
        SQL_ += "        SELECT " & vbCrLf
        SQL_ += "            kc.Strona, " & vbCrLf
        SQL_ += "            kc.KodKonta, " & vbCrLf
        SQL_ += "            kc.KodWaluty, " & vbCrLf
        SQL_ += "            pk.Rozrachunkowe, " & vbCrLf
        SQL_ += "            pk.Slownik " & vbCrLf
        SQL_ += "        FROM KontaCzyste kc " & vbCrLf
        ' The inner join drops any account code that has no matching number in the plan of
        ' accounts.
        SQL_ += "        INNER JOIN PlanKontCzysty pk " & vbCrLf
        SQL_ += "            ON pk.Numer_konta = kc.KodKonta " & vbCrLf
        ' Settlement accounts ('Tak', '1' or 'true') that also have a dictionary are excluded.
        ' Under SQL three-valued logic, a null Rozrachunkowe with a non-empty Slownik makes the
        ' condition unknown, so that row is excluded too. A null or empty Slownik always keeps the
        ' row.
        SQL_ += "        WHERE NOT ( " & vbCrLf
        SQL_ += "            CAST(pk.Rozrachunkowe AS NVARCHAR(50)) IN ('Tak', '1', 'true') " & vbCrLf
        SQL_ += "            AND " & vbCrLf
        SQL_ += "            pk.Slownik IS NOT NULL AND pk.Slownik <> '' " & vbCrLf
        SQL_ += "        ) " & vbCrLf
        SQL_ += "    ), " & vbCrLf
        SQL_ += "    KontaZliczone AS ( " & vbCrLf
        SQL_ += "        SELECT Strona, KodKonta, Rozrachunkowe, Slownik " & vbCrLf
        SQL_ += "        FROM KontaZFiltracja " & vbCrLf
        SQL_ += "        GROUP BY Strona, KodKonta, Rozrachunkowe, Slownik " & vbCrLf
        ' Grouping is per side, so an account with PLN only on Winien and EUR only on Ma is not
        ' returned. For example, Winien rows for 201 with '', PLN and EUR give two distinct
        ' currencies (PLN, EUR), and the account is returned.
        SQL_ += "        HAVING COUNT(DISTINCT KodWaluty) > 1 " & vbCrLf
        SQL_ += "    ) " & vbCrLf
        SQL_ += "    SELECT " & vbCrLf
        SQL_ += "        kz.Strona, " & vbCrLf
        SQL_ += "        kz.KodKonta, " & vbCrLf
        SQL_ += "        kz.Rozrachunkowe, " & vbCrLf
        SQL_ += "        kz.Slownik, " & vbCrLf
        ' STUFF removes the leading ", " at characters 1 to 2, so PLN and EUR give "EUR, PLN"
        ' or "PLN, EUR". FOR XML gives no ordering guarantee. TYPE with value() returns the
        ' text unescaped, so an & stays as & rather than &amp;.
        SQL_ += "        STUFF(( " & vbCrLf
        SQL_ += "            SELECT DISTINCT ', ' + kf.KodWaluty " & vbCrLf
        SQL_ += "            FROM KontaZFiltracja kf " & vbCrLf
        ' The currency list is matched on side and account only, not on Rozrachunkowe and Slownik.
        ' It therefore gathers every filtered currency for that account on that side.
        SQL_ += "            WHERE kf.Strona = kz.Strona AND kf.KodKonta = kz.KodKonta " & vbCrLf
        SQL_ += "            FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '') AS ListaWalut " & vbCrLf
        SQL_ += "    FROM KontaZliczone kz " & vbCrLf
        SQL_ += ");" & vbCrLf
    End Sub

    ''' <summary>
    ''' Registers the extra parameters, turns on error reporting to the log, messages and status,
    ''' hooks the company selector, and only then sets up the connection.
    ''' </summary>
    Public Sub New()

        ' Wywołanie projektanta jest wymagane dla programu Windows Forms.
        InitializeComponent()


        ' Each AddNew passes the caption, default value and group, and for combo parameters the
        ' allowed choices. Each default given here is one of its listed choices, e.g. 'Nie' for
        ' payment generation.
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Rodzaj kursu waluty <Nieokreślony/Ręczny/wg. ustawień Optimy>", "wg. ustawień Optimy", "kurs waluty", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"Nieokreślony", "Ręczny", "wg. ustawień Optimy"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Kontrahenci - pozycja słownika - rozpoznaj wg.", "kodu kontrahenta", "Plan Kont", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"kodu kontrahenta", "NIP-u"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Banki - pozycja słownika - rozpoznaj wg.", "numeru kierunkowego", "Plan Kont", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"kodu (akronimu) banku", "numeru kierunkowego"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Pracownicy i wspólnicy - pozycja słownika - rozpoznaj wg.", "kodu (akronimu) pracownika", "Plan Kont", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"kodu (akronimu) pracownika", "numeru Pesel", "nazwiska i imienia", "imienia i nazwiska"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Urzędy - pozycja słownika - rozpoznaj wg.", "kodu urzędu", "Plan Kont", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"kodu urzędu", "akronimu urzędu"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Środki Trwałe - pozycja słownika - rozpoznaj wg.", "numeru inwentarzowego", "Plan Kont", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"numeru inwentarzowego", "kodu kreskowego"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Toway - pozycja słownika - rozpoznaj wg.", "kodu towaru", "Plan Kont", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"kodu towaru", "kodu kreskowego"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Konto dla zapisu technicznego", "Zawsze pytaj", "Plan Kont")
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Do nazwy konta pobierać dane z", "OpisKonta", "Plan Kont", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"OpisKonta", "OpisPodkategorii"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Czy generować płatności do dokumentów (dla kont rozrachunkowych)", "Nie", "Płatności", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"Tak", "Nie"})
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Odczytuj dzinniki z pola", "OpisDziennika", "Dzienniki", JK_Bibliotekax_4.JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox, {"RodzajDowodu", "OpisDziennika"})


        JK_Bibliotekax_4.JK_Funkcje_Graficzne.JK_Dodaj_Handler_MouseEnter_Leave(Me)
        JK_Bibliotekax_4.Module_JK_Tabele._Wspolpraca_Z_Optima = True
        JK_Bibliotekax_4.JK_Module1._Bledy_Do_Logu = True
        JK_Bibliotekax_4.JK_Module1._Bledy_Do_Komunikatu = True
        JK_Bibliotekax_4.JK_Module1._Bledy_Do_Statusu = True
        ' The handler is attached before Ustal_Connection, so if that call selects a company,
        ' TSCB_Wielofirmowosc_SelectedIndexChanged already runs for it.
        AddHandler TSCB_Wielofirmowosc.SelectedIndexChanged, AddressOf TSCB_Wielofirmowosc_SelectedIndexChanged
        Ustal_Connection(Me, True, "KB;KP", True)
        ' When Tag compares equal to False, End terminates the whole process at once, without
        ' running the form's closing events.
        If Me.Tag = False Then
            End
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the database connection for the chosen company and refills the period and journal
    ''' combos from that company's tables.
    ''' </summary>
    Private Sub TSCB_Wielofirmowosc_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Wstawiamy prawidłowy string połączenia do Tabele
        Dim Connection_Text_Baza As String = "Data Source=" + _Serwer + ";Initial Catalog=" + TSCB_Wielofirmowosc.SelectedItem.value + ";" + IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
        ' Closing the previous connection ignores any exception, so a connection that is Nothing
        ' or already broken does not stop the switch.
        Try
            Connection_Baza.Close()
        Catch ex As Exception
        End Try
        Connection_Baza = New SqlConnection(Connection_Text_Baza)
        Connection_Baza.Open()
        ' A fresh command is bound to the new connection. CommandTimeout 15 gives each statement
        ' 15 seconds instead of the default 30.
        Tabela_WykonajPolecenie_Baza_Command = New SqlCommand
        Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
        Tabela_WykonajPolecenie_Baza_Command.CommandTimeout = 15
        Tabela_WykonajPolecenie_Baza_Command.CommandType = CommandType.Text

        Tabeal_STAT()
        Tabeal_Komunikaty("")

        Call JK_JPK_KR_Module.JK_JPK_KR.Tabele_Przygotuj()
        ' Periods come from CDN.OkresyObrach sorted by symbol, shown as 'symbol - description'
        ' with OOb_OObID as the value.
        ComboBox_OkresObrachunkowy.DataSource = Module_JK_Tabele.Tabela_Select("OOb_OObID, OOb_Symbol + ' - ' +  OOb_Opis as OOb_Symbol", "CDN.OkresyObrach", "", "OOb_Symbol", False, 0)
        ComboBox_OkresObrachunkowy.DisplayMember = "OOb_Symbol"
        ComboBox_OkresObrachunkowy.ValueMember = "OOb_OObID"
        If ComboBox_OkresObrachunkowy.Items.Count > 0 Then
            ' Selecting the first period after ValueMember is set makes SelectedValue the period
            ' ID. That ID is concatenated into the Dzi_OObId filter to load that period's
            ' journals.
            ComboBox_OkresObrachunkowy.SelectedIndex = 0
            Dim Dziennik_Left_Dt As DataTable = Module_JK_Tabele.Tabela_Select("Dzi_Symbol, Dzi_DziId", "CDN.Dzienniki", "Dzi_OObId=" & ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
            ComboBox_OiS_Dziennik.DisplayMember = "Dzi_Symbol"
            ComboBox_OiS_Dziennik.ValueMember = "Dzi_DziId"
            ' Both journal combos are bound to the same DataTable on one form, so they share one
            ' CurrencyManager, and moving the selection in one moves it in the other.
            ComboBox_OiS_Dziennik.DataSource = Dziennik_Left_Dt
            ComboBox_ZK_Dziennik.DisplayMember = "Dzi_Symbol"
            ComboBox_ZK_Dziennik.ValueMember = "Dzi_DziId"
            ComboBox_ZK_Dziennik.DataSource = Dziennik_Left_Dt
        Else
            ' With no periods in the selected database, both journal combos are cleared, so no
            ' journals from the previous company remain listed.
            ComboBox_OiS_Dziennik.DataSource = Nothing
            ComboBox_ZK_Dziennik.DataSource = Nothing
        End If

        JK_Bibliotekax_4.JK_Komunikacja._Czy_Wersja_Ograniczona_Informacja_Powitalna(True)

    End Sub
End Class
