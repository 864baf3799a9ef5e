''' <summary>
''' Splits a hyphen-separated account number into a synthetic part and up to five analytic segments.
''' The user can shift each segment one box up or down, and the joined result is rebuilt live.
''' Rozbij_Konto fills the six segment boxes from TextBox_NumerKonta_Old. Every segment edit fires
''' UstalWynik, which rejoins the non-empty trimmed segments and enables only those moves whose
''' target box is empty. Move handlers raise czy_jest_zmiana around their two writes, so the
''' TextChanged events in between skip recomputation, and then call UstalWynik once. Saving only
''' sets DialogResult.OK and closes.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' While True, UstalWynik returns at once. This keeps the result and buttons from being
    ''' computed from a half-finished move.
    ''' </summary>
    Dim czy_jest_zmiana As Boolean = False
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = False
        ' Filling the boxes raises TextChanged on each one, so the result box and button states
        ' are set up here without a separate UstalWynik call.
        Rozbij_Konto()
        TextBox_Nowa_Nazwa_Konta.Text = TextBox_Obecna_Nazwa_Konta.Text.Trim
    End Sub
    Private Sub Rozbij_Konto()
        ' For example, "401-1-02" splits into Syntetyka "401", Anal1 "1" and Anal2 "02", and Anal3
        ' to Anal5 are cleared. An empty number gives one empty element. Segments after the sixth
        ' are ignored.
        Dim tmp_Konta() As String = TextBox_NumerKonta_Old.Text.Split("-"c)
        TextBox_Syntetyka.Text = tmp_Konta(0)
        ' Boxes beyond the available segments are cleared explicitly, so a refresh does not leave
        ' values from earlier moves behind.
        If tmp_Konta.Length > 1 Then TextBox_Anal1.Text = tmp_Konta(1) Else TextBox_Anal1.Text = ""
        If tmp_Konta.Length > 2 Then TextBox_Anal2.Text = tmp_Konta(2) Else TextBox_Anal2.Text = ""
        If tmp_Konta.Length > 3 Then TextBox_Anal3.Text = tmp_Konta(3) Else TextBox_Anal3.Text = ""
        If tmp_Konta.Length > 4 Then TextBox_Anal4.Text = tmp_Konta(4) Else TextBox_Anal4.Text = ""
        If tmp_Konta.Length > 5 Then TextBox_Anal5.Text = tmp_Konta(5) Else TextBox_Anal5.Text = ""
    End Sub

    Private Sub TextBox_Syntetyka_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Syntetyka.TextChanged
        UstalWynik()
    End Sub

    Private Sub TextBox_Anal1_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Anal1.TextChanged
        UstalWynik()
    End Sub

    Private Sub TextBox_Anal2_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Anal2.TextChanged
        UstalWynik()
    End Sub

    Private Sub TextBox_Anal3_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Anal3.TextChanged
        UstalWynik()
    End Sub

    Private Sub TextBox_Anal4_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Anal4.TextChanged
        UstalWynik()
    End Sub

    Private Sub TextBox_Anal5_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Anal5.TextChanged
        UstalWynik()
    End Sub
    Private Sub UstalWynik()
        ' Move handlers set the flag, then call this method themselves after both writes are done.
        If czy_jest_zmiana Then Exit Sub
        Dim tmp_Konto As String = ""
        tmp_Konto &= IIf(TextBox_Syntetyka.Text.Trim <> "", TextBox_Syntetyka.Text.Trim, "")
        ' Empty segments are skipped, and a hyphen is added only when something already precedes
        ' the segment. For example, Syntetyka "", Anal1 "5", Anal2 "" and Anal3 "7" join to "5-7",
        ' so gaps collapse and the result does not show which box each part came from.
        If TextBox_Anal1.Text.Trim <> "" Then
            tmp_Konto &= IIf(tmp_Konto.Trim <> "", "-", "")
            tmp_Konto &= TextBox_Anal1.Text.Trim
        End If
        If TextBox_Anal2.Text.Trim <> "" Then
            tmp_Konto &= IIf(tmp_Konto.Trim <> "", "-", "")
            tmp_Konto &= TextBox_Anal2.Text.Trim
        End If
        If TextBox_Anal3.Text.Trim <> "" Then
            tmp_Konto &= IIf(tmp_Konto.Trim <> "", "-", "")
            tmp_Konto &= TextBox_Anal3.Text.Trim
        End If
        If TextBox_Anal4.Text.Trim <> "" Then
            tmp_Konto &= IIf(tmp_Konto.Trim <> "", "-", "")
            tmp_Konto &= TextBox_Anal4.Text.Trim
        End If
        If TextBox_Anal5.Text.Trim <> "" Then
            tmp_Konto &= IIf(tmp_Konto.Trim <> "", "-", "")
            tmp_Konto &= TextBox_Anal5.Text.Trim
        End If
        TextBox_Konto_Wynik.Text = tmp_Konto

        ' A down button is enabled when its box has text and the box below is empty. An up button
        ' needs the box above to be empty. For example, Syntetyka "401" with Anal1 empty enables
        ' only Button_WDol_S among these two rules.
        Button_WDol_S.Enabled = TextBox_Syntetyka.Text.Trim <> "" And TextBox_Anal1.Text.Trim = ""

        Button_WDol_A1.Enabled = TextBox_Anal1.Text.Trim <> "" And TextBox_Anal2.Text.Trim = ""
        Button_WGore_A1.Enabled = TextBox_Anal1.Text.Trim <> "" And TextBox_Syntetyka.Text.Trim = ""

        Button_WDol_A2.Enabled = TextBox_Anal2.Text.Trim <> "" And TextBox_Anal3.Text.Trim = ""
        Button_WGore_A2.Enabled = TextBox_Anal2.Text.Trim <> "" And TextBox_Anal1.Text.Trim = ""

        Button_WDol_A3.Enabled = TextBox_Anal3.Text.Trim <> "" And TextBox_Anal4.Text.Trim = ""
        Button_WGore_A3.Enabled = TextBox_Anal3.Text.Trim <> "" And TextBox_Anal2.Text.Trim = ""

        Button_WDol_A4.Enabled = TextBox_Anal4.Text.Trim <> "" And TextBox_Anal5.Text.Trim = ""
        Button_WGore_A4.Enabled = TextBox_Anal4.Text.Trim <> "" And TextBox_Anal3.Text.Trim = ""

        ' Anal5 has no down button and Syntetyka has no up button, so these are the outer limits
        ' of movement.
        Button_WGore_A5.Enabled = TextBox_Anal5.Text.Trim <> "" And TextBox_Anal4.Text.Trim = ""


    End Sub

    Private Sub Button_WDol_S_Click(sender As Object, e As EventArgs) Handles Button_WDol_S.Click
        ' Without the flag, writing Anal1 and then clearing Syntetyka would each trigger
        ' UstalWynik on an in-between state. The move always overwrites the target box, and the
        ' enabling rules only offer it when that box is empty.
        czy_jest_zmiana = True
        TextBox_Anal1.Text = TextBox_Syntetyka.Text.Trim
        TextBox_Syntetyka.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WDol_A1_Click(sender As Object, e As EventArgs) Handles Button_WDol_A1.Click
        ' Same pattern as the other moves: guard, copy the trimmed text, clear the source,
        ' unguard, recompute once.
        czy_jest_zmiana = True
        TextBox_Anal2.Text = TextBox_Anal1.Text.Trim
        TextBox_Anal1.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WGore_A1_Click(sender As Object, e As EventArgs) Handles Button_WGore_A1.Click
        czy_jest_zmiana = True
        TextBox_Syntetyka.Text = TextBox_Anal1.Text.Trim
        TextBox_Anal1.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WDol_A2_Click(sender As Object, e As EventArgs) Handles Button_WDol_A2.Click
        czy_jest_zmiana = True
        TextBox_Anal3.Text = TextBox_Anal2.Text.Trim
        TextBox_Anal2.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WGore_A2_Click(sender As Object, e As EventArgs) Handles Button_WGore_A2.Click
        czy_jest_zmiana = True
        TextBox_Anal1.Text = TextBox_Anal2.Text.Trim
        TextBox_Anal2.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WDol_A3_Click(sender As Object, e As EventArgs) Handles Button_WDol_A3.Click
        czy_jest_zmiana = True
        TextBox_Anal4.Text = TextBox_Anal3.Text.Trim
        TextBox_Anal3.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WGore_A3_Click(sender As Object, e As EventArgs) Handles Button_WGore_A3.Click
        czy_jest_zmiana = True
        TextBox_Anal2.Text = TextBox_Anal3.Text.Trim
        TextBox_Anal3.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WDol_A4_Click(sender As Object, e As EventArgs) Handles Button_WDol_A4.Click
        czy_jest_zmiana = True
        TextBox_Anal5.Text = TextBox_Anal4.Text.Trim
        TextBox_Anal4.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WGore_A4_Click(sender As Object, e As EventArgs) Handles Button_WGore_A4.Click
        czy_jest_zmiana = True
        TextBox_Anal3.Text = TextBox_Anal4.Text.Trim
        TextBox_Anal4.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    Private Sub Button_WGore_A5_Click(sender As Object, e As EventArgs) Handles Button_WGore_A5.Click
        czy_jest_zmiana = True
        TextBox_Anal4.Text = TextBox_Anal5.Text.Trim
        TextBox_Anal5.Text = ""
        czy_jest_zmiana = False
        UstalWynik()
    End Sub

    ''' <summary>
    ''' Re-splits the original number, discarding every move made so far. The TextChanged events
    ''' then refresh the result.
    ''' </summary>
    Private Sub Button_Odswiez_Click(sender As Object, e As EventArgs) Handles Button_Odswiez.Click
        Rozbij_Konto()
    End Sub

    Private Sub Button_Przepisz_Nazwe_Click(sender As Object, e As EventArgs) Handles Button_Przepisz_Nazwe.Click
        ' Restores the new name from the trimmed current name, as on load.
        TextBox_Nowa_Nazwa_Konta.Text = TextBox_Obecna_Nazwa_Konta.Text.Trim
    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        ' Setting DialogResult before Close lets a caller that used ShowDialog tell saving apart
        ' from other ways of closing.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CheckBox_SubKonta_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SubKonta.CheckedChanged
        If CheckBox_SubKonta.Checked Then
            ' Chr(13) & Chr(10) is CR LF, which puts each caption on two lines. Only the wording
            ' changes with CheckBox_SubKonta, not the checked state of the other boxes.
            CheckBox_OiS.Text = "konta i subkonta w " & Chr(13) & Chr(10) & "Obrotach i Saldach"
            CheckBox_ZK.Text = "konta i subkonta w " & Chr(13) & Chr(10) & "Zapisach Księgowych"
        Else
            CheckBox_OiS.Text = "konta w " & Chr(13) & Chr(10) & "Obrotach i Saldach"
            CheckBox_ZK.Text = "konta w " & Chr(13) & Chr(10) & "Zapisach Księgowych"
        End If
    End Sub

End Class
