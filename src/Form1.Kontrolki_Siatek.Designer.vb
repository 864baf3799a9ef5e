Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    Public WithEvents Button_Dziennik_Wykonaj As Button
    Friend WithEvents GroupBox_OiS_Generowanie As GroupBox
    Friend WithEvents RadioButton_OiS_Gen_Obroty As RadioButton
    Friend WithEvents RadioButton_OiS_Gen_Salda As RadioButton
    Friend WithEvents CheckBox_OiS_Generowanie_BO As CheckBox
    Friend WithEvents CheckBox_OiS_Generowanie_Dok As CheckBox
    Friend WithEvents RadioButton_OiS_Gen_ObrotyNarastajaco As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents CheckBox_EditOnGrid As CheckBox
    Friend WithEvents CheckBox_AutoSzukanie As CheckBox
    Public WithEvents Button_Odswiez As Button
    Public WithEvents Button_Edytuj_Konto As Button
    Friend WithEvents GroupBox4 As GroupBox
    Public WithEvents Button_Dodaj_Konto As Button
    Public WithEvents Button_DuplikujKonto As Button
    Public WithEvents Button_Dodaj_Brakujace_Konta As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents DGV_ZK_Nag As DataGridView
    Friend WithEvents Panel_PlanKont As Panel
    Friend WithEvents Panel_Dzienniki As Panel
    Friend WithEvents Panel_OiS As Panel
    Friend WithEvents Panel_ZK As Panel
    Public WithEvents Button_Dodaj_Brakujace_Waluty As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents CheckBox_Ten_Dziennik As CheckBox
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents CheckBox_Pokaz_Wszystkie_Dekrety As CheckBox
    Public WithEvents Button_ZK_Odswiez As Button
    Public WithEvents Button_ZK_FiltrujKasuj As Button
    Public WithEvents Button_ZK_Filtruj As Button
    Friend WithEvents TextBox_ZK_Szukaj As TextBox
End Class
