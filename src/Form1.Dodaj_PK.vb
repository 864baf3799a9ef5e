' Builds one accounting decree from the rows of dbo.JK_JPK_KR_OiS, taking turnover, cumulative
' turnover or balance columns according to the text passed in. Each row whose account number
' matches an analytic, non-dictionary account of the chosen period adds up to two decree elements,
' one per side, while running WN and MA totals grow. If the totals rounded to two places differ, a
' balancing element goes to a technical account, either the one from the registry setting or one
' the user picks in a dialog. The session is saved only when the rounded totals agree, and
' afterwards a fresh session replaces it.
Imports CDNBase
Imports CDNHeal
Imports CDNKH
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    ''' <summary>
    ''' _Co_Generowac must be exactly "obrotów", "obrotów narastająco" or "sald"; any other text
    ''' leaves every amount at zero, so no elements are added.
    ''' </summary>
    Private Sub Dodaj_PK(ByVal _Co_Generowac As String)

        ' The setting is trimmed and uppercased here, so the later comparisons with "Zawsze
        ' pytaj".ToUpper ignore letter case.
        Dim Konto_Techniczne_Groszowki As String = JK_Rejestry.Rejestr_Odczytaj("Konto dla zapisu technicznego", False).ToString.Trim.ToUpper
        ' Running totals of what was posted on each side; they decide the balancing element and
        ' are also shown in the error message in the Catch.
        Dim Kwota_WN_Dodawana As Double = 0
        Dim Kwota_MA_Dodawana As Double = 0

        Try
            ' Every object created below belongs to this session and is written by the single Save
            ' further down.
            JK_OPT_Sesja = JK_OPT_Login.CreateSession
            Dim __OOBid As Integer = ComboBox_OkresObrachunkowy.SelectedValue
            Dim KontoGroszowki As Object
            ' A configured technical account is checked before any line is built, so a missing
            ' account stops the import before anything is posted. An empty setting asks later,
            ' as "Zawsze pytaj" does.
            If Konto_Techniczne_Groszowki <> "" And Konto_Techniczne_Groszowki <> "Zawsze pytaj".ToUpper Then
                Try
                    ' Any exception from this lookup is treated as a missing account.
                    KontoGroszowki = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & __OOBid & " and Acc_Numer = '" & Konto_Techniczne_Groszowki.Replace("'", "''") & "'")
                Catch ex As Exception
                    TS_ProgressBar.Visible = False
                    JK_Komunikat(_Tlo._Bialy, _Ikona.Blad,
                                 "",
                                 "|Brak konta technicznego: " & Konto_Techniczne_Groszowki & " dla zapisu groszówek!||Dodaj to konto do planu kont!||Przerywam import!",
                                 "", _Button_Ikona.Button_Ikona_Ok,
                                 "", _Button_Ikona.Button_Ikona_Brak_Ikony,
                                 True, -1, DialogResult.OK, -1)
                    Form_Status_Dodaj_Opis("#CBrak konta technicznego: " & Konto_Techniczne_Groszowki & " dla zapisu groszówek! Dodaj to konto do planu kont! Przerywam import!")
                    TSL_Status.Text = "Brak konta technicznego: " & Konto_Techniczne_Groszowki & " dla zapisu groszówek!" & vbNewLine & "Dodaj to konto do planu kont! Przerywam import!"
                    ' Leaving here also skips the DoEvents and memory reduction at the end of the
                    ' method.
                    Exit Sub
                End Try
            End If
            ' With "sald" the text starts "PK z sald " followed by the current date and time, so
            ' each run gets its own document number and description.
            Dim Opis_PK = "PK z " & _Co_Generowac & " " & Format(Now(), "yyyy-MM-dd HH:mm:ss")

            Form_Status_Dodaj_Opis("#SZakladam dokument " & Opis_PK)

            Dim __Data_Dokumentu As String = Format(DateTimePicker_OiS_DataDokumentu.Value, "yyyy-MM-dd")
            ' Looks up the journal id by the symbol shown in the journal combo box within the
            ' chosen period.
            Dim __DZI_ID As Integer = Tabela_WykonajPolecenie_Scalar("Select Dzi_DziId From CDN.Dzienniki Where Dzi_OObId=" & __OOBid & " And Dzi_Symbol='" & ComboBox_OiS_Dziennik.Text.Replace("'", "''") & "'", False, 0)

            ' The decree and its elements exist only in the session until Save is called.
            Dim oDK As Dekret = JK_OPT_Sesja.CreateObject("CDN.Dekrety").AddNew
            oDK.OObId = __OOBid                         'Okres obrachunkowy
            oDK.DziID = __DZI_ID                        'Dziennik
            oDK.Bufor = 1                               'bufor
            oDK.DataDok = __Data_Dokumentu              'Data dokumentu
            oDK.DataWys = __Data_Dokumentu              'Data wystawienia dokumentu
            oDK.DataOpe = __Data_Dokumentu              'Data operacji zaksięgowania
            oDK.Dokument = Opis_PK
            oDK.Opis = "Z importu " & Opis_PK

            'dodawanie pozycji do dekretu: elementy dekretu - pozycje dokumentu:

            Dim Dodaj_Element As DekretElement

            ' Counts only rows whose account was found, not every row read.
            Dim licznik_Redukcji_Pamieci = 0
            Dim oElementyDekretu As CDNBase.ICollection = oDK.Elementy

            ' Reads all rows; rows whose account is not found in the next query are skipped
            ' without any status message.
            Dim _Dt_konta = Tabela_Select("*", "dbo.JK_JPK_KR_OiS", "", "", False)
            For Each W As DataRow In _Dt_konta.Rows

                ' An account qualifies only when the first row of CDN.KontaAnalityczne for it is
                ' the account itself and it is not a dictionary account; the query text takes the
                ' period straight from the combo box.
                Dim Dt_Istnieje = Tabela_Select("Acc_AccId", "CDN.Konta", "Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue & " and Acc_Numer = '" & W("Numer_Konta").ToString.Replace("'", "''") & _
                                                "' and (select top(1) * from CDN.KontaAnalityczne (Acc_AccId, 0) ) = Acc_AccId and Acc_Slownik = 0 ")
                If Dt_Istnieje.Rows.Count > 0 Then

                    Dim Obroty_WN As Double = 0
                    Dim Obroty_MA As Double = 0

                    ' The three branches pick matching column pairs, so both sides always come
                    ' from the same kind of figure.
                    If _Co_Generowac = "obrotów" Then
                        Obroty_WN = W("ObrotyWinien")
                        Obroty_MA = W("ObrotyMa")
                    ElseIf _Co_Generowac = "obrotów narastająco" Then
                        Obroty_WN = W("ObrotyWinienNarastajaco")
                        Obroty_MA = W("ObrotyMaNarastajaco")
                    ElseIf _Co_Generowac = "sald" Then
                        Obroty_WN = W("SaldoWinien")
                        Obroty_MA = W("SaldoMa")
                    End If

                    If Obroty_WN <> 0 Or Obroty_MA <> 0 Then
                        Form_Status_Dodaj_Opis("      dodaję zapis MA: " & W("Numer_Konta") & " , Kwota WN = " & Obroty_WN & " , Kwota = " & Obroty_MA)
                        TSL_Status.Text = "dodaję zapis MA: " & W("Numer_Konta") & vbNewLine & " , Kwota WN = " & Obroty_WN & " , Kwota = " & Obroty_MA
                    End If

                    ' Fetches the account object for the row; both sides of the row use this same
                    ' object.
                    Dim _Konto As Konto = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & __OOBid & " and Acc_Numer = '" & W("Numer_Konta").ToString.Replace("'", "''") & "'")

                    'Jeśli kwota WN jest inna niż 0, to dodajemy zapis na stronę WN
                    If Obroty_WN <> 0 Then
                        Dodaj_Element = oElementyDekretu.AddNew
                        ' The Waluta column is optional; without it, or with an empty or PLN
                        ' value, the amount goes straight into Kwota.
                        If W.Table.Columns.Contains("Waluta") Then
                            ' For foreign currency the amount is set in KwotaWal and the total
                            ' then adds the element's Kwota as read back after that assignment, so
                            ' the WN total follows Kwota rather than the raw figure from the row.
                            If W("Waluta").ToString.Trim <> "" And W("Waluta").ToString.Trim.ToUpper <> "PLN" Then 'kwoty walutowe
                                ' RodzajKursu is a class field: -1 and 1 select the exchange-rate
                                ' type with that id, while 0 leaves the element's rate type as it
                                ' was created.
                                If RodzajKursu = -1 Then 'bieżący
                                    Dim TypKursu = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = -1")
                                    Dodaj_Element.TypKursuWaluty = TypKursu
                                ElseIf RodzajKursu = 1 Then 'średni NBP
                                    Dim TypKursu = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = 1")
                                    Dodaj_Element.TypKursuWaluty = TypKursu
                                    Dodaj_Element.KursL = Dodaj_Element.KwotaWal / Dodaj_Element.Kwota
                                ElseIf RodzajKursu = 0 Then 'stały
                                End If
                                Dodaj_Element.KontoWn = _Konto
                                Dodaj_Element.KwotaWal = Obroty_WN
                                Kwota_WN_Dodawana += Dodaj_Element.Kwota
                            Else
                                Dodaj_Element.KontoWn = _Konto
                                Dodaj_Element.Kwota = Obroty_WN
                                Kwota_WN_Dodawana += Obroty_WN
                            End If
                        Else
                            Dodaj_Element.KontoWn = _Konto
                            Dodaj_Element.Kwota = Obroty_WN
                            Kwota_WN_Dodawana += Obroty_WN
                        End If
                    End If

                    'Dodoj zapis księgowy do strony MA
                    If Obroty_MA <> 0 Then
                        ' The MA side mirrors the WN side, so a row with both amounts non-zero
                        ' yields two separate elements.
                        Dodaj_Element = oElementyDekretu.AddNew
                        If W.Table.Columns.Contains("Waluta") Then
                            If W("Waluta").ToString.Trim <> "" And W("Waluta").ToString.Trim.ToUpper <> "PLN" Then 'kwoty walutowe
                                If RodzajKursu = -1 Then 'bieżący
                                    Dim TypKursu = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = -1")
                                    Dodaj_Element.TypKursuWaluty = TypKursu
                                ElseIf RodzajKursu = 1 Then 'średni NBP
                                    Dim TypKursu = JK_OPT_Sesja.CreateObject("CDN.TypyKursowWalut").item("Wku_WkuID = 1")
                                    Dodaj_Element.TypKursuWaluty = TypKursu
                                    Dodaj_Element.KursL = Dodaj_Element.KwotaWal / Dodaj_Element.Kwota
                                ElseIf RodzajKursu = 0 Then 'stały
                                End If
                                Dodaj_Element.KontoMa = _Konto
                                Dodaj_Element.KwotaWal = Obroty_MA
                                Kwota_MA_Dodawana += Dodaj_Element.Kwota
                            Else
                                Dodaj_Element.KontoMa = _Konto
                                Dodaj_Element.Kwota = Obroty_MA
                                Kwota_MA_Dodawana += Obroty_MA
                            End If
                        Else
                            Dodaj_Element.KontoMa = _Konto
                            Dodaj_Element.Kwota = Obroty_MA
                            Kwota_MA_Dodawana += Obroty_MA
                        End If
                    End If

                    oo()

                    licznik_Redukcji_Pamieci += 1

                    ' The check follows the increment, so the reduction runs on every 101st
                    ' matched row; for example after the 101st row the counter is reset to 0.
                    If licznik_Redukcji_Pamieci > 100 Then
                        Try
                            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                        Catch ex As Exception
                            ' A failed memory reduction is only logged; the import carries on with
                            ' the next row.
                            LOG_Zapisz_do_LOGu("Błąd! (Dodaj_PK - Redukuj_Pamie) => " & ex.Message)
                        End Try
                        System.Windows.Forms.Application.DoEvents()
                        licznik_Redukcji_Pamieci = 0
                    End If

                End If
            Next

            'Konto do zapisania musi być kontem analitycznym:
            If Math.Round(Kwota_MA_Dodawana, 2, MidpointRounding.AwayFromZero) <> Math.Round(Kwota_WN_Dodawana, 2, MidpointRounding.AwayFromZero) Then

                ' An empty or "Zawsze pytaj" setting leads to the dialog; any other value uses the
                ' configured account, which was already checked before any element was added.
                If Konto_Techniczne_Groszowki.Trim = "" Or Konto_Techniczne_Groszowki.Trim.ToUpper = "Zawsze pytaj".ToUpper Then

                    'Zapisuję do nazwy, cały opis konta, bo tylko takie przypadki będą obsługiwane
                    Dim Dt_Konta As DataTable = Tabela_Select("Acc_Numer , ('[' + Acc_Numer + '] ' + Acc_Nazwa) as opis  ", "CDN.Konta", "Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue & " and (select top(1) * from CDN.KontaAnalityczne (Acc_AccId, 0) ) = Acc_AccId and Acc_Slownik = 0 ")

                    ' Offers the same kind of accounts the loop accepts, shown as "[number] name"
                    ' with the account number as the value.
                    Dim Form_ As New JK_Bibliotekax_4.JK_Form_Wprowadz_Lista
                    Form_.TopMost = True
                    Form_.ComboBox1.DisplayMember = "opis"
                    Form_.ComboBox1.ValueMember = "Acc_Numer"
                    Form_.ComboBox1.DataSource = Dt_Konta
                    Form_.ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
                    Form_.TSSL_Label_Tytul.Visible = True
                    Form_.TSSL_Label_Tytul.Text = "Dokument nie bilansuje się!"
                    Form_.Label.Text = " Kwota WN = " & Kwota_WN_Dodawana & " Kwota MA = " & Kwota_MA_Dodawana & vbNewLine & "Wskaż numer konta dla zapisu technicznego"
                    ' If the dialog is cancelled no balancing element is added, the totals stay
                    ' unequal and the check below refuses to save.
                    If Form_.ShowDialog = DialogResult.OK Then

                        Dim __Nr_Konta_Do_Groszowki As String = ""
                        ' The selected value is preferred; the typed text is used only when
                        ' nothing is selected.
                        If Not IsNothing(Form_.ComboBox1.SelectedValue) Then
                            __Nr_Konta_Do_Groszowki = Form_.ComboBox1.SelectedValue.ToString.Trim
                        ElseIf Form_.ComboBox1.Text <> "" Then
                            __Nr_Konta_Do_Groszowki = Form_.ComboBox1.Text.Trim
                        End If

                        Dim Konto_Techniczne As Konto = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & __OOBid & " and Acc_Numer = '" & __Nr_Konta_Do_Groszowki.Replace("'", "''") & "'")

                        ' The gap goes to the smaller side. For example, WN 100.00 and MA 100.02
                        ' give a WN element of 0.02, and the WN total becomes 100.02.
                        If Kwota_WN_Dodawana < Kwota_MA_Dodawana Then
                            Dim Dodaj_Element_G As DekretElement = oElementyDekretu.AddNew
                            Dodaj_Element_G.KontoWn = Konto_Techniczne
                            Dodaj_Element_G.Kwota = Kwota_MA_Dodawana - Kwota_WN_Dodawana
                            Kwota_WN_Dodawana += Kwota_MA_Dodawana - Kwota_WN_Dodawana
                        Else
                            Dim Dodaj_Element_G As DekretElement = oElementyDekretu.AddNew
                            Dodaj_Element_G.KontoMa = Konto_Techniczne
                            Dodaj_Element_G.Kwota = (Kwota_WN_Dodawana - Kwota_MA_Dodawana)
                            Kwota_MA_Dodawana += Kwota_WN_Dodawana - Kwota_MA_Dodawana
                        End If
                    End If

                Else

                    Dim Konto_Techniczne As Konto = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & __OOBid & " and Acc_Numer = '" & Konto_Techniczne_Groszowki.Replace("'", "''") & "'")

                    ' Same balancing as in the dialog branch. For example, WN 50.03 and MA 50.00
                    ' give an MA element of 0.03 on the configured account.
                    If Kwota_WN_Dodawana < Kwota_MA_Dodawana Then
                        Dim Dodaj_Element_G As DekretElement = oElementyDekretu.AddNew
                        Dodaj_Element_G.KontoWn = Konto_Techniczne
                        Dodaj_Element_G.Kwota = Kwota_MA_Dodawana - Kwota_WN_Dodawana
                        Kwota_WN_Dodawana += Kwota_MA_Dodawana - Kwota_WN_Dodawana
                    Else

                        Dim Dodaj_Element_G As DekretElement = oElementyDekretu.AddNew
                        Dodaj_Element_G.KontoMa = Konto_Techniczne
                        Dodaj_Element_G.Kwota = (Kwota_WN_Dodawana - Kwota_MA_Dodawana)
                        Kwota_MA_Dodawana += Kwota_WN_Dodawana - Kwota_MA_Dodawana
                    End If

                End If

            End If

            ' Checked again after balancing; totals such as 100.004 and 100.001 both round to
            ' 100.00 and count as equal.
            If Math.Round(Kwota_MA_Dodawana, 2, MidpointRounding.AwayFromZero) <> Math.Round(Kwota_WN_Dodawana, 2, MidpointRounding.AwayFromZero) Then
                Form_Status_Dodaj_Opis("#C Dokument się nie bilansuje!!! Kwota WN = " & Kwota_WN_Dodawana & " Kwota MA = " & Kwota_MA_Dodawana & " Przerywam zapis!")
            Else
                Form_Status_Dodaj_Opis("#SZapisuję dokument do Optimy...")
                TSL_Status.Text = "Zapisuję dokument do Optimy..."
                ' Writes the decree and all its elements in one call.
                JK_OPT_Sesja.Save()

                Form_Status_Dodaj_Opis("#ZZapisano dokument " & oDK.IdentKsiegText & " do Optimy.")
                TSL_Status.Text = "Zapisano dokument " & oDK.IdentKsiegText & " do Optimy."

                ' The next operation gets a new session; when the save is refused, the session
                ' holding the unsaved decree stays in JK_OPT_Sesja instead.
                JK_OPT_Sesja = JK_OPT_Login.CreateSession
            End If

        Catch ex As Exception

            ' Reports the totals reached before the failure, which helps show how far the loop
            ' got.
            Form_Status_Dodaj_Opis("#C Kwota WN = " & Kwota_WN_Dodawana & " Kwota MA = " & Kwota_MA_Dodawana & " błąd => " & ex.Message)

        End Try

        ' Runs after a successful save, after a refused save and after a caught error, but not
        ' after the early exit for a missing technical account.
        My.Application.DoEvents()
        JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

    End Sub

End Class
