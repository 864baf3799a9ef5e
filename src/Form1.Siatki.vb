' Prepares the main form when it loads. It fills the accounting period and journal combo boxes
' from the CDN tables and draws composite icons on three buttons. It then calls
' JK_JPK_KR.Tabele_Przygotuj and builds five grid wrappers in turn: plan of accounts, journals,
' OiS, ZK_Nag and ZK. Each wrapper gets a column list, then is stored in a field of
' JK_JPK_KR_Module so other code can reach it. All five share CheckBox_EditOnGrid and
' CheckBox_AutoSzukanie, and all but ZK share Button_Odswiez. Each is created with the condition 1
' = 0, and _load is cleared only after the last one exists.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JKDGV_Class
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_InstrukcjeSQL
Imports JK_Bibliotekax_4.Module_JK_Kompresja
Imports JK_Bibliotekax_4.Module_JK_Licencja

Imports JK_Bibliotekax_4.JK_Export_Tabel_CSV
Imports JK_Bibliotekax_4.Module_JK_Drukowanie
Imports JK_Bibliotekax_4.JK_Funkcje_Drukowania
Imports JK_Bibliotekax_4.JK_Wielofirmowosc_Module
Imports JK_Bibliotekax_4.JK_Form_Text
imports JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class
Imports JK_Bibliotekax_4.Module_JK_Statusy

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both status strips are turned on before any slow work starts, so they are on screen
        ' while the rest of the load runs.
        SS_Dolny.Visible = True : SS_Gorny.Visible = True

        _Czy_Wersja_Demo = _Czy_Wersja_Demo

        ' Now includes the time of day, so the document date starts with the current clock time as
        ' well as today's date.
        DateTimePicker_OiS_DataDokumentu.Value = Now

        JK_OPT_Wielofirmowosc(Me, True)

        ' The arguments read as select list, source table, filter, ordering and two further
        ' options. Ordering by OOb_Symbol DESC puts the highest symbol first, and that entry is
        ' the one picked below. The select list joins symbol and description into one text column,
        ' reusing the name OOb_Symbol so DisplayMember can point at it.
        ComboBox_OkresObrachunkowy.DataSource = Tabela_Select("OOb_OObID, OOb_Symbol + ' - ' +  OOb_Opis as OOb_Symbol", "CDN.OkresyObrach", "", "OOb_Symbol DESC", False, 0)
        ' ValueMember is OOb_OObID, so SelectedValue later yields the period id rather than the
        ' display text.
        ComboBox_OkresObrachunkowy.DisplayMember = "OOb_Symbol" : ComboBox_OkresObrachunkowy.ValueMember = "OOb_OObID"

        ' Setting SelectedIndex is only valid when at least one period exists; an empty list skips
        ' to clearing the journal box.
        If ComboBox_OkresObrachunkowy.Items.Count > 0 Then
            ComboBox_OkresObrachunkowy.SelectedIndex = 0
            ' The journal filter is built from SelectedValue, so it depends on index 0 having just
            ' been selected and on ValueMember being the id. For example, a period id of 7 gives
            ' the filter Dzi_OObId=7. The value is concatenated, not passed as a parameter.
            Dim tabela_Dziennikowa = Tabela_Select("Dzi_Symbol, Dzi_DziId", "CDN.Dzienniki", "Dzi_OObId=" & ComboBox_OkresObrachunkowy.SelectedValue, "", False, 0)
            ' Display and value members are set before DataSource here, so binding happens once
            ' with the right columns already named.
            ComboBox_OiS_Dziennik.DisplayMember = "Dzi_Symbol"
            ComboBox_OiS_Dziennik.ValueMember = "Dzi_DziId"
            ComboBox_OiS_Dziennik.DataSource = tabela_Dziennikowa
        Else
            ' With no periods there is nothing to filter journals by, so the journal list is
            ' unbound rather than left with stale data.
            ComboBox_OiS_Dziennik.DataSource = Nothing
        End If
        ' Picks the first account type. This throws if ComboBox_TypKonta has no items, so the
        ' designer list must not be empty.
        ComboBox_TypKonta.SelectedIndex = 0

        ' Lets pending window messages run so the form can repaint between the database reads and
        ' the long grid setup that follows.
        Application.DoEvents()
        ' The status label is shown with empty text, ready for later messages.
        TSL_Status.Visible = True : TSL_Status.Text = ""
        ' Overlays a second 16x16 icon on the PLUS resource to make one button image. The three
        ' buttons pass identical position and size numbers, so their icons line up and only the
        ' overlay picture differs.
        Button_DuplikujKonto.Image = JK_Polacz_Image(My.Resources.Resources.PLUS, -5, -2, 32, 32,
                                                    My.Resources.Resources.Kopiuj_16x16, 12, 12, 24, 24, 32
                                                    )
        Button_Dodaj_Brakujace_Konta.Image = JK_Polacz_Image(My.Resources.Resources.PLUS, -5, -2, 32, 32,
                                                            My.Resources.Resources.Piorun_16x16, 12, 12, 24, 24, 32
                                                            )
        Button_Dodaj_Brakujace_Waluty.Image = JK_Polacz_Image(My.Resources.Resources.PLUS, -5, -2, 32, 32,
                                                            My.Resources.Resources.Pieniadze_16x16, 12, 12, 24, 24, 32
                                                            )

        ' Runs before any grid wrapper is built. Every grid below is tied to a JK_JPK_KR_ table
        ' name.
        JK_JPK_KR.Tabele_Przygotuj()
        ' -----------------------------------------------------
        ' TWORZY KONTROLKĘ DGV PLAN KONT
        ' -----------------------------------------------------
        Dim Kol_Nag_DGV_PK As New Kolumny_Class
        ' The ID column is hidden by default but still selected, so each row keeps its key.
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "ID",
                              .DGV_ColumnHeaderText = "ID"
                              })
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "Lp",
                              .DGV_ColumnHeaderText = "Lp"
                              })
        ' Two colouring rules apply to the account number. The first tests the Nazwa_konta column,
        ' not this one: a name containing a CR/LF pair (the * wildcards make LIKE match it
        ' anywhere) turns the number bold green. The second turns it red when the value is longer
        ' than 50 characters. For example, a 52-character number is red.
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Numer_konta",
                              .Warunki_Kolorowanie_Cel =
                                            New List(Of Kolumna_Class.Warunki_Kolorowanie_Cel_Class) From {
                                                New Kolumna_Class.Warunki_Kolorowanie_Cel_Class With {.Styl_Czcionki_Pogrubienie = True, .Kolor_Czcionki_Pola = "Green", .Warunek = " Nazwa_konta LIKE '*" & vbCrLf & "*' "},
                                                New Kolumna_Class.Warunki_Kolorowanie_Cel_Class With {.Kolor_Czcionki_Pola = "Red", .Warunek = " len(@@)> 50 "}
                                            },
                        .DGV_ColumnHeaderText = "Numer konta"
                              })
        ' Same 50-character red rule as the account number, applied to the account name itself.
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Nazwa_konta",
                              .Warunki_Kolorowanie_Cel =
                                            New List(Of Kolumna_Class.Warunki_Kolorowanie_Cel_Class) From {
                                                New Kolumna_Class.Warunki_Kolorowanie_Cel_Class With {.Kolor_Czcionki_Pola = "Red", .Warunek = " len(@@)> 50 "}
                                            },
                        .DGV_ColumnHeaderText = "Nazwa konta"
                              })
        ' Builds a quoted, comma-separated list from every item in ComboBox_TypKonta. For example,
        ' items X and Y give 'X', 'Y'. The list is captured once at load, so items added to the
        ' combo later do not change the rule below.
        Dim _Where_Warunki_TypKonta = "'" & String.Join("', '", ComboBox_TypKonta.Items.Cast(Of Object).Select(Function(x) x.ToString())) & "'"

        ' Marks in red any account type that is not one of the combo box entries collected above.
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Typ_konta",
                              .Warunki_Kolorowanie_Cel =
                                            New List(Of Kolumna_Class.Warunki_Kolorowanie_Cel_Class) From {
                                                New Kolumna_Class.Warunki_Kolorowanie_Cel_Class With {.Kolor_Czcionki_Pola = "Red", .Warunek = " @@ not in ( " & _Where_Warunki_TypKonta & " )  "}
                                            },
                                .DGV_ColumnHeaderText = "Typ konta"
                              })
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Slownik",
                              .DGV_ColumnHeaderText = "SŁownik"
                              })
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Rozrachunkowe",
                              .DGV_ColumnHeaderText = "Rozrachunkowe"
                              })
        ' This column uses the single-string form of a colour rule: colour and condition are
        ' joined by ^ instead of being set as separate properties. A currency code longer than 3
        ' characters turns red.
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Waluta",
                              .DGV_Display_Font_Color_Warunek = "Red^len(@@)> 3",
                              .DGV_ColumnHeaderText = "Waluta"
                              })
        ' CRC is hidden by default but not locked, so the user can still choose to show it. The
        ' ZK_Nag CRC below is locked.
        Kol_Nag_DGV_PK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "CRC",
                              .DGV_ColumnHeaderText = "CRC",
                              .DGV_Zablokuj_Pokazanie_Kolumny = False
                              })
        ' Only this grid receives the add, duplicate and edit buttons; the other grids leave those
        ' positions empty. The trailing arguments are the table name, the condition 1 = 0 (false
        ' for every row) and Numer_Konta as the final column argument. Empty commas keep the
        ' positional order of the many optional parameters, so inserting or removing one shifts
        ' every later argument.
        JK_JPK_KR_Module.JKDGV_PlanKont = New JKDGV_Class(
            DGV_PlanKont,
            Kol_Nag_DGV_PK,
            CheckBox_EditOnGrid,,,, CheckBox_AutoSzukanie, Button_Odswiez,
            ,
            Button_Dodaj_Konto, Button_DuplikujKonto, Button_Edytuj_Konto,,, ,, "JK_JPK_KR_PlanKont", " 1 = 0 ", "Numer_Konta"
            )
        ' Registers the plan-of-accounts action buttons with this grid wrapper. The same pattern
        ' follows for each later grid with its own buttons.
        JK_JPK_KR_Module.JKDGV_PlanKont.Dodaj_Control_Do_EnabledAfterCheck(Button_PlanKont_Wykonaj)
        JK_JPK_KR_Module.JKDGV_PlanKont.Dodaj_Control_Do_EnabledAfterCheck(Button_TypKonta)
        JK_JPK_KR_Module.JKDGV_PlanKont.Dodaj_Control_Do_EnabledAfterCheck(Button_Slownik)
        JK_JPK_KR_Module.JKDGV_PlanKont.Dodaj_Control_Do_EnabledAfterCheck(Button_Rozrachunkowe)
        Application.DoEvents()
        ' -----------------------------------------------------
        ' TWORZY KONTROLKĘ DGV Dzienniki
        ' -----------------------------------------------------
        Dim Kol_Nag_DGV_Dziennik As New Kolumny_Class
        Kol_Nag_DGV_Dziennik.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "ID",
                              .DGV_ColumnHeaderText = "ID"
                              })
        Kol_Nag_DGV_Dziennik.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Symbol_dziennika",
                              .Warunki_Kolorowanie_Cel =
                                            New List(Of Kolumna_Class.Warunki_Kolorowanie_Cel_Class) From {
                                                New Kolumna_Class.Warunki_Kolorowanie_Cel_Class With {.Kolor_Czcionki_Pola = "Red", .Warunek = " len(@@) > 20 "}
                                            },
                                                .DGV_ColumnHeaderText = "Symbol dziennika"
                              })
        Kol_Nag_DGV_Dziennik.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Nazwa_dziennika",
                              .DGV_ColumnHeaderText = "Nazwa dziennika"
                              })
        ' A computed column, named Uwagi through the alias. The SQL cuts Symbol_dziennika at its
        ' first CR/LF and returns a warning text when that first part is longer than 20
        ' characters; otherwise it returns an empty string. For example, a 22-character symbol
        ' with no line break yields the warning, while a short first line followed by a break
        ' yields an empty string.
        Kol_Nag_DGV_Dziennik.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Alias = "Uwagi",
                              .SQL_DataColumn_Select = "select case when len( CASE WHEN CHARINDEX(CHAR(13) + CHAR(10), Symbol_dziennika) > 0 " &
                                                            " THEN SUBSTRING(Symbol_dziennika, 1, CHARINDEX(CHAR(13) + CHAR(10), Symbol_dziennika) - 1)" &
                                                            " ELSE Symbol_dziennika" &
                                                            " END)> 20 then 'Zbyt długi symbol dziennika (w pliku)' else '' end",
                              .Warunki_Kolorowanie_Cel =
                                            New List(Of Kolumna_Class.Warunki_Kolorowanie_Cel_Class) From {
                                                New Kolumna_Class.Warunki_Kolorowanie_Cel_Class With {.Styl_Czcionki_Kursywa = True, .Kolor_Czcionki_Pola = "Red", .Warunek = "  len(Symbol_dziennika)> 20  "}
                                            },
                                                .DGV_ColumnHeaderText = "Uwagi"
                              })
        ' The journal grid gets no add, duplicate or edit buttons and no final column argument,
        ' unlike the plan of accounts. It starts with the same 1 = 0 condition.
        JK_JPK_KR_Module.JKDGV_Dzienniki = New JKDGV_Class(DGV_Dzienniki,
                            Kol_Nag_DGV_Dziennik,
                            CheckBox_EditOnGrid,,,,
                            CheckBox_AutoSzukanie,
                            Button_Odswiez,
                            , , , ,,,,,
                            "JK_JPK_KR_Dzienniki",
                            " 1 = 0 ")
        JK_JPK_KR_Module.JKDGV_Dzienniki.Dodaj_Control_Do_EnabledAfterCheck(Button_Dziennik_Wykonaj)
        JK_JPK_KR_Module.JKDGV_Dzienniki.Dodaj_Control_Do_EnabledAfterCheck(Button_Dzienniki_Symbol)
        JK_JPK_KR_Module.JKDGV_Dzienniki.Dodaj_Control_Do_EnabledAfterCheck(Button_Dzienniki_Nazwa)
        Application.DoEvents()
        ' Called after DoEvents, once the wrapper exists. The same call follows for the OiS,
        ' ZK_Nag and ZK grids, but not for the plan of accounts.
        JK_JPK_KR_Module.JKDGV_Dzienniki.Ukryj_Menu_Tylko_Odczyt_Danych()

        ' -----------------------------------------------------
        ' TWORZY KONTROLKĘ DGV OiS
        ' -----------------------------------------------------
        Dim Kol_Nag_DGV_OiS As New Kolumny_Class

        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "ID",
                              .DGV_ColumnHeaderText = "ID"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "Lp",
                              .DGV_ColumnHeaderText = "Lp"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Numer_Konta",
                              .DGV_ColumnHeaderText = "Numer konta"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Nazwa_Konta",
                              .DGV_ColumnHeaderText = "Nazwa konta"
                              })
        ' All balance and turnover amounts are right-aligned with format N2: two decimals and
        ' group separators in the current culture. For example, 1234.5 shows as 1 234,50 under a
        ' Polish culture.
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "BilansOtwarciaWinien",
                              .DGV_ColumnHeaderText = "Bilans Otwarcia Winien",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "BilansOtwarciaMa",
                              .DGV_ColumnHeaderText = "Bilans Otwarcia Ma",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "ObrotyWinien",
                              .DGV_ColumnHeaderText = "Obroty Winien",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "ObrotyMa",
                              .DGV_ColumnHeaderText = "Obroty Ma",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "ObrotyWinienNarastajaco",
                              .DGV_ColumnHeaderText = "Obroty Winien Narastająco",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "ObrotyMaNarastajaco",
                              .DGV_ColumnHeaderText = "Obroty Ma Narastająco",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "SaldoWinien",
                              .DGV_ColumnHeaderText = "Saldo Winien",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_OiS.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "SaldoMa",
                              .DGV_ColumnHeaderText = "Saldo Ma",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        ' The OiS grid passes Numer_Konta as the final column argument, like the plan of accounts,
        ' and shares the same edit, search and refresh controls.
        JK_JPK_KR_Module.JKDGV_OiS = New JKDGV_Class(DGV_OiS, Kol_Nag_DGV_OiS,
                            CheckBox_EditOnGrid, , , ,
                            CheckBox_AutoSzukanie, Button_Odswiez,
                            , , , ,,,,,
                            "JK_JPK_KR_OiS", " 1 = 0 ", "Numer_Konta")
        JK_JPK_KR_Module.JKDGV_OiS.Dodaj_Control_Do_EnabledAfterCheck(Button_OiS_Wykonaj)
        JK_JPK_KR_Module.JKDGV_OiS.Dodaj_Control_Do_EnabledAfterCheck(Button_OiS_Symbol)
        JK_JPK_KR_Module.JKDGV_OiS.Dodaj_Control_Do_EnabledAfterCheck(Button_OiS_Nazwa)
        Application.DoEvents()
        JK_JPK_KR_Module.JKDGV_OiS.Ukryj_Menu_Tylko_Odczyt_Danych()
        ' -----------------------------------------------------
        ' TWORZY KONTROLKI DGV ZK Nag
        ' -----------------------------------------------------
        Dim Kol_Nag_DGV_ZK_Nag As New Kolumny_Class
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "ID",
                              .DGV_ColumnHeaderText = "ID"
                              })
        ' Lp uses N0, so whole numbers show with group separators and no decimals.
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Lp",
                              .DGV_ColumnHeaderText = "Lp",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N0"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "LpZapisuDziennika",
                              .DGV_ColumnHeaderText = "Lp Zapisu Dziennika"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "NrZapisuDziennika",
                              .DGV_ColumnHeaderText = "Nr Zapisu Dziennika"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "OpisDziennika",
                              .DGV_ColumnHeaderText = "Opis Dziennika"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "NrDowoduKsiegowego",
                              .DGV_ColumnHeaderText = "Nr Dowodu Ksiegowego"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "RodzajDowodu",
                              .DGV_ColumnHeaderText = "Rodzaj Dowodu"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "DataOperacji",
                              .DGV_ColumnHeaderText = "Data Operacji"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                                                        .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = False,
                                                        .SQL_DataColumn_Select = "DataDowodu",
                                                        .DGV_ColumnHeaderText = "Data Dowodu"
                                                        })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                                                        .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = False,
                                                        .SQL_DataColumn_Select = "DataKsiegowania",
                                                        .DGV_ColumnHeaderText = "Data Ksiegowania"
                                                        })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "OpisOperacji",
                              .DGV_ColumnHeaderText = "Opis Operacji"
                              })
        ' The operator code is selected but hidden by default, though not locked like CRC.
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KodOperatora",
                              .DGV_ColumnHeaderText = "Kod Operatora"
                              })
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                                  .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = False,
                                  .SQL_DataColumn_Select = "DziennikKwotaOperacji",
                                  .DGV_ColumnHeaderText = "Kwota",
                                  .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                                  })
        ' CRC is hidden and locked here, so it stays selectable in data but cannot be shown in
        ' this grid.
        Kol_Nag_DGV_ZK_Nag.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "CRC",
                              .DGV_ColumnHeaderText = "CRC",
                              .DGV_Zablokuj_Pokazanie_Kolumny = True
                              })

        ' Unlike the earlier grids, it passes True in the argument after the refresh button, and
        ' False after the skipped column argument. Moving any comma changes which parameter these
        ' values reach.
        JK_JPK_KR_Module.JKDGV_ZK_Nag = New JKDGV_Class(DGV_ZK_Nag, Kol_Nag_DGV_ZK_Nag,
                            CheckBox_EditOnGrid, , , ,
                            CheckBox_AutoSzukanie, Button_Odswiez,
                            True, , , ,,,,,
                            "JK_JPK_KR_ZK_Nag", " 1 = 0 ",,
                            False
                            )
        JK_JPK_KR_Module.JKDGV_ZK_Nag.Dodaj_Control_Do_EnabledAfterCheck(Button_ZK_Wykonaj)
        ' Both radio buttons are registered with this wrapper together with the execute button.
        JK_JPK_KR_Module.JKDGV_ZK_Nag.Dodaj_Control_Do_EnabledAfterCheck(RadioButton1)
        JK_JPK_KR_Module.JKDGV_ZK_Nag.Dodaj_Control_Do_EnabledAfterCheck(RadioButton2)
        Application.DoEvents()
        JK_JPK_KR_Module.JKDGV_ZK_Nag.Ukryj_Menu_Tylko_Odczyt_Danych()


        ' -----------------------------------------------------
        ' TWORZY KONTROLKĘ DGV ZK
        ' -----------------------------------------------------
        Dim Kol_Nag_DGV_ZK As New Kolumny_Class
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = False,
                              .SQL_DataColumn_Select = "ID",
                              .DGV_ColumnHeaderText = "ID"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "Lp",
                              .DGV_ColumnHeaderText = "Lp",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N0"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "LpZapisu",
                              .DGV_ColumnHeaderText = "Lp Zapisu",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N0"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "NrZapisu",
                              .DGV_ColumnHeaderText = "Nr zapisu"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KodKontaWinien",
                              .DGV_ColumnHeaderText = "Konto Winien"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KwotaWinien",
                              .DGV_ColumnHeaderText = "Kwota Winien",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KwotaWinienWaluta",
                              .DGV_ColumnHeaderText = "Kwota Winien Waluta",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KodWalutyWinien",
                              .DGV_ColumnHeaderText = "Waluta Winien"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "OpisZapisuWinien",
                              .DGV_ColumnHeaderText = "Opis zapisu Winien"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KodKontaMa",
                              .DGV_ColumnHeaderText = "Konto Ma"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KwotaMa",
                              .DGV_ColumnHeaderText = "Kwota Ma",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KwotaMaWaluta",
                              .DGV_ColumnHeaderText = "Kwota Ma Waluta",
                              .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight, .DGV_Display_Format = "N2"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "KodWalutyMa",
                              .DGV_ColumnHeaderText = "Waluta Ma"
                              })
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = True, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "OpisZapisuMa",
                              .DGV_ColumnHeaderText = "Opis zapisu Ma"
                              })
        ' The header CRC is carried on each line as CRC_Nag, hidden and locked like the header
        ' grid's own CRC.
        Kol_Nag_DGV_ZK.AddNew(New Kolumna_Class With {
                              .DGV_DomyslnieWidoczna = False, .DGV_WrapMode = True,
                              .SQL_DataColumn_Select = "CRC_Nag",
                              .DGV_ColumnHeaderText = "CRC_Nag",
                              .DGV_Zablokuj_Pokazanie_Kolumny = True
                              })

        ' ZK is the only grid wired to its own filter, clear-filter and search controls and to
        ' Button_ZK_Odswiez instead of the shared Button_Odswiez. It does share the edit and
        ' auto-search check boxes.
        JK_JPK_KR_Module.JKDGV_ZK = New JKDGV_Class(DGV_ZK, Kol_Nag_DGV_ZK,
                            CheckBox_EditOnGrid,
                            Button_ZK_Filtruj, Button_ZK_FiltrujKasuj, TextBox_ZK_Szukaj,
                            CheckBox_AutoSzukanie, Button_ZK_Odswiez,
                            True, , , ,,,,,
                            "JK_JPK_KR_ZK", " 1 = 0 "
                            )
        Application.DoEvents()
        JK_JPK_KR_Module.JKDGV_ZK.Ukryj_Menu_Tylko_Odczyt_Danych()

        ' Set to False only as the last step, after all five grid wrappers have been built and
        ' assigned.
        _load = False
        ' One more message pump so the fully built form repaints before the load handler returns.
        Application.DoEvents()
    End Sub

End Class
