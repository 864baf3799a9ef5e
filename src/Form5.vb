' Lets the user map plan-of-accounts entries marked as dictionary accounts to subjects from
' CDN.PodmiotyView, then applies those mappings. The left grid shows dbo.JK_JPK_KR_PlanKont
' left-joined to dbo.JK_JPK_KR_Slownik_Mapowania, and the right grid shows the subjects.
' Form5_Load only defines the columns and restores the dictionary type while _load blocks the
' handlers. Form5_Shown then builds both JKDGV_Class wrappers and calls WczytajSlowniki, which
' filters and loads both grids. Mapping rows are created by hand in Button_Mapuj (Mapowania_Typ =
' -1) or from dbo.JK_PobierzPropozycjeKontrahenta in Button_AutoMapowanie (Mapowania_Typ = match
' weight). Button_Zapisz checks the grid for clashes, writes "ID: " mappings into
' PlanKont.Mapowanie, renumbers accounts for code mappings across PlanKont, OiS and ZK in separate
' transactions, and closes with DialogResult.OK.
Option Compare Binary
Option Explicit On


Public Class Form5
    ''' <summary>
    ''' Wrapper around DGV_Slownik_Plik. It is Nothing until Form5_Shown creates it, so no handler
    ''' that calls it may run earlier.
    ''' </summary>
    Public JKDGV_Slownik_Plik As JK_Bibliotekax_4.JKDGV_Class
    ''' <summary>
    ''' Wrapper around DGV_Slownik_Optima, the subject list read from CDN.PodmiotyView. It is
    ''' created in Form5_Shown right after the left grid's wrapper, and WczytajSlowniki sets its
    ''' filter.
    ''' </summary>
    Public JKDGV_Slownik_Optima As JK_Bibliotekax_4.JKDGV_Class
    ''' <summary>
    ''' While True, the combo and radio handlers return at once. Setting SelectedIndex in Form5_Load
    ''' would otherwise reload the grids before Form5_Shown has created JKDGV_Slownik_Plik and
    ''' JKDGV_Slownik_Optima.
    ''' </summary>
    Private _load As Boolean = True
    ''' <summary>
    ''' Column definitions for the left grid, filled in Form5_Load and handed to the JKDGV_Class
    ''' constructor in Form5_Shown. The handlers below read cells by names such as Mapowanie,
    ''' Mapowania_ID and Mapowania_Typ, which exist only as aliases defined here, so renaming an
    ''' alias breaks those lookups.
    ''' </summary>
    Private Lista_Kolumn_SlownikPlik As New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class()
    ''' <summary>
    ''' Column definitions for the right grid. Pod_Kod, Pod_PodId and Pod_Nieaktywny are read by
    ''' Button_Mapuj and the selection handlers, so they must stay in this list even where they are
    ''' hidden.
    ''' </summary>
    Private Lista_Kolumn_SlownikOptima As New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class()
    ''' <summary>
    ''' Runs before the form is visible and before either wrapper exists. It therefore only fills
    ''' the column lists, hides the grids and restores the last dictionary type, and all data
    ''' loading waits for Form5_Shown.
    ''' </summary>
    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        SS_Dolny.Visible = False

        '' tab 1 Lista konto
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = False,
      .DGV_WrapMode = False,
      .DGV_Zablokuj_Pokazanie_Kolumny = True,
      .SQL_DataColumn_Select = "ID",
      .SQL_DataColumn_Alias = "ID",
      .DGV_ColumnHeaderText = "Plik_ID"
  })


        ' Numer_Konta is the account number shown to the user. Button_Zapisz sends this same value
        ' as the old number when it renumbers an account.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = True,
      .DGV_WrapMode = True,
      .SQL_DataColumn_Select = "Numer_konta",
      .SQL_DataColumn_Alias = "Numer_Konta",
      .DGV_ColumnHeaderText = "Numer konta"
  })

        ' Account names longer than 50 characters are shown in red. The condition text is handed
        ' to the library as it stands.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = True,
      .DGV_WrapMode = True,
      .SQL_DataColumn_Select = "Nazwa_konta",
      .SQL_DataColumn_Alias = "Nazwa_Konta",
      .Warunki_Kolorowanie_Cel = New List(Of JK_Bibliotekax_4.JK_DGV_Module.Warunki_Kolorowanie_Cel_Class) From {
      New JK_Bibliotekax_4.JK_DGV_Module.Warunki_Kolorowanie_Cel_Class With {
      .Kolor_Czcionki_Pola = "Red",
      .Warunek = " len(@@)> 50 "
      }
  },
      .DGV_ColumnHeaderText = "Nazwa konta"
  })


        ' Slownik holds the dictionary label of the account. WczytajSlowniki filters on it with
        ' LIKE, and the join in Form5_Shown compares its text before the first hyphen with
        ' Mapowania_Slownik.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = False,
      .DGV_WrapMode = True,
      .SQL_DataColumn_Select = "Slownik",
      .SQL_DataColumn_Alias = "Slownik",
      .DGV_ColumnHeaderText = "Słownik",
      .DGV_Zablokuj_Pokazanie_Kolumny = True
  })


        ' Because of the LEFT OUTER JOIN, Mapowania_ID is NULL for an account that has no mapping
        ' row. Button_Mapuj uses its emptiness to choose between UPDATE and INSERT, and the delete
        ' of checked rows passes it to SQL.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
       .DGV_DomyslnieWidoczna = False,
       .DGV_WrapMode = False,
       .DGV_Zablokuj_Pokazanie_Kolumny = True,
       .SQL_DataColumn_Select = "Mapowania_ID",
       .SQL_DataColumn_Alias = "Mapowania_ID",
       .DGV_ColumnHeaderText = "Mapowania_ID"
   })

        ' Stored mapping value as saved in the mapping table: either a subject code or "ID: "
        ' followed by a subject id. The replace confirmation in Button_Mapuj quotes it.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
       .DGV_DomyslnieWidoczna = False,
       .DGV_WrapMode = True,
       .DGV_Zablokuj_Pokazanie_Kolumny = True,
       .SQL_DataColumn_Select = "Mapowania_Wartosc",
       .SQL_DataColumn_Alias = "Mapowania_Wartosc",
       .DGV_ColumnHeaderText = "Mapowania_Wartosc"
   })


        ' Builds the value that Button_Zapisz applies. For a code mapping, the account loses its
        ' last hyphen segment and the code is appended: "201-2-05" with "K01" gives REVERSE
        ' "50-2-102", hyphen at 3, LEFT(8 - 3 = 5) = "201-2", result "201-2-K01". An account with
        ' no hyphen keeps its whole number, so "201" gives "201-K01". A value containing "ID:" is
        ' shown alone. With no mapping row the value is NULL, and SQL Server's default
        ' concatenation makes the whole result NULL, which later reads as empty.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
       .DGV_DomyslnieWidoczna = True,
       .DGV_WrapMode = True,
       .SQL_DataColumn_Select = " case when CHARINDEX('ID:', Mapowania_Wartosc) = 0 then CASE WHEN CHARINDEX('-', Numer_konta) > 0  THEN LEFT(Numer_konta, LEN(Numer_konta) - CHARINDEX('-', REVERSE(Numer_konta))) ELSE Numer_konta END + '-' else '' end +   Mapowania_Wartosc",
       .SQL_DataColumn_Alias = "Mapowanie",
       .DGV_ColumnHeaderText = "Ustawione mapowanie"
   })

        ' Turns Mapowania_Typ into text. -1 becomes "ręczne", a positive value is a match weight
        ' (85 gives "automatyczne: 85"), and 0 or NULL gives an empty cell. The double-click and
        ' mouse-enter handlers look for "auto" in this text, and they read the cell by the alias
        ' Mapowania_Typ.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
     .DGV_DomyslnieWidoczna = True,
     .DGV_WrapMode = True,
     .DGV_CellAlignment = DataGridViewContentAlignment.MiddleCenter,
     .SQL_DataColumn_Select = "case when Mapowania_Typ = -1 then 'ręczne' " &
                              " when Mapowania_Typ > 0 then  'automatyczne: ' + cast(Mapowania_Typ as nvarchar(50))  else '' end",
     .SQL_DataColumn_Alias = "Mapowania_Typ",
     .Warunki_Kolorowanie_Cel = New List(Of JK_Bibliotekax_4.JK_DGV_Module.Warunki_Kolorowanie_Cel_Class) From {
     New JK_Bibliotekax_4.JK_DGV_Module.Warunki_Kolorowanie_Cel_Class With {
     .Kolor_Czcionki_Pola = "Green",
     .Warunek = " @@ = 'ręczne'  "
     }
 },
     .DGV_ColumnHeaderText = "Typ mapowania /dopasowanie"
 })

        ' Waluta has no alias, and SprawdzUnikalnoscDGV reads it by this name to recognise a
        ' currency segment at the end of the account number. Values longer than three characters
        ' are shown in red.
        Lista_Kolumn_SlownikPlik.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
       .DGV_DomyslnieWidoczna = True,
       .DGV_WrapMode = True,
       .SQL_DataColumn_Select = "Waluta",
       .DGV_Display_Font_Color_Warunek = "Red^len(@@)> 3",
       .DGV_ColumnHeaderText = "Waluta"
   })

        ' Both grids stay hidden until WczytajSlowniki has filled them.
        DGV_Slownik_Plik.Visible = False
        ' tab 2 lista optima
        Lista_Kolumn_SlownikOptima.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = False,
      .DGV_WrapMode = False,
      .DGV_Zablokuj_Pokazanie_Kolumny = True,
      .SQL_DataColumn_Select = "Pod_PodmiotTyp",
      .SQL_DataColumn_Alias = "Pod_PodmiotTyp",
      .DGV_ColumnHeaderText = "Pod_PodmiotTyp"
  })

        ' Pod_Nieaktywny is hidden but required. The Kod, Nazwa, Adres and NIP / Pesel colour
        ' conditions test it, and Button_Mapuj refuses any subject whose value is not "0".
        Lista_Kolumn_SlownikOptima.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = False,
      .DGV_WrapMode = False,
      .DGV_Zablokuj_Pokazanie_Kolumny = True,
      .SQL_DataColumn_Select = "Pod_Nieaktywny",
      .SQL_DataColumn_Alias = "Pod_Nieaktywny",
      .DGV_ColumnHeaderText = "Pod_Nieaktywny"
  })

        ' Two conditions apply. Inactive subjects are gray with a tooltip, and codes containing a
        ' hyphen, space, apostrophe or dot are bold red, which are the same four characters
        ' Button_Mapuj rejects when accounts are to be renumbered. The patterns use '*' as the
        ' wildcard, and '*''*' matches a single quote inside the literal.
        Lista_Kolumn_SlownikOptima.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
           .DGV_DomyslnieWidoczna = True,
           .DGV_WrapMode = False,
           .SQL_DataColumn_Select = "Pod_Kod",
           .SQL_DataColumn_Alias = "Pod_Kod",
           .DGV_ColumnHeaderText = "Kod",
           .Warunki_Kolorowanie_Cel = New List(Of JK_Bibliotekax_4.JK_DGV_Module.Warunki_Kolorowanie_Cel_Class) From {
                  New JK_Bibliotekax_4.JK_DGV_Module.Warunki_Kolorowanie_Cel_Class With {
                   .Kolor_Czcionki_Pola = "Gray",
                   .Cell_ToolTipText = "Pozycja jest Nieaktywna!",
                   .Warunek = " Pod_Nieaktywny = 1  "
                   },
                   New JK_Bibliotekax_4.JK_DGV_Module.Warunki_Kolorowanie_Cel_Class With {
                   .Styl_Czcionki_Pogrubienie = True,
                   .Kolor_Czcionki_Pola = "Red",
                   .Cell_ToolTipText = "Dane zawierają Niedozwolone znaki!",
                   .Warunek = " Pod_Kod like '*-*' or Pod_Kod like '* *' or Pod_Kod like '*''*' or Pod_Kod like '*.*'  "
                   }
               }
       })

        ' Source of the number that Button_Mapuj and Button_AutoMapowanie store after "ID: " when
        ' RB_UstawPodmiot is the chosen mode.
        Lista_Kolumn_SlownikOptima.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
          .DGV_DomyslnieWidoczna = True,
          .DGV_WrapMode = False,
          .DGV_Zablokuj_Pokazanie_Kolumny = False,
          .SQL_DataColumn_Select = "Pod_PodId",
          .SQL_DataColumn_Alias = "Pod_PodId",
          .DGV_ColumnHeaderText = "Podmiot Id"
      })

        ' Joins the three name parts with single spaces. TRIM removes the spaces left over when
        ' the trailing parts are empty.
        Lista_Kolumn_SlownikOptima.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = True,
      .DGV_WrapMode = True,
      .SQL_DataColumn_Select = "trim( Pod_Nazwa1 + ' ' + Pod_Nazwa2 + ' ' + Pod_Nazwa3 )",
      .SQL_DataColumn_Alias = "Nazwa",
      .DGV_Display_Font_Color_Warunek = "Gray^Pod_Nieaktywny <> 0  ",
      .DGV_ColumnHeaderText = "Nazwa"
  })

        ' Postcode, city, street and house number, with " / " and the flat number added only when
        ' Pod_NrLokalu is not empty. For example, house "12" with flat "4" ends in "12 / 4", and
        ' without a flat it ends in "12".
        Lista_Kolumn_SlownikOptima.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
       .DGV_DomyslnieWidoczna = True,
       .DGV_WrapMode = True,
       .SQL_DataColumn_Select = "trim(Pod_KodPocztowy + ' ' + Pod_Miasto + ', ' + Pod_Ulica + ' ' + Pod_NrDomu + case when Pod_NrLokalu<>'' then ' / '  + Pod_NrLokalu else '' end ) ",
       .SQL_DataColumn_Alias = "Adres",
       .DGV_Display_Font_Color_Warunek = "Gray^Pod_Nieaktywny <> 0  ",
       .DGV_ColumnHeaderText = "Adres"
      })


        ' Country prefix, NIP and PESEL joined with spaces and right-aligned. It turns gray for
        ' inactive subjects like the name and address columns.
        Lista_Kolumn_SlownikOptima.AddNew(New JK_Bibliotekax_4.JKDGV_Class.Kolumny_Class.Kolumna_Class With {
      .DGV_DomyslnieWidoczna = True,
      .DGV_WrapMode = True,
      .SQL_DataColumn_Select = "trim( Pod_NipKraj + ' ' + Pod_NIP + ' ' + Pod_Pesel)",
      .DGV_CellAlignment = DataGridViewContentAlignment.MiddleRight,
     .SQL_DataColumn_Alias = "NIP_Pesel",
     .DGV_ColumnHeaderText = "NIP / Pesel",
     .DGV_Display_Font_Color_Warunek = "Gray^Pod_Nieaktywny <> 0  ",
    .DGV_Zablokuj_Pokazanie_Kolumny = True
    })

        DGV_Slownik_Optima.Visible = False

        ' Restores the last chosen dictionary type, which the combo handler writes under the same
        ' key, with 0 as the default. The value is converted with CStr and then CInt before it is
        ' used as an index.
        Dim typSlownika_Indeks As String = CStr(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj_DopiszJakNieMa("Mapowania Typ_Slownika", 0))
        ' This raises SelectedIndexChanged, which returns at once because _load is still True and
        ' the wrappers do not exist yet.
        ComboBox_Typ_Slownika.SelectedIndex = CInt(typSlownika_Indeks)

        ' Handles pending window messages while the guard still blocks the combo and radio
        ' handlers.
        System.Windows.Forms.Application.DoEvents()

        ' From here on, the combo and radio handlers react to user changes.
        _load = False


        ' Cell tooltips must be on for the text set in DGV_Slownik_Plik_CellMouseEnter and the
        ' Cell_ToolTipText of the Kod conditions to appear.
        DGV_Slownik_Plik.ShowCellToolTips = True
        DGV_Slownik_Optima.ShowCellToolTips = True

        ' The form stays disabled until Form5_Shown has built and loaded both grids.
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs once the form is on screen. It builds the wrappers from the column lists prepared in
    ''' Form5_Load, loads both grids and then enables the form.
    ''' </summary>
    Private Sub Form5_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' The left grid reads PlanKont left-joined to the mapping table. The join takes Slownik up
        ' to one character before its first hyphen: "Kontrahenci - pozycja Słownika" has its
        ' hyphen at 13, so LEFT(12) = "Kontrahenci ", which equals "Kontrahenci" because SQL
        ' Server ignores trailing spaces when comparing. Without a hyphen, NULLIF yields NULL,
        ' nothing matches and the account shows as unmapped. The condition " 1 = 0 " matches no
        ' row, so the grid stays empty until WczytajSlowniki sets DataSource_Where.
        JKDGV_Slownik_Plik = New JK_Bibliotekax_4.JKDGV_Class(
DGV_Slownik_Plik,
Lista_Kolumn_SlownikPlik,
Nothing,
Button_Plik_Filtruj,
Button_Plik_FiltrujKasuj,
TextBox_Plik_Szukaj,
Nothing,
Button_Plik_Odswiez,
True,
Nothing,
Nothing,
Nothing,
Nothing,
Nothing,
JK_Bibliotekax_4.JKDGV_Class.DataSource_Type_Enum.SQL,
Nothing,
"dbo.JK_JPK_KR_PlanKont AS pk LEFT OUTER JOIN dbo.JK_JPK_KR_Slownik_Mapowania AS sm ON LEFT(Slownik" & vbTab & ", NULLIF(CHARINDEX('-', Slownik), 0) - 1) = Mapowania_Slownik and Numer_konta = Mapowania_Konto",
" 1 = 0 ",
"Nazwa_konta",
False,
-1,
Nothing,
Nothing
)
        JKDGV_Slownik_Plik.Dodaj_Control_Do_EnabledAfterCheck(Button_UsunMapowanieZaznaczone)
        JKDGV_Slownik_Plik.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_Slownik_Plik.WierszSumowania_Ukryj()

        System.Windows.Forms.Application.DoEvents()

        '' Słownik z Optimy
        JKDGV_Slownik_Optima = New JK_Bibliotekax_4.JKDGV_Class(
    DGV_Slownik_Optima,
    Lista_Kolumn_SlownikOptima,
    Nothing,
    Button_Opt_Filtruj,
    Button_Opt_FiltrujKasuj,
    TextBox_Opt_Szukaj,
    Nothing,
    Button_Opt_Odswiez,
    True,
    Nothing,
    Nothing,
    Nothing,
    Nothing,
    Nothing,
    JK_Bibliotekax_4.JKDGV_Class.DataSource_Type_Enum.SQL,
    Nothing,
    "CDN.PodmiotyView",
    " 1 = 0 ",
    "Pod_Kod",
    False,
    -1,
    Nothing,
    Nothing)
        JKDGV_Slownik_Optima.Ukryj_Menu_Tylko_Odczyt_Danych()
        JKDGV_Slownik_Optima.WierszSumowania_Ukryj()

        System.Windows.Forms.Application.DoEvents()

        ' Loads both grids for the type restored in Form5_Load. Both wrappers must exist before
        ' this call.
        WczytajSlowniki()

        ' The form is enabled only after loading, so no button can act on half-built grids.
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Rejects the save when two rows give the same shortened account with the same mapping text.
    ''' One hyphen segment is dropped to build the key. If the last segment equals the row's Waluta,
    ''' the segment before it goes, so "201-2-05-EUR" with EUR gives "201-2-EUR". Otherwise the last
    ''' segment goes, so "201-2-05" gives "201-2". Rows with an empty Mapowanie are skipped, and
    ''' "ID: " mappings are keyed this way; a renumbering one by its new number alone. Only rows
    ''' loaded in the grid are compared, so
    ''' accounts of the other dictionary type are not checked.
    ''' </summary>
    Function SprawdzUnikalnoscDGV(dgv As DataGridView) As Boolean
        ' Keys seen so far. HashSet.Add returns False for a key that is already present, which is
        ' how a duplicate is found.
        Dim unikalneMapowania As New HashSet(Of String)()
        ' Every repeat after the first occurrence is recorded, so three rows with the same key
        ' give two entries.
        Dim duplikaty As New List(Of String)()
        Dim segmenty() As String
        For Each row As DataGridViewRow In dgv.Rows
            ' The blank row for new entries, if the grid shows one, carries no data and is
            ' skipped.
            If Not row.IsNewRow Then
                Dim numerKonta As String = (If(row.Cells("Numer_Konta").Value?.ToString(), "")).Trim()
                segmenty = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Split(numerKonta, "-", StringSplitOptions.None) ' musimy obciac ostatni fragment jesli jest konczacy walutą 
                Dim walutaWRowie As String = (If(row.Cells("Waluta").Value?.ToString(), "")).Trim()
                Dim numerKontaBezWaluty As String = ""

                ' One segment means the number has no hyphen, so it is kept whole. If the split
                ' yields no segment, neither branch runs and the key part stays empty.
                If segmenty.Length = 1 Then
                    numerKontaBezWaluty = segmenty(0)
                ElseIf segmenty.Length >= 2 Then
                    ' This comparison is case-sensitive under Option Compare Binary, so "eur" does
                    ' not match "EUR". With only two segments, the number itself is dropped:
                    ' "201-EUR" with currency EUR keys as "EUR".
                    If segmenty(segmenty.Length - 1) = walutaWRowie Then
                        ' The segment just before the currency is removed by its index. The
                        ' remaining segments keep their order.
                        Dim frag = segmenty.Where(Function(val, index) index <> segmenty.Length - 2)
                        numerKontaBezWaluty = String.Join("-", frag)
                    Else
                        ' Ostatni fragment to nie waluta - usuwamy ostatni
                        Dim frag = segmenty.Take(segmenty.Length - 1)
                        ' For example, "201-05" becomes "201".
                        numerKontaBezWaluty = String.Join("-", frag)
                    End If
                End If

                ' Mapowanie is the computed column, already prefixed with the shortened account
                ' for code mappings. Two accounts that would end up with the same new number
                ' therefore collide here.
                Dim mapowanie As String = (If(row.Cells("Mapowanie").Value?.ToString(), "")).Trim()

                If mapowanie.Trim() <> "" Then
                    ' A renumbering mapping is the new account number itself, so it is compared
                    ' whole: two accounts may not get the same number.
                    Dim kombinacja As String = If(InStr(mapowanie, "ID: ") > 0, numerKontaBezWaluty & " => " & mapowanie, mapowanie)

                    If Not unikalneMapowania.Add(kombinacja) Then
                        duplikaty.Add(numerKonta & " => " & mapowanie)
                    End If
                End If
            End If
        Next

        ' At most ten duplicates are listed. For example, 12 duplicates give ten entries plus "i
        ' inne...", while the count line still says 12.
        If duplikaty.Count > 0 Then
            Dim duplikatyString = String.Join("|", duplikaty.Take(10))
            If duplikaty.Count > 10 Then duplikatyString &= "| i inne..."
            JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Czerwone,
                                   JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Informacja,
                                   "",
                                   "|Znaleziono duplikaty kombinacji Numer_Konta + Mapowanie!|" &
                                   String.Format("|Liczba duplikatów: {0}", duplikaty.Count) & "|" &
                                   String.Format("|{0}", duplikatyString) & "|" &
                                   "|Przerywam operację!",
                                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                   True, -1, DialogResult.OK, -1,
                                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                   Nothing)
            ' Returning False stops Button_Zapisz before anything is written.
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Applies the mappings held in DGV_Slownik_Plik in this order: uniqueness check, optional
    ''' clearing, "ID: " mappings by row ID, then account renumbering. Each database phase has its
    ''' own connection and transaction. A failure in one phase is rolled back and reported while the
    ''' other still runs, and the form closes with OK either way.
    ''' </summary>
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click

        If Not SprawdzUnikalnoscDGV(DGV_Slownik_Plik) Then
            Exit Sub
        End If


        ' Button_1 means delete. This clear runs through Tabela_WykonajPolecenie outside the
        ' transactions below, so it stays done even if a later phase rolls back.
        If JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Czerwone,
                                                          JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Pytanie,
                                                          "",
                                                          "||Mogę skasować wszystkie poprzednie mapowania po ID podmiotu," &
                                                                 "||poprzednie mapowania kont (podmiana kont) można skasować jedynie poprzez ponowne wczytanie pliku" &
                                                                 " (z utratą dotychczasowych zmian)" &
                                                                 "||czy mam skasować poprzednie mapowania po ID?",
                                                          "Tak, skasuj", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                          "Nie, nie kasuj", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                          True, -1, DialogResult.OK, -1,
                                                          "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                          Nothing) = JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_1_Clicked Then

            ' Any type other than "Kontrahenci" clears the workers-and-partners dictionary
            ' accounts.
            If ComboBox_Typ_Slownika.Text = "Kontrahenci" Then
                JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie(" update dbo.JK_JPK_KR_PlanKont set Mapowanie = '' where Slownik like 'Kontrahenci - pozycja Słownika%' ", False, 0)
            Else
                JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie(" update dbo.JK_JPK_KR_PlanKont set Mapowanie = '' where Slownik like 'Pracownicy i wspólnicy - pozycja słownika%' ", False, 0)

            End If

        End If

        ' Counts of PlanKont rows changed by each phase, used only in the closing message.
        Dim ModifiedRowsCount As Integer = 0
        Dim ModifiedRowsCount_Podmiana As Integer = 0
        ' Tworzenie tabeli tymczasowej w pamięci dla Mapowanie
        Dim dtMapowanie As New DataTable()
        ' The column names and types match #TempMapowanie, so the bulk copy mappings line up one
        ' to one.
        dtMapowanie.Columns.Add("ID", GetType(Integer))
        dtMapowanie.Columns.Add("Mapowanie", GetType(String))

        ' Tworzenie tabeli tymczasowej w pamięci dla Podmiana
        Dim dtPodmiana As New DataTable()
        ' StaraWartosc is the account's current Numer_konta, and NowaWartosc is its computed
        ' Mapowanie.
        dtPodmiana.Columns.Add("StaraWartosc", GetType(String))
        dtPodmiana.Columns.Add("NowaWartosc", GetType(String))

        For Each Wiersz As DataGridViewRow In DGV_Slownik_Plik.Rows
            ' A row with an empty Mapowanie goes into neither table. A value containing "ID: "
            ' only sets the Mapowanie field, and any other value renames the account.
            If Trim(CStr(Wiersz.Cells("Mapowanie").Value & "")) <> "" Then
                If InStr(CStr(Wiersz.Cells("Mapowanie").Value & "").Trim, "ID: ") > 0 Then
                    ' Dodanie wiersza do tabeli tymczasowej dla Mapowanie
                    dtMapowanie.Rows.Add(Convert.ToInt32(Wiersz.Cells("ID").Value), Convert.ToString(Wiersz.Cells("Mapowanie").Value))
                Else
                    ' Dodanie wiersza do tabeli tymczasowej dla Podmiana
                    dtPodmiana.Rows.Add(Convert.ToString(Wiersz.Cells("Numer_konta").Value), Convert.ToString(Wiersz.Cells("Mapowanie").Value))
                End If
            End If

        Next

        ' Takes the database name from the shared connection string. For "...;Initial
        ' Catalog=Baza;User ID=x", Mid starts at "Initial Catalog=", the prefix is removed, and
        ' splitting at ';' leaves "Baza". The text must contain "Initial Catalog=" with exactly
        ' that case; otherwise InStr returns 0 and Mid rejects a start of 0 with an exception.
        Dim nazwaBazy As String = Mid(JK_Bibliotekax_4.Module_JK_Tabele.Connection_Baza.ConnectionString, InStr(JK_Bibliotekax_4.Module_JK_Tabele.Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        nazwaBazy = nazwaBazy.Split(";"c)(0)

        ' A new connection is built so that the session-scoped # temp table, the bulk copy and the
        ' update all share one connection and one transaction. Server, credentials and timeout
        ' come from Module_JK_Tabele.
        Dim connectionString As String = "Data Source=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer & ";" &
                                 "Initial Catalog=" & nazwaBazy & ";" &
                                  If(JK_Bibliotekax_4.Module_JK_Tabele._Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer_User & ";password=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer_Haslo) & ";" &
                                 "Connection Timeout=" & JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout

        ' Otwarcie połączenia i transakcja
        Using konn As New SqlClient.SqlConnection(connectionString)
            ' Opening can throw outside the Try below, and such an exception leaves the method.
            konn.Open()
            ' Every command and the bulk copy receive this transaction. ADO.NET refuses to run a
            ' command on a connection with a pending local transaction unless the command is
            ' enlisted in it.
            Using transaction As SqlClient.SqlTransaction = konn.BeginTransaction()

                Try
                    ' Tworzenie tabeli tymczasowej
                    Dim createTempTableCommand As New SqlClient.SqlCommand("CREATE TABLE #TempMapowanie (ID INT PRIMARY KEY, Mapowanie NVARCHAR(255));", konn, transaction)
                    ' ID is the primary key, so two grid rows with the same ID make the bulk copy
                    ' fail and the whole phase roll back.
                    createTempTableCommand.ExecuteNonQuery()

                    ' Wstawianie danych przy użyciu SqlBulkCopy
                    Using bulkCopy As New SqlClient.SqlBulkCopy(konn, SqlClient.SqlBulkCopyOptions.Default, transaction)
                        bulkCopy.DestinationTableName = "#TempMapowanie"
                        ' Rows are sent 50000 per batch. BulkCopyTimeout reuses the command
                        ' timeout setting, in seconds.
                        bulkCopy.BatchSize = 50000
                        bulkCopy.BulkCopyTimeout = JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout

                        ' Mapowanie kolumn
                        bulkCopy.ColumnMappings.Add("ID", "ID")
                        bulkCopy.ColumnMappings.Add("Mapowanie", "Mapowanie")


                        ' Wysyłanie danych do tabeli tymczasowej
                        bulkCopy.WriteToServer(dtMapowanie)
                    End Using

                    ' Wykonanie zapytania UPDATE
                    Dim updateCommand As New SqlClient.SqlCommand("
                    UPDATE t
                    SET t.Mapowanie = tmp.Mapowanie
                    FROM dbo.JK_JPK_KR_PlanKont t
                    INNER JOIN #TempMapowanie tmp ON t.ID = tmp.ID;", konn, transaction)
                    updateCommand.CommandTimeout = JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout
                    ' Counts the PlanKont rows whose ID appears in the temp table. IDs not found
                    ' change nothing, and an empty dtMapowanie gives 0.
                    ModifiedRowsCount = updateCommand.ExecuteNonQuery()

                    ' Usunięcie tabeli tymczasowej
                    Using removeTempTableCommand As New SqlClient.SqlCommand("DROP TABLE #TempMapowanie;", konn, transaction)
                        ' The temp table is dropped before the commit. It would also end with the
                        ' session when the connection closes.
                        removeTempTableCommand.ExecuteNonQuery()
                    End Using

                    ' Zatwierdzenie transakcji
                    transaction.Commit()

                Catch ex As Exception
                    ' Wycofanie transakcji w przypadku wystąpienia błędu
                    transaction.Rollback()
                    ' The message carries the SQL error text. Execution then continues to the
                    ' renumbering phase.
                    JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Czerwone,
                        JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Zakaz,
                        "",
                        "|Błąd mapowania wg. ID podmiotu: " & ex.Message,
                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                        True, -1, DialogResult.OK, -1,
                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                        Nothing)

                End Try

            End Using

        End Using

        ' Second phase, which renames account numbers on a fresh connection and transaction. It
        ' runs whether or not the first phase succeeded.
        Using konn As New SqlClient.SqlConnection(connectionString)
            konn.Open()
            Using transaction As SqlClient.SqlTransaction = konn.BeginTransaction()

                Try
                    ' Tworzenie tabeli tymczasowej
                    Dim createTempTableCommandText As String = "
                    CREATE TABLE #TempPodmiana (
                        StaraWartosc NVARCHAR(100) NOT NULL,
                        NowaWartosc NVARCHAR(100) NOT NULL,
                        PRIMARY KEY CLUSTERED (StaraWartosc)
                    );"
                    ' StaraWartosc is the primary key, so an account number that appears twice in
                    ' dtPodmiana fails the bulk copy. A value longer than 100 characters also
                    ' fails it, and the whole phase then rolls back.
                    Using createTempTableCommand As New SqlClient.SqlCommand(createTempTableCommandText, konn, transaction)
                        createTempTableCommand.ExecuteNonQuery()
                    End Using
                    ' Wstawianie danych przy użyciu SqlBulkCopy
                    Using bulkCopy As New SqlClient.SqlBulkCopy(konn, SqlClient.SqlBulkCopyOptions.Default, transaction)
                        bulkCopy.DestinationTableName = "#TempPodmiana"
                        bulkCopy.BatchSize = 50000
                        bulkCopy.BulkCopyTimeout = JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout

                        ' Mapowanie kolumn
                        bulkCopy.ColumnMappings.Add("StaraWartosc", "StaraWartosc")
                        bulkCopy.ColumnMappings.Add("NowaWartosc", "NowaWartosc")

                        ' Wysyłanie danych do tabeli tymczasowej
                        bulkCopy.WriteToServer(dtPodmiana)
                    End Using

                    ' Wykonanie zapytania UPDATE dla dbo.JK_JPK_KR_PlanKont
                    Dim updateCommandText As String = "
                    UPDATE t
                    SET t.Numer_Konta = tmp.NowaWartosc
                    FROM dbo.JK_JPK_KR_PlanKont t
                    INNER JOIN #TempPodmiana tmp ON t.Numer_Konta = tmp.StaraWartosc;"
                    Using updateCommand As New SqlClient.SqlCommand(updateCommandText, konn, transaction)
                        updateCommand.CommandTimeout = JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout
                        ' Only this PlanKont count is reported. The OiS and ZK updates below are
                        ' not counted.
                        ModifiedRowsCount_Podmiana = updateCommand.ExecuteNonQuery()
                    End Using
                    ' Wykonanie zapytania UPDATE dla dbo.JK_JPK_KR_OiS
                    Dim updateCommand_OiS_Text As String = "
                    UPDATE t
                    SET t.Numer_konta = tmp.NowaWartosc
                    FROM dbo.JK_JPK_KR_OiS t
                    INNER JOIN #TempPodmiana tmp ON t.Numer_konta = tmp.StaraWartosc;"
                    Using updateCommand_OiS As New SqlClient.SqlCommand(updateCommand_OiS_Text, konn, transaction)
                        updateCommand_OiS.CommandTimeout = JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout
                        ' OiS rows are renamed with the same old-to-new pairs, so their account
                        ' numbers keep matching the renumbered plan.
                        updateCommand_OiS.ExecuteNonQuery()
                    End Using
                    ' Wykonanie zapytania UPDATE dla dbo.JK_JPK_KR_ZK
                    Dim updateCommand_ZK_Winien_Text As String = "
                    UPDATE t
                    SET t.KodKontaWinien = tmp.NowaWartosc
                    FROM dbo.JK_JPK_KR_ZK t
                    INNER JOIN #TempPodmiana tmp ON t.KodKontaWinien = tmp.StaraWartosc;"
                    Using updateCommand_ZK_Winien As New SqlClient.SqlCommand(updateCommand_ZK_Winien_Text, konn, transaction)
                        updateCommand_ZK_Winien.CommandTimeout = JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout
                        ' Debit and credit account codes of ZK are updated separately, because an
                        ' entry can hold an old number in either field.
                        updateCommand_ZK_Winien.ExecuteNonQuery()

                    End Using
                    ' Wykonanie zapytania UPDATE dla dbo.JK_JPK_KR_ZK
                    Dim updateCommand_ZK_Ma_Text As String = "
                    UPDATE t
                    SET t.KodKontaMa = tmp.NowaWartosc
                    FROM dbo.JK_JPK_KR_ZK t
                    INNER JOIN #TempPodmiana tmp ON t.KodKontaMa = tmp.StaraWartosc;"
                    Using updateCommand_ZK_Ma As New SqlClient.SqlCommand(updateCommand_ZK_Ma_Text, konn, transaction)
                        updateCommand_ZK_Ma.CommandTimeout = JK_Bibliotekax_4.Module_JK_Tabele._Serwer_SQL_CommandTimeout
                        updateCommand_ZK_Ma.ExecuteNonQuery()

                    End Using

                    ' Usunięcie tabeli tymczasowej
                    Using removeTempTableCommand As New SqlClient.SqlCommand("DROP TABLE #TempPodmiana;", konn, transaction)
                        removeTempTableCommand.ExecuteNonQuery()
                    End Using

                    ' Zatwierdzenie transakcji
                    transaction.Commit()

                Catch ex As Exception
                    ' Wycofanie transakcji w przypadku wystąpienia błędu
                    transaction.Rollback()
                    ' A rollback here undoes all four updates together, so the tables never end up
                    ' half renumbered.
                    JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Czerwone,
                        JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Zakaz,
                        "",
                        "|Błąd mapowania wg. numerów kont: " & ex.Message,
                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                        True, -1, DialogResult.OK, -1,
                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                        Nothing)
                End Try

            End Using

        End Using

        ' Reloads the JK_JPK_KR_Module grids that show the tables this method changed.
        JK_JPK_KR_Module.JKDGV_PlanKont.Odswiez_DGV(True, Nothing, False)
        JK_JPK_KR_Module.JKDGV_OiS.Odswiez_DGV(True, Nothing, False)
        JK_JPK_KR_Module.JKDGV_ZK.Odswiez_DGV(True, Nothing, False)

        ' Each count is mentioned only when it is greater than zero.
        JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Zielone,
                   JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Informacja,
                   "",
                   "|Zakończono mapowanie planu kont." & If(ModifiedRowsCount > 0, "||Po ID podmiotu zmapowano " & ModifiedRowsCount & " kont.", "") &
                                                                If(ModifiedRowsCount_Podmiana > 0, "||Zmieniono " & ModifiedRowsCount_Podmiana & " numerów kont poprzez podstawienie kodu podmiotu.", ""),
                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                   True, -1, DialogResult.OK, -1,
                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                   Nothing)

        ' Set after both phases whatever their outcome, so the caller gets OK unless an exception
        ' escaped.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Reloads both grids for the type in ComboBox_Typ_Slownika, with controls disabled during the
    ''' load. Afterwards only the group box, the combo and Button_Zapisz are enabled. Button_Mapuj
    ''' and Button_UsunMapowanie stay off until the user selects again, even if a refresh raised
    ''' SelectionChanged.
    ''' </summary>
    Private Sub WczytajSlowniki()
        ' Repaints so the form shows its current state before the slow queries start.
        Me.Refresh()

        DGV_Slownik_Plik.Visible = False
        DGV_Slownik_Optima.Visible = False

        Label1.ForeColor = Color.Black
        Label1.Text = "Wczytywanie danych, proszę czekać..."

        GroupBox1.Enabled = False
        ComboBox_Typ_Slownika.Enabled = False


        Button_UsunMapowanie.Enabled = False
        Button_UsunMapowanieZaznaczone.Enabled = False
        Button_Mapuj.Enabled = False
        Button_Zapisz.Enabled = False


        TSL_Status.Text = "Wczytywanie danych - Słowniki z pliku..."
        ' Lets the status text paint before the refresh blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()

        '' Słowniki z bazy danych
        Select Case ComboBox_Typ_Slownika.Text.ToUpper
            ' Both sides are compared in upper case, so the case of the combo items does not
            ' matter. Text that matches neither case leaves DataSource_Where as it was.
            Case "Kontrahenci".ToUpper
                ' The 'Kontrahenci - %' pattern requires " - " after the name, while 'Pracownicy i
                ' wspólnicy%' accepts any continuation.
                JKDGV_Slownik_Plik.DataSource_Where = "Slownik like 'Kontrahenci - %'"
            Case "Pracownicy i wspólnicy".ToUpper
                JKDGV_Slownik_Plik.DataSource_Where = "Slownik like 'Pracownicy i wspólnicy%'"
        End Select
        JKDGV_Slownik_Plik.Odswiez_DGV(True, Nothing, False)

        '' Słownik z Optimy
        TSL_Status.Text = "Wczytywanie danych - Słowniki z Optimy..."
        System.Windows.Forms.Application.DoEvents()
        Select Case ComboBox_Typ_Slownika.Text.ToUpper
            Case "Kontrahenci".ToUpper
                ' Pod_PodmiotTyp 1 lists contractors and 3 lists workers and partners. These are
                ' the same numbers Button_AutoMapowanie passes to the proposal function.
                JKDGV_Slownik_Optima.DataSource_Where = "Pod_PodmiotTyp = 1"
            Case "Pracownicy i wspólnicy".ToUpper
                JKDGV_Slownik_Optima.DataSource_Where = "Pod_PodmiotTyp = 3"
        End Select
        JKDGV_Slownik_Optima.Odswiez_DGV(True, Nothing, False)
        ' The right grid is shown even when empty. Only the left grid is hidden when it has no
        ' rows.
        DGV_Slownik_Optima.Visible = True

        GroupBox1.Enabled = True
        ComboBox_Typ_Slownika.Enabled = True
        Button_UsunMapowanie.Enabled = False
        Button_UsunMapowanieZaznaczone.Enabled = False
        Button_Mapuj.Enabled = False
        Button_Zapisz.Enabled = True

        ' No dictionary accounts of this type were found, so the left grid stays hidden and Label1
        ' turns red with an instruction to mark accounts first.
        If DGV_Slownik_Plik.RowCount = 0 Then
            DGV_Slownik_Plik.Visible = False
            TSL_Status.Text = "Nie znalazłem kont oznaczonych jako słownik: " & ComboBox_Typ_Slownika.Text

            Label1.ForeColor = Color.Red
            Label1.Text = "Nie znalazłem kont oznaczonych jako słownik: " & ComboBox_Typ_Slownika.Text & vbCrLf & vbCrLf &
                          "Oznacz konta jako słownikowe i wróć tu aby wykonać mapowanie."

        Else
            DGV_Slownik_Plik.Visible = True
            Label1.ForeColor = Color.Black
            Label1.Text = "Wczytywanie danych, proszę czekać..."

            TSL_Status.Text = "Dane wczytane."
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Saves the choice to the registry and reloads both grids. It is ignored while _load is True
    ''' because the wrappers do not exist yet.
    ''' </summary>
    Private Sub ComboBox_Typ_Slownika_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Typ_Slownika.SelectedIndexChanged
        If _load = True Then Exit Sub
        ' An index of -1 means no selection and changes nothing.
        If ComboBox_Typ_Slownika.SelectedIndex > -1 Then
            JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Mapowania Typ_Slownika", ComboBox_Typ_Slownika.SelectedIndex, False)

            ' Filters from the previous type are removed before loading, so a search made in one
            ' dictionary cannot hide rows of the other.
            JKDGV_Slownik_Plik.Usun_Filtry_DGV()
            JKDGV_Slownik_Optima.Usun_Filtry_DGV()

            WczytajSlowniki()
        Else

        End If

    End Sub

    ''' <summary>
    ''' Deletes the mapping row for the account in the row of the first selected cell, keyed by the
    ''' combo text and the account number, then reloads the left grid. The button is enabled only
    ''' while that row has a Mapowanie.
    ''' </summary>
    Private Sub Button_UsunMapowanie_Click(sender As Object, e As EventArgs) Handles Button_UsunMapowanie.Click


        ' Apostrophes in the account number are doubled so the value fits inside the SQL literal.
        JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("Delete from dbo.JK_JPK_KR_Slownik_Mapowania where Mapowania_Slownik = '" & ComboBox_Typ_Slownika.Text & "' and Mapowania_Konto = '" &
                                                          CStr(DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Numer_konta").Value & "").Replace("'", "''") & "' ", False, 0)
        JKDGV_Slownik_Plik.Odswiez_DGV(True, Nothing, False)
    End Sub

    ''' <summary>
    ''' Deletes by Mapowania_ID of the rows checked in the grid. The button's state follows the
    ''' check marks, as set up in Form5_Shown.
    ''' </summary>
    Private Sub Button_UsunMapowanieZaznaczone_Click(sender As Object, e As EventArgs) Handles Button_UsunMapowanieZaznaczone.Click
        ' Returns the Mapowania_ID value of every checked row in the left grid.
        Dim Zaznaczone = JKDGV_Slownik_Plik.Oddaj_Zaznaczone_Wiersze("Mapowania_ID")
        Dim mapowaniaIDs As New List(Of Integer)()
        ' A ticked account without a mapping has no Mapowania_ID and is passed over.
        For Each rowID In Zaznaczone
            If Not IsDBNull(rowID) Then mapowaniaIDs.Add(CInt(rowID))
        Next

        ' Tworzenie oddzielonego przecinkami ciągu
        Dim mapowaniaID As String = String.Join(",", mapowaniaIDs)

        ' The IDs form an IN list: IDs 4, 9 and 12 give "in (4,9,12)".
        JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("Delete from dbo.JK_JPK_KR_Slownik_Mapowania where Mapowania_ID in (" & mapowaniaID & ") ", False, 0)


        JKDGV_Slownik_Plik.Odswiez_DGV(True, Nothing, False)

    End Sub

    ''' <summary>
    ''' Creates or replaces a manual mapping (Mapowania_Typ = -1) between the row of the first
    ''' selected cell in each grid. With RB_AktualizujKonta it stores the subject code, which
    ''' Button_Zapisz later uses to renumber the account. With RB_UstawPodmiot it stores "ID: " plus
    ''' the subject id, which Button_Zapisz writes to Mapowanie instead.
    ''' </summary>
    Private Sub Button_Mapuj_Click(sender As Object, e As EventArgs) Handles Button_Mapuj.Click
        ' Both grids need a selection, otherwise the click does nothing.
        If DGV_Slownik_Plik.SelectedCells.Count > 0 And DGV_Slownik_Optima.SelectedCells.Count > 0 Then

            ' Only a subject whose Pod_Nieaktywny reads as "0" can be mapped. Any other text,
            ' including an empty cell, stops here with a message.
            If DGV_Slownik_Optima.Rows(DGV_Slownik_Optima.SelectedCells(0).RowIndex).Cells("Pod_Nieaktywny").Value & "" <> "0" Then
                JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Czerwone,
                                                           JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Zakaz,
                                                           "",
                                                           "||Pozycja słownika " & ComboBox_Typ_Slownika.Text & ": " &
                                                                 DGV_Slownik_Optima.Rows(DGV_Slownik_Optima.SelectedCells(0).RowIndex).Cells("Pod_Kod").Value &
                                                                 "|jest nieaktywna!" &
                                                                 "||Możesz to zmienić w Optimie i tu odświeżyć listę.",
                                                           "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                                                           "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                           True, -1, DialogResult.OK, -1,
                                                           "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                           Nothing)

                Exit Sub
            End If


            ' Starts as the trimmed subject code. If neither radio button is checked, it is stored
            ' as is, without the character check below.
            Dim KodPodmiotuDoMapowania As String = (DGV_Slownik_Optima.Rows(DGV_Slownik_Optima.SelectedCells(0).RowIndex).Cells("Pod_Kod").Value & "").ToString.Trim

            ' The four refused characters are the same ones shown bold red in the Kod column, so
            ' the user can see in advance which subjects this mode rejects.
            If RB_AktualizujKonta.Checked = True Then
                ' Sprawdzanie niedozwolonych znaków
                If InStr(KodPodmiotuDoMapowania, " ") > 0 OrElse
                    InStr(KodPodmiotuDoMapowania, "-") > 0 OrElse
                    InStr(KodPodmiotuDoMapowania, "'") > 0 OrElse
                    InStr(KodPodmiotuDoMapowania, ".") > 0 Then

                    JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Czerwone,
                                                                   JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Zakaz,
                                                                   "",
                                                                   "||Pozycja słownika " & ComboBox_Typ_Slownika.Text & ": " &
                                         DGV_Slownik_Optima.Rows(DGV_Slownik_Optima.SelectedCells(0).RowIndex).Cells("Pod_Kod").Value &
                                         "||zawiera NIE dozwolone znaki: kropka, aplostrof, myślnik lub spacja" &
                                         "||Możesz to zmienić w Optimie i tu odświeżyć listę.",
                                                                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                                                                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                   True, -1, DialogResult.OK, -1,
                                                                   "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                   Nothing)

                    Exit Sub
                End If
            ElseIf RB_UstawPodmiot.Checked = True Then ' Jeżeli RB_UstawPodmiot jest zaznaczony
                ' The "ID: " prefix, including its space, is what SprawdzUnikalnoscDGV and
                ' Button_Zapisz look for to tell subject-id mappings from code mappings.
                KodPodmiotuDoMapowania = "ID: " & (DGV_Slownik_Optima.Rows(DGV_Slownik_Optima.SelectedCells(0).RowIndex).Cells("Pod_PodId").Value & "").ToString.Trim
            End If


            ' A non-empty Mapowania_ID means this account already has a mapping row. It is then
            ' replaced after confirmation instead of inserted a second time.
            If DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Mapowania_ID").Value & "" <> "" Then
                If JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Czerwone,
                                                                  JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Pytanie,
                                                                  "",
                                                                  "|Jest już ustawione mapowanie konta: " & DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Numer_konta").Value & "" &
                                                                  "||do słownika: " & DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Mapowania_Wartosc").Value & "" &
                                                                  "||Czy chcesz je zamienić na słownik: " & KodPodmiotuDoMapowania,
                                                                  "Zamień mapowanie", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                  "Nie zamieniaj", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                  True, -1, DialogResult.OK, -1,
                                                                  "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                  Nothing) = JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_1_Clicked Then


                    ' Replacing also resets Mapowania_Typ to -1, so an automatic match becomes
                    ' manual and later automatic runs leave it alone.
                    JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("Update dbo.JK_JPK_KR_Slownik_Mapowania SET Mapowania_Wartosc = '" &
                                                                              KodPodmiotuDoMapowania.Replace("'", "''") &
                                                                              "', Mapowania_Typ = -1 where Mapowania_Slownik = '" & ComboBox_Typ_Slownika.Text & "' and Mapowania_Konto = '" &
                                                                              CStr(DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Numer_konta").Value & "").Replace("'", "''") & "' ", False, 0)
                    JKDGV_Slownik_Plik.Odswiez_DGV(True, Nothing, False)

                End If
            Else


                ' New rows are manual (-1). Mapowania_Slownik takes the combo text, which the left
                ' grid's join compares with the first part of Slownik.
                JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("Insert InTo dbo.JK_JPK_KR_Slownik_Mapowania (Mapowania_Slownik, Mapowania_Konto, Mapowania_Wartosc, Mapowania_Typ) values ('" & ComboBox_Typ_Slownika.Text & "', '" &
                                                                          CStr(DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Numer_konta").Value & "").Replace("'", "''") & "', '" &
                                                                           KodPodmiotuDoMapowania.Replace("'", "''") &
                                                                              "',-1)", False, 0)
                JKDGV_Slownik_Plik.Odswiez_DGV(True, Nothing, False)
            End If


        End If
    End Sub


    ''' <summary>
    ''' Keeps Button_UsunMapowanie and Button_Mapuj in step with the current selection. The Mapuj
    ''' caption names both sides, for example "Mapuj: 201-2-05  &lt;==&gt;  K01".
    ''' </summary>
    Private Sub DGV_Slownik_Plik_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Slownik_Plik.SelectionChanged

        If DGV_Slownik_Plik.SelectedCells.Count > 0 Then
            ' Deletion is offered only for a row whose computed Mapowanie is not empty, that is,
            ' an account that has a mapping.
            Button_UsunMapowanie.Enabled = DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Mapowanie").Value & "" <> ""
        Else
            Button_UsunMapowanie.Enabled = False
        End If

        If DGV_Slownik_Plik.SelectedCells.Count > 0 And DGV_Slownik_Optima.SelectedCells.Count > 0 Then
            Button_Mapuj.Enabled = True
            Button_Mapuj.Text = "Mapuj: " &
                                DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Numer_konta").Value & "" &
                                "  <==>  " &
                                DGV_Slownik_Optima.Rows(DGV_Slownik_Optima.SelectedCells(0).RowIndex).Cells("Pod_Kod").Value & ""
        Else
            Button_Mapuj.Enabled = False
            Button_Mapuj.Text = "Zaznacz pozycje na lewej i prawej liście aby je zamapować!"
        End If
    End Sub

    ''' <summary>
    ''' Repeats the Mapuj part of the left grid's handler, so a selection change on either side
    ''' refreshes the caption and the enabled state.
    ''' </summary>
    Private Sub DGV_Slownik_Optima_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Slownik_Optima.SelectionChanged
        If DGV_Slownik_Plik.SelectedCells.Count > 0 And DGV_Slownik_Optima.SelectedCells.Count > 0 Then
            Button_Mapuj.Enabled = True
            Button_Mapuj.Text = "Mapuj: " &
                                DGV_Slownik_Plik.Rows(DGV_Slownik_Plik.SelectedCells(0).RowIndex).Cells("Numer_konta").Value & "" &
                                "  <==>  " &
                                DGV_Slownik_Optima.Rows(DGV_Slownik_Optima.SelectedCells(0).RowIndex).Cells("Pod_Kod").Value & ""
        Else
            Button_Mapuj.Enabled = False
            Button_Mapuj.Text = "Zaznacz pozycje na lewej i prawej liście aby je zamapować!"
        End If
    End Sub

    ''' <summary>
    ''' Fills the mapping table from dbo.JK_PobierzPropozycjeKontrahenta, called with an empty
    ''' account, the subject type and 1. Each returned row supplies Numer_konta, Pod_Kod, Pod_PodId
    ''' and TotalWaga, and the weight is stored as Mapowania_Typ. Manual mappings (-1) are never
    ''' touched, because the delete and the update both require Mapowania_Typ &gt; -1 and an insert
    ''' happens only when no row exists.
    ''' </summary>
    Private Sub Button_AutoMapowanie_Click(sender As Object, e As EventArgs) Handles Button_AutoMapowanie.Click
        ' 3 - kontrakht pracownik i wspólnik
        ' 1 - kontrahent 
        ' 5 - Biuro
        Dim TypPodmiotu As Integer = 1

        Select Case ComboBox_Typ_Slownika.Text
            Case "Kontrahenci"
                TypPodmiotu = 1
            Case "Pracownicy i wspólnicy"
                TypPodmiotu = 3
        End Select

        ' Only the first answer allows existing automatic mappings to be overwritten.
        Dim ZastapAutomatyczne As Boolean = False

        Select Case JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Niebieskie,
                                                                    JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Pytanie,
                                                                    "",
                                                                    "|Czy zastąpić automatyczne mapowania, czy tylko szukać nowych," &
                                                                     "||   czy może skasować wszystkie automatyczne i szukać od nowa?",
                                                                    "Zastąp automatyczne i szukaj nowych", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                    "Szukaj tylko nowych", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                    True, -1, DialogResult.OK, -1,
                                                                    "Skasuj automatyczne i szukaj od nowa", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                    Nothing)


            ' The second answer leaves the method without any change.
            Case JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_2_Clicked
                Exit Sub
            ' Deletes this type's automatic mappings, including those with weight 0. The loop then
            ' inserts fresh ones, because ZastapAutomatyczne stays False.
            Case JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_3_Clicked
                JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("Delete from dbo.JK_JPK_KR_Slownik_Mapowania where Mapowania_Slownik = '" & ComboBox_Typ_Slownika.Text & "' and Mapowania_Typ > -1 ", False, 0)
            ' Existing automatic mappings will be updated, and accounts without a mapping get a
            ' new one.
            Case JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_1_Clicked
                ZastapAutomatyczne = True
        End Select

        ' Any other dialog result, such as closing the dialog, also reaches this point with
        ' ZastapAutomatyczne False, so only accounts without a mapping get one.
        Dim Propozycje As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie_ExecuteReader("select * from dbo.JK_PobierzPropozycjeKontrahenta(''," & TypPodmiotu & ",1)", False, 0)

        If Propozycje.Rows.Count > 0 Then

            For Each pos As DataRow In Propozycje.Rows
                ' One lookup per proposal, to learn whether the account already has a mapping of
                ' this dictionary type and whether that mapping is manual.
                Dim IstniejaceMapowanie = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("Mapowania_Typ", "dbo.JK_JPK_KR_Slownik_Mapowania", "Mapowania_Slownik = '" & ComboBox_Typ_Slownika.Text & "' and Mapowania_Konto = '" & CStr(pos("Numer_konta") & "").Replace("'", "''") & "'", "", False, 0)
                ' No mapping exists yet, so the proposal is inserted. RB_AktualizujKonta picks the
                ' code; otherwise "ID: " plus the subject id is stored, as in Button_Mapuj. A
                ' weight of 85 then shows as "automatyczne: 85".
                If IstniejaceMapowanie.Rows.Count = 0 Then
                    JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("Insert InTo dbo.JK_JPK_KR_Slownik_Mapowania (Mapowania_Slownik, Mapowania_Konto, Mapowania_Wartosc, Mapowania_Typ) values ('" & ComboBox_Typ_Slownika.Text & "', '" &
                                                                           CStr(pos("Numer_konta") & "").Replace("'", "''") & "', '" &
                                                                           CStr(If(RB_AktualizujKonta.Checked, pos("Pod_Kod"), "ID: " & pos("Pod_PodId")) & "").Replace("'", "''") &
                                                                             "'," & pos("TotalWaga") &
                                                                             ")", False, 0)

                ElseIf IstniejaceMapowanie.Rows(0)("Mapowania_Typ") > -1 And ZastapAutomatyczne Then
                    ' Reached only when replacing is allowed and the existing mapping is
                    ' automatic. The Mapowania_Typ > -1 in the WHERE repeats that guard on the
                    ' server.
                    JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie("Update dbo.JK_JPK_KR_Slownik_Mapowania SET Mapowania_Typ = " & pos("TotalWaga") &
                                                                          ", Mapowania_Wartosc = '" & CStr(If(RB_AktualizujKonta.Checked, pos("Pod_Kod"), "ID: " & pos("Pod_PodId")) & "").Replace("'", "''") &
                                                                           "' " &
                                                                             " where Mapowania_Slownik = '" & ComboBox_Typ_Slownika.Text & "' and Mapowania_Konto = '" &
                              CStr(pos("Numer_konta") & "").Replace("'", "''") & "' and Mapowania_Typ > -1 ", False, 0)

                End If
            Next
            JKDGV_Slownik_Plik.Odswiez_DGV(True, Nothing, False)

        Else
            ' An empty proposal table changes nothing beyond what the third answer may already
            ' have deleted.
            JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Niebieskie,
                                                        JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Informacja,
                                                        "",
                                                        "||Brak automatycznych dopasowań!" &
                                                                 "||Nie udało się nic dopasować.",
                                                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                                                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                        True, -1, DialogResult.OK, -1,
                                                        "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                        Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Shows the proposals behind an automatic mapping when the Mapowania_Typ cell of a row is
    ''' double-clicked.
    ''' </summary>
    Private Sub DGV_Slownik_Plik_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Slownik_Plik.CellDoubleClick
        ' A double-click on the header row gives RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub

        Dim komorkaMapowania As DataGridViewCell = DGV_Slownik_Plik.Rows(e.RowIndex).Cells("Mapowania_Typ")
        ' Acts only on the Mapowania_Typ column. A double-click anywhere else does nothing.
        If komorkaMapowania.ColumnIndex = e.ColumnIndex Then
            ' Matches the "automatyczne: n" texts. "ręczne" and empty cells are ignored.
            If InStr(CStr(komorkaMapowania.Value & ""), "auto") > 0 Then

                ' Wywołanie szczegółów auto-mapowania
                Dim TypPodmiotu As Integer = 1
                ' Under Option Compare Binary the first case matches only lower-case
                ' "kontrahenci". The starting value 1 gives the same result for "Kontrahenci".
                Select Case ComboBox_Typ_Slownika.Text
                    Case "kontrahenci"
                        TypPodmiotu = 1
                    Case "Pracownicy i wspólnicy"
                        TypPodmiotu = 3
                End Select

                ' Called with this row's account and flag 0, unlike the bulk call in
                ' Button_AutoMapowanie, which passes an empty account and 1. The result must
                ' contain TotalWaga, Pod_Kod, Nazwa and NIP_Pesel.
                Dim Propozycje As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie_ExecuteReader("select * from dbo.JK_PobierzPropozycjeKontrahenta('" & CStr(DGV_Slownik_Plik.Rows(e.RowIndex).Cells("Numer_Konta").Value & "").Replace("'", "''") &
                               "'," & TypPodmiotu & ",0)", False, 0)

                If Propozycje.Rows.Count > 0 Then

                    Dim msg As New List(Of String)
                    For Each wiersz As DataRow In Propozycje.Rows
                        ' "##0" rounds the weight to a whole number, so 85.6 prints as "86".
                        ' NIP_Pesel is added in brackets only when it is not blank.
                        msg.Add("waga dopasowania: " &
                                Format(wiersz("TotalWaga"), "##0") & "|     [" &
                                wiersz("Pod_Kod") & "] " &
                                wiersz("Nazwa") &
                                If(wiersz("NIP_Pesel").ToString.Trim <> "",
                                   " [" & wiersz("NIP_Pesel") & "]", ""))
                    Next


                    JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Niebieskie,
                                                                    JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Informacja,
                                                                    "",
                                                                    "|Wybrano z danych: ||" & String.Join("||", msg),
                                                                    "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK,
                                                                    "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                    True, -1, DialogResult.OK, -1,
                                                                    "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak,
                                                                    Nothing)


                Else
                    JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' The tooltip can show because ShowCellToolTips was turned on in Form5_Load.
    ''' </summary>
    Private Sub DGV_Slownik_Plik_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Slownik_Plik.CellMouseEnter
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            Dim komorka As DataGridViewCell = DGV_Slownik_Plik.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' The test is on the cell text in lower case, so any column whose value contains
            ' "auto" gets the hand cursor and hint, not only Mapowania_Typ.
            If komorka.Value IsNot Nothing AndAlso komorka.Value.ToString().ToLower().Contains("auto") Then
                DGV_Slownik_Plik.Cursor = Cursors.Hand
                komorka.ToolTipText = "Kliknij 2 x aby zobaczyć szczegóły."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pairs with CellMouseEnter: on leaving any data cell, the cursor is reset and that cell's
    ''' ToolTipText is cleared.
    ''' </summary>
    Private Sub DGV_Slownik_Plik_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Slownik_Plik.CellMouseLeave
        ' Przywrócenie domyślnego wskaźnika
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            DGV_Slownik_Plik.Cursor = Cursors.Default
            DGV_Slownik_Plik.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Only the _load guard runs here. Button_Mapuj and Button_AutoMapowanie read the mode directly
    ''' from the Checked properties.
    ''' </summary>
    Private Sub RB_AktualizujKonta_CheckedChanged(sender As Object, e As EventArgs) Handles RB_AktualizujKonta.CheckedChanged
        If _load = True Then Exit Sub
        If RB_AktualizujKonta.Checked Then

        End If
    End Sub
    ''' <summary>
    ''' Same guard, with no further action.
    ''' </summary>
    Private Sub RB_UstawPodmiot_CheckedChanged(sender As Object, e As EventArgs) Handles RB_UstawPodmiot.CheckedChanged
        If _load = True Then Exit Sub
    End Sub

End Class
