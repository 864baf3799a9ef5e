Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.Module_Komunikat
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.JK_Module_Optima

Partial Public Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

#Region "*************************************** UsunKontaOPT ******************************************"

    ''' <summary>
    ''' Deletes accounts in the Optima chart of accounts for the selected accounting period, after
    ''' the user confirms, and skips every account that has a decree, a journal header or a budget
    ''' entry. Rows are read through a joined query, and each deletable account is removed through a
    ''' CDN.Konta object and saved at once. Syntetyka_Pozostawiona carries the prefix of a kept
    ''' account forward, so parent accounts of kept sub-accounts are skipped. Progress and errors go
    ''' to the status form, and the plan-of-accounts grid is reloaded at the end.
    ''' </summary>
    Private Sub Button_UsunKontaOPT_Click(sender As Object, e As EventArgs) Handles Button_UsunKontaOPT.Click
        ' Unchecking the box disables the button through CheckBox_UsunKontaOPT_CheckedChanged, so
        ' each run needs the box checked again.
        CheckBox_UsunKontaOPT.Checked = False
        Dim Wybor As Integer = JK_Komunikat(_Tlo.Tlo_Standard, _Ikona.Warning, "", "||Czy usunąć plan kont w Optimie ?", "Tak, usuń", _Button_Ikona.Brak, "Nie usuwaj", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
        ' Only the first button ("Tak, usuń") continues; any other result ends before logging in.
        If Wybor <> JK_Komunikat_DialogResult_Enum.Button0 Then Exit Sub

        Dim Login As String = "KB;KH"
        Dim CDN_Login As New CDNBase.Application
        If JK_CDN_Logowanie_OPT(Login, TSCB_Wielofirmowosc, CDN_Login, JK_OPT_Login, False, Nothing, False) = False Then Exit Sub

        Form_Status_Dodaj_Opis("#SRozpoczynam kasowanie kont w Optimie...", False, "", True, False)
        ' The outer joins leave DeK_DeKId, KDN_KDNId and BuN_BuNId as DBNull for an account with
        ' no linked row. The skip logic below relies on sub-accounts coming before their parent in
        ' this descending order.
        Dim Tabela As DataTable = Tabela_Select("Acc_AccId, Acc_Numer, Acc_Nazwa, Acc_ParId, DeK_DeKId, KDN_KDNId, BuN_BuNId", "CDN.KsiDokNag RIGHT OUTER JOIN CDN.Konta ON CDN.KsiDokNag.KDN_AccID = CDN.Konta.Acc_AccId LEFT OUTER JOIN CDN.BudzetNag ON CDN.Konta.Acc_AccId = CDN.BudzetNag.BuN_AccId LEFT OUTER JOIN CDN.DekretyKonta ON CDN.Konta.Acc_AccId = CDN.DekretyKonta.DeK_AccId", "Acc_OObId = " & ComboBox_OkresObrachunkowy.SelectedValue, "Acc_NumerIdx desc", False, 0)

        JK_OPT_Sesja = JK_OPT_Login.CreateSession
        Dim CDN_Konta As CDNKH.Konta = JK_OPT_Sesja.CreateObject("CDN.Konta")
        My.Application.DoEvents()
        Dim Rekord As CDNKH.Konto
        Dim Syntetyka_Pozostawiona As String = ""
        For i As Integer = 0 To Tabela.Rows.Count - 1
            Try
                Form_Status_Dodaj_Opis("[" & Tabela.Rows(i).Item("Acc_Numer") & "] " & Tabela.Rows(i).Item("Acc_Nazwa"), False, "", False, False)
                If IsDBNull(Tabela.Rows(i).Item("DeK_DeKId")) And IsDBNull(Tabela.Rows(i).Item("KDN_KDNId")) And IsDBNull(Tabela.Rows(i).Item("BuN_BuNId")) Then
                    ' The prefix is the text before the first "-". For example, after "201-01" is
                    ' kept, "201" has prefix "201" and is skipped, and the prefix stays set for
                    ' the rows that follow.
                    If Syntetyka_Pozostawiona.Trim <> "" And Syntetyka_Pozostawiona = Tabela.Rows(i).Item("Acc_Numer").ToString.Split("-"c)(0) Then
                        Form_Status_Dodaj_Opis("#PPomijam konto [" & Tabela.Rows(i).Item("Acc_Numer") & "] - konto posiada subkonta.", False, "", False, False)
                        Syntetyka_Pozostawiona = Tabela.Rows(i).Item("Acc_Numer").ToString.Split("-"c)(0)
                    Else
                        Rekord = CDN_Konta.Item(" Acc_AccID = " & Tabela.Rows(i).Item("Acc_AccID") & " ")
                        CDN_Konta.Delete(" Acc_AccId = " & Rekord.ID & " ")
                        ' Saving inside the loop commits each deletion before the next row is
                        ' read.
                        JK_OPT_Sesja.Save()
                        ' A deletion clears the kept prefix.
                        Syntetyka_Pozostawiona = ""
                    End If
                Else
                    Form_Status_Dodaj_Opis("#PPomijam konto [" & Tabela.Rows(i).Item("Acc_Numer") & "] - konto posiada zapisy.", False, "", False, False)
                    If IsDBNull(Tabela.Rows(i).Item("Acc_Numer")) Then
                        Syntetyka_Pozostawiona = ""
                    Else
                        ' For example, "202-03-01" gives "202".
                        Syntetyka_Pozostawiona = JK_Null(Tabela.Rows(i).Item("Acc_Numer").ToString.Split("-"c)(0), "")
                    End If

                End If
            Catch Ex As Exception
                ' Errors are logged, and the loop goes on to the next row.
                Form_Status_Dodaj_Opis("#C     Błąd: " & Ex.Message, False, "", False, False)
            End Try
            ' A new session and Konta object are created after every row, whether it succeeded or
            ' failed.
            JK_OPT_Sesja = JK_OPT_Login.CreateSession
            CDN_Konta = JK_OPT_Sesja.CreateObject("CDN.Konta")
        Next
        Form_Status_Dodaj_Opis("#NZakończono kasowanie kont w Optimie.", False, "", False, False)
        Wczytaj_PlanKont_New()
    End Sub


    Private Sub CheckBox_UsunKontaOPT_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_UsunKontaOPT.CheckedChanged
        ' The delete button is usable only while this box is checked.
        Button_UsunKontaOPT.Enabled = CheckBox_UsunKontaOPT.Checked
    End Sub

#End Region

End Class
