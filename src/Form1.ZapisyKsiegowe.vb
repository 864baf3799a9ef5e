' Sends the journal entries selected in the grid from the staging tables dbo.JK_JPK_KR_ZK_Nag
' (headers) and dbo.JK_JPK_KR_ZK (lines) into the accounting system as decrees, through its CDN
' COM objects. The click handler checks version limits, reads the settings, logs in, confirms the
' technical account exists, then walks the headers in LP order. For each selected header it
' filters that header's lines by CRC, builds one debit (Wn) and/or one credit (Ma) element per
' line, and keeps separate debit and credit sums. Those sums, the last elements and the decree go
' to Uzupelnianie_Groszowek and then Kontrola_Bilansowania_i_Zapis. The form field RodzajKursu and
' the counter Licznik_Application_DoEvents are shared state, and a new session is created for each
' document.
Imports JK_Bibliotekax_4.JK_Komunikacja
Imports CDNBase
Imports JK_Bibliotekax_4

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    Private Sub Button_ZK_Wykonaj_Click(sender As Object, e As System.EventArgs) Handles Button_ZK_Wykonaj.Click

        ' The demo build stops here before any login or write, so it never touches the target
        ' database.
        If _Czy_Wersja_Demo = True Then
            JK_Komunikat(_Tlo.Błąd, _Ikona.Info, "", "||Wersja DEMO nie zapisuje danych do Optimy!")
            Exit Sub
        End If
        ' Both limited-version checks run before login, so a refused run leaves no session open.
        If Not _Czy_Wersja_Ograniczona_Informacja_Powitalna() Then Exit Sub
        If _Czy_Wersja_Ograniczona_Przekroczona(True, Me) Then Exit Sub

        ' The setting is upper-cased and compared with upper-cased literals, so case in the stored
        ' value does not matter. "Nieokreślony" maps to -1 and "Ręczny" to 1. Any other value,
        ' including an empty one, falls to 3.
        Dim Rodzaj_Kursu As String = Rejestr_Odczytaj("Rodzaj kursu waluty <Nieokreślony/Ręczny/wg. ustawień Optimy>").ToString.ToUpper
        Select Case Rodzaj_Kursu
            Case "Nieokreślony".ToUpper
                RodzajKursu = -1
            Case "Ręczny".ToUpper
                RodzajKursu = 1
            Case Else
                RodzajKursu = 3 'optima
        End Select
        ' Payments for settlement accounts are generated only when the trimmed setting reads "TAK"
        ' in any letter case. Any other value turns them off.
        Dim czy_zapisywac_rozrachunki As Boolean = Rejestr_Odczytaj("Czy generować płatności do dokumentów (dla kont rozrachunkowych)").ToString.Trim.ToUpper = "TAK"
        ' The logged-in flag is cleared before the call, so the login routine cannot rely on an
        ' earlier login state.
        JK_CDN_Logowanie_OPT_Czy_Zalogowano = False
        If JK_CDN_Logowanie_OPT("KB;KH", TSCB_Wielofirmowosc, New ApplicationClass, JK_OPT_Login, False, Nothing, False) Then
            ' This first session serves the technical-account check. Each document later replaces
            ' it with a session of its own.
            JK_OPT_Sesja = JK_OPT_Login.CreateSession
            Dim ID_Okresu As Integer = ComboBox_OkresObrachunkowy.SelectedValue
            Dim Konto_Techniczne As String = Rejestr_Odczytaj("Konto dla zapisu technicznego").ToString.Trim.ToUpper
            Dim konto_T As Object
            Try
                If Konto_Techniczne <> "Zawsze pytaj".ToUpper Then
                    ' The account is looked up only to fail early. A missing number makes item
                    ' throw, and the Catch ends the import before any document is built. With
                    ' "Zawsze pytaj" the check is skipped. The number's quotes are doubled so it
                    ' stays inside the SQL string literal.
                    konto_T = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & ID_Okresu & " and Acc_Numer = '" & Konto_Techniczne.Replace("'", "''") & "'")
                End If
            Catch ex As Exception
                ' The progress bar is hidden before the early exit because nothing else on this
                ' path hides it.
                TS_ProgressBar.Visible = False
                JK_Komunikat(_Tlo.Błąd, _Ikona.Informacja, , "|Brak konta technicznego: " & Konto_Techniczne & " dla zapisu groszówek!||Dodaj to konto do planu kont!||" & "Przerywam import!")
                Form_Status_Dodaj_Opis("#CBrak konta technicznego: " & Konto_Techniczne & " dla zapisu groszówek! Dodaj to konto do planu kont! Przerywam import!")
                TSL_Status.Text = "Brak konta technicznego: " & Konto_Techniczne & " dla zapisu groszówek!" & vbCrLf & "Dodaj to konto do planu kont! Przerywam import!"
                Exit Sub
            End Try

            '===============================================
            Dim DGV_Zaznaczone As New List(Of Integer)
            ' The IDs of the checked grid rows are collected once. Each header row is later tested
            ' against this list.
            For Each kv As KeyValuePair(Of Integer, JKDGV_Class.JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class) In JKDGV_ZK_Nag.Oddaj_Zaznaczone_Wiersze()
                DGV_Zaznaczone.Add(kv.Value.Column_ID_AutoIncrement_Value)
            Next
            '===============================================

            Dim Tabela_ZKH As DataTable = Tabela_Select("ID, Lp, LpZapisuDziennika, NrZapisuDziennika, OpisDziennika, NrDowoduKsiegowego, RodzajDowodu, DataOperacji, DataDowodu, DataKsiegowania, DziennikKwotaOperacji, OpisOperacji, KodOperatora, CRC",
                                                        "dbo.JK_JPK_KR_ZK_Nag", "", " LP")
            ' The view keeps the LP order of the select, so documents are created in LP order.
            Dim DataView_ZKH As New DataView(Tabela_ZKH)
            Dim Tabela_ZK As DataTable = Tabela_Select("ID,  Lp, LpZapisu, NrZapisu, KodKontaWinien, KwotaWinien, KwotaWinienWaluta, KodWalutyWinien, OpisZapisuWinien, KodKontaMa, KwotaMa, KwotaMaWaluta, KodWalutyMa, OpisZapisuMa, CRC_Nag ",
                                                       "dbo.JK_JPK_KR_ZK")
            ' One view over all lines is reused. Its RowFilter is reset for each header, so no
            ' separate query is needed per document.
            Dim DataView_ZK As New DataView(Tabela_ZK)

            Form_Status_Dodaj_Opis("#SGeneruję Zapisy księgowe...")
            TSL_Status.Text = "Generuję Zapisy księgowe..."
            TS_ProgressBar.Visible = True
            ' Both sums are reset for each document. They collect only amounts that count toward
            ' balance.
            Dim suma_Wn As Double = 0
            Dim suma_Ma As Double = 0
            'Optima7 
            Dim Dekret As CDNKH.Dekret
            Dim ZKH_Row As DataRow
            Dim DekretElement_Ma As CDNKH.DekretElement = Nothing
            Dim DekretElement_Wn As CDNKH.DekretElement = Nothing
            Dim kontoWN As CDNKH.Konto
            Dim kontoMA As CDNKH.Konto
            Dim id_dziennika As Integer
            ' This flag picks the header field that names the journal, RodzajDowodu or
            ' OpisDziennika. It applies only when CheckBox_Ten_Dziennik is not ticked.
            Dim czy_dziennik_z_RodzajuDowodu As Boolean = Rejestr_Odczytaj("Odczytuj dzinniki z pola").ToString.Trim.ToUpper = "RodzajDowodu".ToUpper
            Dim licznik_zapisow_dokumentow As Integer = 0

            Dim DZ_slownik As New Dictionary(Of String, Integer)
            ' Journal symbols come back upper-cased from SQL, so the lookup key built later must
            ' be upper-cased too. Only journals of the chosen period are read.
            Dim Dzienniki As DataTable = Tabela_Select("Dzi_DziId, UPPER ( Dzi_Symbol ) as Dzi_Symbol", "CDN.Dzienniki", "Dzi_OObId=" & ID_Okresu)
            If Not IsNothing(Dzienniki) Then
                If Dzienniki.Rows.Count > 0 Then
                    For Each wr As DataRow In Dzienniki.Rows
                        ' When two journals share a symbol, the first ID read is kept. Add would
                        ' otherwise throw on the duplicate key.
                        If Not DZ_slownik.ContainsKey(wr("Dzi_Symbol")) Then DZ_slownik.Add(wr("Dzi_Symbol"), wr("Dzi_DziId"))
                    Next

                End If
            End If

            ' The loop covers every header row, selected or not, so the ESC check at its end runs
            ' on each pass.
            For indeks As Integer = 0 To DataView_ZKH.Count - 1

                ZKH_Row = DataView_ZKH.Item(indeks).Row
                ' Only headers whose LP is in the checked-row list are sent, and the counter
                ' numbers them in the progress messages.
                If (DGV_Zaznaczone.IndexOf(ZKH_Row("LP")) > -1) Then
                    licznik_zapisow_dokumentow += 1
                    suma_Wn = 0
                    suma_Ma = 0
                    '---------------------------------------------------------
                    DataView_ZK.RowFilter = " CRC_NAG = '" & ZKH_Row("CRC") & "' "
                    '---------------------------------------------------------
                    Try

                        'Optima7 
                        JK_OPT_Sesja = JK_OPT_Login.CreateSession
                        ' Concatenating with an empty string turns a database null into an empty
                        ' string before Trim.
                        Dim numer_dowodu As String = (ZKH_Row("NrDowoduKsiegowego") & "").ToString.Trim
                        Form_Status_Dodaj_Opis("(" & licznik_zapisow_dokumentow & " z " & DGV_Zaznaczone.Count & ") Zakladam dokument " & numer_dowodu & " data księgowania: " _
                                               & IIf(CheckBox1.Checked, DateTimePicker_ZK_DataDokumentu.Value, ZKH_Row("DataKsiegowania")))
                        TSL_Status.Text = "(" & licznik_zapisow_dokumentow & " z " & DGV_Zaznaczone.Count & ") Zakladam dokument " & numer_dowodu & " data księgowania: " _
                            & IIf(CheckBox1.Checked, DateTimePicker_ZK_DataDokumentu.Value, ZKH_Row("DataKsiegowania"))

                        ' The key comes first from the journal combo when CheckBox_Ten_Dziennik is
                        ' ticked, otherwise from RodzajDowodu or OpisDziennika. When the symbol is
                        ' not found, TryGetValue sets id_dziennika to 0, so no value carries over
                        ' from the previous document.
                        DZ_slownik.TryGetValue(IIf(CheckBox_Ten_Dziennik.Checked, ComboBox_ZK_Dziennik.Text, IIf(czy_dziennik_z_RodzajuDowodu, ZKH_Row("RodzajDowodu"), ZKH_Row("OpisDziennika"))).ToString.ToUpper, id_dziennika)
                        Dekret = JK_OPT_Sesja.CreateObject("CDN.Dekrety").AddNew

                        Dekret.OObId = ID_Okresu
                        ' An Integer compared with Nothing tests for 0. A missing journal is only
                        ' logged, and the decree is still built with DziID 0.
                        If id_dziennika = Nothing Then Form_Status_Dodaj_Opis("#CBrak dziennika: " & IIf(CheckBox_Ten_Dziennik.Checked, ComboBox_ZK_Dziennik.Text, IIf(czy_dziennik_z_RodzajuDowodu, ZKH_Row("RodzajDowodu"), ZKH_Row("OpisDziennika"))))

                        Dekret.DziID = id_dziennika
                        Dekret.Bufor = 1
                        ' The checkbox replaces only the booking date with the picker value. The
                        ' issue and operation dates always come from the header row.
                        If CheckBox1.Checked Then
                            Dekret.DataDok = DateTimePicker_ZK_DataDokumentu.Value
                            Dekret.DataWys = ZKH_Row("DataDowodu")
                            Dekret.DataOpe = ZKH_Row("DataOperacji")
                        Else
                            Dekret.DataDok = ZKH_Row("DataKsiegowania")
                            Dekret.DataWys = ZKH_Row("DataDowodu")
                            Dekret.DataOpe = ZKH_Row("DataOperacji")
                        End If

                        Dekret.Dokument = numer_dowodu

                        Dekret.Opis = ZKH_Row("OpisDziennika")
                        Dim elementy As CDNKH.DekretElementy = Dekret.Elementy
                        ' The lines are read through the RowFilter set above. One staging line can
                        ' add a debit element, a credit element, or both.
                        For Each pozycja_ZK As DataRowView In DataView_ZK 'bo musze wiedziec o co mi chodzi

                            Dim wn As Double = pozycja_ZK("KwotaWinien")
                            Dim wn_w As Double = pozycja_ZK("KwotaWinienWaluta")
                            ' The element is created when either the PLN amount or the currency
                            ' amount is non-zero, so a currency-only line is still sent.
                            If wn <> 0 Or wn_w <> 0 Then
                                DekretElement_Wn = elementy.AddNew

                                ' The account number is the first element JK_Split returns when
                                ' the cell is split on line breaks. Any "null" text is removed and
                                ' quotes are doubled. An unknown number raises an exception, the
                                ' Catch near the end logs it, and the loop moves to the next
                                ' document.
                                kontoWN = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & ID_Okresu & " and Acc_Numer = '" & (JK_Bibliotekax_4.Module_JK_Funkcje.JK_Split(pozycja_ZK("KodKontaWinien"), vbCrLf, StringSplitOptions.RemoveEmptyEntries)(0).ToString.Trim.Replace("null", "").Replace("'", "''")) & "'")

                                DekretElement_Wn.KontoWn = kontoWN
                                'slownik i pracownik 
                                If kontoWN.SlownikTyp > 0 And kontoWN.SlownikId > 0 Then
                                    DekretElement_Wn.SlownikKSI = kontoWN.SlownikKSI
                                    DekretElement_Wn.SlownikId = kontoWN.SlownikId
                                End If

                                'DataOpe
                                DekretElement_Wn.Dokument = numer_dowodu
                                DekretElement_Wn.Opis = pozycja_ZK("OpisZapisuWinien")
                                DekretElement_Wn.DataWys = Dekret.DataWys
                                DekretElement_Wn.DataOpe = Dekret.DataOpe

                                'waluty
                                If pozycja_ZK("KodWalutyWinien").ToString.Trim <> "" And pozycja_ZK("KodWalutyWinien").ToString.Trim.ToUpper() <> "PLN" Then
                                    DekretElement_Wn.Waluta = JK_OPT_Sesja.CreateObject("CDN.Waluty").item(" WNa_Symbol = '" & pozycja_ZK("KodWalutyWinien").ToString.Trim.Replace("'", "''") & "' ")

                                    ' With the undetermined rate kind, the rate type is set and
                                    ' the element recalculated. No amount is assigned here before
                                    ' the recalculation.
                                    If RodzajKursu = -1 Then 'nieokreślony
                                        DekretElement_Wn.TypKursuWaluty = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = -1")
                                        DekretElement_Wn.PrzeliczPoZmianieWaluty("DeE_Waluta")
                                        oo()
                                    ElseIf RodzajKursu = 1 Then 'ręczny
                                        ' A manual rate with no currency amount cannot be divided,
                                        ' so the PLN amount is booked as it stands.
                                        If wn_w = 0 Then
                                            DekretElement_Wn.TypKursuWaluty = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = -1")
                                            DekretElement_Wn.Kwota = wn
                                            oo()
                                        Else
                                            DekretElement_Wn.TypKursuWaluty = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = 1")
                                            ' The rate is the PLN amount over the currency amount,
                                            ' rounded to 4 places with halves away from zero.
                                            ' Example: 1000 / 300 = 3.33333… gives KursL 3.3333.
                                            DekretElement_Wn.KursL = Math.Round(wn / wn_w, 4, MidpointRounding.AwayFromZero)
                                            DekretElement_Wn.KwotaWal = wn_w
                                            DekretElement_Wn.PrzeliczPoZmianieWaluty("DeE_Waluta")
                                            oo()
                                        End If

                                    Else 'wg. dnia (RodzajKursu = 3)
                                        ' With the rate taken by day, only the currency amount is
                                        ' set. The recalculation then fills in the rate and the
                                        ' PLN amount.
                                        DekretElement_Wn.KwotaWal = wn_w 'oblicza kwote WN
                                        DekretElement_Wn.PrzeliczPoZmianieWaluty("DeE_Waluta")
                                        oo()
                                    End If
                                    ' The log shows the rate and both amounts as they stand after
                                    ' the recalculation, so the result can be checked against the
                                    ' source.
                                    Form_Status_Dodaj_Opis("(" & licznik_zapisow_dokumentow & " z " & DGV_Zaznaczone.Count & ")   konto: " & kontoWN.Numer & "   kurs= " & Format(DekretElement_Wn.KursL, "####0.0000") _
                                                           & " kwota WN:" & Format(DekretElement_Wn.Kwota, "#######0.00") & " kwota WN wal:" & Format(DekretElement_Wn.KwotaWal, "#######0.00"))

                                Else 'niema waluty
                                    DekretElement_Wn.Kwota = wn
                                    Form_Status_Dodaj_Opis("(" & licznik_zapisow_dokumentow & " z " & DGV_Zaznaczone.Count & ")   konto: " & kontoWN.Numer & " kwota WN:" & Format(DekretElement_Wn.Kwota, "#######0.00"))
                                End If

                                ' Accounts of type 6 are left out of suma_Wn, so they do not
                                ' affect the rounding fill or the balance check.
                                If DekretElement_Wn.KontoWn.TypKonta <> 6 Then 'konto pozabilansowe
                                    suma_Wn += DekretElement_Wn.Kwota
                                Else
                                    oo()
                                End If

                                ' Payments are set only for settlement accounts, and only when the
                                ' setting allows it.
                                If DekretElement_Wn.KontoWn.Rozrachunkowe = 1 Then
                                    Try
                                        If czy_zapisywac_rozrachunki Then
                                            DekretElement_Wn.Platnosci = 1
                                            ' Platnosci is read back after it is set. The payment
                                            ' form and due date are filled only if the flag is
                                            ' still 1.
                                            If DekretElement_Wn.Platnosci = 1 Then
                                                DekretElement_Wn.FormaPlatnosci = JK_OPT_Sesja.CreateObject("CDN.FormyPlatnosci").Item("FPl_Nazwa= 'przelew' ")
                                                ' The due date is the operation date plus the
                                                ' "przelew" payment form's Termin in days. For
                                                ' example, an operation on day 1 with a Termin of 14
                                                ' is due on day 15.
                                                DekretElement_Wn.Termin = DekretElement_Wn.DataOpe.AddDays(DekretElement_Wn.FormaPlatnosci.Termin)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' A payment error is only logged. The element stays on the
                                        ' decree without the payment settings.
                                        Form_Status_Dodaj_Opis("#P      Błąd ustawienia płatności, sprawdź pola Platnosci, FormaPlatnosci oraz Termin.")
                                    End Try
                                End If
                            End If
                            '---------------------------------------------------------------------
                            '---------------------------------------------------------------------
                            Dim ma As Double = pozycja_ZK("KwotaMa")
                            Dim ma_w As Double = pozycja_ZK("KwotaMaWaluta")

                            ' The credit side follows the same rules as the debit side, reading
                            ' the Ma columns and adding to suma_Ma.
                            If ma <> 0 Or ma_w <> 0 Then
                                DekretElement_Ma = elementy.AddNew

                                kontoMA = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & ID_Okresu & " and Acc_Numer = '" & (JK_Bibliotekax_4.Module_JK_Funkcje.JK_Split(pozycja_ZK("KodKontaMa"), vbCrLf, StringSplitOptions.RemoveEmptyEntries)(0).ToString.Trim.Replace("null", "").Replace("'", "''")) & "'")

                                DekretElement_Ma.KontoMa = kontoMA
                                'slownik i pracownik 
                                If kontoMA.SlownikTyp > 0 And kontoMA.SlownikId > 0 Then
                                    DekretElement_Ma.SlownikKSI = kontoMA.SlownikKSI
                                    DekretElement_Ma.SlownikId = kontoMA.SlownikId
                                End If

                                'DataOpe
                                DekretElement_Ma.Dokument = numer_dowodu
                                DekretElement_Ma.Opis = pozycja_ZK("OpisZapisuMa")
                                DekretElement_Ma.DataWys = Dekret.DataWys
                                DekretElement_Ma.DataOpe = Dekret.DataOpe

                                'waluty
                                If pozycja_ZK("KodWalutyMa").ToString.Trim <> "" And pozycja_ZK("KodWalutyMa").ToString.Trim.ToUpper() <> "PLN" Then
                                    DekretElement_Ma.Waluta = JK_OPT_Sesja.CreateObject("CDN.Waluty").item(" WNa_Symbol = '" & pozycja_ZK("KodWalutyMa").ToString.Trim.Replace("'", "''") & "' ")

                                    ' Unlike the debit side, this branch sets only the rate type
                                    ' and does not call PrzeliczPoZmianieWaluty.
                                    If RodzajKursu = -1 Then 'nieokreślony
                                        DekretElement_Ma.TypKursuWaluty = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = -1")
                                        oo()
                                    ElseIf RodzajKursu = 1 Then 'ręczny
                                        If ma_w = 0 Then
                                            DekretElement_Ma.TypKursuWaluty = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = -1")
                                            DekretElement_Ma.Kwota = ma
                                            oo()
                                        Else

                                            DekretElement_Ma.TypKursuWaluty = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = 1")
                                            ' The manual credit rate is derived the same way.
                                            ' Example: 4321 / 1000 gives KursL 4.3210.
                                            DekretElement_Ma.KursL = Math.Round(ma / ma_w, 4, MidpointRounding.AwayFromZero)
                                            DekretElement_Ma.KwotaWal = ma_w
                                            DekretElement_Ma.PrzeliczPoZmianieWaluty("DeE_Waluta")
                                            oo()
                                        End If

                                    Else 'wg. dnia (RodzajKursu = 3)
                                        DekretElement_Ma.KwotaWal = ma_w 'oblicza kwote
                                        DekretElement_Ma.PrzeliczPoZmianieWaluty("DeE_Waluta")
                                        oo()
                                    End If
                                    Form_Status_Dodaj_Opis("(" & licznik_zapisow_dokumentow & " z " & DGV_Zaznaczone.Count & ")   konto: " & kontoMA.Numer & "   kurs= " & Format(DekretElement_Ma.KursL, "####0.0000") _
                                                           & " kwota MA:" & Format(DekretElement_Ma.Kwota, "#######0.00") & " kwota MA wal:" & Format(DekretElement_Ma.KwotaWal, "#######0.00"))

                                Else 'niema waluty
                                    DekretElement_Ma.Kwota = ma
                                    Form_Status_Dodaj_Opis("(" & licznik_zapisow_dokumentow & " z " & DGV_Zaznaczone.Count & ")   konto: " & kontoMA.Numer & " kwota MA:" & Format(DekretElement_Ma.Kwota, "#######0.00"))
                                End If

                                ' Credit amounts on type 6 accounts are likewise left out of
                                ' suma_Ma.
                                If DekretElement_Ma.KontoMa.TypKonta <> 6 Then 'konto pozabilansowe
                                    suma_Ma += DekretElement_Ma.Kwota
                                Else
                                    oo()
                                End If
                                If DekretElement_Ma.KontoMa.Rozrachunkowe = 1 Then
                                    Try
                                        If czy_zapisywac_rozrachunki Then
                                            DekretElement_Ma.Platnosci = 1
                                            If DekretElement_Ma.Platnosci = 1 Then
                                                DekretElement_Ma.FormaPlatnosci = JK_OPT_Sesja.CreateObject("CDN.FormyPlatnosci").Item("FPl_Nazwa= 'przelew' ")
                                                DekretElement_Ma.Termin = DekretElement_Ma.DataOpe.AddDays(DekretElement_Ma.FormaPlatnosci.Termin)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        Form_Status_Dodaj_Opis("#P      Błąd ustawienia płatności, sprawdź pola Platnosci, FormaPlatnosci oraz Termin.")
                                    End Try
                                End If
                            End If
                            '------------------------------------------------------------------
                            If Licznik_Application_DoEvents > 50 Then
                                ' The shared counter goes past 50 on every 52nd pass.
                                ' JK_Redukuj_Pamiec then runs and the counter restarts at 0. Line
                                ' passes and document passes both count toward it.
                                Call JK_Redukuj_Pamiec()
                                Licznik_Application_DoEvents = 0
                            Else
                                Licznik_Application_DoEvents += 1
                            End If
                            '------------------------------------------------------------------
                        Next

                        ' The rounding fill gets both sums, the technical account and the last
                        ' debit and credit elements created. These variables are not reset per
                        ' document, so a document with no element on one side passes the previous
                        ' document's element for that side.
                        Call Uzupelnianie_Groszowek(suma_Ma, suma_Wn, Konto_Techniczne, ID_Okresu, elementy, DekretElement_Wn, DekretElement_Ma)
                        ' A True result ends the whole import, not just this document.
                        If Kontrola_Bilansowania_i_Zapis(suma_Ma, suma_Wn, licznik_zapisow_dokumentow, DGV_Zaznaczone, Dekret) Then Exit For

                    Catch ex As Exception
                        ' Any failure while building or saving the document is logged with its
                        ' message, and the loop goes on to the next header.
                        Form_Status_Dodaj_Opis("#CBłąd zapisu dokumentu: " & ex.Message)
                    End Try
                    ' A new session is created after every selected document, saved or failed, so
                    ' the next document starts in a fresh session.
                    JK_OPT_Sesja = JK_OPT_Login.CreateSession
                    '------------------------------------------------------------------
                    If Licznik_Application_DoEvents > 50 Then
                        Call JK_Redukuj_Pamiec()
                        Licznik_Application_DoEvents = 0
                    Else
                        Licznik_Application_DoEvents += 1
                    End If
                    '------------------------------------------------------------------
                End If
                '-----------------------------------------------------
                If Module_JK_Funkcje.Czy_Bylo_ESC("Przerwanie importu!") Then
                    Exit For
                End If
                '-----------------------------------------------------
            Next

            ' The progress bar is hidden and the finish message is shown on every path that leaves
            ' the loop: full run, ESC, or a True result from the balance check.
            TS_ProgressBar.Visible = False
            Form_Status_Dodaj_Opis("#SZakończono generowanie Zapisów księgowych.")
            TSL_Status.Text = "Zakończono generowanie Zapisów księgowych."
        End If
    End Sub

End Class
