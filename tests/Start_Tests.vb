' Jobs: start, company and period.
<Collection("Program")>
Public Class Start_Tests

    <Fact>
    Public Sub Okno_otwiera_sie_na_firmie_z_okresami_i_dziennikami()
        Assert.Equal("cdn_demo", Na_UI(Function() Forma.TSCB_Wielofirmowosc.Text))
        Assert.Equal("Dane wczytane.", Na_UI(Function() Forma.TSL_Status.Text))
        Assert.Equal(2, Na_UI(Function() Forma.ComboBox_OkresObrachunkowy.Items.Count))
        Assert.Contains("Lp", Na_UI(Function() Forma.DGV_PlanKont.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToList))
    End Sub

End Class
