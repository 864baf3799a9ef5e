' Stand-in for the maker's library JK_Bibliotekax_4: the licence state. No licence can be had
' here, so the check answers "no licence": the program runs as its demo version.
Public Module Module_JK_Licencja

    ' Positions a limited demo licence allows; 0 means no such limit.
    Public _Licencja_Ile_Pozycji_DEMO_MAX As Integer = 0

End Module

Public Module JK_Komunikacja

    Private _Licencja_Ile_Pozycji_DEMO As Integer = 0

    ' True when the restricted version may go on.
    Public Function _Czy_Wersja_Ograniczona_Informacja_Powitalna(Optional Pokaz As Boolean = False) As Boolean
        Return True
    End Function

    ' True when the positions counted so far exceed the demo limit.
    Public Function _Czy_Wersja_Ograniczona_Przekroczona(Pokaz As Boolean, Forma As Form) As Boolean
        Dim Przekroczona As Boolean = Module_JK_Licencja._Licencja_Ile_Pozycji_DEMO_MAX > 0 AndAlso _Licencja_Ile_Pozycji_DEMO >= Module_JK_Licencja._Licencja_Ile_Pozycji_DEMO_MAX
        If Przekroczona AndAlso Pokaz Then Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Błąd, JK_Funkcje_Graficzne._Ikona.Info, "", "||Przekroczono limit pozycji wersji DEMO!")
        Return Przekroczona
    End Function

    Public Sub JK_Komunikacja_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO(Ile As Integer, Rodzaj As Integer)
        _Licencja_Ile_Pozycji_DEMO += Ile
    End Sub

End Module

Public Module JK_Module_Optima

    Public JK_CDN_Logowanie_OPT_Czy_Zalogowano As Boolean = False
    Public JK_OPT_Czy_Wymagany_Klucz_Partnerski As Boolean = True

    ' Logs the passed Optima application into the company selected in the picker with the operator
    ' from the settings and hands the Login back; False (after telling the user why) on failure.
    Public Function JK_CDN_Logowanie_OPT(Moduly As String, Firmy As ToolStripComboBox, Aplikacja As CDNBase.Application, ByRef Login As Object, Optional Pokaz As Boolean = False, Optional Forma As Object = Nothing, Optional Cicho As Boolean = False) As Boolean
        Try
            Dim Firma As JK_Wielofirmowosc_Module.Firma_Class = Firmy.SelectedItem
            Aplikacja.Polaczenie_SQL = Module_JK_Tabele.Polaczenie_Serwer(Firma.Value)
            Login = Aplikacja.Login(JK_Rejestry.Rejestr_Odczytaj("Operator Optimy").ToString, JK_Rejestry.Rejestr_Odczytaj("Hasło operatora Optimy").ToString, Firma.Value, Moduly)
            JK_CDN_Logowanie_OPT_Czy_Zalogowano = True
            Return True
        Catch ex As Exception
            JK_CDN_Logowanie_OPT_Czy_Zalogowano = False
            Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Błąd, JK_Funkcje_Graficzne._Ikona.Blad, "", "|Nie udało się zalogować do Optimy!||" & ex.Message)
            Return False
        End Try
    End Function

End Module
