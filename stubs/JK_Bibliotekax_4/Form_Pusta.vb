' Stand-in for the maker's library JK_Bibliotekax_4: the base form of every screen, with the
' company picker and options on the top strip and the status text and busy bar on the bottom one.
Public Class Form_Pusta
    Inherits Form

    Public SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top, .Visible = False}
    Public SS_Dolny As New StatusStrip With {.Dock = DockStyle.Bottom, .Visible = False}
    Public TSCB_Wielofirmowosc As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .AutoSize = False, .Width = 250}
    Public TSB_Opcje As New ToolStripButton With {.Text = "Opcje"}
    Public TSL_Status As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Public TS_ProgressBar As New ToolStripProgressBar With {.Style = ProgressBarStyle.Marquee, .Visible = False}
    ' The options editor: the parameters registered with MyApp_Par_Dodatkowe.AddNew.
    Public _Form_Opcje As New Panel With {.Visible = False, .BorderStyle = BorderStyle.FixedSingle, .AutoScroll = True, .Size = New Size(520, 330)}
    ' No licence can be had here, so every screen is the demo version.
    Public _Czy_Wersja_Demo As Boolean = True

    Public Sub New()
        SS_Gorny.Items.AddRange({New ToolStripLabel("Firma:"), TSCB_Wielofirmowosc, TSB_Opcje})
        SS_Dolny.Items.AddRange({TSL_Status, TS_ProgressBar})
        Controls.Add(_Form_Opcje)
        Controls.Add(SS_Gorny)
        Controls.Add(SS_Dolny)
        AddHandler TSB_Opcje.Click, Sub() Opcje_Pokaz(Not _Form_Opcje.Visible)
    End Sub

    ' Shows the options editor with one row per parameter, each edited as its type says.
    Public Sub Opcje_Pokaz(Pokaz As Boolean)
        _Form_Opcje.Controls.Clear()
        _Form_Opcje.Visible = Pokaz
        If Not Pokaz Then Return
        Dim y As Integer = 8
        For Each Parametr As JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy In JK_Module1.MyApp_Par_Dodatkowe.Lista
            _Form_Opcje.Controls.Add(New Label With {.Text = Parametr.Grupa & ": " & Parametr.Nazwa, .Location = New Point(8, y), .AutoSize = True})
            Dim Edytor As Control
            If Parametr.Typ = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckComboBox Then
                Dim Lista As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                Lista.Items.AddRange(Parametr.Wybory)
                Lista.SelectedItem = JK_Rejestry.Rejestr_Odczytaj(Parametr.Nazwa).ToString
                Edytor = Lista
            Else
                Edytor = New TextBox With {.Text = JK_Rejestry.Rejestr_Odczytaj(Parametr.Nazwa).ToString}
            End If
            Edytor.Name = Parametr.Nazwa
            Edytor.Location = New Point(8, y + 16)
            Edytor.Width = 470
            _Form_Opcje.Controls.Add(Edytor)
            y += 44
        Next
        Dim Zapisz As New Button With {.Text = "Zapisz", .Location = New Point(8, y), .AutoSize = True}
        AddHandler Zapisz.Click, Sub()
                                     For Each Edytor As Control In _Form_Opcje.Controls
                                         If TypeOf Edytor Is ComboBox OrElse TypeOf Edytor Is TextBox Then JK_Rejestry.Rejestr_Zapisz(Edytor.Name, Edytor.Text)
                                     Next
                                     Opcje_Pokaz(False)
                                 End Sub
        _Form_Opcje.Controls.Add(Zapisz)
        _Form_Opcje.BringToFront()
    End Sub

    ' Message 11 (WM_SETREDRAW) stops (wParam 0) or restarts the painting of a control; there is
    ' no user32 under Mono, so WinForms does it.
    Public Shared Function SendMessage(hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As Integer) As Integer
        Dim Kontrolka As Control = Control.FromHandle(hWnd)
        If Kontrolka Is Nothing OrElse wMsg <> Form_Pusta_Module.WM_SETREDRAW Then Return 0
        If wParam = 0 Then
            Kontrolka.SuspendLayout()
        Else
            Kontrolka.ResumeLayout()
            Kontrolka.Invalidate(True)
        End If
        Return 0
    End Function

End Class

Public Module Form_Pusta_Module

    Public Const WM_SETREDRAW As Integer = 11

    Public Sub TSL_Status_Ustaw_IkoneTekst(Forma As Form_Pusta, Ikona As Image, Tekst As String, Optional Odswiez As Boolean = False, Optional Do_Logu As Boolean = False)
        Forma.TSL_Status.Image = Ikona
        Forma.TSL_Status.Text = Tekst
        Forma.TSL_Status.Visible = True
    End Sub

End Module
