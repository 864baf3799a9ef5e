' Stand-in for the maker's library JK_Bibliotekax_4: the connection to the company database and
' the SQL helpers the program runs its statements through.
Imports System.Data.SqlClient

Public Module Module_JK_Tabele

    Public Connection_Baza As New SqlConnection
    Public Tabela_WykonajPolecenie_Baza_Command As New SqlCommand
    Public _Serwer As String = ""
    Public _Serwer_User As String = ""
    Public _Serwer_Haslo As String = ""
    Public _Serwer_Integrated_Security As Boolean = False
    Public _Serwer_SQL_CommandTimeout As Integer = 120
    Public _Wspolpraca_Z_Optima As Boolean = False

    ' Connection string to the server (without a database) from the connection settings.
    Public Function Polaczenie_Serwer(Optional Baza As String = "master") As String
        Return "Data Source=" & _Serwer & ";Initial Catalog=" & Baza & ";" &
            If(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo) &
            ";Connection Timeout=" & _Serwer_SQL_CommandTimeout
    End Function

    ' Reads the connection settings (asking for the server when there is none), lists the companies
    ' in the form's picker and selects one, which opens Connection_Baza; form.Tag tells success.
    Public Sub Ustal_Connection(Forma As Form_Pusta, Optional Pokaz As Boolean = True, Optional Moduly As String = "", Optional Zapisz As Boolean = True)
        _Serwer = JK_Rejestry.Rejestr_Odczytaj("Serwer").ToString
        If _Serwer = "" Then
            _Serwer = InputBox("Serwer SQL (nazwa lub adres):", "Połączenie z serwerem").Trim
            If _Serwer = "" Then Forma.Tag = False : Return
            JK_Rejestry.Rejestr_Zapisz("Serwer", _Serwer)
            JK_Rejestry.Rejestr_Zapisz("Serwer_User", InputBox("Użytkownik SQL:", "Połączenie z serwerem"))
            JK_Rejestry.Rejestr_Zapisz("Serwer_Haslo", InputBox("Hasło użytkownika SQL:", "Połączenie z serwerem"))
        End If
        _Serwer_User = JK_Rejestry.Rejestr_Odczytaj("Serwer_User").ToString
        _Serwer_Haslo = JK_Rejestry.Rejestr_Odczytaj("Serwer_Haslo").ToString
        _Serwer_Integrated_Security = JK_Rejestry.Rejestr_Odczytaj("Serwer_Integrated_Security").ToString = "1"
        Dim Timeout As Integer
        If Integer.TryParse(JK_Rejestry.Rejestr_Odczytaj("Serwer_SQL_CommandTimeout").ToString, Timeout) AndAlso Timeout > 0 Then _Serwer_SQL_CommandTimeout = Timeout
        Try
            JK_Wielofirmowosc_Module.Wypelnij_Firmy(Forma)
            Forma.Tag = Forma.TSCB_Wielofirmowosc.Items.Count > 0
            If Forma.Tag = False Then Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Błąd, JK_Funkcje_Graficzne._Ikona.Blad, "", "|Brak baz firm na serwerze " & _Serwer & ".")
        Catch ex As Exception
            Forma.Tag = False
            Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Błąd, JK_Funkcje_Graficzne._Ikona.Blad, "", "|Brak połączenia z serwerem " & _Serwer & "!||" & ex.Message)
        End Try
    End Sub

    ' Statistics of the program's use are not kept here.
    Public Sub Tabeal_STAT()
    End Sub

    ' Messages for the user from the server are not kept here.
    Public Sub Tabeal_Komunikaty(Program As String)
    End Sub

    ' SELECT cols FROM table [WHERE ..] [ORDER BY ..] on the company database; an empty DataTable on failure.
    Public Function Tabela_Select(Kolumny As String, Tabela As String, Optional Warunek As String = "", Optional Sortowanie As String = "", Optional Bez_Komunikatu As Boolean = False, Optional Ile As Integer = 0) As DataTable
        Dim Wynik As New DataTable
        Dim Sql As String = "SELECT " & Kolumny & " FROM " & Tabela &
            If(Warunek.Trim = "", "", " WHERE " & Warunek) & If(Sortowanie.Trim = "", "", " ORDER BY " & Sortowanie)
        Try
            Using Adapter As New SqlDataAdapter(New SqlCommand(Sql, Connection_Baza) With {.CommandTimeout = _Serwer_SQL_CommandTimeout})
                Adapter.Fill(Wynik)
            End Using
        Catch ex As Exception
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd zapytania: " & Sql & " => ", ex)
        End Try
        Return Wynik
    End Function

    Public Sub Tabela_WykonajPolecenie(Polecenie As String, Optional Bez_Komunikatu As Boolean = False, Optional Ile As Integer = 0)
        Try
            Polecenie_Ustaw(Polecenie).ExecuteNonQuery()
        Catch ex As Exception
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd polecenia: " & Polecenie & " => ", ex)
        End Try
    End Sub

    Public Function Tabela_WykonajPolecenie_Scalar(Polecenie As String, Optional Bez_Komunikatu As Boolean = False, Optional Ile As Integer = 0) As Object
        Try
            Return Polecenie_Ustaw(Polecenie).ExecuteScalar()
        Catch ex As Exception
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd polecenia: " & Polecenie & " => ", ex)
            Return Nothing
        End Try
    End Function

    ' Runs the batch and gives its first result set.
    Public Function Tabela_WykonajPolecenie_ExecuteReader(Polecenie As String, Optional Bez_Komunikatu As Boolean = False, Optional Ile As Integer = 0) As DataTable
        Dim Wynik As New DataTable
        Try
            Using Czytnik As SqlDataReader = Polecenie_Ustaw(Polecenie).ExecuteReader()
                Wynik.Load(Czytnik)
            End Using
        Catch ex As Exception
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd polecenia: " & Polecenie & " => ", ex)
        End Try
        Return Wynik
    End Function

    Private Function Polecenie_Ustaw(Polecenie As String) As SqlCommand
        If Tabela_WykonajPolecenie_Baza_Command.Connection Is Nothing Then Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
        Tabela_WykonajPolecenie_Baza_Command.CommandText = Polecenie
        Return Tabela_WykonajPolecenie_Baza_Command
    End Function

End Module

Public Module JK_Wielofirmowosc_Module

    ' An item of the company picker: the company's name as text, its database as Value.
    Public Class Firma_Class
        Public Property Value As String
        Public Property Nazwa As String
        Public Overrides Function ToString() As String
            Return Nazwa
        End Function
    End Class

    ' Shows the company picker, filling it first when it is empty.
    Public Sub JK_OPT_Wielofirmowosc(Forma As Form_Pusta, Optional Pokaz As Boolean = True)
        If Forma.TSCB_Wielofirmowosc.Items.Count = 0 Then Wypelnij_Firmy(Forma)
        Forma.TSCB_Wielofirmowosc.Visible = Pokaz
    End Sub

    ' Lists the server's user databases and selects the last used one (or the first).
    Friend Sub Wypelnij_Firmy(Forma As Form_Pusta)
        Dim Bazy As New DataTable
        Using Polaczenie As New SqlConnection(Module_JK_Tabele.Polaczenie_Serwer())
            Using Adapter As New SqlDataAdapter("SELECT name FROM sys.databases WHERE database_id > 4 ORDER BY name", Polaczenie)
                Adapter.Fill(Bazy)
            End Using
        End Using
        Dim Picker As ToolStripComboBox = Forma.TSCB_Wielofirmowosc
        Picker.Items.Clear()
        For Each Wiersz As DataRow In Bazy.Rows
            Picker.Items.Add(New Firma_Class With {.Value = Wiersz(0).ToString, .Nazwa = Wiersz(0).ToString})
        Next
        If Picker.Items.Count = 0 Then Return
        RemoveHandler Picker.SelectedIndexChanged, AddressOf Zapamietaj_Firme
        AddHandler Picker.SelectedIndexChanged, AddressOf Zapamietaj_Firme
        Dim Ostatnia As String = JK_Rejestry.Rejestr_Odczytaj("Firma").ToString
        Dim Wybrana As Object = Picker.Items.Cast(Of Firma_Class).FirstOrDefault(Function(f) f.Value = Ostatnia)
        Picker.SelectedItem = If(Wybrana, Picker.Items(0))
    End Sub

    Private Sub Zapamietaj_Firme(sender As Object, e As EventArgs)
        Dim Firma As Firma_Class = TryCast(CType(sender, ToolStripComboBox).SelectedItem, Firma_Class)
        If Firma IsNot Nothing Then JK_Rejestry.Rejestr_Zapisz("Firma", Firma.Value)
    End Sub

End Module
