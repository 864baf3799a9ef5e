' Starts the program once for all tests as it starts itself: the application framework opens
' Form1 (its default instance, which the modules drive) on a UI thread of its own. Tests act on
' it through Invoke, and answer its modal dialogs from the test thread.
Imports System.Threading
Imports JK_Import_JPK_KR

Public Class Program_Fixture
    Implements IDisposable

    Public Sub New()
        Program.Uruchom()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.Zamknij()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class Program_Kolekcja
    Implements ICollectionFixture(Of Program_Fixture)
End Class

Public Module Program

    Public Forma As Form1
    ' the status the window showed when it had opened
    Public Status_Po_Starcie As String
    Private Watek As Thread
    Public ReadOnly Katalog_Danych As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dane")

    Public Sub Uruchom()
        If Forma IsNot Nothing Then Return
        ' a second company: the SQL Server stand-in creates it from the Optima schema at first login
        Using Druga As New SqlClient.SqlConnection("Data Source=" & JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Serwer").ToString & ";Initial Catalog=CDN_Firma2;user id=sa;password=jk")
            Druga.Open()
        End Using
        ' the program opens on the company used last; the tests start on the demo company
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Firma", "cdn_demo")
        Watek = New Thread(Sub() JK_Import_JPK_KR.My.MyProject.Application.Run(New String() {}))
        Watek.SetApartmentState(ApartmentState.STA)
        Watek.IsBackground = True
        Watek.Start()
        Dim Koniec As Date = Now.AddSeconds(120)
        While Forma Is Nothing AndAlso Now < Koniec
            Thread.Sleep(200)
            Forma = Application.OpenForms.OfType(Of Form1).FirstOrDefault(Function(f) f.Visible)
        End While
        If Forma Is Nothing Then Throw New TimeoutException("Form1 się nie otworzył.")
        ' Shown fills the grids and ends with this status
        While Na_UI(Function() Forma.TSL_Status.Text) <> "Dane wczytane." AndAlso Now < Koniec
            Thread.Sleep(200)
        End While
        Status_Po_Starcie = Na_UI(Function() Forma.TSL_Status.Text)
    End Sub

    ' Closes the main window, which ends the program's UI thread.
    Public Sub Zamknij()
        If Forma Is Nothing Then Return
        Bez_Czekania(Sub() Forma.Close())
        Watek.Join(TimeSpan.FromSeconds(30))
    End Sub

    Public Function Na_UI(Of T)(f As Func(Of T)) As T
        Return CType(Forma.Invoke(f), T)
    End Function

    Public Sub Na_UI(a As Action)
        Forma.Invoke(a)
    End Sub

    ' Runs an action on the UI thread without waiting; Wait() on the result waits for it to end.
    Public Function Bez_Czekania(a As Action) As Task
        Dim Wynik As New TaskCompletionSource(Of Boolean)
        Forma.BeginInvoke(Sub()
                              Try
                                  a()
                                  Wynik.SetResult(True)
                              Catch ex As Exception
                                  Wynik.SetException(ex)
                              End Try
                          End Sub)
        Return Wynik.Task
    End Function

    ' Clicks a button as the user does: its tab is brought to the front first (a hidden button takes no click).
    Public Sub Nacisnij(Przycisk As Control)
        Pokaz_Zakladke(Przycisk)
        CType(Przycisk, Object).PerformClick()
    End Sub

    ' Brings the tab that holds the control to the front.
    Public Sub Pokaz_Zakladke(Kontrolka As Control)
        Dim Rodzic As Control = Kontrolka.Parent
        While Rodzic IsNot Nothing AndAlso Not TypeOf Rodzic Is TabPage
            Rodzic = Rodzic.Parent
        End While
        If Rodzic IsNot Nothing Then CType(Rodzic.Parent, TabControl).SelectedTab = CType(Rodzic, TabPage)
    End Sub

    ' Clicks a button and answers the message boxes it shows with the given button captions, in order.
    Public Sub Kliknij(Przycisk As Control, ParamArray Odpowiedzi As String())
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Przycisk))
        For Each Odpowiedz In Odpowiedzi
            Odpowiedz_W_Oknie("JK_Komunikat", Odpowiedz, Zadanie)
        Next
        If Not Zadanie.Wait(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("Kliknięcie nie skończyło się.")
    End Sub

    ' The text of the message box that is open now (waits for one).
    Public Function Okno(Nazwa As String, Optional Zadanie As Task = Nothing) As Form
        Dim Koniec As Date = Now.AddSeconds(60)
        Do
            Dim f As Form = Na_UI(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Name = Nazwa AndAlso x.Visible))
            If f IsNot Nothing Then Return f
            If Zadanie IsNot Nothing AndAlso Zadanie.IsCompleted Then Throw New InvalidOperationException("Nie pokazano okna " & Nazwa)
            Thread.Sleep(100)
        Loop While Now < Koniec
        Throw New TimeoutException("Nie pokazano okna " & Nazwa)
    End Function

    Public Komunikaty As New List(Of String)

    Public Sub Odpowiedz_W_Oknie(Nazwa As String, Przycisk As String, Optional Zadanie As Task = Nothing)
        Dim f As Form = Okno(Nazwa, Zadanie)
        Na_UI(Sub()
                  Komunikaty.Add(String.Join(" ", Kontrolki(f).OfType(Of Label).Select(Function(l) l.Text)))
                  Dim b As Button = Kontrolki(f).OfType(Of Button).FirstOrDefault(Function(x) x.Text = Przycisk)
                  If b Is Nothing Then Throw New InvalidOperationException("Brak przycisku " & Przycisk & " w oknie: " & Komunikaty.Last)
                  b.PerformClick()
              End Sub)
    End Sub

    ' Picks a file in the program's open-file dialog (Mono's dialog); Nothing cancels it.
    Public Sub Wybierz_Plik(Sciezka As String, Optional Zadanie As Task = Nothing)
        Dim f As Form = Okno_Typu("DialogForm", Zadanie)
        Na_UI(Sub()
                  If Sciezka IsNot Nothing Then Kontrolki(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Sciezka
                  Kontrolki(f).OfType(Of Button).First(Function(b) b.Text = If(Sciezka Is Nothing, "Cancel", "Open")).PerformClick()
              End Sub)
    End Sub

    Public Function Okno_Typu(Typ As String, Zadanie As Task) As Form
        Dim Koniec As Date = Now.AddSeconds(60)
        Do
            Dim f As Form = Na_UI(Function() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.GetType.Name = Typ AndAlso x.Visible))
            If f IsNot Nothing Then Return f
            If Zadanie IsNot Nothing AndAlso Zadanie.IsCompleted Then Throw New InvalidOperationException("Nie pokazano okna " & Typ)
            Threading.Thread.Sleep(100)
        Loop While Now < Koniec
        Throw New TimeoutException("Nie pokazano okna " & Typ)
    End Function

    ' Loads a JPK_KR file as the user does: the question, the file dialog, and the question about
    ' currency sub-accounts when the file has accounts in several currencies.
    Public Sub Wczytaj_Plik(Plik As String, Optional Odpowiedz_Waluty As String = "Nie dodawaj")
        Dim Zadanie As Task = Bez_Czekania(Sub() Nacisnij(Forma.Button_Wczytaj))
        Odpowiedz_W_Oknie("JK_Komunikat", "Wczytaj", Zadanie)
        Wybierz_Plik(IO.Path.Combine(Katalog_Danych, Plik), Zadanie)
        Dim Koniec As Date = Now.AddSeconds(120)
        While Not Zadanie.IsCompleted AndAlso Now < Koniec
            If Na_UI(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Name = "JK_Komunikat" AndAlso x.Visible)) Then Odpowiedz_W_Oknie("JK_Komunikat", Odpowiedz_Waluty, Zadanie)
            Threading.Thread.Sleep(100)
        End While
        Zadanie.Wait()
    End Sub

    ' Sets the dictionary of the accounts and, in its item form, of their sub-accounts with the
    ' button, as the user does; the ticks are cleared after.
    Public Sub Ustaw_Slownik(Slownik As String, ParamArray Konta As String())
        Zaznacz(Forma.DGV_PlanKont, "Numer_konta", Konta)
        Na_UI(Sub() Forma.ComboBox_Slownik.Text = Slownik)
        Kliknij(Forma.Button_Slownik, "Tak")
    End Sub

    ' Sets or clears the settlement flag of the accounts and their analytics with the button,
    ' answering the question about the ticks.
    Public Sub Ustaw_Rozrachunkowe(Rozrachunkowe As Boolean, Odpowiedz As String, ParamArray Konta As String())
        Zaznacz(Forma.DGV_PlanKont, "Numer_konta", Konta)
        Na_UI(Sub()
                  Forma.CheckBox_Rozrachunkowe.Checked = Rozrachunkowe
                  Forma.CheckBox_Rozrachunkowe_Analityki.Checked = True
              End Sub)
        Kliknij(Forma.Button_Rozrachunkowe, Odpowiedz)
    End Sub

    ' Gives the journal a new symbol and name with the two buttons, answering the question about
    ' the ticks after each.
    Public Sub Zmien_Dziennik(Dziennik As String, Symbol As String, Nazwa As String, Odpowiedz_Symbol As String, Odpowiedz_Nazwa As String)
        Zaznacz(Forma.DGV_Dzienniki, "Symbol_dziennika", Dziennik)
        Na_UI(Sub()
                  Forma.TextBox_Dzienniki_SymbolDziennika.Text = Symbol
                  Forma.TextBox_Dzienniki_NazwaDziennika.Text = Nazwa
              End Sub)
        Kliknij(Forma.Button_Dzienniki_Symbol, Odpowiedz_Symbol)
        Kliknij(Forma.Button_Dzienniki_Nazwa, Odpowiedz_Nazwa)
    End Sub

    Public Function Kontrolki(Rodzic As Control) As IEnumerable(Of Control)
        Return Rodzic.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Kontrolki(c)))
    End Function

    ' Lines of the status window of the last operation.
    Public Function Status() As List(Of String)
        Return Na_UI(Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Name = "Form_Status").SelectMany(Function(f) Kontrolki(f).OfType(Of ListView).SelectMany(Function(l) l.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))).ToList)
    End Function

    ' Ticks the rows of a grid whose column holds one of the values, as the user does.
    Public Sub Zaznacz(Siatka As DataGridView, Kolumna As String, ParamArray Wartosci As String())
        Na_UI(Sub()
                  Pokaz_Zakladke(Siatka)
                  For Each w As DataGridViewRow In Siatka.Rows
                      If Wartosci.Contains(w.Cells(Kolumna).Value.ToString.Split({vbCrLf}, StringSplitOptions.None)(0)) Then w.Cells("Column_CheckBox").Value = True
                  Next
              End Sub)
    End Sub

    ' Selects the cell of the row whose column holds the value.
    Public Sub Wybierz(Siatka As DataGridView, Kolumna As String, Wartosc As String)
        Na_UI(Sub()
                  Pokaz_Zakladke(Siatka)
                  Dim w As DataGridViewRow = Siatka.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells(Kolumna).Value.ToString = Wartosc)
                  Siatka.CurrentCell = w.Cells(Kolumna)
              End Sub)
    End Sub

    Public Function Wiersze(Sql As String) As List(Of String)
        Return Zapytanie(Sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) v.ToString))).ToList
    End Function

    ' A query on the company database, through the program's own connection.
    Public Function Zapytanie(Sql As String) As DataTable
        Return Na_UI(Function() JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie_ExecuteReader(Sql))
    End Function

End Module
