' Jobs: start, company and period.
<Collection("Program")>
Public Class Start_Tests

    <Fact>
    Public Sub Okno_otwiera_sie_na_firmie_z_okresami_i_dziennikami()
        ' The fixture writes cdn_demo as the last company before start, so the window opens on it.
        Assert.Equal("cdn_demo", Na_UI(Function() Forma.TSCB_Wielofirmowosc.Text))
        Assert.Equal("Dane wczytane.", Status_Po_Starcie)
        ' The demo company has two accounting periods.
        Assert.Equal(2, Na_UI(Function() Forma.ComboBox_OkresObrachunkowy.Items.Count))
        Assert.Contains("Lp", Na_UI(Function() Forma.DGV_PlanKont.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToList))
    End Sub

    <Fact>
    Public Sub Zmiana_firmy_i_okresu_odswieza_okresy_i_dzienniki()
        Dim Demo As Integer = Na_UI(Function() Forma.TSCB_Wielofirmowosc.SelectedIndex)
        Dim Druga As Integer = Na_UI(Function() Forma.TSCB_Wielofirmowosc.Items.Cast(Of Object).ToList.FindIndex(Function(f) f.ToString = "cdn_firma2"))
        Try
            ' Changing the company reloads the periods and journals for that company, and the
            ' Finally block switches back to the demo company so the tests that follow run on it
            ' even if an assertion fails.
            Na_UI(Sub() Forma.TSCB_Wielofirmowosc.SelectedIndex = Druga)
            ' the new company has no periods, but its staging tables are ready
            Assert.Equal(0, Na_UI(Function() Forma.ComboBox_OkresObrachunkowy.Items.Count))
            Assert.Equal(0, Zapytanie("SELECT COUNT(*) AS Ile FROM dbo.JK_JPK_KR_PlanKont").Rows(0)(0))
        Finally
            Na_UI(Sub() Forma.TSCB_Wielofirmowosc.SelectedIndex = Demo)
        End Try
        Assert.Equal(2, Na_UI(Function() Forma.ComboBox_OkresObrachunkowy.Items.Count))
        Na_UI(Sub() Forma.ComboBox_OkresObrachunkowy.SelectedIndex = 0)
        ' The first period holds only two journals, and the second holds all four.
        Assert.Equal({"BANK", "KASA"}, Na_UI(Function() Dzienniki_OiS()))
        Na_UI(Sub() Forma.ComboBox_OkresObrachunkowy.SelectedIndex = 1)
        Assert.Equal({"BANK", "KASA", "PK", "ZAKUPY"}, Na_UI(Function() Dzienniki_OiS()))
    End Sub

    ''' <summary>
    ''' Reads the journal symbols from the combo's data table and sorts them, so the load order does
    ''' not matter. It touches the control, so callers run it through Na_UI.
    ''' </summary>
    Private Shared Function Dzienniki_OiS() As String()
        Return CType(Forma.ComboBox_OiS_Dziennik.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Dzi_Symbol").ToString).OrderBy(Function(x) x).ToArray
    End Function

End Class
