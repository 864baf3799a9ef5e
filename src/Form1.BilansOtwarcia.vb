' Opening-balance (Bilans Otwarcia) generation for the Optima accounting system, driven by one
' button on Form1. The handler first refuses to write anything in demo mode, then logs in to
' Optima for the KB and KH modules and opens a session. If requested, it builds one
' opening-balance document from the rows of dbo.JK_JPK_KR_OiS, adding one element per row that has
' a non-zero debit or credit and a matching account. It saves that session and reports the
' document number. It then optionally hands over to Dodaj_PK to generate a further document, in a
' mode chosen by radio buttons.
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports System.Data
Imports System.Data.SqlClient

Imports System.Runtime.InteropServices

Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.Module_JK_Plikidll
Imports JK_Bibliotekax_4.Module_Komunikat
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_JK_Registry

Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.JK_Reduktor_Pamieci
Imports JK_Bibliotekax_4.Module_LOG
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.Module_Excel_Biblioteka
Imports JK_Bibliotekax_4.Module_Txt_Biblioteka
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.JK_Module1
Imports JK_Bibliotekax_4.Form_Pusta_Module


Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

#Region "Bilans otwarcia"

    Private Sub Button_OiS_Wykonaj_Click(sender As Object, e As EventArgs) Handles Button_OiS_Wykonaj.Click
        ' Both demo conditions show the same warning and stop the handler before any Optima login,
        ' so demo builds never open a session.
        If _Czy_Wersja_Demo Then
            JK_Komunikat(_Tlo.Standard, _Ikona.OstrzezenieCzerwone, "", "||Wersja DEMO nie zapisuje danych do Optimy!", "", _Button_Ikona.OK, "", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
        Else
            If _Licencja_Ile_Pozycji_DEMO_MAX > 0 Then
                JK_Komunikat(_Tlo.Standard, _Ikona.OstrzezenieCzerwone, "", "||Wersja DEMO nie zapisuje danych do Optimy!", "", _Button_Ikona.OK, "", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
            Else
                ' A failed login skips everything below, including the Dodaj_PK step.
                If JK_CDN_Logowanie_OPT("KB;KH", TSCB_Wielofirmowosc, New CDNBase.Application, JK_OPT_Login, False, Nothing, False) Then
                    JK_OPT_Sesja = JK_OPT_Login.CreateSession
                    If CheckBox_OiS_Generowanie_BO.Checked Then
                        Form_Status_Dodaj_Opis("#SGenerowanie Bilansu Otwarcia...", False, "", False, False)
                        ' The balance is built on a fresh session, which is the one later saved.
                        JK_OPT_Sesja = JK_OPT_Login.CreateSession
                        Dim Bilansy As CDNKH.Bilansy = JK_OPT_Sesja.CreateObject("CDN.Bilansy")
                        Dim Bilans As CDNKH.Bilans = Bilansy.AddNew()
                        ' The accounting period is looked up by the value selected in the combo
                        ' box, and its ID ties both the document and the account lookups below to
                        ' that period.
                        Dim Okres As CDNDave.Okres = JK_OPT_Sesja.CreateObject("CDN.Okresy").Item(" OOb_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue & " ")
                        Bilans.OObId = Okres.ID
                        Bilans.Bufor = 1
                        Bilans.DataDok = DateTimePicker_OiS_DataDokumentu.Value
                        Dim Elementy As CDNKH.BilansElementy = Bilans.Elementy
                        Dim indeksTemp As Integer = 0
                        ' The whole source table is read once, and each row is handled in its own
                        ' Try. A failure on one row is reported in the status window and does not
                        ' stop the remaining rows.
                        For Each wiersz As DataRow In Tabela_Select("*", "dbo.JK_JPK_KR_OiS", "", "", False, 0).Rows
                            Try
                                ' Rows where both debit and credit are zero are ignored entirely
                                ' and do not count toward the memory-reduction counter.
                                If wiersz("BilansOtwarciaWinien") <> 0 Or wiersz("BilansOtwarciaMa") <> 0 Then
                                    ' Single quotes in the account number are doubled so that the
                                    ' number stays one SQL string literal. The extra conditions
                                    ' restrict the match to accounts whose first analytic result
                                    ' from CDN.KontaAnalityczne is the account itself, with
                                    ' Acc_Slownik = 0.
                                    Dim KontaAnalityki As DataTable = Tabela_Select("Acc_AccId", "CDN.Konta", "Acc_OObId = " & Bilans.OObId & " and " &
                                                                        "Acc_Numer = '" & Replace(wiersz("Numer_Konta").ToString(), "'", "''") & "'" &
                                                                        " and (select top(1) * from CDN.KontaAnalityczne (Acc_AccId, 0) ) = Acc_AccId and Acc_Slownik = 0 ", "", False, 0)
                                    ' A row with no qualifying account is skipped silently, with
                                    ' no status message.
                                    If KontaAnalityki.Rows.Count > 0 Then
                                        Dim Konto As CDNKH.Konto = JK_OPT_Sesja.CreateObject("CDN.Konta").item("Acc_OObId = " & Bilans.OObId & " and " &
                                                                        "Acc_Numer = '" & Replace(wiersz("Numer_Konta").ToString(), "'", "''") & "'")

                                        Form_Status_Dodaj_Opis("      dodaję pozycję, konto: " & wiersz("Numer_Konta") & " Kwota WN: " & wiersz("BilansOtwarciaWinien") & " Kwota MA: " & wiersz("BilansOtwarciaMa"), False, "", False, False)
                                        TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.STOPY_16x16, "dodaję pozycję, konto: " & wiersz("Numer_Konta") & vbNewLine & " Kwota WN: " & wiersz("BilansOtwarciaWinien") & " Kwota MA: " & wiersz("BilansOtwarciaMa"), False, False)
                                        Dim BilansElement As CDNKH.BilansElement = Elementy.AddNew()
                                        ' The Konto object is fetched through Optima by period and
                                        ' number, not by the Acc_AccId just found.
                                        BilansElement.Konto = Konto
                                        BilansElement.KwotaWN = wiersz("BilansOtwarciaWinien")
                                        BilansElement.KwotaMA = wiersz("BilansOtwarciaMa")
                                        BilansElement.Dokument = ""
                                    Else
                                    End If
                                    ' The counter is reset only after it exceeds 100, so memory is
                                    ' reduced and the UI pumped once per 101 non-zero rows. For
                                    ' example, this happens after rows 101, 202 and so on.
                                    indeksTemp += 1
                                    If indeksTemp > 100 Then 'Reduktor Pamięci
                                        ' A failure of the memory reducer is only logged and does
                                        ' not abort the import.
                                        Try : JK_Redukuj_Pamiec() : Catch ex As Exception : Przerwa() : LOG_Zapisz_do_LOGu("Błąd! (Button_OiS_Wykonaj_Click - Redukuj_Pamie) => " & ex.Message, "", "Ścieżka do plików LOG") : End Try
                                        Application.DoEvents()
                                        indeksTemp = 0
                                    End If
                                End If
                                ' The user can stop the loop with ESC after any row. Elements
                                ' already added stay in the document and are still saved below.
                                If Czy_Bylo_ESC("Przerwanie importu!") Then
                                    Exit For
                                End If
                            Catch ex As Exception
                                Form_Status_Dodaj_Opis("#CBłąd! " & ex.Message, False, "", False, False)
                            End Try
                        Next

                        Try
                            Form_Status_Dodaj_Opis("#SZapisuję dokument do Optimy...", False, "", False, False)
                            TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.Zapisz_do_Optimy_16x16, "Zapisuję dokument do Optimy...", False, False)


                            ' All added elements are written in this single save. An exception
                            ' here is reported as a BO save error, and the number message is
                            ' skipped.
                            JK_OPT_Sesja.Save()

                            ' The numerator is read after saving, so the full document number
                            ' shown is the one assigned on save.
                            Dim NumerBilansu As OP_KASBOLib.Numerator = Bilans.Numerator
                            Form_Status_Dodaj_Opis("#ZZapisano dokument " & NumerBilansu.NumerPelny & " do Optimy.", False, "", False, False)
                            TSL_Status_Ustaw_IkoneTekst(Me, My.Resources.META_ZIELONA_16x16, "Zapisano dokument " & NumerBilansu.NumerPelny & " do Optimy.", False, False)
                            ' A new session is opened after the save, so the Dodaj_PK step does
                            ' not work on the session that holds the saved balance.
                            JK_OPT_Sesja = JK_OPT_Login.CreateSession
                        Catch ex As Exception
                            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd zapisu dokumentu BO! ", ex, _Tlo.Standard, _Ikona.Blad)
                        End Try

                    End If

                    If CheckBox_OiS_Generowanie_Dok.Checked Then
                        ' The first radio button selects turnovers, the second cumulative
                        ' turnovers, and any other choice falls back to balances.
                        If RadioButton_OiS_Gen_Obroty.Checked Then
                            Dodaj_PK("obrotów")
                        ElseIf RadioButton_OiS_Gen_ObrotyNarastajaco.Checked Then
                            Dodaj_PK("obrotów narastająco")
                        Else
                            Dodaj_PK("sald")
                        End If
                    End If

                End If

            End If
        End If
    End Sub

#End Region

End Class
