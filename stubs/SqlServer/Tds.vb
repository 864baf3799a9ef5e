' Stand-in for Microsoft SQL Server: the TDS 7.4 wire format (packets, tokens, types and values)
' as System.Data.SqlClient speaks it.
Imports System.IO
Imports System.Numerics
Imports System.Text

' A column of a result set, or of the client's bulk-load or parameter metadata.
Public Class Kolumna
    Public Nazwa As String
    Public Typ As Byte            ' TDS type code
    Public Dlugosc As Integer     ' declared length (bytes); &HFFFF = MAX (PLP)
    Public Precyzja As Byte
    Public Skala As Byte
    Public Identity As Boolean
    Public Nullable As Boolean = True
    Public Stala As Boolean       ' a fixed-length type: its values carry no length byte
End Class

Public Module Tds

    Public Const INTN As Byte = &H26, BITN As Byte = &H68, DECIMALN As Byte = &H6A, NUMERICN As Byte = &H6C, FLTN As Byte = &H6D
    Public Const DATETIMN As Byte = &H6F, DATEN As Byte = &H28, NVARCHAR As Byte = &HE7, BIGVARBIN As Byte = &HA5
    Public ReadOnly Kolacja As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Function Kolumna_Dla(Nazwa As String, Typ As Type, NazwaTypuPg As String, Wartosci As IEnumerable(Of Object)) As Kolumna
        Dim k As New Kolumna With {.Nazwa = Nazwa}
        Select Case Typ
            Case GetType(Integer) : k.Typ = INTN : k.Dlugosc = 4
            Case GetType(Long) : k.Typ = INTN : k.Dlugosc = 8
            Case GetType(Short), GetType(Byte) : k.Typ = INTN : k.Dlugosc = 2
            Case GetType(Boolean) : k.Typ = BITN : k.Dlugosc = 1
            Case GetType(Double), GetType(Single) : k.Typ = FLTN : k.Dlugosc = 8
            ' Without (p,s) in the PostgreSQL type name, precision is fixed at 38 and scale comes
            ' from the values' own scales, at most 10, or 2 if there are none. SQL Server reports
            ' each column's declared precision and scale.
            Case GetType(Decimal)
                k.Typ = DECIMALN : k.Dlugosc = 17 : k.Precyzja = 38
                Dim m = Text.RegularExpressions.Regex.Match(If(NazwaTypuPg, ""), "\((\d+),(\d+)\)")
                If m.Success Then
                    k.Precyzja = CByte(Math.Min(38, CInt(m.Groups(1).Value))) : k.Skala = CByte(m.Groups(2).Value)
                Else
                    k.Skala = CByte(Math.Min(10, Wartosci.OfType(Of Decimal).Select(Function(d) CInt((Decimal.GetBits(d)(3) >> 16) And &HFF)).DefaultIfEmpty(2).Max))
                End If
            Case GetType(DateTime), GetType(DateTimeOffset)
                ' DateTimeOffset goes out as datetime and loses its offset, where SQL Server has
                ' its own datetimeoffset type.
                If NazwaTypuPg = "date" Then k.Typ = DATEN : k.Dlugosc = 3 Else k.Typ = DATETIMN : k.Dlugosc = 8
            Case GetType(Byte())
                k.Typ = BIGVARBIN : k.Dlugosc = &HFFFF
            Case Else
                k.Typ = NVARCHAR
                ' The length is guessed from the values: MAX if any text is over 4000 characters,
                ' otherwise 8000. SQL Server reports the declared length instead.
                k.Dlugosc = If(Wartosci.Any(Function(w) w IsNot Nothing AndAlso Not TypeOf w Is DBNull AndAlso w.ToString.Length > 4000), &HFFFF, 8000)
        End Select
        Return k
    End Function

    ' Reads one client message (all packets up to end-of-message); Nothing at end of stream.
    Public Function Czytaj_Wiadomosc(Strumien As Stream, ByRef Typ As Byte, ByRef Status As Byte) As Byte()
        Dim Wynik As New MemoryStream
        Dim Pierwszy As Boolean = True
        Do
            Dim Naglowek As Byte() = Czytaj_Dokladnie(Strumien, 8)
            If Naglowek Is Nothing Then Return Nothing
            If Pierwszy Then Typ = Naglowek(0) : Status = Naglowek(1) : Pierwszy = False
            Dim Dlugosc As Integer = Naglowek(2) * 256 + Naglowek(3)
            Dim Dane As Byte() = Czytaj_Dokladnie(Strumien, Dlugosc - 8)
            If Dane Is Nothing Then Return Nothing
            Wynik.Write(Dane, 0, Dane.Length)
            If (Naglowek(1) And 1) <> 0 Then Exit Do
        Loop
        Return Wynik.ToArray
    End Function

    Private Function Czytaj_Dokladnie(Strumien As Stream, Ile As Integer) As Byte()
        Dim Bufor(Ile - 1) As Byte
        Dim Przeczytano As Integer = 0
        While Przeczytano < Ile
            Dim n As Integer = Strumien.Read(Bufor, Przeczytano, Ile - Przeczytano)
            If n <= 0 Then Return Nothing
            Przeczytano += n
        End While
        Return Bufor
    End Function

    ' Sends a message split into packets of the negotiated size.
    Public Sub Wyslij(Strumien As Stream, Typ As Byte, Dane As Byte(), Rozmiar_Pakietu As Integer)
        Dim Pozycja As Integer = 0
        Dim Numer As Byte = 1
        Do
            Dim Ile As Integer = Math.Min(Rozmiar_Pakietu - 8, Dane.Length - Pozycja)
            Dim Ostatni As Boolean = Pozycja + Ile >= Dane.Length
            Dim Pakiet(Ile + 7) As Byte
            Pakiet(0) = Typ : Pakiet(1) = If(Ostatni, CByte(1), CByte(0))
            Pakiet(2) = CByte((Ile + 8) >> 8) : Pakiet(3) = CByte((Ile + 8) And &HFF)
            ' Bytes 4 to 7 stay zero, so no session id is sent, while SQL Server puts the SPID in
            ' bytes 4 and 5 of each response packet.
            Pakiet(6) = Numer : Numer = CByte((Numer + 1) Mod 256)
            Array.Copy(Dane, Pozycja, Pakiet, 8, Ile)
            Strumien.Write(Pakiet, 0, Pakiet.Length)
            Pozycja += Ile
            If Ostatni Then Exit Do
        Loop
        Strumien.Flush()
    End Sub

End Module

' Builds the tokens of a server response.
Public Class Odpowiedz
    Public ReadOnly Bufor As New MemoryStream
    Private ReadOnly W As New BinaryWriter(Bufor, Encoding.Unicode)

    Public Sub Bajt(b As Byte)
        W.Write(b)
    End Sub
    Public Sub UShort16(v As Integer)
        W.Write(CUShort(v And &HFFFF))
    End Sub
    Public Sub Int32(v As Integer)
        W.Write(v)
    End Sub
    Public Sub Bajty(b As Byte())
        W.Write(b)
    End Sub

    Public Sub B_VarChar(s As String)
        W.Write(CByte(s.Length)) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub US_VarChar(s As String)
        UShort16(s.Length) : W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ' A token with a USHORT length prefix built by the given writer.
    Public Sub Z_Dlugoscia(Token As Byte, Tresc As Action(Of Odpowiedz))
        Dim Wewn As New Odpowiedz
        Tresc(Wewn)
        Bajt(Token) : UShort16(CInt(Wewn.Bufor.Length)) : Bajty(Wewn.Bufor.ToArray)
    End Sub

    Public Sub EnvChange(Typ As Byte, Nowa As String, Stara As String)
        Z_Dlugoscia(&HE3, Sub(o)
                              o.Bajt(Typ) : o.B_VarChar(Nowa) : o.B_VarChar(Stara)
                          End Sub)
    End Sub

    Public Sub EnvChange_Bajty(Typ As Byte, Nowa As Byte(), Stara As Byte())
        Z_Dlugoscia(&HE3, Sub(o)
                              o.Bajt(Typ) : o.Bajt(CByte(Nowa.Length)) : o.Bajty(Nowa) : o.Bajt(CByte(Stara.Length)) : o.Bajty(Stara)
                          End Sub)
    End Sub

    Public Sub Blad(Numer As Integer, Tekst As String, Optional Klasa As Byte = 16)
        Z_Dlugoscia(&HAA, Sub(o)
                              ' State and line are always 1, the procedure name is empty and the
                              ' text is cut to 4000 characters. SQL Server reports the real state,
                              ' procedure and line.
                              o.Int32(Numer) : o.Bajt(1) : o.Bajt(Klasa) : o.US_VarChar(Left(Tekst, 4000)) : o.B_VarChar("JK_SqlServer") : o.B_VarChar("") : o.Int32(1)
                          End Sub)
    End Sub

    ' DONE (&HFD), DONEPROC (&HFE) or DONEINPROC (&HFF).
    ' Polecenie: &HC1 SELECT, &HC3 INSERT, &HC4 DELETE, &HC5 UPDATE (SqlClient counts rows affected only for the last three).
    Public Sub Done(Token As Byte, Status As Integer, Optional Wiersze As Long = -1, Optional Polecenie As Integer = &HC1)
        Bajt(Token)
        UShort16(Status Or If(Wiersze >= 0, &H10, 0))
        UShort16(Polecenie)
        W.Write(CLng(Math.Max(Wiersze, 0)))
    End Sub

    Public Sub Metadane(Kolumny As IList(Of Kolumna))
        Bajt(&H81) : UShort16(Kolumny.Count)
        For Each k In Kolumny
            Int32(0)
            UShort16(If(k.Nullable, 1, 0) Or If(k.Identity, &H10, 0) Or &H8)
            Bajt(k.Typ)
            Select Case k.Typ
                Case INTN, BITN, FLTN, DATETIMN : Bajt(CByte(k.Dlugosc))
                ' Decimals always use the 17-byte form whatever the precision, where SQL Server
                ' uses 5, 9, 13 or 17 bytes depending on precision.
                Case DECIMALN : Bajt(17) : Bajt(k.Precyzja) : Bajt(k.Skala)
                Case DATEN
                ' Every NVARCHAR column gets the same fixed collation bytes, where SQL Server
                ' sends each column's own collation.
                Case NVARCHAR : UShort16(k.Dlugosc) : Bajty(Kolacja)
                Case BIGVARBIN : UShort16(k.Dlugosc)
            End Select
            B_VarChar(k.Nazwa)
        Next
    End Sub

    Public Sub Wiersz(Kolumny As IList(Of Kolumna), Wartosci As Object())
        Bajt(&HD1)
        For i As Integer = 0 To Kolumny.Count - 1
            Wartosc(Kolumny(i), Wartosci(i))
        Next
    End Sub

    Private Sub Wartosc(k As Kolumna, v As Object)
        Dim Pusta As Boolean = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case k.Typ
            Case INTN
                If Pusta Then Bajt(0) : Return
                Bajt(CByte(k.Dlugosc))
                Select Case k.Dlugosc
                    Case 2 : W.Write(Convert.ToInt16(v))
                    Case 4 : W.Write(Convert.ToInt32(v))
                    Case Else : W.Write(Convert.ToInt64(v))
                End Select
            Case BITN
                If Pusta Then Bajt(0) Else Bajt(1) : Bajt(If(Convert.ToBoolean(v), CByte(1), CByte(0)))
            Case FLTN
                If Pusta Then Bajt(0) Else Bajt(8) : W.Write(Convert.ToDouble(v))
            Case DECIMALN
                If Pusta Then Bajt(0) : Return
                Dim d As Decimal = Math.Round(Convert.ToDecimal(v), k.Skala, MidpointRounding.AwayFromZero)
                Dim Czesci As Integer() = Decimal.GetBits(d)
                Dim Mantysa As New BigInteger(New Byte() {}.Concat(BitConverter.GetBytes(Czesci(0))).Concat(BitConverter.GetBytes(Czesci(1))).Concat(BitConverter.GetBytes(Czesci(2))).Concat({CByte(0)}).ToArray)
                Mantysa *= BigInteger.Pow(10, k.Skala - ((Czesci(3) >> 16) And &HFF))
                Dim b As Byte() = Mantysa.ToByteArray
                Dim Pelne(15) As Byte
                Array.Copy(b, Pelne, Math.Min(16, b.Length))
                Bajt(17) : Bajt(If(d < 0, CByte(0), CByte(1))) : Bajty(Pelne)
            Case DATEN
                If Pusta Then Bajt(0) : Return
                Dim Dni As Integer = CInt((Data_Z(v).Date - New DateTime(1, 1, 1)).TotalDays)
                Bajt(3) : Bajt(CByte(Dni And &HFF)) : Bajt(CByte((Dni >> 8) And &HFF)) : Bajt(CByte((Dni >> 16) And &HFF))
            Case DATETIMN
                If Pusta Then Bajt(0) : Return
                Dim d As DateTime = Data_Z(v)
                Bajt(8) : Int32(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)) : W.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
            Case NVARCHAR, BIGVARBIN
                Dim Dane As Byte() = If(Pusta, Nothing, If(k.Typ = BIGVARBIN, CType(v, Byte()), Encoding.Unicode.GetBytes(Tekst_Z(v))))
                If k.Dlugosc = &HFFFF Then
                    If Dane Is Nothing Then W.Write(ULong.MaxValue) : Return
                    W.Write(CULng(Dane.Length))
                    If Dane.Length > 0 Then Int32(Dane.Length) : Bajty(Dane)
                    Int32(0)
                Else
                    If Dane Is Nothing Then UShort16(&HFFFF) Else UShort16(Dane.Length) : Bajty(Dane)
                End If
        End Select
    End Sub

    Private Shared Function Data_Z(v As Object) As DateTime
        If TypeOf v Is DateTimeOffset Then Return CType(v, DateTimeOffset).DateTime
        If TypeOf v Is DateOnly Then Return CType(v, DateOnly).ToDateTime(TimeOnly.MinValue)
        Return Convert.ToDateTime(v)
    End Function

    Private Shared Function Tekst_Z(v As Object) As String
        If TypeOf v Is Decimal Then Return CType(v, Decimal).ToString(Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function Dane() As Byte()
        W.Flush()
        Return Bufor.ToArray
    End Function
End Class

' Reads client data: LOGIN7, RPC parameters and bulk-load rows.
Public Class Czytnik
    Private ReadOnly Dane As Byte()
    Public Pozycja As Integer

    Public Sub New(Dane As Byte(), Optional Pozycja As Integer = 0)
        Me.Dane = Dane : Me.Pozycja = Pozycja
    End Sub

    Public ReadOnly Property Koniec As Boolean
        Get
            Return Pozycja >= Dane.Length
        End Get
    End Property

    Public Function Bajt() As Byte
        Pozycja += 1 : Return Dane(Pozycja - 1)
    End Function
    Public Function UShort16() As Integer
        Pozycja += 2 : Return BitConverter.ToUInt16(Dane, Pozycja - 2)
    End Function
    Public Function Int32() As Integer
        Pozycja += 4 : Return BitConverter.ToInt32(Dane, Pozycja - 4)
    End Function
    Public Function Int64() As Long
        Pozycja += 8 : Return BitConverter.ToInt64(Dane, Pozycja - 8)
    End Function
    Public Function Bajty(Ile As Integer) As Byte()
        Dim b(Ile - 1) As Byte
        Array.Copy(Dane, Pozycja, b, 0, Ile) : Pozycja += Ile
        Return b
    End Function
    Public Function Tekst(Znaki As Integer) As String
        Return Encoding.Unicode.GetString(Bajty(Znaki * 2))
    End Function
    Public Function B_VarChar() As String
        Return Tekst(Bajt())
    End Function

    ' Skips ALL_HEADERS and gives the transaction descriptor it holds (0 without one).
    Public Function Naglowki() As Long
        Dim Start As Integer = Pozycja
        Dim Razem As Integer = Int32()
        Dim Deskryptor As Long = 0
        While Pozycja < Start + Razem
            Dim Dl As Integer = Int32()
            Dim Typ As Integer = UShort16()
            If Typ = 2 Then Deskryptor = BitConverter.ToInt64(Dane, Pozycja)
            Pozycja += Dl - 6
        End While
        Return Deskryptor
    End Function

    Public Function Typ_Info() As Kolumna
        Dim k As New Kolumna With {.Typ = Bajt()}
        Select Case k.Typ
            Case &H30 : k.Dlugosc = 1 : k.Typ = INTN : k.Stala = True
            Case &H34 : k.Dlugosc = 2 : k.Typ = INTN : k.Stala = True
            Case &H38 : k.Dlugosc = 4 : k.Typ = INTN : k.Stala = True
            Case &H7F : k.Dlugosc = 8 : k.Typ = INTN : k.Stala = True
            Case &H32 : k.Dlugosc = 1 : k.Typ = BITN : k.Stala = True
            Case &H3E : k.Dlugosc = 8 : k.Typ = FLTN : k.Stala = True
            Case &H3B : k.Dlugosc = 4 : k.Typ = FLTN : k.Stala = True
            Case &H3D : k.Dlugosc = 8 : k.Typ = DATETIMN : k.Stala = True
            Case &H3A : k.Dlugosc = 4 : k.Typ = DATETIMN : k.Stala = True
            Case INTN, BITN, FLTN, DATETIMN, &H6E, &H24 : k.Dlugosc = Bajt()
            Case DECIMALN, NUMERICN : k.Dlugosc = Bajt() : k.Precyzja = Bajt() : k.Skala = Bajt() : k.Typ = DECIMALN
            Case DATEN
            Case &H29, &H2A, &H2B : k.Skala = Bajt()
            Case NVARCHAR, &HEF, &HA7, &HAF : k.Dlugosc = UShort16() : Bajty(5)
            Case BIGVARBIN, &HAD : k.Dlugosc = UShort16()
            Case &H63, &H23 : k.Dlugosc = Int32() : Bajty(5)
            Case &H22 : k.Dlugosc = Int32()
            ' Type codes not listed here, such as xml or table-valued parameters, throw, though
            ' SQL Server accepts them.
            Case Else : Throw New NotSupportedException("Typ TDS 0x" & k.Typ.ToString("X2") & " nie jest obsługiwany.")
        End Select
        Return k
    End Function

    Public Function Wartosc(k As Kolumna) As Object
        Select Case k.Typ
            Case INTN
                Dim Dl As Integer = If(k.Stala, k.Dlugosc, Bajt())
                Select Case Dl
                    Case 0 : Return DBNull.Value
                    Case 1 : Return CInt(Bajt())
                    Case 2 : Return CInt(BitConverter.ToInt16(Bajty(2), 0))
                    Case 4 : Return Int32()
                    Case Else : Return Int64()
                End Select
            Case BITN
                Return If(If(k.Stala, 1, Bajt()) = 0, DBNull.Value, CObj(Bajt() <> 0))
            Case FLTN
                Dim Dl As Integer = If(k.Stala, k.Dlugosc, Bajt())
                Return If(Dl = 0, DBNull.Value, If(Dl = 4, CObj(CDbl(BitConverter.ToSingle(Bajty(4), 0))), CObj(BitConverter.ToDouble(Bajty(8), 0))))
            Case &H6E
                Dim Dl As Integer = Bajt()
                If Dl = 0 Then Return DBNull.Value
                If Dl = 4 Then Return CDec(Int32()) / 10000D
                Dim Hi As Long = Int32(), Lo As Long = CUInt(Int32())
                Return CDec((Hi << 32) Or Lo) / 10000D
            Case DECIMALN
                Dim Dl As Integer = Bajt()
                If Dl = 0 Then Return DBNull.Value
                Dim Znak As Byte = Bajt()
                Dim Liczba As New BigInteger(Bajty(Dl - 1).Concat({CByte(0)}).ToArray)
                Dim d As Decimal = CDec(Liczba) / CDec(Math.Pow(10, k.Skala))
                Return If(Znak = 0, -d, d)
            Case DATEN
                If Bajt() = 0 Then Return DBNull.Value
                Dim b As Byte() = Bajty(3)
                Return New DateTime(1, 1, 1).AddDays(b(0) Or (b(1) << 8) Or (b(2) << 16))
            Case DATETIMN
                Dim Dl As Integer = If(k.Stala, k.Dlugosc, Bajt())
                If Dl = 0 Then Return DBNull.Value
                If Dl = 4 Then Return New DateTime(1900, 1, 1).AddDays(UShort16()).AddMinutes(UShort16())
                Return New DateTime(1900, 1, 1).AddDays(Int32()).AddMilliseconds(CUInt(Int32()) / 0.3)
            Case &H2A, &H29, &H2B
                Dim Dl As Integer = Bajt()
                If Dl = 0 Then Return DBNull.Value
                Dim b As Byte() = Bajty(Dl)
                Dim CzasDl As Integer = If(k.Skala <= 2, 3, If(k.Skala <= 4, 4, 5))
                Dim Czas As Long = 0
                For i As Integer = CzasDl - 1 To 0 Step -1
                    Czas = (Czas << 8) Or b(i)
                Next
                Dim Ticks As Long = Czas * CLng(Math.Pow(10, 7 - k.Skala))
                If k.Typ = &H29 Then Return TimeSpan.FromTicks(Ticks)
                ' For datetimeoffset (&H2B), the two offset bytes after the date are read but not
                ' used, so the stored UTC date and time come back as a plain DateTime.
                Dim Dni As Integer = b(CzasDl) Or (b(CzasDl + 1) << 8) Or (b(CzasDl + 2) << 16)
                Return New DateTime(1, 1, 1).AddDays(Dni).AddTicks(Ticks)
            Case &H24
                Dim Dl As Integer = Bajt()
                Return If(Dl = 0, DBNull.Value, CObj(New Guid(Bajty(16))))
            Case NVARCHAR, &HEF, &HA7, &HAF, BIGVARBIN, &HAD
                Dim b As Byte()
                If k.Dlugosc = &HFFFF Then
                    b = Plp()
                Else
                    Dim Dl As Integer = UShort16()
                    b = If(Dl = &HFFFF, Nothing, Bajty(Dl))
                End If
                If b Is Nothing Then Return DBNull.Value
                If k.Typ = BIGVARBIN OrElse k.Typ = &HAD Then Return b
                ' varchar and char are decoded with code page 1252 whatever collation the type
                ' info carried, where SQL Server uses that collation's code page.
                Return If(k.Typ = NVARCHAR OrElse k.Typ = &HEF, Encoding.Unicode.GetString(b), Encoding.GetEncoding(1252).GetString(b))
            Case &H63, &H23, &H22
                Dim Dl As Integer = Bajt()
                If Dl = 0 Then Return DBNull.Value
                Bajty(Dl) : Bajty(8)
                Dim b As Byte() = Bajty(Int32())
                Return If(k.Typ = &H22, CObj(b), If(k.Typ = &H63, Encoding.Unicode.GetString(b), Encoding.Latin1.GetString(b)))
        End Select
        Throw New NotSupportedException("Typ TDS 0x" & k.Typ.ToString("X2"))
    End Function

    ' A partially length-prefixed value; Nothing for NULL.
    Private Function Plp() As Byte()
        Dim Razem As Long = Int64()
        If Razem = -1 Then Return Nothing
        Dim Wynik As New MemoryStream
        Do
            Dim Kawalek As Integer = Int32()
            If Kawalek = 0 Then Exit Do
            Wynik.Write(Bajty(Kawalek), 0, Kawalek)
        Loop
        Return Wynik.ToArray
    End Function
End Class
