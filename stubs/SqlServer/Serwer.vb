' Stand-in for Microsoft SQL Server: settings, the listener, and the databases. Each SQL Server
' database is one PostgreSQL database; one named at login that does not exist yet is created from
' the shipped Optima schema (Optima.sql), the demo company also gets Demo.sql.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections.Concurrent
Imports Npgsql

''' <summary>
''' Reads the settings once, prepares the postgres database, then gives each accepted client its own
''' background thread. Unlike SQL Server, database names are folded to lower case, and master and
''' tempdb share one PostgreSQL database.
''' </summary>
Public Module Serwer

    Private Ustawienia As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Blokada As New Object
    ' sys.databases lists the user databases (PostgreSQL's own "postgres" stands for master)
    Private Const Widok_Baz As String = "CREATE OR REPLACE VIEW sys.databases AS SELECT datname::text AS name, (row_number() OVER (ORDER BY datname) + 4)::int AS database_id FROM pg_database WHERE NOT datistemplate AND datname <> 'postgres'"
    Private ReadOnly Pisownie As New ConcurrentDictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

    Public Sub Main(Argumenty As String())
        Dim Plik As String = If(Argumenty.Length > 0, Argumenty(0), Path.Combine(AppContext.BaseDirectory, "ustawienia.ini"))
        For Each Linia In File.ReadAllLines(Plik).Where(Function(l) l.Contains("=") AndAlso Not l.TrimStart.StartsWith("#"))
            Ustawienia(Linia.Substring(0, Linia.IndexOf("="c)).Trim) = Linia.Substring(Linia.IndexOf("="c) + 1).Trim
        Next
        Using Glowna As New NpgsqlConnection(Polaczenie_Pg("postgres"))
            Glowna.Open()
            Call New NpgsqlCommand("CREATE TABLE IF NOT EXISTS public.jk_pisownia (nazwa text PRIMARY KEY, pisownia text); CREATE SCHEMA IF NOT EXISTS sys; " & Widok_Baz, Glowna).ExecuteNonQuery()
        End Using
        Otworz(Ustawienia("Demo")).Dispose()
        Dim Sluchacz As New TcpListener(IPAddress.Parse(Ustawienia("Adres")), CInt(Ustawienia("Port")))
        Sluchacz.Start()
        Console.WriteLine("SQL Server stand-in: " & Ustawienia("Adres") & ":" & Ustawienia("Port"))
        Do
            Dim Klient As TcpClient = Sluchacz.AcceptTcpClient()
            Klient.NoDelay = True
            Dim Watek As New Threading.Thread(Sub() Call New Polaczenie(Klient.GetStream()).Obsluguj()) With {.IsBackground = True}
            Watek.Start()
        Loop
    End Sub

    Private Function Polaczenie_Pg(Baza As String) As String
        Return New NpgsqlConnectionStringBuilder(Ustawienia("PostgreSQL")) With {.Database = Baza, .SearchPath = "dbo,public", .Pooling = True}.ConnectionString
    End Function

    ' Opens the PostgreSQL database that stands for the SQL Server one, creating it first where missing.
    Public Function Otworz(Nazwa As String) As NpgsqlConnection
        Dim Baza As String = If(Nazwa.Equals("master", StringComparison.OrdinalIgnoreCase) OrElse Nazwa.Equals("tempdb", StringComparison.OrdinalIgnoreCase), "postgres", Nazwa.ToLowerInvariant)
        SyncLock Blokada
            Using Glowna As New NpgsqlConnection(Polaczenie_Pg("postgres"))
                Glowna.Open()
                If Baza <> "postgres" Then
                    Dim Zapytanie As New NpgsqlCommand("SELECT 1 FROM pg_database WHERE datname = @n", Glowna)
                    Zapytanie.Parameters.AddWithValue("n", Baza)
                    Dim Jest As Object = Zapytanie.ExecuteScalar()
                    If Jest Is Nothing Then Utworz_Baze(Glowna, Baza)
                End If
            End Using
        End SyncLock
        Dim Polaczenie As New NpgsqlConnection(Polaczenie_Pg(Baza))
        Polaczenie.Open()
        Return Polaczenie
    End Function

    Private Sub Utworz_Baze(Glowna As NpgsqlConnection, Baza As String)
        Call New NpgsqlCommand("CREATE DATABASE """ & Baza & """", Glowna).ExecuteNonQuery()
        Try
            Wypelnij_Baze(Baza)
        Catch
            NpgsqlConnection.ClearAllPools()
            Call New NpgsqlCommand("DROP DATABASE """ & Baza & """ WITH (FORCE)", Glowna).ExecuteNonQuery()
            Throw
        End Try
        Console.WriteLine("Utworzono bazę " & Baza)
    End Sub

    Private Sub Wypelnij_Baze(Baza As String)
        Using Pg As New NpgsqlConnection(Polaczenie_Pg(Baza))
            Pg.Open()
            ' jk_left trims trailing spaces, which SQL Server's LEFT keeps. jk_stuff does not give
            ' NULL for a start position below 1 or past the end of the string, where SQL Server's
            ' STUFF does.
            Call New NpgsqlCommand(
                "CREATE EXTENSION IF NOT EXISTS citext; CREATE SCHEMA dbo; CREATE SCHEMA cdn; CREATE SCHEMA sys;" &
                "CREATE TABLE public.jk_pisownia (nazwa citext PRIMARY KEY, pisownia text);" &
                Widok_Baz & ";" &
                "CREATE FUNCTION public.jk_len(text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim($1)) $$;" &
                "CREATE FUNCTION public.jk_charindex(text, text, int DEFAULT 1) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN $1 IS NULL OR $2 IS NULL THEN NULL WHEN strpos(lower(substr($2, greatest($3, 1))), lower($1)) = 0 THEN 0 ELSE strpos(lower(substr($2, greatest($3, 1))), lower($1)) + greatest($3, 1) - 1 END $$;" &
                "CREATE FUNCTION public.jk_left(text, int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT rtrim(left($1, $2)) $$;" &
                "CREATE FUNCTION public.jk_stuff(text, int, int, text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT overlay($1 placing $4 from $2 for $3) $$;" &
                "CREATE FUNCTION public.jk_object_id(text) RETURNS oid LANGUAGE sql STABLE AS $$ SELECT COALESCE(to_regclass(lower($1))::oid, (SELECT p.oid FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE n.nspname || '.' || p.proname = lower(CASE WHEN position('.' in $1) > 0 THEN $1 ELSE 'dbo.' || $1 END) LIMIT 1)) $$;" &
                "CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);", Pg).ExecuteNonQuery()
            Pg.ReloadTypes()
            Uruchom_Plik(Pg, Baza, "Optima.sql")
            If Baza = Ustawienia("Demo").ToLowerInvariant Then Uruchom_Plik(Pg, Baza, "Demo.sql")
        End Using
    End Sub

    ' Runs a T-SQL file through the translator, statement by statement.
    Private Sub Uruchom_Plik(Pg As NpgsqlConnection, Baza As String, Plik As String)
        For Each t In Podziel(Tokeny(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, Plik))))
            If t(0).Jest("CREATE") AndAlso t(1).Jest("FUNCTION") Then
                Utworz_Funkcje(Pg, t)
            Else
                Call New NpgsqlCommand(Przetlumacz(t), Pg).ExecuteNonQuery()
                If t(0).Jest("CREATE") AndAlso t(1).Jest("TABLE") Then Zapisz_Pisownie(Pg, Baza, t)
            End If
        Next
    End Sub

    ' Keeps the spelling of the columns of a new table, so results give them as defined.
    Public Sub Zapisz_Pisownie(Pg As NpgsqlConnection, Baza As String, t As List(Of Token))
        Dim Otwarcie As Integer = t.FindIndex(Function(x) x.Jest("("))
        If Otwarcie < 0 Then Return
        Dim Glebokosc As Integer = 0
        Dim Nowy_Element As Boolean = True
        For i As Integer = Otwarcie To t.Count - 1
            If t(i).Jest("(") Then Glebokosc += 1 : Continue For
            If t(i).Jest(")") Then Glebokosc -= 1 : Continue For
            If Glebokosc = 1 AndAlso t(i).Jest(",") Then Nowy_Element = True : Continue For
            If Glebokosc = 1 AndAlso Nowy_Element Then
                Nowy_Element = False
                If (t(i).R = Rodzaj.Slowo OrElse t(i).R = Rodzaj.Nazwa) AndAlso Not t(i).Jest("PRIMARY", "CONSTRAINT", "UNIQUE", "FOREIGN", "CHECK") Then
                    ' Spellings are keyed by column name alone and the first one stored wins. Two
                    ' tables spelling the same column differently therefore share one spelling,
                    ' unlike SQL Server, which keeps each table's own.
                    Using p As New NpgsqlCommand("INSERT INTO public.jk_pisownia VALUES (@n, @p) ON CONFLICT DO NOTHING", Pg)
                        p.Parameters.AddWithValue("n", t(i).T) : p.Parameters.AddWithValue("p", t(i).T)
                        p.ExecuteNonQuery()
                    End Using
                End If
            End If
        Next
        Dim Pominiete As Dictionary(Of String, String) = Nothing
        Pisownie.TryRemove(Baza, Pominiete)
    End Sub

    ' Names as the statement spells them, then as the tables define them.
    Public Function Pisownia(Pg As NpgsqlConnection, Baza As String, t As List(Of Token)) As Dictionary(Of String, String)
        Dim Tabele As Dictionary(Of String, String) = Nothing
        If Not Pisownie.TryGetValue(Baza, Tabele) Then
            Tabele = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using c = New NpgsqlCommand("SELECT nazwa::text, pisownia FROM public.jk_pisownia", Pg).ExecuteReader()
                While c.Read() : Tabele(c.GetString(0)) = c.GetString(1) : End While
            End Using
            Pisownie(Baza) = Tabele
        End If
        Dim Wynik As New Dictionary(Of String, String)(Tabele, StringComparer.OrdinalIgnoreCase)
        For Each x In t.Where(Function(y) y.R = Rodzaj.Slowo OrElse y.R = Rodzaj.Nazwa).Reverse
            Wynik(x.T) = x.T
        Next
        Return Wynik
    End Function

    ' CREATE FUNCTION name(@p type, ..) RETURNS TABLE AS RETURN (select): the columns it returns
    ' are read from the translated select, then a PostgreSQL SQL function is made.
    Public Sub Utworz_Funkcje(Pg As NpgsqlConnection, t As List(Of Token))
        Dim Nawias As Integer = t.FindIndex(Function(x) x.Jest("("))
        Dim Nazwa As String = Tlumacz.Tekst(t.GetRange(2, Nawias - 2))
        Dim Zwraca As Integer = t.FindIndex(Function(x) x.Jest("RETURNS"))
        ' Only inline table-valued functions are created. Scalar and multi-statement functions,
        ' which SQL Server allows, are refused.
        If Zwraca < 0 OrElse Not t(Zwraca + 1).Jest("TABLE") Then Throw New NieprzetlumaczalneException("CREATE FUNCTION zwracająca inny wynik niż TABLE")
        Dim Parametry As New List(Of (Nazwa As String, Typ As String))
        Dim Biezacy As New List(Of Token)
        For Each x In t.GetRange(Nawias + 1, Zwraca - Nawias - 1).Take(Zwraca - Nawias - 2).Concat({New Token(Rodzaj.Symbol, ",")})
            If x.Jest(",") AndAlso Biezacy.Count > 0 Then
                Dim Typ As New List(Of Token)(Biezacy.Skip(1))
                Parametry.Add(("p_" & Biezacy(0).T.TrimStart("@"c), Przetlumacz(Typ)))
                Biezacy.Clear()
            ElseIf Not x.Jest(",") OrElse Biezacy.Count > 0 Then
                Biezacy.Add(x)
            End If
        Next
        Dim Cialo As New List(Of Token)(t.Skip(t.FindIndex(Zwraca, Function(x) x.Jest("RETURN")) + 1))
        For Each x In Cialo.Where(Function(y) y.R = Rodzaj.Zmienna)
            x.R = Rodzaj.Slowo : x.T = "p_" & x.T.TrimStart("@"c)
        Next
        Dim Sql As String = Przetlumacz(Cialo)
        ' column names and types of the result, with the parameters as typed NULLs
        Dim Proba As String = Sql
        For Each p In Parametry.OrderByDescending(Function(x) x.Nazwa.Length)
            Proba = Text.RegularExpressions.Regex.Replace(Proba, "\b" & p.Nazwa & "\b", "NULL::" & p.Typ, Text.RegularExpressions.RegexOptions.IgnoreCase)
        Next
        Dim Kolumny As New List(Of String)
        Using c = New NpgsqlCommand(Proba, Pg).ExecuteReader(CommandBehavior.SchemaOnly)
            For i As Integer = 0 To c.FieldCount - 1
                Dim Typ As String = c.GetDataTypeName(i)
                Kolumny.Add("""" & c.GetName(i) & """ " & If(Typ = "unknown", "text", Typ))
            Next
        End Using
        Call New NpgsqlCommand("CREATE OR REPLACE FUNCTION " & Nazwa & "(" & String.Join(", ", Parametry.Select(Function(p) p.Nazwa & " " & p.Typ)) & ") RETURNS TABLE(" & String.Join(", ", Kolumny) & ") LANGUAGE sql STABLE AS $jk$ " & Sql & " $jk$", Pg).ExecuteNonQuery()
    End Sub

End Module
