' Stand-in for the maker's library JK_Bibliotekax_4: small helpers (text, numbers, Esc key, log,
' CRC-32, memory).
Imports System.IO
Imports System.Text

Public Module Module_JK_Funkcje

    Private _Esc_Wcisniety As Boolean = False
    Private _Esc_Filtr As Esc_Filtr_Class = Nothing

    Public Function JK_Split(Tekst As String, Separator As String, Opcje As StringSplitOptions) As String()
        Return If(Tekst, "").Split({Separator}, Opcje)
    End Function

    Public Function JK_MAX(Liczba1 As Integer, Liczba2 As Integer) As Integer
        Return Math.Max(Liczba1, Liczba2)
    End Function

    ' Gives the second value where the first is Nothing or DBNull.
    Public Function JK_Null(Wartosc As Object, Zastepcza As Object) As Object
        Return If(Wartosc Is Nothing OrElse IsDBNull(Wartosc), Zastepcza, Wartosc)
    End Function

    ' A place for a breakpoint; does nothing.
    Public Sub oo()
    End Sub

    ' A place for a breakpoint; does nothing.
    Public Sub Przerwa()
    End Sub

    Public Function Application_StartupPath() As String
        Return System.Windows.Forms.Application.StartupPath
    End Function

    ' True when Esc was pressed in the program since the last call.
    Public Function Czy_Bylo_ESC(Optional Komunikat As String = "") As Boolean
        If _Esc_Filtr Is Nothing Then
            _Esc_Filtr = New Esc_Filtr_Class
            System.Windows.Forms.Application.AddMessageFilter(_Esc_Filtr)
        End If
        System.Windows.Forms.Application.DoEvents()
        Dim Bylo As Boolean = _Esc_Wcisniety
        _Esc_Wcisniety = False
        If Bylo AndAlso Komunikat <> "" Then Module_Form_Status.Form_Status_Dodaj_Opis("#P" & Komunikat)
        Return Bylo
    End Function

    Private Class Esc_Filtr_Class
        Implements IMessageFilter

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            ' WM_KEYDOWN with the Esc key
            If m.Msg = &H100 AndAlso m.WParam.ToInt32 = Keys.Escape Then _Esc_Wcisniety = True
            Return False
        End Function
    End Class

End Module

Public Module Module_LOG

    ' Appends a dated line to JK_LOG.txt in the folder the named setting gives (or the program's
    ' folder); never throws.
    Public Sub LOG_Zapisz_do_LOGu(Tekst As String, Optional Nazwa_Pliku As String = "", Optional Klucz_Folderu As String = "")
        Try
            Dim Folder As String = If(Klucz_Folderu = "", "", JK_Rejestry.Rejestr_Odczytaj(Klucz_Folderu).ToString)
            If Folder = "" Then Folder = System.Windows.Forms.Application.StartupPath
            Directory.CreateDirectory(Folder)
            File.AppendAllText(Path.Combine(Folder, If(Nazwa_Pliku = "", "JK_LOG.txt", Nazwa_Pliku)), Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & Tekst & Environment.NewLine)
        Catch
        End Try
    End Sub

End Module

Public Module JK_CRC32_Module

    Public Enum _Encoding_Enum
        UTF8
        ANSI_1250
    End Enum

    Private ReadOnly Tablica As UInteger() = Enumerable.Range(0, 256).Select(
        Function(n)
            Dim c As UInteger = CUInt(n)
            For k As Integer = 0 To 7
                c = If((c And 1UI) <> 0, &HEDB88320UI Xor (c >> 1), c >> 1)
            Next
            Return c
        End Function).ToArray

    ' Standard CRC-32 of the encoded text, as a signed Integer.
    Public Function JK_CRC32_Oddaj(Tekst As String, Kodowanie As _Encoding_Enum) As Integer
        Dim Bajty As Byte() = If(Kodowanie = _Encoding_Enum.UTF8, Encoding.UTF8, Encoding.GetEncoding(1250)).GetBytes(If(Tekst, ""))
        Dim Crc As UInteger = &HFFFFFFFFUI
        For Each b As Byte In Bajty
            Crc = Tablica(CInt((Crc Xor b) And &HFFUI)) Xor (Crc >> 8)
        Next
        Return BitConverter.ToInt32(BitConverter.GetBytes(Crc Xor &HFFFFFFFFUI), 0)
    End Function

End Module

Public Module JK_Reduktor_Pamieci

    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Module
