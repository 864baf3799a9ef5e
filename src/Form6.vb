' Lets the user keep text-replacement rules for account names and apply a chosen set of them to
' the stored names. Load only builds the column lists for two grids, the chart of accounts and the
' rule table, and leaves the form disabled. Shown then wraps each grid in a JKDGV_Class fed from
' an SQL view and re-enables the form, so no handler that uses a wrapper can run before the
' wrapper exists. Selecting a row in either grid fills the editing boxes, and the save, update and
' delete buttons turn those boxes into SQL commands run through Tabela_WykonajPolecenie. Running
' the cleanup applies the selected rules in priority order to two tables and then reloads every
' affected grid.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JKDGV_Class

Public Class Form6
    ''' <summary>
    ''' Both wrappers are assigned in Form6_Shown, not in Load, so they are Nothing until the form
    ''' is first shown.
    ''' </summary>
    Public JKDGV_PlanKont As JK_Bibliotekax_4.JKDGV_Class
    Public JKDGV_Mapowania As JK_Bibliotekax_4.JKDGV_Class

    Private _load As Boolean = True

    ''' <summary>
    ''' Column definitions are collected during Load and handed to the wrappers in Shown. Each list
    ''' is built once, in the order of its AddNew calls.
    ''' </summary>
    Private Lista_Kolumn_PlanKont As New JKDGV_Class.Kolumny_Class
    Private Lista_Kolumn_Mapowania As New JKDGV_Class.Kolumny_Class

    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = False
        DGV_PlanKont.Visible = False

        Lista_Kolumn_PlanKont.AddNew(New Kolumny_Class.Kolumna_Class With {
                                     .DGV_DomyslnieWidoczna = False,
                                     .DGV_WrapMode = False,
                                     .DGV_Zablokuj_Pokazanie_Kolumny = True,
                                     .SQL_DataColumn_Select = "ID",
                                     .SQL_DataColumn_Alias = "ID",
                                     .DGV_ColumnHeaderText = "Plik_ID"
                                     })
        ' The account number and name are the only visible columns of the chart grid. The name
        ' column is the one DGV_PlanKont_SelectionChanged copies into the search box.
        Lista_Kolumn_PlanKont.AddNew(New Kolumny_Class.Kolumna_Class With {
                                    .DGV_DomyslnieWidoczna = True,
                                    .DGV_WrapMode = True,
                                    .SQL_DataColumn_Select = "Numer_konta",
                                     .SQL_DataColumn_Alias = "Numer_Konta",
                                    .DGV_ColumnHeaderText = "Numer konta"
                                    })
        ' The colouring rule pairs a red font with the condition text " len(@@)> 50 ". The wrapper
        ' is also told to sort this grid by Nazwa_konta.
        Lista_Kolumn_PlanKont.AddNew(New Kolumny_Class.Kolumna_Class With {
                                     .DGV_DomyslnieWidoczna = True,
                                     .DGV_WrapMode = True,
                                     .SQL_DataColumn_Select = "Nazwa_konta",
                                     .SQL_DataColumn_Alias = "Nazwa_Konta",
                                    .Warunki_Kolorowanie_Cel = New List(Of Warunki_Kolorowanie_Cel_Class) From {New Warunki_Kolorowanie_Cel_Class With {
                                            .Kolor_Czcionki_Pola = "Red",
                                            .Warunek = " len(@@)> 50 "
                                        }},
                                     .DGV_ColumnHeaderText = "Nazwa konta"
                                     })


        DGV_Mapowania.Visible = False

        ' The rule ID is hidden and locked against being shown, but it must stay in the list: the
        ' delete, update and run handlers all find rows by reading the cell named Oczyszczanie_ID.
        Lista_Kolumn_Mapowania.AddNew(New Kolumny_Class.Kolumna_Class With {
                                     .DGV_DomyslnieWidoczna = False,
                                     .DGV_WrapMode = False,
                                     .DGV_Zablokuj_Pokazanie_Kolumny = True,
                                     .SQL_DataColumn_Select = "Oczyszczanie_ID",
                                     .SQL_DataColumn_Alias = "Oczyszczanie_ID",
                                     .DGV_ColumnHeaderText = "Oczyszczanie_ID"
                                     })
        ' Priority is the first sort key the cleanup SQL uses when it numbers the rules, so this
        ' column shows the order in which rules will be applied.
        Lista_Kolumn_Mapowania.AddNew(New Kolumny_Class.Kolumna_Class With {
                                    .DGV_DomyslnieWidoczna = True,
                                    .DGV_WrapMode = False,
                                    .SQL_DataColumn_Select = "Oczyszczanie_Priorytet",
                                     .SQL_DataColumn_Alias = "Oczyszczanie_Priorytet",
                                    .DGV_ColumnHeaderText = "Priorytet"
                                    })
        Lista_Kolumn_Mapowania.AddNew(New Kolumny_Class.Kolumna_Class With {
                                     .DGV_DomyslnieWidoczna = True,
                                     .DGV_WrapMode = True,
                                     .SQL_DataColumn_Select = "Oczyszczanie_Szukane",
                                      .SQL_DataColumn_Alias = "Oczyszczanie_Szukane",
                                     .DGV_ColumnHeaderText = "Szukana wartość"
                                     })
        Lista_Kolumn_Mapowania.AddNew(New Kolumny_Class.Kolumna_Class With {
                                     .DGV_DomyslnieWidoczna = True,
                                     .DGV_WrapMode = True,
                                     .SQL_DataColumn_Select = "Oczyszczanie_Nowe",
                                     .SQL_DataColumn_Alias = "Oczyszczanie_Nowe",
                                     .DGV_ColumnHeaderText = "Nowa wartość"
                                     })
        Application.DoEvents()

        _load = False
        DGV_PlanKont.ShowCellToolTips = True
        DGV_Mapowania.ShowCellToolTips = True

        ' The form stays disabled until the end of Form6_Shown, after both wrappers are built and
        ' the grids are visible.
        Me.Enabled = False


    End Sub
    Private Sub Form6_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The grids are hidden and the status text is painted through Refresh and DoEvents before
        ' the data loads that follow block the UI thread.
        Me.Refresh()
        DGV_PlanKont.Visible = False
        DGV_Mapowania.Visible = False
        TSL_Status.Text = "Wczytywanie danych..."
        Application.DoEvents()

        ' The wrapper reads the view dbo.JK_JPK_KR_PlanKont with the always-true filter " 1 = 1 "
        ' and sorts it by Nazwa_konta. The other arguments are left as Nothing, True, False or -1.
        JKDGV_PlanKont = New JK_Bibliotekax_4.JKDGV_Class(DGV_PlanKont, Lista_Kolumn_PlanKont,
                                                                     Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                     True,
                                                                     Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                     JKDGV_Class.DataSource_Type_Enum.Datasource_SQL_Table_Or_View,
                                                                     Nothing,
                                                                     "dbo.JK_JPK_KR_PlanKont",
                                                                     " 1 = 1 ",
                                                                     "Nazwa_konta",
                                                                     False,
                                                                     -1,
                                                                     Nothing,
                                                                     Nothing
                                                                     )
        JKDGV_PlanKont.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_PlanKont.WierszSumowania_Ukryj()
        DGV_PlanKont.Visible = True


        Application.DoEvents()
        ' The rule grid is sorted by Oczyszczanie_Priorytet, the same column the cleanup SQL
        ' orders on first. Rules with equal priority are then taken by ID in the SQL.
        JKDGV_Mapowania = New JK_Bibliotekax_4.JKDGV_Class(DGV_Mapowania, Lista_Kolumn_Mapowania,
                                                                     Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                     True,
                                                                     Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                     JKDGV_Class.DataSource_Type_Enum.Datasource_SQL_Table_Or_View,
                                                                     Nothing,
                                                                     "dbo.JK_JPK_KR_Oczyszczanie_Mapowania",
                                                                     " 1 = 1 ",
                                                                     "Oczyszczanie_Priorytet",
                                                                     False,
                                                                     -1,
                                                                     Nothing,
                                                                     Nothing
                                                                     )
        JKDGV_Mapowania.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_Mapowania.WierszSumowania_Ukryj()
        ' The three buttons that act on rule rows are registered with the wrapper, which then
        ' manages their enabled state.
        JKDGV_Mapowania.Dodaj_Control_Do_EnabledAfterCheck(Button_UsunMapowanie)
        JKDGV_Mapowania.Dodaj_Control_Do_EnabledAfterCheck(Button_UsunMapowanieZaznaczone)
        JKDGV_Mapowania.Dodaj_Control_Do_EnabledAfterCheck(Button_UruchomOczyszczanie)
        DGV_Mapowania.Visible = True
        TSL_Status.Text = "Dane wczytane."


        Application.DoEvents()
        Me.Enabled = True

    End Sub

    Private Sub Button_UsunMapowanie_Click(sender As Object, e As EventArgs) Handles Button_UsunMapowanie.Click
        ' Expects at least one selected cell. Only the row of SelectedCells(0) is deleted, even
        ' when several rows are highlighted. The grid is then reloaded from the database.
        Tabela_WykonajPolecenie("Delete from dbo.JK_JPK_KR_Oczyszczanie_Mapowania " & "where  Oczyszczanie_ID = " & DGV_Mapowania.Rows(DGV_Mapowania.SelectedCells(0).RowIndex).Cells("Oczyszczanie_ID").Value & "" + " ", False, 0)
        JKDGV_Mapowania.Odswiez_DGV(True, Nothing, False)
    End Sub
    Private Sub Button_UsunMapowanieZaznaczone_Click(sender As Object, e As EventArgs) Handles Button_UsunMapowanieZaznaczone.Click
        ' The wrapper returns the Oczyszczanie_ID values of the chosen rows. Each is converted
        ' with CInt and joined, so IDs 3, 7 and 12 become the text "3,7,12" and the condition
        ' Oczyszczanie_ID in (3,7,12).
        Dim Sa_zaznaczone = JKDGV_Mapowania.Oddaj_Zaznaczone_Wiersze("Oczyszczanie_ID")
        Dim listaId As New List(Of Integer)
        For Each wartosc In Sa_zaznaczone
            listaId.Add(CInt(wartosc))
        Next
        Dim tekstId As String = String.Join(",", listaId)
        Tabela_WykonajPolecenie("Delete from dbo.JK_JPK_KR_Oczyszczanie_Mapowania " & "where Oczyszczanie_ID in (" & tekstId + ") ", False, 0)
        JKDGV_Mapowania.Odswiez_DGV(True, Nothing, False)
    End Sub

    Private Sub Button_ZapiszNoweOczyszczanie_Click(sender As Object, e As EventArgs) Handles Button_ZapiszNoweOczyszczanie.Click
        ' The search text is trimmed, so a rule can never search for leading or trailing spaces. A
        ' search for a lone space trims to "" and is not saved at all. The new value is kept as
        ' typed, so a separator can be replaced with a space.
        If TextBox_Szukane.Text.Trim <> "" Then
            ' Single quotes are doubled so that they stay inside the SQL literals: a search text
            ' a'b is sent as 'a''b'. The priority is written as a plain number from the
            ' NumericUpDown.
            Tabela_WykonajPolecenie("Insert InTo " &
                                "dbo.JK_JPK_KR_Oczyszczanie_Mapowania " &
                                "(Oczyszczanie_Priorytet, Oczyszczanie_Szukane, Oczyszczanie_Nowe) " &
                                "values (" & NumericUpDown_Priorytet.Value & ", '" & TextBox_Szukane.Text.Trim.Replace("'", "''") & "', '" & TextBox_NowaWartosc.Text.Replace("'", "''") & "' )", False, 0)
            JKDGV_Mapowania.Odswiez_DGV(True, Nothing, False)
        End If
    End Sub
    Private Sub DGV_PlanKont_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_PlanKont.SelectionChanged
        If DGV_PlanKont.SelectedCells.Count > 0 Then
            ' Picking an account pre-fills the search box with its trimmed name (an empty cell
            ' gives ""), which makes it quick to write a rule for that name. The TextChanged
            ' handler then enables the save button.
            TextBox_Szukane.Text = (DGV_PlanKont.Rows(DGV_PlanKont.SelectedCells(0).RowIndex).Cells("Nazwa_konta").Value & "").ToString.Trim


        End If


    End Sub
    Private Sub DGV_Mapowania_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Mapowania.SelectionChanged
        ' 9999 is used when no row is selected or when the row's priority cell is empty. Because a
        ' DBNull value joined with "" gives "", an empty cell falls into the second case. 9999
        ' must lie within the NumericUpDown's range.
        Dim Priorytet As String = "9999"
        If DGV_Mapowania.SelectedCells.Count > 0 Then
            Priorytet = (DGV_Mapowania.Rows(DGV_Mapowania.SelectedCells(0).RowIndex).Cells("Oczyszczanie_Priorytet").Value & "").ToString.Trim
            If IsNothing(Priorytet) OrElse Priorytet = "" Then Priorytet = "9999"
            NumericUpDown_Priorytet.Value = CDec(Priorytet)
            ' Setting this text raises TextBox_Szukane_TextChanged, which sets both buttons. The
            ' line below then sets the update button once more, after the other fields are filled.
            TextBox_Szukane.Text = (DGV_Mapowania.Rows(DGV_Mapowania.SelectedCells(0).RowIndex).Cells("Oczyszczanie_Szukane").Value & "").ToString.Trim
            ' The new value is not trimmed, so a rule that replaces text with a single space keeps
            ' that space when it is loaded for editing.
            TextBox_NowaWartosc.Text = (DGV_Mapowania.Rows(DGV_Mapowania.SelectedCells(0).RowIndex).Cells("Oczyszczanie_Nowe").Value & "").ToString
            Button_AktualizujOczyszczanie.Enabled = TextBox_Szukane.Text.Trim <> ""
        Else
            ' With nothing selected, the boxes are reset to defaults and updating is turned off,
            ' because the update handler needs a selected row to know which ID to change.
            NumericUpDown_Priorytet.Value = CDec(Priorytet)
            TextBox_Szukane.Text = ""
            TextBox_NowaWartosc.Text = ""
            Button_AktualizujOczyszczanie.Enabled = False
        End If
    End Sub

    Private Sub DGV_PlanKont_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PlanKont.CellDoubleClick
    End Sub
    Private Sub DGV_PlanKont_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PlanKont.CellMouseEnter

    End Sub

    Private Sub DGV_PlanKont_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PlanKont.CellMouseLeave

    End Sub

    Private Sub DGV_PlanKont_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PlanKont.CellClick
        oo()


    End Sub

    Private Sub DGV_Mapowania_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Mapowania.CellClick
        oo()

    End Sub

    Private Sub Button_UruchomOczyszczanie_Click(sender As Object, e As EventArgs) Handles Button_UruchomOczyszczanie.Click
        oo()
        ' Only the chosen rules take part. Their IDs are joined into a comma list exactly as in
        ' the bulk delete and then inserted into both SQL statements below.
        Dim Sa_zaznaczone = JKDGV_Mapowania.Oddaj_Zaznaczone_Wiersze("Oczyszczanie_ID")
        Dim listaId As New List(Of Integer)
        For Each wartosc In Sa_zaznaczone
            listaId.Add(CInt(wartosc))
        Next
        Dim tekstId As String = String.Join(",", listaId)
        Dim SQl_Update As String

        ' Rules are numbered Krok 1..N by priority, then ID. The anchor applies rule 1 to every
        ' account, and each recursive step applies rule k+1 to the output of step k. WynikKoncowy
        ' keeps the highest step for each ID. Example: rule 1 replaces "  " with " " and rule 2
        ' replaces "-" with "". The name "A  - B" becomes "A - B" and then "A  B", so order
        ' matters. MAXRECURSION 0 removes SQL Server's default limit of 100 recursion levels,
        ' which would otherwise stop a run of more than 101 rules.
        SQl_Update = "
                WITH MapowaniePodstawa AS (
                    -- Filtrujemy reguły i nadajemy im ciągłą numerację od 1 do N
                    SELECT 
                        Oczyszczanie_Szukane,
                        Oczyszczanie_Nowe,
                        ROW_NUMBER() OVER (ORDER BY Oczyszczanie_Priorytet ASC, Oczyszczanie_ID ASC) AS Krok
                    FROM dbo.JK_JPK_KR_Oczyszczanie_Mapowania
                    WHERE Oczyszczanie_ID IN (" & tekstId & ")
                ),
                RekurencjaMapowania AS (
                    -- KROK INITIAL: Pierwsze mapowanie z przefiltrowanej listy
                    SELECT 
                        p.ID,
                        REPLACE(p.Nazwa_Konta, m.Oczyszczanie_Szukane, m.Oczyszczanie_Nowe) AS Nazwa_Procesowana,
                        1 AS AktualnyKrok
                    FROM dbo.JK_JPK_KR_PlanKont p
                    LEFT JOIN MapowaniePodstawa m ON m.Krok = 1

                    UNION ALL

                    -- KROK REKURENCYJNY: Nakładanie kolejnych przefiltrowanych mapowań
                    SELECT 
                        r.ID,
                        REPLACE(r.Nazwa_Procesowana, m.Oczyszczanie_Szukane, m.Oczyszczanie_Nowe) AS Nazwa_Procesowana,
                        r.AktualnyKrok + 1 AS AktualnyKrok
                    FROM RekurencjaMapowania r
                    INNER JOIN MapowaniePodstawa m ON m.Krok = r.AktualnyKrok + 1
                ),
                WynikKoncowy AS (
                    -- Pobieramy ostateczny wynik po zastosowaniu wybranych filtrów
                    SELECT ID, Nazwa_Procesowana
                    FROM (
                        SELECT *, ROW_NUMBER() OVER (PARTITION BY ID ORDER BY AktualnyKrok DESC) AS Rn
                        FROM RekurencjaMapowania
                    ) Res WHERE Res.Rn = 1
                )
                -- Aktualizacja bazy
                UPDATE target
                SET target.Nazwa_Konta = src.Nazwa_Procesowana
                FROM dbo.JK_JPK_KR_PlanKont target
                INNER JOIN WynikKoncowy src ON target.ID = src.ID
                OPTION (MAXRECURSION 0);
                "

        ' The chart of accounts is updated first. Both statements carry the same rule list, so
        ' each table gets the same chain of replacements.
        Tabela_WykonajPolecenie(SQl_Update, False, 0)
        ' This is the same statement run against dbo.JK_JPK_KR_OiS, which also has ID and
        ' Nazwa_Konta columns. Any change to the rule chain above must be repeated here.
        SQl_Update = "
                WITH MapowaniePodstawa AS (
                    -- Filtrujemy reguły i nadajemy im ciągłą numerację od 1 do N
                    SELECT 
                        Oczyszczanie_Szukane,
                        Oczyszczanie_Nowe,
                        ROW_NUMBER() OVER (ORDER BY Oczyszczanie_Priorytet ASC, Oczyszczanie_ID ASC) AS Krok
                    FROM dbo.JK_JPK_KR_Oczyszczanie_Mapowania
                    WHERE Oczyszczanie_ID IN (" & tekstId & ")
                ),
                RekurencjaMapowania AS (
                    -- KROK INITIAL: Pierwsze mapowanie z przefiltrowanej listy
                    SELECT 
                        p.ID,
                        REPLACE(p.Nazwa_Konta, m.Oczyszczanie_Szukane, m.Oczyszczanie_Nowe) AS Nazwa_Procesowana,
                        1 AS AktualnyKrok
                    FROM dbo.JK_JPK_KR_OiS p
                    LEFT JOIN MapowaniePodstawa m ON m.Krok = 1

                    UNION ALL

                    -- KROK REKURENCYJNY: Nakładanie kolejnych przefiltrowanych mapowań
                    SELECT 
                        r.ID,
                        REPLACE(r.Nazwa_Procesowana, m.Oczyszczanie_Szukane, m.Oczyszczanie_Nowe) AS Nazwa_Procesowana,
                        r.AktualnyKrok + 1 AS AktualnyKrok
                    FROM RekurencjaMapowania r
                    INNER JOIN MapowaniePodstawa m ON m.Krok = r.AktualnyKrok + 1
                ),
                WynikKoncowy AS (
                    -- Pobieramy ostateczny wynik po zastosowaniu wybranych filtrów
                    SELECT ID, Nazwa_Procesowana
                    FROM (
                        SELECT *, ROW_NUMBER() OVER (PARTITION BY ID ORDER BY AktualnyKrok DESC) AS Rn
                        FROM RekurencjaMapowania
                    ) Res WHERE Res.Rn = 1
                )
                -- Aktualizacja bazy
                UPDATE target
                SET target.Nazwa_Konta = src.Nazwa_Procesowana
                FROM dbo.JK_JPK_KR_OiS target
                INNER JOIN WynikKoncowy src ON target.ID = src.ID
                OPTION (MAXRECURSION 0);
                "
        Tabela_WykonajPolecenie(SQl_Update, False, 0)

        ' Both grids on this form are reloaded so that they show the rewritten names.
        JKDGV_Mapowania.Odswiez_DGV(True, Nothing, False)
        JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)

        ' Grids kept in JK_JPK_KR_Module, which belong to other views of the same data, are
        ' reloaded too, so that they do not go on showing the names from before the cleanup.
        JK_JPK_KR_Module.JKDGV_OiS.Odswiez_DGV(True, Nothing, False)
        JK_JPK_KR_Module.JKDGV_ZK.Odswiez_DGV(True, Nothing, False)

    End Sub

    Private Sub DGV_PlanKont_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PlanKont.CellContentClick

    End Sub

    Private Sub TextBox_Szukane_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Szukane.TextChanged
        ' A rule is only worth saving or updating when its trimmed search text is not empty. This
        ' matches the checks inside the save and update handlers.
        Button_ZapiszNoweOczyszczanie.Enabled = TextBox_Szukane.Text.Trim <> ""
        Button_AktualizujOczyszczanie.Enabled = TextBox_Szukane.Text.Trim <> ""
    End Sub

    Private Sub TextBox_NowaWartosc_TextChanged(sender As Object, e As EventArgs) Handles TextBox_NowaWartosc.TextChanged

    End Sub

    Private Sub Button_AktualizujOczyszczanie_Click(sender As Object, e As EventArgs) Handles Button_AktualizujOczyszczanie.Click
        ' Both guards are needed. The selected row supplies the Oczyszczanie_ID in the WHERE
        ' clause, and a blank search text is refused here just as it is when saving.
        If DGV_Mapowania.SelectedCells.Count > 0 Then
            If TextBox_Szukane.Text.Trim <> "" Then
                ' The three fields are written with the same rules as an insert: the search text
                ' is trimmed and has its quotes doubled, and the new value is kept as typed. Only
                ' the row of the first selected cell is changed.
                Tabela_WykonajPolecenie("update dbo.JK_JPK_KR_Oczyszczanie_Mapowania set " &
                                    " Oczyszczanie_Priorytet = " & NumericUpDown_Priorytet.Value & ", " &
                                    " Oczyszczanie_Szukane = '" & TextBox_Szukane.Text.Trim.Replace("'", "''") & "', " &
                                    " Oczyszczanie_Nowe = '" & TextBox_NowaWartosc.Text.Replace("'", "''") & "' " &
                                    " where Oczyszczanie_ID = " & DGV_Mapowania.Rows(DGV_Mapowania.SelectedCells(0).RowIndex).Cells("Oczyszczanie_ID").Value, False, 0)
                JKDGV_Mapowania.Odswiez_DGV(True, Nothing, False)
            End If
        End If
    End Sub

    Private Sub DGV_Mapowania_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Mapowania.CellContentClick

    End Sub
End Class
