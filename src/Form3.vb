' Collects an account number and name, showing the old-number box only for the analytic and
' same-level options. It returns OK to the caller only when both custom text boxes report valid
' input; otherwise it shows a warning and stays open.
Imports JK_Bibliotekax_4
Public Class Form3

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SS_Dolny.Visible = False
        ' Starts with the first account type selected.
        ComboBox_TypKonta.SelectedIndex = 0
        Application.DoEvents()

    End Sub

    Private Sub RadioButton_Analityka_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Analityka.CheckedChanged

        ' Only the newly checked button acts, so the handler for the button being unchecked
        ' changes nothing and visibility follows the current choice.
        If RadioButton_Analityka.Checked = True Then

            TextBox_NumerKonta_Old.Visible = RadioButton_Analityka.Checked

        End If


    End Sub

    Private Sub RadioButton_TenSamPoziom_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_TenSamPoziom.CheckedChanged

        If RadioButton_TenSamPoziom.Checked = True Then

            TextBox_NumerKonta_Old.Visible = RadioButton_TenSamPoziom.Checked

        End If

    End Sub

    Private Sub RadioButton_Syntetyka_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Syntetyka.CheckedChanged

        If RadioButton_Syntetyka.Checked = True Then

            TextBox_NumerKonta_Old.Visible = False

        End If

    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click

        ' Both flags must be true; if either field fails, the form stays open.
        If JK_TextBox_NazwaKonta.Validated_OK = True And JK_TextBox_NrKonta.Validated_OK = True Then

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Else

            ' Warns the user to fill in the number and name fields.
            JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo.Tlo_Biale, JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona.Ikona_Ostrzezenie, "", "||Uzupełnij pola Numer oraz Nazwa konta!", "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Ikona_OK, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Ikona_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Ikona_Brak, Nothing)

        End If


    End Sub
End Class
