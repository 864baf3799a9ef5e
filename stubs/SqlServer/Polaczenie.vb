' Stand-in for Microsoft SQL Server: one client connection. It answers PRELOGIN and LOGIN7, runs
' SQL batches, sp_executesql, transactions and bulk loads on the PostgreSQL database that stands
' for the SQL Server database named at login.
Imports System.IO
Imports System.Text
Imports Npgsql
Imports NpgsqlTypes

''' <summary>
''' Handles each TDS message in turn on one thread, so every request finishes before the next
''' message is read. Unlike SQL Server, the login's credentials are never checked. Only the subset
''' of T-SQL that the translator handles reaches PostgreSQL; statements it cannot translate are
''' answered as errors.
''' </summary>
Public Class Polaczenie

    Private ReadOnly Strumien As Stream
    Private Rozmiar_Pakietu As Integer = 4096
    Private Baza As String = "master"
    Private Pg As NpgsqlConnection
    Private Tx As NpgsqlTransaction
    Private Deskryptor As Long = 0
    Private FmtOnly As Boolean = False
    Private Bulk_Tabela As String = Nothing
    Private Bulk_Keep_Nulls As Boolean = False
    Private Shared Licznik_Transakcji As Long = 0

    Public Sub New(Strumien As Stream)
        Me.Strumien = Strumien
    End Sub

    Public Sub Obsluguj()
        Try
            Do
                Dim Typ As Byte, Status As Byte
                Dim Dane As Byte() = Czytaj_Wiadomosc(Strumien, Typ, Status)
                If Dane Is Nothing Then Exit Do
                If (Status And &H8) <> 0 Then Resetuj()
                Dim o As New Odpowiedz
                Select Case Typ
                    Case &H12 : Prelogin(o)
                    Case &H10 : Login(Dane, o)
                    Case &H1 : Wsad(Dane, o)
                    Case &H3 : Rpc(Dane, o)
                    Case &HE : Transakcja(Dane, o)
                    Case &H7 : Bulk(Dane, o)
                    ' Attention is acknowledged at once. Each request runs to its end before the
                    ' next message is read, so there is nothing left to cancel, whereas SQL Server
                    ' stops the request that is running.
                    Case &H6 : o.Done(&HFD, &H20)
                    Case Else : o.Blad(50000, "Nieobsługiwany typ pakietu TDS " & Typ) : o.Done(&HFD, 2)
                End Select
                Wyslij(Strumien, 4, o.Dane, Rozmiar_Pakietu)
            Loop
        Catch ex As IOException
        Finally
            Try
                Pg?.Dispose()
                Strumien.Dispose()
            Catch
            End Try
        End Try
    End Sub

    Private Sub Resetuj()
        Try
            If Tx IsNot Nothing Then Tx.Rollback() : Tx = Nothing
            If Pg IsNot Nothing Then Uruchom("DISCARD TEMP")
        Catch ex As Exception
            Console.Error.WriteLine("reset: " & ex.Message)
        End Try
        FmtOnly = False
    End Sub

    Private Sub Prelogin(o As Odpowiedz)
        ' options: VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim Dlugosci As Integer() = {6, 1, 1, 4, 1}
        Dim Offset As Integer = 5 * 5 + 1
        For i As Integer = 0 To 4
            o.Bajt(CByte(i)) : o.Bajt(CByte(Offset >> 8)) : o.Bajt(CByte(Offset And &HFF)) : o.Bajt(0) : o.Bajt(CByte(Dlugosci(i)))
            Offset += Dlugosci(i)
        Next
        o.Bajt(&HFF)
        o.Bajty({15, 0, 7, 208, 0, 0}) : o.Bajt(2) : o.Bajt(0) : o.Bajty({0, 0, 0, 0}) : o.Bajt(0)
    End Sub

    Private Sub Login(Dane As Byte(), o As Odpowiedz)
        Dim c As New Czytnik(Dane)
        Rozmiar_Pakietu = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(Dane, 8)))
        Dim Rozszerzenia As Boolean = (Dane(27) And &H10) <> 0
        Dim Ofs As Integer = BitConverter.ToUInt16(Dane, 68), Dl As Integer = BitConverter.ToUInt16(Dane, 70)
        Dim Nazwa As String = Encoding.Unicode.GetString(Dane, Ofs, Dl * 2)
        If Nazwa = "" Then Nazwa = "master"
        Try
            Pg = Serwer.Otworz(Nazwa)
            Baza = Nazwa
        Catch ex As Exception
            o.Blad(4060, "Cannot open database """ & Nazwa & """ requested by the login. " & ex.Message, 11)
            o.Done(&HFD, 2)
            Return
        End Try
        o.EnvChange(1, Baza, "master")
        o.EnvChange_Bajty(7, Kolacja, {})
        o.EnvChange(2, "us_english", "")
        o.Z_Dlugoscia(&HAD, Sub(x)
                                x.Bajt(1) : x.Bajty({&H74, 0, 0, 4}) : x.B_VarChar("Microsoft SQL Server") : x.Bajty({15, 0, 7, 208})
                            End Sub)
        o.EnvChange(4, Rozmiar_Pakietu.ToString, "4096")
        If Rozszerzenia Then o.Bajt(&HAE) : o.Bajt(&HFF)
        o.Done(&HFD, 0)
    End Sub

    Private Sub Wsad(Dane As Byte(), o As Odpowiedz)
        Dim c As New Czytnik(Dane)
        c.Naglowki()
        Dim Sql As String = Encoding.Unicode.GetString(Dane, c.Pozycja, Dane.Length - c.Pozycja)
        Wykonaj_Wsad(Sql, Nothing, o, &HFD)
    End Sub

    ' Runs every statement of a batch; each gives its result set and a DONE token.
    Private Sub Wykonaj_Wsad(Sql As String, Parametry As List(Of NpgsqlParameter), o As Odpowiedz, Token_Done As Byte)
        Dim Instrukcje As List(Of List(Of Token))
        Try
            Instrukcje = Podziel(Tokeny(Sql))
        Catch ex As Exception
            o.Blad(102, ex.Message) : o.Done(Token_Done, 2) : Return
        End Try
        If Instrukcje.Count = 0 Then o.Done(Token_Done, 0) : Return
        For i As Integer = 0 To Instrukcje.Count - 1
            Dim Wiecej As Integer = If(i < Instrukcje.Count - 1 OrElse Token_Done <> &HFD, 1, 0)
            Dim Punkt As Boolean = Tx IsNot Nothing
            Try
                If Punkt Then Uruchom("SAVEPOINT jk_instrukcja")
                Instrukcja(Instrukcje(i), Parametry, o, Token_Done, Wiecej)
                If Punkt Then Uruchom("RELEASE SAVEPOINT jk_instrukcja")
            Catch ex As Exception
                If Punkt Then
                    Try
                        Uruchom("ROLLBACK TO SAVEPOINT jk_instrukcja")
                    Catch
                    End Try
                End If
                Dim Tekst As String = If(TypeOf ex Is PostgresException, CType(ex, PostgresException).MessageText, ex.Message)
                Console.Error.WriteLine("błąd: " & Tekst & " <= " & Tlumacz.Tekst(Instrukcje(i)))
                ' Every failing statement is reported as error 50000 with the PostgreSQL message
                ' text, unlike SQL Server, which sends the error's own number.
                o.Blad(50000, Tekst)
                o.Done(Token_Done, 2 Or Wiecej)
            End Try
        Next
    End Sub

    Private Sub Instrukcja(t As List(Of Token), Parametry As List(Of NpgsqlParameter), o As Odpowiedz, Token_Done As Byte, Wiecej As Integer)
        ' @@TRANCOUNT
        For Each x In t.Where(Function(y) y.R = Rodzaj.Systemowa)
            If Not String.Equals(x.T, "@@TRANCOUNT", StringComparison.OrdinalIgnoreCase) Then Throw New NieprzetlumaczalneException(x.T)
            ' @@TRANCOUNT is only ever 0 or 1 here, while SQL Server counts nested BEGIN
            ' TRANSACTION levels. Any other @@ variable is refused, though SQL Server supports
            ' many of them.
            x.R = Rodzaj.Liczba : x.T = If(Tx Is Nothing, "0", "1")
        Next
        If t(0).Jest("SET") Then
            ' SET options other than FMTONLY are accepted and ignored, whereas SQL Server applies
            ' them to the session.
            If t.Count > 2 AndAlso t(1).Jest("FMTONLY") Then FmtOnly = t(2).Jest("ON")
            o.Done(Token_Done, Wiecej)
            Return
        End If
        If t(0).Jest("EXEC", "EXECUTE") Then
            Dim Nazwa = t.FirstOrDefault(Function(x) x.R = Rodzaj.Slowo AndAlso x.T.StartsWith("sp_", StringComparison.OrdinalIgnoreCase))
            ' EXEC runs only the two collation procedures, while SQL Server runs any stored
            ' procedure.
            If Nazwa Is Nothing OrElse Not Nazwa.Jest("sp_tablecollations_100", "sp_tablecollations_90") Then Throw New NieprzetlumaczalneException(Tlumacz.Tekst(t))
            Kolacje(t.Last(Function(x) x.R = Rodzaj.Tekst).T.TrimStart("."c), o, Token_Done, Wiecej)
            Return
        End If
        If t.Count > 1 AndAlso t(0).Jest("INSERT") AndAlso t(1).Jest("BULK") Then
            Bulk_Tabela = Tlumacz.Tekst(t.Skip(2).TakeWhile(Function(x) Not x.Jest("(")))
            Bulk_Keep_Nulls = t.Any(Function(x) x.Jest("KEEP_NULLS"))
            o.Done(Token_Done, Wiecej)
            Return
        End If
        If t(0).Jest("IF") Then
            ' IF <condition> <statement>
            Dim Start As Integer = t.FindIndex(1, Function(x) x.R = Rodzaj.Slowo AndAlso x.Jest("CREATE", "DROP", "INSERT", "UPDATE", "DELETE", "EXEC", "ALTER", "TRUNCATE"))
            ' Only IF followed by a condition and one statement is handled. ELSE is not treated as
            ' a branch and BEGIN...END blocks are not recognised, though SQL Server allows both.
            If Start < 0 Then Throw New NieprzetlumaczalneException("IF bez instrukcji")
            Dim Warunek As List(Of Token) = t.GetRange(1, Start - 1)
            For i As Integer = 0 To Warunek.Count - 1
                If Warunek(i).Jest("OBJECT_ID") Then Warunek(i).T = "jk_object_id"
            Next
            Dim Spelniony As Object = Skalar("SELECT CASE WHEN " & Tlumacz.Przetlumacz(Warunek) & " THEN 1 ELSE 0 END")
            If CInt(Spelniony) = 1 Then
                Instrukcja(t.GetRange(Start, t.Count - Start), Parametry, o, Token_Done, Wiecej)
            Else
                o.Done(Token_Done, Wiecej)
            End If
            Return
        End If
        If t.Count > 2 AndAlso t(0).Jest("CREATE") AndAlso t(1).Jest("FUNCTION") Then
            Serwer.Utworz_Funkcje(Pg, t)
            o.Done(Token_Done, Wiecej)
            Return
        End If
        Dim Pisownia As Dictionary(Of String, String) = Serwer.Pisownia(Pg, Baza, t)
        ' with FMTONLY ON (SqlBulkCopy asks so for its target table) identity columns are marked
        Dim Tozsamosc As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim Z As Integer = t.FindIndex(Function(x) x.Jest("FROM"))
        If FmtOnly AndAlso Z > 0 Then
            Using Polecenie As New NpgsqlCommand("SELECT attname::text FROM pg_attribute WHERE attrelid = to_regclass(@t) AND attidentity <> ''", Pg, Tx)
                Polecenie.Parameters.AddWithValue("t", Przetlumacz(t.Skip(Z + 1).TakeWhile(Function(x) Not x.Jest("WHERE", "SET")).ToList).Replace(" ", "").ToLowerInvariant)
                Using c = Polecenie.ExecuteReader()
                    While c.Read() : Tozsamosc.Add(c.GetString(0)) : End While
                End Using
            End Using
        End If
        Dorzuc_Porzadek_Klucza(t)
        Dim Sql As String = Przetlumacz(t)
        Using Polecenie As New NpgsqlCommand(Sql, Pg, Tx)
            If Parametry IsNot Nothing Then
                For Each p In Parametry.Where(Function(x) Sql.IndexOf(x.ParameterName, StringComparison.OrdinalIgnoreCase) >= 0)
                    Polecenie.Parameters.Add(p.Clone)
                Next
            End If
            Using Czytnik As NpgsqlDataReader = Polecenie.ExecuteReader(If(FmtOnly, CommandBehavior.SchemaOnly, CommandBehavior.Default))
                If Czytnik.FieldCount = 0 Then
                    Dim Dml As Token = Na_Glebokosci_0(t).FirstOrDefault(Function(x) x.Jest("INSERT", "DELETE", "UPDATE"))
                    Dim Kod As Integer = If(Dml Is Nothing, &HC1, If(Dml.Jest("INSERT"), &HC3, If(Dml.Jest("DELETE"), &HC4, &HC5)))
                    o.Done(Token_Done, Wiecej, If(Czytnik.RecordsAffected >= 0 AndAlso Dml IsNot Nothing, Czytnik.RecordsAffected, -1), Kod)
                Else
                    Wynik(Czytnik, Pisownia, Tozsamosc, o, Token_Done, Wiecej)
                End If
            End Using
        End Using
        If t(0).Jest("CREATE") AndAlso t.Count > 1 AndAlso t(1).Jest("TABLE") Then Serwer.Zapisz_Pisownie(Pg, Baza, t)
    End Sub

    ' SQL Server reads a table with a clustered primary key in key order, and the program relies on
    ' it (rows of a grid keep their places after an update); a SELECT from one such table without
    ' ORDER BY gets ORDER BY its key.
    Private Sub Dorzuc_Porzadek_Klucza(t As List(Of Token))
        Dim Zewn As List(Of Token) = Na_Glebokosci_0(t)
        If Not t(0).Jest("SELECT") OrElse Zewn.Any(Function(x) x.Jest("ORDER", "GROUP", "UNION", "DISTINCT", "TOP", "JOIN", "INTO")) OrElse t.Any(Function(x) x.Jest("COUNT", "SUM", "MAX", "MIN", "AVG")) Then Return
        Dim z As Integer = Zewn.FindIndex(Function(x) x.Jest("FROM"))
        If z < 0 Then Return
        Dim Tabela As List(Of Token) = Zewn.Skip(z + 1).TakeWhile(Function(x) Not x.Jest("WHERE")).ToList
        If Tabela.Any(Function(x) x.Jest(",", "(")) OrElse Tabela.Count = 0 OrElse Tabela.Count > 4 Then Return
        Using Polecenie As New NpgsqlCommand("SELECT a.attname::text FROM pg_index i JOIN pg_attribute a ON a.attrelid = i.indrelid AND a.attnum = i.indkey[0] WHERE i.indisprimary AND i.indrelid = to_regclass(@t)", Pg, Tx)
            Polecenie.Parameters.AddWithValue("t", Przetlumacz(Tabela.Take(If(Tabela.Count >= 3 AndAlso Tabela(1).Jest("."), 3, 1)).ToList).Replace(" ", "").ToLowerInvariant)
            Dim Klucz As Object = Polecenie.ExecuteScalar()
            If Klucz IsNot Nothing Then t.AddRange({New Token(Rodzaj.Slowo, "ORDER"), New Token(Rodzaj.Slowo, "BY"), New Token(Rodzaj.Slowo, CStr(Klucz))})
        End Using
    End Sub

    ' Sends a result set: metadata with the query's spelling of names, then the rows.
    Private Sub Wynik(Czytnik As NpgsqlDataReader, Pisownia As Dictionary(Of String, String), Tozsamosc As HashSet(Of String), o As Odpowiedz, Token_Done As Byte, Wiecej As Integer)
        Dim Wiersze As New List(Of Object())
        While Czytnik.Read()
            Dim w(Czytnik.FieldCount - 1) As Object
            Czytnik.GetValues(w)
            Wiersze.Add(w)
        End While
        Dim Kolumny As New List(Of Kolumna)
        For i As Integer = 0 To Czytnik.FieldCount - 1
            Dim n As Integer = i
            Dim Nazwa As String = Czytnik.GetName(i)
            If Nazwa = "?column?" Then Nazwa = ""
            Dim Pisana As String = Nothing
            Dim Tozsama As Boolean = Tozsamosc.Contains(Nazwa)
            If Pisownia.TryGetValue(Nazwa, Pisana) Then Nazwa = Pisana
            Dim k As Kolumna = Kolumna_Dla(Nazwa, Czytnik.GetFieldType(i), Czytnik.GetDataTypeName(i), Wiersze.Select(Function(w) w(n)))
            k.Identity = Tozsama
            Kolumny.Add(k)
        Next
        o.Metadane(Kolumny)
        For Each w In Wiersze
            o.Wiersz(Kolumny, w)
        Next
        o.Done(Token_Done, Wiecej, Wiersze.Count)
    End Sub

    ' The answer to sp_tablecollations_100: one row per column of the table, no collation names.
    Private Sub Kolacje(Tabela As String, o As Odpowiedz, Token_Done As Byte, Wiecej As Integer)
        Dim Kolumny As New List(Of Kolumna) From {
            New Kolumna With {.Nazwa = "colid", .Typ = INTN, .Dlugosc = 4},
            New Kolumna With {.Nazwa = "name", .Typ = NVARCHAR, .Dlugosc = 256},
            New Kolumna With {.Nazwa = "tds_collation", .Typ = BIGVARBIN, .Dlugosc = 5},
            New Kolumna With {.Nazwa = "collation", .Typ = NVARCHAR, .Dlugosc = 256}}
        Dim Nazwy As New List(Of String)
        Using Polecenie As New NpgsqlCommand("SELECT * FROM " & Przetlumacz(Tokeny(Tabela)), Pg, Tx)
            Using Czytnik = Polecenie.ExecuteReader(CommandBehavior.SchemaOnly)
                For i As Integer = 0 To Czytnik.FieldCount - 1
                    Nazwy.Add(Czytnik.GetName(i))
                Next
            End Using
        End Using
        o.Metadane(Kolumny)
        For i As Integer = 0 To Nazwy.Count - 1
            o.Wiersz(Kolumny, {CObj(i + 1), Nazwy(i), DBNull.Value, DBNull.Value})
        Next
        o.Done(Token_Done, Wiecej, Nazwy.Count)
    End Sub

    Private Sub Rpc(Dane As Byte(), o As Odpowiedz)
        Dim c As New Czytnik(Dane)
        c.Naglowki()
        Dim DlNazwy As Integer = c.UShort16()
        ' A procedure sent by number other than 10 becomes "?" and is refused, as is any named
        ' procedure except sp_executesql. SQL Server also runs sp_prepare, sp_execute and the
        ' other numbered procedures, and any stored procedure by name.
        Dim Procedura As String = If(DlNazwy = &HFFFF, If(c.UShort16() = 10, "sp_executesql", "?"), c.Tekst(DlNazwy))
        c.UShort16()
        Dim Wartosci As New List(Of (Nazwa As String, Wartosc As Object))
        While Not c.Koniec
            Dim Nazwa As String = c.B_VarChar()
            c.Bajt()
            Dim Typ As Kolumna = c.Typ_Info()
            Wartosci.Add((Nazwa, c.Wartosc(Typ)))
        End While
        If Not String.Equals(Procedura, "sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            o.Blad(2812, "Could not find stored procedure '" & Procedura & "'.") : o.Done(&HFD, 2) : Return
        End If
        Dim Parametry As New List(Of NpgsqlParameter)
        For Each p In Wartosci.Skip(2)
            Dim np As New NpgsqlParameter(p.Nazwa, p.Wartosc)
            If TypeOf p.Wartosc Is String OrElse TypeOf p.Wartosc Is DBNull Then np.NpgsqlDbType = NpgsqlDbType.Unknown
            Parametry.Add(np)
        Next
        Wykonaj_Wsad(CStr(Wartosci(0).Wartosc), Parametry, o, &HFF)
        o.Bajt(&H79) : o.Int32(0)
        o.Done(&HFE, 0)
    End Sub

    Private Sub Transakcja(Dane As Byte(), o As Odpowiedz)
        Dim c As New Czytnik(Dane)
        c.Naglowki()
        Dim Rodzaj_ As Integer = c.UShort16()
        Try
            ' Requests other than begin (5), commit (7) and rollback (8), such as savepoints, get
            ' a plain DONE with no effect. A second begin while a transaction is open ends in
            ' error 3902 instead of nesting as it would in SQL Server.
            Select Case Rodzaj_
                Case 5
                    Tx = Pg.BeginTransaction()
                    Deskryptor = Threading.Interlocked.Increment(Licznik_Transakcji)
                    o.EnvChange_Bajty(8, BitConverter.GetBytes(Deskryptor), {})
                Case 7, 8
                    If Tx IsNot Nothing Then
                        If Rodzaj_ = 7 Then Tx.Commit() Else Tx.Rollback()
                        Tx = Nothing
                    End If
                    o.EnvChange_Bajty(CByte(If(Rodzaj_ = 7, 9, 10)), {}, BitConverter.GetBytes(Deskryptor))
            End Select
            o.Done(&HFD, 0)
        Catch ex As Exception
            o.Blad(3902, ex.Message) : o.Done(&HFD, 2)
        End Try
    End Sub

    ' Rows of a bulk load after "insert bulk": the client's column metadata, ROW tokens, DONE.
    Private Sub Bulk(Dane As Byte(), o As Odpowiedz)
        Dim c As New Czytnik(Dane)
        Dim Wiersze As New List(Of Object())
        Dim Kolumny As New List(Of Kolumna)
        Try
            While Not c.Koniec
                Dim Token As Byte = c.Bajt()
                If Token = &H81 Then
                    Dim Ile As Integer = c.UShort16()
                    For i As Integer = 1 To Ile
                        c.Int32() : c.UShort16()
                        Dim k As Kolumna = c.Typ_Info()
                        If k.Typ = &H63 OrElse k.Typ = &H23 OrElse k.Typ = &H22 Then c.Tekst(c.UShort16())
                        k.Nazwa = c.B_VarChar()
                        Kolumny.Add(k)
                    Next
                ElseIf Token = &HD1 Then
                    Wiersze.Add(Kolumny.Select(Function(k) c.Wartosc(k)).ToArray)
                ElseIf Token = &HFD Then
                    Exit While
                Else
                    Throw New NotSupportedException("token 0x" & Token.ToString("X2") & " w danych bulk")
                End If
            End While
            Dim Nazwy As String = String.Join(", ", Kolumny.Select(Function(k) """" & k.Nazwa.ToLowerInvariant & """"))
            For Paczka As Integer = 0 To Wiersze.Count - 1 Step 500
                Using Polecenie As New NpgsqlCommand With {.Connection = Pg, .Transaction = Tx}
                    Dim Wartosci As New List(Of String)
                    For w As Integer = Paczka To Math.Min(Wiersze.Count, Paczka + 500) - 1
                        Dim Pola As New List(Of String)
                        For k As Integer = 0 To Kolumny.Count - 1
                            ' as SQL Server, a NULL takes the column's default unless the load asked for KEEP_NULLS
                            If TypeOf Wiersze(w)(k) Is DBNull AndAlso Not Bulk_Keep_Nulls Then Pola.Add("DEFAULT") : Continue For
                            Dim p As New NpgsqlParameter("p" & Polecenie.Parameters.Count, Wiersze(w)(k))
                            If TypeOf Wiersze(w)(k) Is String OrElse TypeOf Wiersze(w)(k) Is DBNull Then p.NpgsqlDbType = NpgsqlDbType.Unknown
                            Polecenie.Parameters.Add(p)
                            Pola.Add("@" & p.ParameterName)
                        Next
                        Wartosci.Add("(" & String.Join(", ", Pola) & ")")
                    Next
                    Polecenie.CommandText = "INSERT INTO " & Przetlumacz(Tokeny(Bulk_Tabela)) & " (" & Nazwy & ") VALUES " & String.Join(", ", Wartosci)
                    Polecenie.ExecuteNonQuery()
                End Using
            Next
            o.Done(&HFD, 0, Wiersze.Count, &HC3)
        Catch ex As Exception
            Dim Tekst As String = If(TypeOf ex Is PostgresException, CType(ex, PostgresException).MessageText, ex.Message)
            Console.Error.WriteLine("bulk: " & Tekst)
            o.Blad(4815, Tekst) : o.Done(&HFD, 2)
        End Try
    End Sub

    Private Sub Uruchom(Sql As String)
        Using Polecenie As New NpgsqlCommand(Sql, Pg, Tx)
            Polecenie.ExecuteNonQuery()
        End Using
    End Sub

    Private Function Skalar(Sql As String) As Object
        Using Polecenie As New NpgsqlCommand(Sql, Pg, Tx)
            Return Polecenie.ExecuteScalar()
        End Using
    End Function

End Class
