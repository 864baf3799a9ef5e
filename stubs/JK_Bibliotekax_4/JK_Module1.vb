' Stand-in for the maker's library JK_Bibliotekax_4: the program's extra parameters and the
' central error reporting.
Public Module JK_Module1

    Public MyApp_Par_Dodatkowe As New JK_Struktury.MyApp_Par_Dodatkowe_Class
    Public _Bledy_Do_Logu As Boolean = False
    Public _Bledy_Do_Komunikatu As Boolean = False
    Public _Bledy_Do_Statusu As Boolean = False

    ' Reports an error through the log, a message box and the status window, as the flags say.
    Public Sub _Bledy_Obsluga_Komunikatow_Catch(Opis As String, ex As Exception, Optional Tlo As JK_Funkcje_Graficzne._Tlo = JK_Funkcje_Graficzne._Tlo.Standard, Optional Ikona As JK_Funkcje_Graficzne._Ikona = JK_Funkcje_Graficzne._Ikona.Blad)
        Dim Tekst As String = Opis & ex.Message
        If _Bledy_Do_Logu Then Module_LOG.LOG_Zapisz_do_LOGu(Tekst, "", "Ścieżka do plików LOG")
        If _Bledy_Do_Statusu Then Module_Form_Status.Form_Status_Dodaj_Opis(If(Tekst.StartsWith("#"), Tekst, "#C" & Tekst))
        If _Bledy_Do_Komunikatu Then Module_Komunikat.JK_Komunikat(Tlo, Ikona, "", "|" & If(Tekst.StartsWith("#"), Tekst.Substring(2), Tekst))
    End Sub

End Module
