' Keeps ledger documents balanced before they are saved through the shared JK_OPT_Sesja session,
' and rebuilds the currency column of the imported chart of accounts in JK_JPK_KR_PlanKont.
' Uzupelnianie_Groszowek closes a Wn/Ma gap by adding one element on a technical account and
' raising the smaller ByRef total, so a balance check run afterwards on the same totals sees them
' equal. Kontrola_Bilansowania_i_Zapis saves only when the rounded totals match. Uzupelnij_Waluty
' fills currencies from account suffixes and from ledger lines, then offers to create currency
' sub-accounts for accounts that end up with several codes. The event handlers return early while
' _load is True, and the ZK line grid is filtered through JKDGV_ZK.DataSource_Where using the
' selected header row.
Imports System.Xml.Serialization
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Funkcje

Imports System.IO


Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    ''' <summary>
    ''' Compares Wn and Ma after rounding to two places with halves away from zero, so 0.125 becomes
    ''' 0.13 where banker's rounding would give 0.12. The result is True only when the demo limit
    ''' check reports the limit exceeded after a save. It is False both when the document is left
    ''' unsaved because of an imbalance and after a normal save. The parameters are untyped ByRef,
    ''' so Count on Zaznaczone_Naglowki and IdentKsiegText on rDek are resolved late-bound at run
    ''' time.
    ''' </summary>
    Private Function Kontrola_Bilansowania_i_Zapis(ByRef KwotaMa, ByRef KwotaWn, ByRef licznik, ByRef Zaznaczone_Naglowki, ByRef rDek) As Boolean
        If Math.Round(KwotaMa, 2, MidpointRounding.AwayFromZero) <> Math.Round(KwotaWn, 2, MidpointRounding.AwayFromZero) Then
            JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#C Dokument się nie bilansuje!!! Kwota WN = " & KwotaWn & " Kwota MA = " & KwotaMa & " Przerywam zapis!")
            ' Returns before Save, so the session is not saved for this document.
            Return False
        End If

        ' The status text shows the document's position in the batch: licznik 3 with 10 selected
        ' headers gives "(3 z 10)".
        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#S(" & licznik & " z " & Zaznaczone_Naglowki.Count & ") Zapisuję dokument do Optimy...")
        Me.TSL_Status.Text = "(" & licznik & " z " & Zaznaczone_Naglowki.Count & ") Zapisuję dokument do Optimy..."
        Call JK_OPT_Sesja.Save
        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#Z(" & licznik & " z " & Zaznaczone_Naglowki.Count & ") Zapisano dokument " & rDek.IdentKsiegText & " do Optimy.")
        Me.TSL_Status.Text = "(" & licznik & " z " & Zaznaczone_Naglowki.Count & ") Zapisano dokument " & rDek.IdentKsiegText & " do Optimy."
        'licencje DEMO
        If _Licencja_Ile_Pozycji_DEMO_MAX > 0 Then
            JK_Komunikacja.JK_Komunikacja_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO(1, 1)

            If JK_Komunikacja._Czy_Wersja_Ograniczona_Przekroczona(True, Me) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Adds one decree element for the difference on the smaller side and raises the smaller ByRef
    ''' total to match the larger. Example: Wn 100.00 and Ma 100.01 add a Wn element of 0.01 on the
    ''' technical account and set KwotaWn to 100.01. ElementWN or ElementMA is replaced by the new
    ''' element, so the caller's reference then points to it. Nothing changes when the rounded
    ''' totals already match.
    ''' </summary>
    Private Sub Uzupelnianie_Groszowek(ByRef KwotaMa As Double, ByRef KwotaWn As Double, ByRef KontoTechniczne As String, ByRef OObId As Integer, ByRef Elementy As CDNKH.DekretElementy, ByRef ElementWN As CDNKH.DekretElement, ByRef ElementMA As CDNKH.DekretElement)
        If Math.Round(KwotaMa, 2, MidpointRounding.AwayFromZero) <> Math.Round(KwotaWn, 2, MidpointRounding.AwayFromZero) Then
            ' An empty setting, or one equal to the upper-case form of "Zawsze pytaj", means the
            ' user picks the account for each unbalanced document.
            If KontoTechniczne = "" Or KontoTechniczne = "Zawsze pytaj".ToUpper Then
                Dim dt As DataTable
                ' Lists accounts of the period selected in ComboBox_OkresObrachunkowy that have
                ' Acc_Slownik = 0 and whose AccId equals the first row CDN.KontaAnalityczne
                ' returns for them. The lookup below uses OObId instead, so both must refer to the
                ' same period.
                dt = Tabela_Select("Acc_Numer , ('[' + Acc_Numer + '] ' + Acc_Nazwa) as opis  ", "CDN.Konta", "Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue & " and (select top(1) * from CDN.KontaAnalityczne (Acc_AccId, 0) ) = Acc_AccId and Acc_Slownik = 0 ")

                Dim okno As New JK_Form_Wprowadz_Lista
                okno.TopMost = True
                okno.ComboBox1.DisplayMember = "opis"
                okno.ComboBox1.ValueMember = "Acc_Numer"
                okno.ComboBox1.DataSource = dt
                okno.ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
                okno.TSSL_Label_Tytul.Visible = True
                okno.TSSL_Label_Tytul.Text = "Dokument nie bilansuje się!"
                okno.Label.Text = "Kwota WN= " & KwotaWn & " MA= " & KwotaMa & vbNewLine & "Wskaż numer konta dla zapisu technicznego"
                ' Cancelling exits without adding an element, so the totals stay unequal and a
                ' later balance check on them fails.
                If okno.ShowDialog = DialogResult.OK Then
                    Dim KontoTechniczne_Wybrane As String = ""


                    ' SelectedValue gives Acc_Numer from the list, and typed text is the fallback.
                    ' If both are empty, the lookup below runs with an empty number.
                    If Not IsNothing(okno.ComboBox1.SelectedValue) Then
                        KontoTechniczne_Wybrane = okno.ComboBox1.SelectedValue.ToString.Trim
                    ElseIf okno.ComboBox1.Text <> "" Then
                        KontoTechniczne_Wybrane = okno.ComboBox1.Text.Trim
                    End If

                    ' Single quotes are doubled so the account number stays a valid SQL literal
                    ' inside the filter.
                    Dim Konto_optima As CDNKH.Konto = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & OObId & " and Acc_Numer = '" & KontoTechniczne_Wybrane.Replace("'", "''") & "'")
                    'dodanie do elementey dekretów brakującej kwoty
                    If KwotaWn < KwotaMa Then
                        ElementWN = Elementy.AddNew()
                        ElementWN.KontoWn = Konto_optima
                        ElementWN.Kwota = KwotaMa - KwotaWn
                        KwotaWn = KwotaWn + (KwotaMa - KwotaWn)
                    Else
                        ElementMA = Elementy.AddNew()
                        ElementMA.KontoMa = Konto_optima
                        ElementMA.Kwota = KwotaWn - KwotaMa
                        KwotaMa = KwotaMa + (KwotaWn - KwotaMa)
                    End If
                Else
                    Exit Sub
                End If
            Else
                ' A configured account is used without asking, and the status log records which
                ' account and amount were used.
                Dim Konto_optima As CDNKH.Konto = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & OObId & " and Acc_Numer = '" & KontoTechniczne.Replace("'", "''") & "'")
                'dodanie do elementey dekretów brakującej kwoty
                If KwotaWn < KwotaMa Then
                    ElementWN = Elementy.AddNew()
                    ElementWN.KontoWn = Konto_optima
                    ElementWN.Kwota = KwotaMa - KwotaWn

                    Form_Status_Dodaj_Opis("#N Dokument się nie bilansuje, użyję konta technicznego (" & KontoTechniczne & ") Kwota WN = " & ElementWN.Kwota)
                    KwotaWn = KwotaWn + (KwotaMa - KwotaWn)
                Else
                    ElementMA = Elementy.AddNew()
                    ElementMA.KontoMa = Konto_optima
                    ElementMA.Kwota = KwotaWn - KwotaMa

                    Form_Status_Dodaj_Opis("#N Dokument się nie bilansuje, użyję konta technicznego (" & KontoTechniczne & ") Kwota MA = " & ElementMA.Kwota)
                    KwotaMa = KwotaMa + (KwotaWn - KwotaMa)
                End If
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim opcje As New JK_Bibliotekax_4.JK_Form_Licencje1
        opcje.ShowDialog(Me)
    End Sub

#Region "Funckje tobię potrzebne -"
    Private Sub CheckBox_AutoSzukanie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_AutoSzukanie.CheckedChanged
        ' Ignored while _load is True, so no registry write or image change happens then.
        If _load = True Then Exit Sub

        ' The setting is stored as "1" or "0" under "Auto szukanie", and the check image is
        ' swapped to match.
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Auto szukanie", IIf(Me.CheckBox_AutoSzukanie.Checked, "1", "0"))
        If CheckBox_AutoSzukanie.Checked Then Me.CheckBox_AutoSzukanie.Image = My.Resources.Resources.CheckBox_Checked_16x16 Else Me.CheckBox_AutoSzukanie.Image = My.Resources.Resources.CheckBox_UnChecked_16x16
    End Sub

    Private Sub ZapiszIkone(ByVal _Tabela As String, ByVal _ID As Integer)

    End Sub

    Private Sub Button_Dodaj_Brakujace_Waluty_Click(sender As Object, e As EventArgs) Handles Button_Dodaj_Brakujace_Waluty.Click
        ' Panels stay locked while the currency column is rebuilt (with the plan grid refreshed)
        ' and the following steps run, and are unlocked at the end.
        Blokuj_Panele()

        Uzupelnij_Waluty(True)
        Me.JK_WielowalutoweKonta()

        oo()
        Odblokuj_Panele()
    End Sub
#End Region

    Private Sub RadioButton2_EnabledChanged(sender As Object, e As EventArgs) Handles RadioButton2.EnabledChanged
        ' Disabling RadioButton2 forces it checked, so its option is the one in effect while the
        ' user cannot change it.
        If RadioButton2.Enabled = False Then
            RadioButton2.Checked = True
        End If
    End Sub

    Private Sub DGV_ZK_Nag_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_ZK_Nag.SelectionChanged

        If _load = True Then Exit Sub
        ' The line grid shows only rows whose CRC_Nag equals the CRC of the row holding the first
        ' selected cell. With nothing selected, 1=0 leaves the grid empty.
        If Not CheckBox_Pokaz_Wszystkie_Dekrety.Checked Then
            If Me.DGV_ZK_Nag.SelectedCells.Count > 0 Then
                JKDGV_ZK.DataSource_Where = " CRC_Nag = " & Me.DGV_ZK_Nag.Rows(Me.DGV_ZK_Nag.SelectedCells(0).RowIndex).Cells("CRC").Value & " "
            Else
                JKDGV_ZK.DataSource_Where = " 1=0 "
            End If
            JKDGV_ZK.Odswiez_DGV(True)
        End If

    End Sub

    Private Sub CheckBox_Pokaz_Wszystkie_Dekrety_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Pokaz_Wszystkie_Dekrety.CheckedChanged
        If _load = True Then Exit Sub
        ' Checked shows every line (1=1). Unchecked returns to the per-header filter, here with
        ' the CRC written as a quoted literal.
        If Not CheckBox_Pokaz_Wszystkie_Dekrety.Checked Then
            If Me.DGV_ZK_Nag.SelectedCells.Count > 0 Then
                JKDGV_ZK.DataSource_Where = " CRC_Nag = '" & Me.DGV_ZK_Nag.Rows(Me.DGV_ZK_Nag.SelectedCells(0).RowIndex).Cells("CRC").Value & "' "
            Else
                JKDGV_ZK.DataSource_Where = " 1=0 "
            End If
        Else
            JKDGV_ZK.DataSource_Where = " 1=1 "
        End If

        JKDGV_ZK.Odswiez_DGV(True)
    End Sub


    Private Sub Button_ZK_FiltrujKasuj_Click(sender As Object, e As EventArgs) Handles Button_ZK_FiltrujKasuj.Click
        ' Only re-queries with the current DataSource_Where, so the header-based filter is not
        ' reset.
        JKDGV_ZK.Odswiez_DGV(True)
    End Sub

    ''' <summary>
    ''' Rebuilds Waluta for every account in three steps: clear all values, set them from a "_XXX"
    ''' name suffix, then append foreign codes found in the imported ledger lines of JK_JPK_KR_ZK.
    ''' odswiezDGV only decides whether the plan grid is refreshed right after the update. The
    ''' refreshes after sub-account generation always run.
    ''' </summary>
    Private Sub Uzupelnij_Waluty(ByVal odswiezDGV As Boolean)
        ' Aktualizacja statusu formy Form_Status
        '----------------------------------------------------------------
        Form_Status_Dodaj_Opis("#SUzupełniam waluty w planie kont na podstawie nazwy konta...")
        TS_ProgressBar.Visible = True
        TSL_Status.Text = "Uzupełniam waluty w planie kont na podstawie nazwy konta..."

        ' Clearing first makes each run start from scratch. The later UPDATE appends to the
        ' existing Waluta, so without this step codes from earlier runs would repeat.
        Tabela_WykonajPolecenie("UPDATE JK_JPK_KR_PlanKont SET Waluta = '' ")

        Dim dtWaluty As DataTable = Tabela_Select("WNa_Symbol", "CDN.WalNazwy", "(WNa_Nieaktualizowana = 0)", "", True)

        ' The placeholder keeps the IN list non-empty when no currency is returned. At eight
        ' characters it can never equal a four-character RIGHT value, so it matches nothing. Each
        ' symbol adds an entry such as '_EUR'.
        Dim listaSufiksowWalut As String = "'-XXXXXXX'"
        For Each row As DataRow In dtWaluty.Rows
            listaSufiksowWalut = listaSufiksowWalut & ",'_" & row("WNa_Symbol") & "'"
        Next

        ' Only three-character symbols can match, because the compared suffix is four characters
        ' including the underscore. For example, "201-01-_EUR" ends in "_EUR", so its Waluta
        ' becomes "EUR".
        Tabela_WykonajPolecenie("UPDATE JK_JPK_KR_PlanKont SET Waluta = RIGHT(Numer_konta, 3) WHERE (RIGHT(Numer_konta, 4) IN (" & listaSufiksowWalut & "))")


        Form_Status_Dodaj_Opis("#SUzupełniam waluty w planie kont na podstawie zapisów księgowych...")
        TS_ProgressBar.Visible = True
        TSL_Status.Text = "Uzupełniam waluty w planie kont na podstawie zapisów księgowych..."

        Dim sql As String
        ' Worked case: children "201-01-_EUR" and "201-01-_USD" post in EUR and USD. Each child
        ' keeps only its suffix code, because cur.wal <> pk.Waluta drops it. Parent "201-01" gets,
        ' for example, "EUR, USD" and is returned by the final SELECT. UNION removes rows that
        ' both parts yield, and accounts with no foreign ledger lines get NULL from STUFF and are
        ' skipped.
        sql = ""
        ' Ledger currencies are added to the account itself and also to the parent of a suffixed
        ' account. The parent is found by dropping "_WAL" plus one more character, e.g.
        ' "201-01-_EUR" (11 chars) gives 11-1-4 = 6, "201-01". Codes are cut at the first CR, and
        ' PLN and empty codes are ignored, and so is the code the suffix already gave the account.
        ' STUFF removes the leading ", ". The final SELECT
        ' returns accounts whose Waluta is longer than three characters, meaning more than one
        ' code, longest first.
        sql = "
            WITH AggregatedCurrencies AS (
            SELECT 
            pk.Numer_konta,
        STUFF((
            SELECT DISTINCT ', ' + cur.wal
            FROM (
                -- 1. Waluty przypisane bezpośrednio do konta
                SELECT konto AS konto_szukane, wal
                FROM (
                    SELECT DISTINCT konto, wal FROM (
                        SELECT DISTINCT CASE WHEN CHARINDEX(CHAR(13), KodKontaWinien) > 0 THEN SUBSTRING(KodKontaWinien, 1, CHARINDEX(CHAR(13), KodKontaWinien) - 1) ELSE KodKontaWinien END AS konto, KodWalutyWinien AS wal FROM JK_JPK_KR_ZK WHERE (KodWalutyWinien <> N'PLN') AND (KodWalutyWinien <> N'')    
                        UNION ALL  
                        SELECT DISTINCT CASE WHEN CHARINDEX(CHAR(13), KodKontaMa) > 0 THEN SUBSTRING(KodKontaMa, 1, CHARINDEX(CHAR(13), KodKontaMa) - 1) ELSE KodKontaMa END  AS konto, KodWalutyMa AS wal FROM JK_JPK_KR_ZK WHERE (KodWalutyMa <> N'PLN') AND (KodWalutyMa <> N'')    
                    ) AS z1
                ) AS src1

                UNION

                -- 2. Waluty przypisane do konta jako do rodzica (konto_parent)
                SELECT 
                    CASE WHEN SUBSTRING(REVERSE(konto), 1, LEN('_' + wal)) = REVERSE('_' + wal) 
                         THEN SUBSTRING(konto, 1, LEN(konto) - 1 - LEN('_' + wal)) 
                         ELSE konto 
                    END AS konto_szukane, 
                    wal
                FROM (
                    SELECT DISTINCT konto, wal FROM (
                        SELECT DISTINCT CASE WHEN CHARINDEX(CHAR(13), KodKontaWinien) > 0 THEN SUBSTRING(KodKontaWinien, 1, CHARINDEX(CHAR(13), KodKontaWinien) - 1) ELSE KodKontaWinien END AS konto, KodWalutyWinien AS wal FROM JK_JPK_KR_ZK WHERE (KodWalutyWinien <> N'PLN') AND (KodWalutyWinien <> N'')    
                        UNION ALL  
                        SELECT DISTINCT CASE WHEN CHARINDEX(CHAR(13), KodKontaMa) > 0 THEN SUBSTRING(KodKontaMa, 1, CHARINDEX(CHAR(13), KodKontaMa) - 1) ELSE KodKontaMa END  AS konto, KodWalutyMa AS wal FROM JK_JPK_KR_ZK WHERE (KodWalutyMa <> N'PLN') AND (KodWalutyMa <> N'')    
                    ) AS z2
                ) AS src2
            ) AS cur
            WHERE cur.konto_szukane = pk.Numer_konta AND cur.wal <> pk.Waluta
            FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '') AS wal
    FROM 
        dbo.JK_JPK_KR_PlanKont AS pk
)
UPDATE pk_target
SET pk_target.Waluta = case when trim(pk_target.Waluta ) <> '' then trim(pk_target.Waluta ) +  ', ' else '' end +  src.wal
FROM dbo.JK_JPK_KR_PlanKont AS pk_target
INNER JOIN AggregatedCurrencies AS src 
    ON pk_target.Numer_konta = src.Numer_konta
WHERE src.wal IS NOT NULL; -- Aktualizuje tylko te konta, dla których znaleziono waluty obce


select * from dbo.JK_JPK_KR_PlanKont where len(waluta) > 3 order by len(waluta) desc


"

        Dim dt As DataTable
        ' The DataTable holds the rows of the final SELECT, so it is empty when no account has
        ' more than one code.
        dt = Tabela_WykonajPolecenie_ExecuteReader(sql)

        If odswiezDGV Then JKDGV_PlanKont.Odswiez_DGV(True)

        If Not IsNothing(dt) Then
            If dt.Rows.Count > 0 Then
                ' Row 0 is the account with the longest Waluta and is shown as the example.
                ' Choosing the first button passes all returned rows to Generuj_Konta_Subwalutowe
                ' and refreshes the four dependent grids. Declining leaves the accounts unchanged.
                If JK_Komunikat(_Tlo.Niebieskie, _Ikona.Pytanie, "", "||Wykryto konta wielowalutowe, np.||konto: " & dt.Rows(0).Item("Numer_konta") & "      waluty: " & dt.Rows(0).Item("Waluta") & "||czy założyć subanalityki walutowe?||Pominięcie tej operacji uniemożliwi poprawny import zapisów księgowych!|",
                           "Tak, dodaj subanalityki walutowe", 1,
                           "Nie dodawaj", 21, True, , DialogResult.OK) = JK_Komunikat_DialogResult_Enum.Button1 Then
                    Generuj_Konta_Subwalutowe(dt)
                    JKDGV_PlanKont.Odswiez_DGV(True)
                    JKDGV_OiS.Odswiez_DGV(True)
                    JKDGV_ZK_Nag.Odswiez_DGV(True)
                    JKDGV_ZK.Odswiez_DGV(True)

                End If
            End If
        End If

        Form_Status_Dodaj_Opis("#SZakończono uzupełnianie waluty w planie kont.")
        TSL_Status.Text = "Zakończono uzupełnianie waluty w planie kont."
        TS_ProgressBar.Visible = False
    End Sub


End Class
