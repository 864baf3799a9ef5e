' Stand-in for the maker's library JK_Bibliotekax_4: program settings kept in the registry
' (HKEY_CURRENT_USER\Software\JK_Bibliotekax_4; Mono keeps it in a folder of the user).
Imports Microsoft.Win32

Public Module JK_Rejestry

    Public Const Klucz_Ustawien As String = "Software\JK_Bibliotekax_4"

    ' Reads a setting; an unset one gives the default registered with MyApp_Par_Dodatkowe.AddNew, else "".
    Public Function Rejestr_Odczytaj(Nazwa As String, Optional Pokaz_Blad As Boolean = False) As Object
        Using Klucz As RegistryKey = Registry.CurrentUser.OpenSubKey(Klucz_Ustawien)
            Dim Wartosc As Object = If(Klucz Is Nothing, Nothing, Klucz.GetValue(Nazwa))
            If Wartosc IsNot Nothing Then Return Wartosc
        End Using
        Dim Parametr As JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy = JK_Module1.MyApp_Par_Dodatkowe.Znajdz(Nazwa)
        Return If(Parametr Is Nothing, "", Parametr.Domyslna)
    End Function

    Public Sub Rejestr_Zapisz(Nazwa As String, Wartosc As Object, Optional Pokaz_Blad As Boolean = False)
        Using Klucz As RegistryKey = Registry.CurrentUser.CreateSubKey(Klucz_Ustawien)
            Klucz.SetValue(Nazwa, If(Wartosc, "").ToString)
        End Using
    End Sub

    ' Reads a setting and writes the given default first when it is not there yet.
    Public Function Rejestr_Odczytaj_DopiszJakNieMa(Nazwa As String, Domyslna As Object) As Object
        Using Klucz As RegistryKey = Registry.CurrentUser.OpenSubKey(Klucz_Ustawien)
            If Klucz IsNot Nothing AndAlso Klucz.GetValue(Nazwa) IsNot Nothing Then Return Klucz.GetValue(Nazwa)
        End Using
        Rejestr_Zapisz(Nazwa, Domyslna)
        Return Domyslna
    End Function

End Module
