' Stand-in for the maker's library JK_Bibliotekax_4: the message box, the status window and the
' image helpers.
Public Module JK_Funkcje_Graficzne

    Public Enum _Tlo
        Standard
        Tlo_Standard = Standard
        _Bialy
        Biale = _Bialy
        Tlo_Biale = _Bialy
        Blad
        Błąd = Blad
        Czerwone
        Informacja
        Niebieskie = Informacja
        Ostrzezenie
        Pytanie
        Zielen_Glowna
        Zielone = Zielen_Glowna
    End Enum

    Public Enum _Ikona
        Brak
        Blad
        Błąd16 = Blad
        StopError_32 = Blad
        Zakaz = Blad
        Info
        Informacja = Info
        Database_48 = Info
        Ostrzezenie
        Ikona_Ostrzezenie = Ostrzezenie
        OstrzezenieCzerwone = Ostrzezenie
        Uwaga = Ostrzezenie
        Warning = Ostrzezenie
        Pytanie
        Question_48 = Pytanie
        Zapytanie = Pytanie
    End Enum

    ' Button icons; "Tak" has the value the message box returns for its first button.
    Public Enum _Button_Ikona
        Brak = 0
        Ikona_Brak = 0
        Button_Ikona_Brak_Ikony = 0
        OK = 1
        Button_Ikona_Ok = 1
        Ikona_OK = 1
        Tak = 1
        Nie = 21
        Anuluj = 22
    End Enum

    Public Function JK_Image_To_Byte_Array(Obraz As Image) As Byte()
        If Obraz Is Nothing Then Return New Byte() {}
        Try
            Using Strumien As New IO.MemoryStream
                Obraz.Save(Strumien, Imaging.ImageFormat.Png)
                Return Strumien.ToArray
            End Using
        Catch
            Return New Byte() {}
        End Try
    End Function

    ' Draws the second image over the first on a square canvas of the given size.
    Public Function JK_Polacz_Image(Obraz1 As Image, x1 As Integer, y1 As Integer, w1 As Integer, h1 As Integer, Obraz2 As Image, x2 As Integer, y2 As Integer, w2 As Integer, h2 As Integer, Rozmiar As Integer) As Image
        Dim Wynik As New Bitmap(Rozmiar, Rozmiar)
        Using g As Graphics = Graphics.FromImage(Wynik)
            If Obraz1 IsNot Nothing Then g.DrawImage(Obraz1, x1, y1, w1, h1)
            If Obraz2 IsNot Nothing Then g.DrawImage(Obraz2, x2, y2, w2, h2)
        End Using
        Return Wynik
    End Function

    ' Highlights a button while the mouse is over it, on every button of the form.
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave(Kontener As Control)
        For Each Kontrolka As Control In Kontener.Controls
            If TypeOf Kontrolka Is Button Then
                Dim Przycisk As Button = Kontrolka
                AddHandler Przycisk.MouseEnter, Sub() Przycisk.BackColor = Color.LightSteelBlue
                AddHandler Przycisk.MouseLeave, Sub() Przycisk.UseVisualStyleBackColor = True
            End If
            JK_Dodaj_Handler_MouseEnter_Leave(Kontrolka)
        Next
    End Sub

End Module

Public Module Module_Komunikat

    ' What the message box returns: the first button, the second, the third, or the window closed.
    Public Enum JK_Komunikat_DialogResult_Enum
        OK = 1
        Button0 = 1
        Button1 = 1
        Button_1_Clicked = 1
        Cancel = 2
        IDAbort = 3
        Button_3_Clicked = 3
        IDNo = 7
        Button_2_Clicked = 7
    End Enum

    ' A modal message box: the text ("|" breaks a line) and up to three buttons; a button with no
    ' caption but an icon is the usual OK.
    Public Function JK_Komunikat(Tlo As _Tlo, Ikona As _Ikona, Optional Tytul As String = "", Optional Tekst As String = "",
                                 Optional Przycisk1 As String = "", Optional Ikona1 As _Button_Ikona = _Button_Ikona.OK,
                                 Optional Przycisk2 As String = "", Optional Ikona2 As _Button_Ikona = _Button_Ikona.Brak,
                                 Optional Modalny As Boolean = True, Optional Szerokosc As Integer = -1,
                                 Optional Domyslny As DialogResult = DialogResult.OK, Optional Czas As Integer = -1,
                                 Optional Przycisk3 As String = "", Optional Ikona3 As _Button_Ikona = _Button_Ikona.Brak,
                                 Optional Wlasciciel As Object = Nothing) As JK_Komunikat_DialogResult_Enum
        Dim Okno As New Form With {.Name = "JK_Komunikat", .Text = If(Tytul = "", Application.ProductName, Tytul), .StartPosition = FormStartPosition.CenterScreen,
            .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .TopMost = True, .BackColor = Kolor_Tla(Tlo), .Padding = New Padding(12)}
        Dim Uklad As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True}
        Uklad.Controls.Add(New Label With {.Name = "Label_Tekst", .Text = Tekst.Replace("|", vbNewLine), .AutoSize = True, .MaximumSize = New Size(600, 0), .Font = New Font(Okno.Font.FontFamily, 10)})
        Dim Przyciski As New FlowLayoutPanel With {.AutoSize = True}
        Dim Opisy As String() = {Przycisk1, Przycisk2, Przycisk3}
        Dim Ikony As _Button_Ikona() = {Ikona1, Ikona2, Ikona3}
        Dim Wyniki As JK_Komunikat_DialogResult_Enum() = {JK_Komunikat_DialogResult_Enum.OK, JK_Komunikat_DialogResult_Enum.IDNo, JK_Komunikat_DialogResult_Enum.IDAbort}
        Dim Wynik As JK_Komunikat_DialogResult_Enum = JK_Komunikat_DialogResult_Enum.Cancel
        For i As Integer = 0 To 2
            Dim Opis As String = If(Opisy(i) <> "", Opisy(i), If(Ikony(i) <> _Button_Ikona.Brak OrElse (i = 0 AndAlso Opisy(1) = "" AndAlso Opisy(2) = ""), "OK", ""))
            If Opis = "" Then Continue For
            Dim Wartosc As JK_Komunikat_DialogResult_Enum = Wyniki(i)
            Dim Przycisk As New Button With {.Text = Opis, .AutoSize = True, .BackColor = SystemColors.Control}
            AddHandler Przycisk.Click, Sub()
                                           Wynik = Wartosc
                                           Okno.Close()
                                       End Sub
            Przyciski.Controls.Add(Przycisk)
        Next
        Uklad.Controls.Add(Przyciski)
        Okno.Controls.Add(Uklad)
        Okno.ShowDialog()
        Okno.Dispose()
        Return Wynik
    End Function

    Private Function Kolor_Tla(Tlo As _Tlo) As Color
        Select Case Tlo
            Case _Tlo.Blad, _Tlo.Czerwone : Return Color.MistyRose
            Case _Tlo.Informacja : Return Color.AliceBlue
            Case _Tlo.Ostrzezenie : Return Color.LightYellow
            Case _Tlo.Zielen_Glowna : Return Color.Honeydew
            Case _Tlo._Bialy : Return Color.White
            Case Else : Return SystemColors.Control
        End Select
    End Function

End Module

Public Module Module_Form_Status

    Friend Okno_Statusu As Form
    Friend Lista_Statusu As ListView

    ' Adds a line to the status window of a long operation; the tag at its start says its kind
    ' (#S section, #C error, #P skipped, #N note, #Z saved). Nowa starts a new operation.
    Public Sub Form_Status_Dodaj_Opis(Tekst As String, Optional Odswiez As Boolean = False, Optional Nazwa As String = "", Optional Nowa As Boolean = False, Optional Zamknij As Boolean = False)
        If Okno_Statusu Is Nothing OrElse Okno_Statusu.IsDisposed Then
            Okno_Statusu = New Form With {.Name = "Form_Status", .Text = "Status operacji", .Size = New Size(700, 400), .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterScreen}
            Lista_Statusu = New ListView With {.Name = "ListView_Status", .View = View.Details, .Dock = DockStyle.Fill, .HeaderStyle = ColumnHeaderStyle.None, .FullRowSelect = True}
            Lista_Statusu.Columns.Add("Opis", 1200)
            Okno_Statusu.Controls.Add(Lista_Statusu)
        End If
        ' a new operation starts after an empty line
        If Nowa AndAlso Lista_Statusu.Items.Count > 0 Then Lista_Statusu.Items.Add("")
        Lista_Statusu.Visible = True
        Dim Znacznik As String = If(Tekst.Length >= 2 AndAlso Tekst(0) = "#"c, Tekst.Substring(0, 2).ToUpper, "")
        Dim Pozycja As New ListViewItem(If(Znacznik = "", Tekst, Tekst.Substring(2))) With {.Tag = Znacznik}
        Select Case Znacznik
            Case "#S" : Pozycja.Font = New Font(Lista_Statusu.Font, FontStyle.Bold)
            Case "#C" : Pozycja.ForeColor = Color.Red
            Case "#P" : Pozycja.ForeColor = Color.DarkOrange
            Case "#N" : Pozycja.ForeColor = Color.Blue
            Case "#Z" : Pozycja.ForeColor = Color.Green
        End Select
        Lista_Statusu.Items.Add(Pozycja).EnsureVisible()
        If Not Okno_Statusu.Visible Then Okno_Statusu.Show()
        Okno_Statusu.Refresh()
    End Sub

    Public Sub Form_Status_Opis_Ukryj_Liste()
        If Lista_Statusu IsNot Nothing Then Lista_Statusu.Visible = False
    End Sub

End Module
