' Stand-in for the maker's library JK_Bibliotekax_4: a DataGridView bound to
' SELECT <columns> FROM <table> WHERE <where> ORDER BY <order>, with a tick column, filter,
' search, refresh, edit on grid, column menu, colour rules and a totals row.
Imports System.Data.SqlClient

Public Module JK_DGV_Module

    ' A colouring rule: a DataTable expression (@@ stands for the column) and the style it gives.
    Public Class Warunki_Kolorowanie_Cel_Class
        Public Property Warunek As String = ""
        Public Property Kolor_Czcionki_Pola As String = ""
        Public Property Styl_Czcionki_Pogrubienie As Boolean
        Public Property Styl_Czcionki_Kursywa As Boolean
        Public Property Cell_ToolTipText As String = ""
    End Class

End Module

Public Class JKDGV_Class

    Public Enum DataSource_Type_Enum
        SQL
        Datasource_SQL_Table_Or_View = SQL
    End Enum

    Public Class Kolumny_Class
        Public ReadOnly Lista As New List(Of Kolumna_Class)

        Public Sub AddNew(Kolumna As Kolumna_Class)
            Lista.Add(Kolumna)
        End Sub

        Public Class Kolumna_Class
            Public Class Warunki_Kolorowanie_Cel_Class
                Inherits JK_DGV_Module.Warunki_Kolorowanie_Cel_Class
            End Class

            Public Property SQL_DataColumn_Select As String = ""
            Public Property SQL_DataColumn_Alias As String = ""
            Public Property DGV_ColumnHeaderText As String = ""
            Public Property DGV_DomyslnieWidoczna As Boolean = True
            Public Property DGV_WrapMode As Boolean
            Public Property DGV_Zablokuj_Pokazanie_Kolumny As Boolean
            Public Property DGV_CellAlignment As DataGridViewContentAlignment = DataGridViewContentAlignment.NotSet
            Public Property DGV_Display_Format As String = ""
            Public Property DGV_Display_Font_Color_Warunek As String = ""
            Public Property Warunki_Kolorowanie_Cel As IEnumerable(Of JK_DGV_Module.Warunki_Kolorowanie_Cel_Class)

            Public ReadOnly Property Nazwa As String
                Get
                    Return If(SQL_DataColumn_Alias <> "", SQL_DataColumn_Alias, SQL_DataColumn_Select)
                End Get
            End Property
        End Class
    End Class

    ' The ticked rows by their grid row index.
    Public Class JK_Dictionary_DataGridViewRow
        Inherits Dictionary(Of Integer, DataGridViewRow_DataRow_Class)

        Public Class DataGridViewRow_DataRow_Class
            Public Property Column_ID_AutoIncrement_Value As Integer
            Public Property DataRow As DataRow
        End Class
    End Class

    Public Property DataSource_Where As String

    Private ReadOnly DGV As DataGridView
    Private ReadOnly Kolumny As Kolumny_Class
    Private ReadOnly Tabela As String
    Private ReadOnly Sortowanie As String
    Private ReadOnly Edycja As CheckBox
    Private ReadOnly Szukaj As TextBox
    Private ReadOnly AutoSzukanie As CheckBox
    Private ReadOnly Po_Zaznaczeniu As New List(Of Control)
    Private ReadOnly Menu_Kolumn As New ContextMenuStrip
    Private ReadOnly Suma As New Label With {.Dock = DockStyle.Bottom, .AutoSize = False, .Height = 20, .BackColor = Color.LightYellow, .Visible = False}
    Private Tylko_Odczyt As Boolean = False
    Private Suma_Pokaz As Boolean = True
    ' Rows each colouring rule matches, per column, from the last load.
    Private Kolorowanie As New Dictionary(Of String, List(Of KeyValuePair(Of HashSet(Of DataRow), JK_DGV_Module.Warunki_Kolorowanie_Cel_Class)))

    Public Sub New(DGV As DataGridView, Kolumny As Kolumny_Class, Optional Edycja As CheckBox = Nothing,
                   Optional Filtruj As Button = Nothing, Optional FiltrujKasuj As Button = Nothing, Optional Szukaj As TextBox = Nothing,
                   Optional AutoSzukanie As CheckBox = Nothing, Optional Odswiez As Button = Nothing, Optional Parametr9 As Boolean = False,
                   Optional Dodaj As Button = Nothing, Optional Duplikuj As Button = Nothing, Optional Edytuj As Button = Nothing,
                   Optional Kontrolka13 As Control = Nothing, Optional Kontrolka14 As Control = Nothing,
                   Optional Typ As DataSource_Type_Enum = DataSource_Type_Enum.SQL, Optional Zrodlo As DataTable = Nothing,
                   Optional Tabela As String = "", Optional Warunek As String = "", Optional Sortowanie As String = "",
                   Optional Parametr20 As Boolean = False, Optional Parametr21 As Integer = -1, Optional Parametr22 As Object = Nothing, Optional Parametr23 As Object = Nothing)
        Me.DGV = DGV : Me.Kolumny = Kolumny : Me.Tabela = Tabela : Me.Sortowanie = Sortowanie
        Me.Edycja = Edycja : Me.Szukaj = Szukaj : Me.AutoSzukanie = AutoSzukanie
        DataSource_Where = Warunek
        ' Mono draws no text in a row lower than its font needs (the designers ask for 16)
        DGV.RowTemplate.Height = Math.Max(DGV.RowTemplate.Height, DGV.Font.Height + 9)
        DGV.AutoGenerateColumns = True
        DGV.AllowUserToAddRows = False
        DGV.ReadOnly = False
        DGV.ContextMenuStrip = Menu_Kolumn
        DGV.Controls.Add(Suma)
        AddHandler DGV.DataBindingComplete, AddressOf Ustaw_Kolumny
        AddHandler DGV.CellFormatting, AddressOf Formatuj_Komorke
        AddHandler DGV.CurrentCellDirtyStateChanged, Sub() If DGV.IsCurrentCellDirty AndAlso DGV.CurrentCell.OwningColumn.Name = "Column_CheckBox" Then DGV.CommitEdit(DataGridViewDataErrorContexts.Commit)
        AddHandler DGV.CellValueChanged, AddressOf Komorka_Zmieniona
        AddHandler Menu_Kolumn.Opening, AddressOf Menu_Kolumn_Otworz
        If Filtruj IsNot Nothing Then AddHandler Filtruj.Click, AddressOf Filtruj_Wg_Komorki
        If FiltrujKasuj IsNot Nothing Then AddHandler FiltrujKasuj.Click, Sub() Usun_Filtry_DGV()
        If Odswiez IsNot Nothing Then AddHandler Odswiez.Click, Sub() Odswiez_DGV(True)
        If Edycja IsNot Nothing Then AddHandler Edycja.CheckedChanged, Sub() Ustaw_Edycje()
        If Szukaj IsNot Nothing Then
            AddHandler Szukaj.TextChanged, Sub() If AutoSzukanie Is Nothing OrElse AutoSzukanie.Checked Then Filtruj_Tekst()
            AddHandler Szukaj.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then Filtruj_Tekst()
        End If
        Odswiez_DGV(True)
    End Sub

    ' Re-queries the table with DataSource_Where and rebinds the grid; the ticks are cleared.
    Public Sub Odswiez_DGV(Optional Pokaz As Boolean = True, Optional Obiekt As Object = Nothing, Optional Bez_Komunikatu As Boolean = False)
        Dim Dane As New DataTable
        Dane.Columns.Add(New DataColumn("Column_ID_AutoIncrement", GetType(Integer)) With {.AutoIncrement = True, .AutoIncrementSeed = 1, .AutoIncrementStep = 1})
        Dim Sql As String = "SELECT " & String.Join(", ", Kolumny.Lista.Select(Function(k) If(k.SQL_DataColumn_Alias <> "", "(" & k.SQL_DataColumn_Select & ") AS [" & k.SQL_DataColumn_Alias & "]", k.SQL_DataColumn_Select))) &
            " FROM " & Tabela & If(If(DataSource_Where, "").Trim = "", "", " WHERE " & DataSource_Where) & If(Sortowanie.Trim = "", "", " ORDER BY " & Sortowanie)
        Try
            Using Adapter As New SqlDataAdapter(New SqlCommand(Sql, Module_JK_Tabele.Connection_Baza) With {.CommandTimeout = Module_JK_Tabele._Serwer_SQL_CommandTimeout})
                Adapter.Fill(Dane)
            End Using
        Catch ex As Exception
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd odczytu listy: " & Sql & " => ", ex)
        End Try
        Kolorowanie = Oblicz_Kolorowanie(Dane)
        DGV.DataSource = Dane
        Ustaw_Kolumny(DGV, EventArgs.Empty)
        Zaznaczenie_Zmienione()
    End Sub

    Private Function Oblicz_Kolorowanie(Dane As DataTable) As Dictionary(Of String, List(Of KeyValuePair(Of HashSet(Of DataRow), JK_DGV_Module.Warunki_Kolorowanie_Cel_Class)))
        Dim Wynik As New Dictionary(Of String, List(Of KeyValuePair(Of HashSet(Of DataRow), JK_DGV_Module.Warunki_Kolorowanie_Cel_Class)))(StringComparer.OrdinalIgnoreCase)
        For Each k As Kolumny_Class.Kolumna_Class In Kolumny.Lista
            Dim Reguly As New List(Of JK_DGV_Module.Warunki_Kolorowanie_Cel_Class)
            If k.Warunki_Kolorowanie_Cel IsNot Nothing Then Reguly.AddRange(k.Warunki_Kolorowanie_Cel)
            If k.DGV_Display_Font_Color_Warunek.Contains("^") Then
                Dim Czesci As String() = k.DGV_Display_Font_Color_Warunek.Split({"^"c}, 2)
                Reguly.Add(New JK_DGV_Module.Warunki_Kolorowanie_Cel_Class With {.Kolor_Czcionki_Pola = Czesci(0), .Warunek = Czesci(1)})
            End If
            Dim Lista As New List(Of KeyValuePair(Of HashSet(Of DataRow), JK_DGV_Module.Warunki_Kolorowanie_Cel_Class))
            For Each r As JK_DGV_Module.Warunki_Kolorowanie_Cel_Class In Reguly
                Try
                    Lista.Add(New KeyValuePair(Of HashSet(Of DataRow), JK_DGV_Module.Warunki_Kolorowanie_Cel_Class)(New HashSet(Of DataRow)(Dane.Select(r.Warunek.Replace("@@", "[" & k.Nazwa & "]"))), r))
                Catch ex As Exception
                    Module_LOG.LOG_Zapisz_do_LOGu("Błędny warunek kolorowania: " & r.Warunek & " => " & ex.Message, "", "Ścieżka do plików LOG")
                End Try
            Next
            Wynik(k.Nazwa) = Lista
        Next
        Return Wynik
    End Function

    Private Sub Formatuj_Komorke(sender As Object, e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 Then Return
        Dim Reguly As List(Of KeyValuePair(Of HashSet(Of DataRow), JK_DGV_Module.Warunki_Kolorowanie_Cel_Class)) = Nothing
        If Not Kolorowanie.TryGetValue(DGV.Columns(e.ColumnIndex).Name, Reguly) Then Return
        Dim Wiersz As DataRowView = TryCast(DGV.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If Wiersz Is Nothing Then Return
        For Each r In Reguly.Where(Function(x) x.Key.Contains(Wiersz.Row))
            If r.Value.Kolor_Czcionki_Pola <> "" Then e.CellStyle.ForeColor = Color.FromName(r.Value.Kolor_Czcionki_Pola)
            If r.Value.Styl_Czcionki_Pogrubienie OrElse r.Value.Styl_Czcionki_Kursywa Then
                e.CellStyle.Font = New Font(DGV.Font, If(r.Value.Styl_Czcionki_Pogrubienie, FontStyle.Bold, FontStyle.Regular) Or If(r.Value.Styl_Czcionki_Kursywa, FontStyle.Italic, FontStyle.Regular))
            End If
            If r.Value.Cell_ToolTipText <> "" Then DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = r.Value.Cell_ToolTipText
        Next
    End Sub

    ' Header texts, hidden columns, wrapping, alignment and formats from the column list, and the tick column.
    Private Sub Ustaw_Kolumny(sender As Object, e As EventArgs)
        If Not DGV.Columns.Contains("Column_CheckBox") Then
            DGV.Columns.Insert(0, New DataGridViewCheckBoxColumn With {.Name = "Column_CheckBox", .HeaderText = "", .Width = 30, .Frozen = True})
        End If
        DGV.Columns("Column_ID_AutoIncrement").Visible = False
        For Each k As Kolumny_Class.Kolumna_Class In Kolumny.Lista
            If Not DGV.Columns.Contains(k.Nazwa) Then Continue For
            Dim c As DataGridViewColumn = DGV.Columns(k.Nazwa)
            c.HeaderText = k.DGV_ColumnHeaderText
            If e Is EventArgs.Empty Then c.Visible = k.DGV_DomyslnieWidoczna
            c.DefaultCellStyle.WrapMode = If(k.DGV_WrapMode, DataGridViewTriState.True, DataGridViewTriState.False)
            If k.DGV_CellAlignment <> DataGridViewContentAlignment.NotSet Then c.DefaultCellStyle.Alignment = k.DGV_CellAlignment
            If k.DGV_Display_Format <> "" Then c.DefaultCellStyle.Format = k.DGV_Display_Format
        Next
        DGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        ' Mono's AllCells does not grow a row for the lines of its wrapped cells
        Dim Zawijane As List(Of DataGridViewColumn) = DGV.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.DefaultCellStyle.WrapMode = DataGridViewTriState.True).ToList
        For Each w As DataGridViewRow In DGV.Rows
            Dim Linie As Integer = Zawijane.Select(Function(c) Convert.ToString(w.Cells(c.Index).Value).Split({vbLf}, StringSplitOptions.None).Length).DefaultIfEmpty(1).Max
            If Linie > 1 Then w.MinimumHeight = Linie * DGV.Font.Height + 9
        Next
        Ustaw_Edycje()
        Pokaz_Sume()
    End Sub

    ' Only the tick column is editable, unless edit on grid is ticked on an editable grid.
    Private Sub Ustaw_Edycje()
        Dim Edytowalna As Boolean = Not Tylko_Odczyt AndAlso Edycja IsNot Nothing AndAlso Edycja.Checked AndAlso DGV.Columns.Contains("ID")
        For Each c As DataGridViewColumn In DGV.Columns
            c.ReadOnly = c.Name <> "Column_CheckBox" AndAlso Not (Edytowalna AndAlso c.Name <> "ID" AndAlso c.Name <> "Column_ID_AutoIncrement")
        Next
    End Sub

    ' A tick enables the registered controls; an edited cell is saved to its table by ID.
    Private Sub Komorka_Zmieniona(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Return
        Dim Kolumna As String = DGV.Columns(e.ColumnIndex).Name
        If Kolumna = "Column_CheckBox" Then Zaznaczenie_Zmienione() : Return
        If DGV.Columns(e.ColumnIndex).ReadOnly Then Return
        Try
            Using Polecenie As New SqlCommand("UPDATE " & Tabela & " SET [" & Kolumna & "] = @Wartosc WHERE ID = @ID", Module_JK_Tabele.Connection_Baza)
                Polecenie.Parameters.AddWithValue("@Wartosc", DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                Polecenie.Parameters.AddWithValue("@ID", DGV.Rows(e.RowIndex).Cells("ID").Value)
                Polecenie.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd zapisu zmiany: ", ex)
        End Try
    End Sub

    Private Sub Zaznaczenie_Zmienione()
        Dim Jest As Boolean = Oddaj_Zaznaczone_Wiersze().Count > 0
        For Each k As Control In Po_Zaznaczeniu
            k.Enabled = Jest
        Next
    End Sub

    Public Sub Dodaj_Control_Do_EnabledAfterCheck(Kontrolka As Control)
        Po_Zaznaczeniu.Add(Kontrolka)
        Zaznaczenie_Zmienione()
    End Sub

    Public Sub AddCheckedRows(Wiersz As Integer)
        DGV.Rows(Wiersz).Cells("Column_CheckBox").Value = True
        Zaznaczenie_Zmienione()
    End Sub

    Public Function Oddaj_Zaznaczone_Wiersze() As JK_Dictionary_DataGridViewRow
        Dim Wynik As New JK_Dictionary_DataGridViewRow
        For Each Wiersz As DataGridViewRow In DGV.Rows
            If Wiersz.Cells("Column_CheckBox").Value IsNot Nothing AndAlso CBool(Wiersz.Cells("Column_CheckBox").Value) Then
                Dim Dane As DataRow = CType(Wiersz.DataBoundItem, DataRowView).Row
                Wynik.Add(Wiersz.Index, New JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class With {.Column_ID_AutoIncrement_Value = CInt(Dane("Column_ID_AutoIncrement")), .DataRow = Dane})
            End If
        Next
        Return Wynik
    End Function

    ' The values of one column in the ticked rows.
    Public Function Oddaj_Zaznaczone_Wiersze(Kolumna As String) As List(Of Object)
        Return Oddaj_Zaznaczone_Wiersze().Values.Select(Function(w) w.DataRow(Kolumna)).ToList
    End Function

    Private Sub Filtruj_Wg_Komorki(sender As Object, e As EventArgs)
        If DGV.CurrentCell Is Nothing OrElse DGV.CurrentCell.OwningColumn.Name = "Column_CheckBox" Then Return
        Dim Wartosc As Object = DGV.CurrentCell.Value
        Widok().RowFilter = If(Wartosc Is Nothing OrElse IsDBNull(Wartosc), "[" & DGV.CurrentCell.OwningColumn.Name & "] IS NULL",
            "CONVERT([" & DGV.CurrentCell.OwningColumn.Name & "], 'System.String') = '" & Wartosc.ToString.Replace("'", "''") & "'")
    End Sub

    ' Keeps the rows that hold the search text in any column.
    Private Sub Filtruj_Tekst()
        Dim Dane As DataTable = TryCast(DGV.DataSource, DataTable)
        If Dane Is Nothing Then Return
        Dim Tekst As String = Szukaj.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
        Widok().RowFilter = If(Tekst = "", "", String.Join(" OR ", Dane.Columns.Cast(Of DataColumn).Where(Function(c) c.ColumnName <> "Column_ID_AutoIncrement").Select(Function(c) "CONVERT([" & c.ColumnName & "], 'System.String') LIKE '*" & Tekst & "*'")))
        Pokaz_Sume()
    End Sub

    Private Function Widok() As DataView
        Return CType(DGV.DataSource, DataTable).DefaultView
    End Function

    Public Sub Usun_Filtry_DGV()
        If Szukaj IsNot Nothing Then Szukaj.Text = ""
        If TypeOf DGV.DataSource Is DataTable Then Widok().RowFilter = ""
        Pokaz_Sume()
    End Sub

    Public Sub Ukryj_Menu_Tylko_Odczyt_Danych()
        Tylko_Odczyt = True
        Ustaw_Edycje()
    End Sub

    Public Sub WierszSumowania_Pokaz()
        Suma_Pokaz = True
        Pokaz_Sume()
    End Sub

    Public Sub WierszSumowania_Ukryj()
        Suma_Pokaz = False
        Pokaz_Sume()
    End Sub

    ' The totals of the visible number columns over the rows shown.
    Private Sub Pokaz_Sume()
        Dim Dane As DataTable = TryCast(DGV.DataSource, DataTable)
        Dim Liczbowe As List(Of DataColumn) = If(Dane Is Nothing, New List(Of DataColumn), Dane.Columns.Cast(Of DataColumn).Where(Function(c) (c.DataType Is GetType(Decimal) OrElse c.DataType Is GetType(Double)) AndAlso DGV.Columns.Contains(c.ColumnName) AndAlso DGV.Columns(c.ColumnName).Visible).ToList)
        Suma.Visible = Suma_Pokaz AndAlso Liczbowe.Count > 0
        If Not Suma.Visible Then Return
        Suma.Text = "Razem: " & String.Join("   ", Liczbowe.Select(Function(c) DGV.Columns(c.ColumnName).HeaderText & " = " & Dane.DefaultView.Cast(Of DataRowView).Sum(Function(r) If(IsDBNull(r(c.ColumnName)), 0D, CDec(r(c.ColumnName)))).ToString("N2")))
    End Sub

    ' The column menu: show or hide each column, except those locked hidden.
    Private Sub Menu_Kolumn_Otworz(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Menu_Kolumn.Items.Clear()
        For Each k As Kolumny_Class.Kolumna_Class In Kolumny.Lista
            If k.DGV_Zablokuj_Pokazanie_Kolumny OrElse Not DGV.Columns.Contains(k.Nazwa) Then Continue For
            Dim c As DataGridViewColumn = DGV.Columns(k.Nazwa)
            Dim Pozycja As New ToolStripMenuItem(If(k.DGV_ColumnHeaderText <> "", k.DGV_ColumnHeaderText, k.Nazwa)) With {.Checked = c.Visible, .CheckOnClick = True}
            AddHandler Pozycja.CheckedChanged, Sub()
                                                   c.Visible = Pozycja.Checked
                                                   Pokaz_Sume()
                                               End Sub
            Menu_Kolumn.Items.Add(Pozycja)
        Next
        e.Cancel = Menu_Kolumn.Items.Count = 0
    End Sub

End Class
