' Stand-in for Microsoft SQL Server: turns the T-SQL the program sends into PostgreSQL.
' Works on tokens; what it can't translate fails with an error naming the construct.
Imports System.Text

Public Enum Rodzaj
    Slowo       ' identifier or keyword
    Nazwa       ' quoted identifier ([x] or "x"), kept as written
    Tekst       ' string literal (without N, quotes undone)
    Liczba
    Zmienna     ' @name
    Systemowa   ' @@name
    Symbol
End Enum

Public Class Token
    Public R As Rodzaj
    Public T As String
    Public Sub New(R As Rodzaj, T As String)
        Me.R = R : Me.T = T
    End Sub
    Public Function Jest(ParamArray Slowa As String()) As Boolean
        Return (R = Rodzaj.Slowo OrElse R = Rodzaj.Symbol) AndAlso Slowa.Any(Function(s) String.Equals(s, T, StringComparison.OrdinalIgnoreCase))
    End Function
    Public Overrides Function ToString() As String
        Select Case R
            Case Rodzaj.Tekst : Return "'" & T.Replace("'", "''") & "'"
            Case Rodzaj.Nazwa : Return """" & T.ToLowerInvariant.Replace("""", """""") & """"
            Case Else : Return T
        End Select
    End Function
End Class

Public Class NieprzetlumaczalneException
    Inherits Exception
    Public Sub New(Konstrukcja As String)
        MyBase.New("Stand-in SQL Server: nie obsługuje konstrukcji T-SQL: " & Konstrukcja)
    End Sub
End Class

Public Module Tlumacz

    Public Function Tokeny(Sql As String) As List(Of Token)
        Dim Wynik As New List(Of Token)
        Dim i As Integer = 0
        While i < Sql.Length
            Dim c As Char = Sql(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < Sql.Length AndAlso Sql(i + 1) = "-"c Then
                While i < Sql.Length AndAlso Sql(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < Sql.Length AndAlso Sql(i + 1) = "*"c Then
                Dim k As Integer = Sql.IndexOf("*/", i + 2)
                i = If(k < 0, Sql.Length, k + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < Sql.Length AndAlso Sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim s As New StringBuilder
                i += 1
                Do
                    If i >= Sql.Length Then Throw New NieprzetlumaczalneException("niezamknięty tekst")
                    If Sql(i) = "'"c Then
                        If i + 1 < Sql.Length AndAlso Sql(i + 1) = "'"c Then s.Append("'"c) : i += 2 : Continue Do
                        i += 1 : Exit Do
                    End If
                    s.Append(Sql(i)) : i += 1
                Loop
                Wynik.Add(New Token(Rodzaj.Tekst, s.ToString))
            ElseIf c = "["c OrElse c = """"c Then
                Dim Koniec As Char = If(c = "["c, "]"c, """"c)
                ' The name ends at the first closing bracket, so ]] inside a bracketed name is not
                ' read as one ] the way SQL Server reads it.
                Dim k As Integer = Sql.IndexOf(Koniec, i + 1)
                If k < 0 Then Throw New NieprzetlumaczalneException("niezamknięta nazwa")
                Dim Nazwa As String = Sql.Substring(i + 1, k - i - 1)
                Wynik.Add(If(Nazwa.StartsWith("#"), New Token(Rodzaj.Slowo, "tmp_" & Nazwa.TrimStart("#"c)), New Token(Rodzaj.Nazwa, Nazwa)))
                i = k + 1
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < Sql.Length AndAlso Char.IsDigit(Sql(i + 1))) Then
                Dim k As Integer = i
                ' A number takes only digits and dots, so 1E5 or 0x1F splits into a number and a
                ' word, where SQL Server reads them as float and binary constants.
                While k < Sql.Length AndAlso (Char.IsDigit(Sql(k)) OrElse Sql(k) = "."c) : k += 1 : End While
                Wynik.Add(New Token(Rodzaj.Liczba, Sql.Substring(i, k - i)))
                i = k
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                Dim k As Integer = i + 1
                While k < Sql.Length AndAlso (Char.IsLetterOrDigit(Sql(k)) OrElse Sql(k) = "_"c OrElse Sql(k) = "@"c OrElse Sql(k) = "#"c OrElse Sql(k) = "$"c) : k += 1 : End While
                Dim Slowo As String = Sql.Substring(i, k - i)
                If Slowo.StartsWith("@@") Then
                    Wynik.Add(New Token(Rodzaj.Systemowa, Slowo))
                ElseIf Slowo.StartsWith("@") Then
                    Wynik.Add(New Token(Rodzaj.Zmienna, Slowo))
                ElseIf Slowo.StartsWith("#") Then
                    Wynik.Add(New Token(Rodzaj.Slowo, "tmp_" & Slowo.TrimStart("#"c)))
                Else
                    Wynik.Add(New Token(Rodzaj.Slowo, Slowo))
                End If
                i = k
            Else
                Dim Dwa As String = If(i + 1 < Sql.Length, Sql.Substring(i, 2), "")
                If {"<>", "<=", ">=", "!=", "::", "||"}.Contains(Dwa) Then
                    Wynik.Add(New Token(Rodzaj.Symbol, Dwa)) : i += 2
                Else
                    Wynik.Add(New Token(Rodzaj.Symbol, c.ToString)) : i += 1
                End If
            End If
        End While
        Return Wynik
    End Function

    Private ReadOnly Poczatki As String() = {"SELECT", "UPDATE", "DELETE", "INSERT", "SET", "EXEC", "EXECUTE", "CREATE", "DROP", "IF", "WITH", "TRUNCATE", "ALTER", "DECLARE", "BEGIN", "COMMIT", "ROLLBACK"}

    ' Splits a batch into statements at ";" and where a new statement keyword starts at depth 0.
    Public Function Podziel(Tokeny As List(Of Token)) As List(Of List(Of Token))
        Dim Wynik As New List(Of List(Of Token))
        Dim Biezace As New List(Of Token)
        Dim Glebokosc As Integer = 0
        For i As Integer = 0 To Tokeny.Count - 1
            Dim t As Token = Tokeny(i)
            If t.Jest("(") Then Glebokosc += 1
            If t.Jest(")") Then Glebokosc -= 1
            If Glebokosc = 0 AndAlso t.Jest(";") Then
                If Biezace.Count > 0 Then Wynik.Add(Biezace)
                Biezace = New List(Of Token)
                Continue For
            End If
            If Glebokosc = 0 AndAlso Biezace.Count > 0 AndAlso t.R = Rodzaj.Slowo AndAlso t.Jest(Poczatki) AndAlso Nowa_Instrukcja(Biezace, t, If(i + 1 < Tokeny.Count, Tokeny(i + 1), Nothing)) Then
                Wynik.Add(Biezace)
                Biezace = New List(Of Token)
            End If
            Biezace.Add(t)
        Next
        If Biezace.Count > 0 Then Wynik.Add(Biezace)
        Return Wynik
    End Function

    Private Function Nowa_Instrukcja(Biezace As List(Of Token), t As Token, Nastepny As Token) As Boolean
        Dim Pierwszy As Token = Biezace(0)
        If Biezace.Last.Jest("UNION", "ALL", "EXCEPT", "INTERSECT", "(", "AS", "EXISTS", "IN") Then Return False
        Dim Zewnetrzne As List(Of Token) = Na_Glebokosci_0(Biezace)
        ' INSERT INTO t (..) SELECT ..
        If t.Jest("SELECT") AndAlso Pierwszy.Jest("INSERT") AndAlso Not Zewnetrzne.Any(Function(x) x.Jest("SELECT", "VALUES")) Then Return False
        ' UPDATE t SET ..
        If t.Jest("SET") AndAlso Pierwszy.Jest("UPDATE", "WITH") AndAlso Not Zewnetrzne.Any(Function(x) x.Jest("SET")) Then Return False
        ' WITH a AS (..) <the statement itself>
        If Pierwszy.Jest("WITH") AndAlso Not Zewnetrzne.Skip(1).Any(Function(x) x.Jest("SELECT", "UPDATE", "DELETE", "INSERT")) Then Return False
        ' IF <condition> <statement>
        If Pierwszy.Jest("IF") AndAlso Not Zewnetrzne.Skip(1).Any(Function(x) x.R = Rodzaj.Slowo AndAlso x.Jest(Poczatki)) Then Return False
        Return True
    End Function

    Public Function Na_Glebokosci_0(Tokeny As List(Of Token)) As List(Of Token)
        Dim Wynik As New List(Of Token)
        Dim Glebokosc As Integer = 0
        For Each x In Tokeny
            If x.Jest("(") Then Glebokosc += 1
            If Glebokosc = 0 Then Wynik.Add(x)
            If x.Jest(")") Then Glebokosc -= 1
        Next
        Return Wynik
    End Function

    Public Function Tekst(Tokeny As IEnumerable(Of Token)) As String
        Dim s As New StringBuilder
        Dim Poprzedni As Token = Nothing
        For Each t In Tokeny
            If Poprzedni IsNot Nothing AndAlso Not (t.Jest(".", ",", ")") OrElse Poprzedni.Jest(".", "(") OrElse (t.Jest("(") AndAlso Poprzedni.R = Rodzaj.Slowo AndAlso Not Poprzedni.Jest("IN", "AS", "AND", "OR", "NOT", "ON", "WHERE", "FROM", "JOIN", "EXISTS", "SELECT", "THEN", "ELSE", "WHEN", "RECURSIVE")) OrElse (t.Jest(":") AndAlso Poprzedni.Jest(":"))) Then s.Append(" "c)
            s.Append(t.ToString)
            Poprzedni = t
        Next
        Return s.ToString
    End Function

    Private Function Zamykajacy(Tokeny As List(Of Token), Otwierajacy As Integer) As Integer
        Dim Glebokosc As Integer = 0
        For i As Integer = Otwierajacy To Tokeny.Count - 1
            If Tokeny(i).Jest("(") Then Glebokosc += 1
            If Tokeny(i).Jest(")") Then
                Glebokosc -= 1
                If Glebokosc = 0 Then Return i
            End If
        Next
        Throw New NieprzetlumaczalneException("niezamknięty nawias")
    End Function

    Private ReadOnly Typy_Tekstowe As String() = {"NVARCHAR", "VARCHAR", "NCHAR", "NTEXT", "TEXT", "SYSNAME"}

    ' Translates one statement to PostgreSQL.
    Public Function Przetlumacz(Zrodlo As List(Of Token)) As String
        Dim t As New List(Of Token)(Zrodlo)
        Przepisz_Funkcje_I_Typy(t)
        Przepisz_Stuff(t)
        Przepisz_Top(t)
        ' WITH name AS (..) / WITH name (cols) AS (..): PostgreSQL wants RECURSIVE where a CTE refers to itself
        For i As Integer = t.Count - 3 To 0 Step -1
            If t(i).Jest("WITH") AndAlso t(i + 1).R = Rodzaj.Slowo AndAlso t(i + 2).Jest("AS", "(") Then t.Insert(i + 1, New Token(Rodzaj.Slowo, "RECURSIVE"))
        Next
        ' OPTION (...) at the end of a statement
        Dim Opcja As Integer = t.FindLastIndex(Function(x) x.Jest("OPTION"))
        If Opcja > 0 AndAlso Opcja + 1 < t.Count AndAlso t(Opcja + 1).Jest("(") AndAlso Zamykajacy(t, Opcja + 1) = t.Count - 1 Then t.RemoveRange(Opcja, t.Count - Opcja)
        Przepisz_Update(t)
        Przepisz_Create_Table(t)
        Przepisz_Select_Into(t)
        Return Tekst(t)
    End Function

    Private Sub Przepisz_Funkcje_I_Typy(t As List(Of Token))
        Dim i As Integer = 0
        While i < t.Count
            Dim x As Token = t(i)
            Dim Nastepny As Token = If(i + 1 < t.Count, t(i + 1), Nothing)
            Dim Wywolanie As Boolean = Nastepny IsNot Nothing AndAlso Nastepny.Jest("(")
            If x.R = Rodzaj.Slowo Then
                If x.Jest("ISNULL") AndAlso Wywolanie Then
                    x.T = "COALESCE"
                ElseIf x.Jest("LEN") AndAlso Wywolanie Then
                    x.T = "jk_len"
                ElseIf x.Jest("CHARINDEX") AndAlso Wywolanie Then
                    x.T = "jk_charindex"
                ElseIf x.Jest("OBJECT_ID") AndAlso Wywolanie Then
                    x.T = "jk_object_id"
                ElseIf x.Jest("LEFT") AndAlso Wywolanie Then
                    ' comparisons ignore trailing spaces in SQL Server; its result is compared so
                    x.T = "jk_left"
                ElseIf x.Jest("SCOPE_IDENTITY") AndAlso Wywolanie Then
                    ' lastval gives the session's latest sequence value from any table, trigger
                    ' included, which is nearer @@IDENTITY than SCOPE_IDENTITY, which keeps to the
                    ' current scope.
                    x.T = "lastval"
                ElseIf x.Jest("GETDATE") AndAlso Wywolanie Then
                    x.T = "LOCALTIMESTAMP" : t.RemoveRange(i + 1, 2)
                ElseIf x.Jest("CHAR") AndAlso Wywolanie AndAlso Not (i > 0 AndAlso t(i - 1).Jest("AS")) Then
                    x.T = "chr"
                ElseIf x.Jest("CONVERT") AndAlso Wywolanie Then
                    ' CONVERT(type, expr [, style]) -> CAST(expr AS type)
                    Dim Koniec As Integer = Zamykajacy(t, i + 1)
                    Dim Argumenty As List(Of List(Of Token)) = Argumenty_Z(t, i + 1, Koniec)
                    Dim Nowe As New List(Of Token) From {New Token(Rodzaj.Slowo, "CAST"), New Token(Rodzaj.Symbol, "(")}
                    ' The optional third style argument is dropped, so date and number formats
                    ' that SQL Server chooses by style are not applied.
                    Nowe.AddRange(Argumenty(1)) : Nowe.Add(New Token(Rodzaj.Slowo, "AS")) : Nowe.AddRange(Argumenty(0)) : Nowe.Add(New Token(Rodzaj.Symbol, ")"))
                    t.RemoveRange(i, Koniec - i + 1) : t.InsertRange(i, Nowe)
                    Continue While
                ElseIf x.Jest(Typy_Tekstowe) OrElse (x.Jest("CHAR") AndAlso i > 0 AndAlso t(i - 1).Jest("AS")) Then
                    ' Text types become citext with their size removed. Comparisons are then
                    ' always case-insensitive and no length is enforced, and CHAR loses its
                    ' padding. SQL Server follows the column's collation and rejects values that
                    ' are too long.
                    x.T = "citext" : Usun_Rozmiar(t, i)
                ElseIf x.Jest("VARBINARY", "IMAGE") Then
                    x.T = "bytea" : Usun_Rozmiar(t, i)
                ElseIf x.Jest("BIT", "TINYINT") Then
                    ' In SQL Server, bit stores any nonzero value as 1 and tinyint rejects values
                    ' outside 0 to 255. smallint keeps all of these as given.
                    x.T = "smallint"
                ElseIf x.Jest("DATETIME", "DATETIME2", "SMALLDATETIME") Then
                    ' timestamp keeps microseconds, while SQL Server rounds datetime to steps of
                    ' 1/300 second and smalldatetime to minutes.
                    x.T = "timestamp" : Usun_Rozmiar(t, i)
                ElseIf x.Jest("FLOAT") Then
                    x.T = "float8"
                ElseIf x.Jest("MONEY") Then
                    x.T = "numeric(19,4)"
                ElseIf x.Jest("UNIQUEIDENTIFIER") Then
                    x.T = "uuid"
                ElseIf x.Jest("IDENTITY") AndAlso Wywolanie Then
                    ' Seed and increment are dropped. BY DEFAULT also accepts explicit values in
                    ' the column without SET IDENTITY_INSERT, which SQL Server requires.
                    t.RemoveRange(i, Zamykajacy(t, i + 1) - i + 1)
                    t.InsertRange(i, Tokeny("GENERATED BY DEFAULT AS IDENTITY"))
                    Continue While
                ElseIf x.Jest("CLUSTERED", "NONCLUSTERED") Then
                    t.RemoveAt(i) : Continue While
                ElseIf x.Jest("WITH") AndAlso Wywolanie AndAlso i + 2 < t.Count AndAlso t(i + 2).Jest("NOLOCK") Then
                    t.RemoveRange(i, Zamykajacy(t, i + 1) - i + 1) : Continue While
                End If
            ElseIf x.R = Rodzaj.Symbol AndAlso x.T = "!=" Then
                x.T = "<>"
            End If
            i += 1
        End While
    End Sub

    Private Sub Usun_Rozmiar(t As List(Of Token), i As Integer)
        If i + 1 < t.Count AndAlso t(i + 1).Jest("(") Then t.RemoveRange(i + 1, Zamykajacy(t, i + 1) - i)
    End Sub

    ' The comma-separated arguments between the parentheses at Otwarcie and Koniec.
    Private Function Argumenty_Z(t As List(Of Token), Otwarcie As Integer, Koniec As Integer) As List(Of List(Of Token))
        Dim Wynik As New List(Of List(Of Token)) From {New List(Of Token)}
        Dim Glebokosc As Integer = 0
        For i As Integer = Otwarcie + 1 To Koniec - 1
            If t(i).Jest("(") Then Glebokosc += 1
            If t(i).Jest(")") Then Glebokosc -= 1
            If Glebokosc = 0 AndAlso t(i).Jest(",") Then Wynik.Add(New List(Of Token)) : Continue For
            Wynik(Wynik.Count - 1).Add(t(i))
        Next
        Return Wynik
    End Function

    ' STUFF((SELECT sep + x FROM .. [ORDER BY ..] FOR XML PATH(''), TYPE).value('.', ..), 1, n, '')
    ' -> jk_stuff((SELECT string_agg(sep + x, '' ORDER BY ..) FROM ..), 1, n, '')
    Private Sub Przepisz_Stuff(t As List(Of Token))
        Dim i As Integer = t.FindIndex(Function(x) x.Jest("FOR"))
        While i > 0
            If i + 2 < t.Count AndAlso t(i + 1).Jest("XML") AndAlso t(i + 2).Jest("PATH") Then
                ' the SELECT this FOR belongs to: the nearest unmatched "(" before it, then SELECT
                Dim Glebokosc As Integer = 0, Otwarcie As Integer = -1
                For k As Integer = i - 1 To 0 Step -1
                    If t(k).Jest(")") Then Glebokosc += 1
                    If t(k).Jest("(") Then
                        If Glebokosc = 0 Then Otwarcie = k : Exit For
                        Glebokosc -= 1
                    End If
                Next
                If Otwarcie < 0 OrElse Not t(Otwarcie + 1).Jest("SELECT") Then Throw New NieprzetlumaczalneException("FOR XML PATH poza podzapytaniem")
                Dim Zamkniecie As Integer = Zamykajacy(t, Otwarcie)
                ' drop FOR XML PATH('') [, TYPE]
                t.RemoveRange(i, Zamkniecie - i)
                Zamkniecie = i
                ' ORDER BY at depth 0 of the subquery goes into the aggregate
                Dim Sortowanie As New List(Of Token)
                Dim Gl As Integer = 0
                For k As Integer = Otwarcie + 1 To Zamkniecie - 1
                    If t(k).Jest("(") Then Gl += 1
                    If t(k).Jest(")") Then Gl -= 1
                    If Gl = 0 AndAlso t(k).Jest("ORDER") Then
                        Sortowanie = t.GetRange(k, Zamkniecie - k)
                        t.RemoveRange(k, Zamkniecie - k)
                        Zamkniecie = k
                        Exit For
                    End If
                Next
                Dim Od As Integer = Otwarcie + 2
                Dim Do_ As Integer = Od
                Gl = 0
                While Do_ < Zamkniecie AndAlso Not (Gl = 0 AndAlso t(Do_).Jest("FROM"))
                    If t(Do_).Jest("(") Then Gl += 1
                    If t(Do_).Jest(")") Then Gl -= 1
                    Do_ += 1
                End While
                Dim Agregat As New List(Of Token) From {New Token(Rodzaj.Slowo, "string_agg"), New Token(Rodzaj.Symbol, "(")}
                ' SELECT DISTINCT drops repeated values before they are joined
                If t(Od).Jest("DISTINCT") Then Agregat.Add(t(Od)) : Od += 1
                Agregat.AddRange(t.GetRange(Od, Do_ - Od))
                ' Without TYPE and .value, SQL Server's FOR XML PATH('') escapes characters such
                ' as & and < as XML entities. string_agg here joins the raw text either way.
                Agregat.Add(New Token(Rodzaj.Symbol, ",")) : Agregat.Add(New Token(Rodzaj.Tekst, ""))
                Agregat.AddRange(Sortowanie)
                Agregat.Add(New Token(Rodzaj.Symbol, ")"))
                t.RemoveRange(Od, Do_ - Od) : t.InsertRange(Od, Agregat)
                Zamkniecie = Zamykajacy(t, Otwarcie)
                ' drop .value('.', 'NVARCHAR(MAX)')
                If Zamkniecie + 2 < t.Count AndAlso t(Zamkniecie + 1).Jest(".") AndAlso t(Zamkniecie + 2).Jest("value") Then
                    t.RemoveRange(Zamkniecie + 1, Zamykajacy(t, Zamkniecie + 3) - Zamkniecie)
                End If
            End If
            i = t.FindIndex(i + 1, Function(x) x.Jest("FOR"))
        End While
        For Each x In t.Where(Function(y) y.Jest("STUFF"))
            x.T = "jk_stuff"
        Next
    End Sub

    ' SELECT [DISTINCT] TOP (n) / TOP n  ->  ... LIMIT n at the end of that SELECT.
    Private Sub Przepisz_Top(t As List(Of Token))
        Dim i As Integer = t.FindIndex(Function(x) x.Jest("TOP"))
        While i > 0
            Dim Ile As List(Of Token)
            If t(i + 1).Jest("(") Then
                Dim Koniec As Integer = Zamykajacy(t, i + 1)
                Ile = t.GetRange(i + 2, Koniec - i - 2)
                t.RemoveRange(i, Koniec - i + 1)
            Else
                Ile = New List(Of Token) From {t(i + 1)}
                t.RemoveRange(i, 2)
            End If
            Dim Glebokosc As Integer = 0, k As Integer = i
            While k < t.Count
                If t(k).Jest("(") Then Glebokosc += 1
                If t(k).Jest(")") Then
                    If Glebokosc = 0 Then Exit While
                    Glebokosc -= 1
                End If
                k += 1
            End While
            Dim Limit As New List(Of Token) From {New Token(Rodzaj.Slowo, "LIMIT")}
            Limit.AddRange(Ile)
            t.InsertRange(k, Limit)
            i = t.FindIndex(Function(x) x.Jest("TOP"))
        End While
    End Sub

    ' UPDATE a SET a.x = .. FROM T a [INNER] JOIN U b ON c [WHERE w]
    ' -> UPDATE T AS a SET x = .. FROM U b WHERE c AND (w)
    Private Sub Przepisz_Update(t As List(Of Token))
        Dim u As Integer = Indeks_Na_Glebokosci_0(t, 0, "UPDATE")
        If u < 0 Then Return
        Dim Cel As String = t(u + 1).T
        Dim SetI As Integer = Indeks_Na_Glebokosci_0(t, u, "SET")
        ' SET a.x = ...  ->  SET x = ...
        Dim FromI As Integer = Indeks_Na_Glebokosci_0(t, SetI, "FROM")
        Dim WhereI As Integer = Indeks_Na_Glebokosci_0(t, SetI, "WHERE")
        Dim KoniecSet As Integer = If(FromI > 0, FromI, If(WhereI > 0, WhereI, t.Count))
        For k As Integer = KoniecSet - 2 To SetI + 1 Step -1
            If t(k + 1).Jest(".") AndAlso (k = SetI + 1 OrElse t(k - 1).Jest(",")) Then t.RemoveRange(k, 2)
        Next
        FromI = Indeks_Na_Glebokosci_0(t, SetI, "FROM")
        If FromI < 0 Then Return
        WhereI = Indeks_Na_Glebokosci_0(t, FromI, "WHERE")
        Dim KoniecFrom As Integer = If(WhereI > 0, WhereI, t.Count)
        ' FROM items: [table, alias, on-condition]
        Dim Elementy As New List(Of (Tabela As List(Of Token), Alias_ As String, Warunek As List(Of Token)))
        Dim k2 As Integer = FromI + 1
        While k2 < KoniecFrom
            Dim Tabela As New List(Of Token)
            Dim Gl As Integer = 0
            While k2 < KoniecFrom AndAlso Not (Gl = 0 AndAlso (t(k2).Jest(",", "INNER", "JOIN", "ON", "LEFT", "RIGHT", "FULL", "CROSS") OrElse (Tabela.Count > 0 AndAlso (t(k2).R = Rodzaj.Slowo OrElse t(k2).R = Rodzaj.Nazwa) AndAlso Not t(k2 - 1).Jest(".") AndAlso Not t(k2).Jest(".") AndAlso Not Tabela.Last.Jest("."))))
                If t(k2).Jest("(") Then Gl += 1
                If t(k2).Jest(")") Then Gl -= 1
                Tabela.Add(t(k2)) : k2 += 1
            End While
            Dim Alias_ As String = Tabela.Last.T
            If k2 < KoniecFrom AndAlso t(k2).Jest("AS") Then k2 += 1
            If k2 < KoniecFrom AndAlso (t(k2).R = Rodzaj.Slowo OrElse t(k2).R = Rodzaj.Nazwa) AndAlso Not t(k2).Jest("INNER", "JOIN", "ON", "LEFT", "RIGHT", "FULL", "CROSS") Then Alias_ = t(k2).T : k2 += 1
            Dim Warunek As New List(Of Token)
            If k2 < KoniecFrom AndAlso t(k2).Jest("ON") Then
                k2 += 1
                Gl = 0
                While k2 < KoniecFrom AndAlso Not (Gl = 0 AndAlso t(k2).Jest(",", "INNER", "JOIN", "LEFT", "RIGHT", "FULL", "CROSS"))
                    If t(k2).Jest("(") Then Gl += 1
                    If t(k2).Jest(")") Then Gl -= 1
                    Warunek.Add(t(k2)) : k2 += 1
                End While
            End If
            Elementy.Add((Tabela, Alias_, Warunek))
            ' SQL Server accepts LEFT, RIGHT and FULL joins in UPDATE ... FROM, but this stub
            ' refuses them.
            If k2 < KoniecFrom AndAlso t(k2).Jest("LEFT", "RIGHT", "FULL") Then Throw New NieprzetlumaczalneException("UPDATE ... FROM z " & t(k2).T & " JOIN")
            While k2 < KoniecFrom AndAlso t(k2).Jest(",", "INNER", "JOIN", "OUTER", "CROSS") : k2 += 1 : End While
        End While
        Dim Docelowy = Elementy.FirstOrDefault(Function(e) String.Equals(e.Alias_, Cel, StringComparison.OrdinalIgnoreCase))
        If Docelowy.Tabela Is Nothing Then Return
        Dim Pozostale = Elementy.Where(Function(e) e.Alias_ IsNot Docelowy.Alias_ OrElse e.Tabela IsNot Docelowy.Tabela).ToList
        Dim Warunki As New List(Of List(Of Token))
        Warunki.AddRange(Elementy.Where(Function(e) e.Warunek.Count > 0).Select(Function(e) e.Warunek))
        Dim Nowe As New List(Of Token)
        If Pozostale.Count > 0 Then
            Nowe.Add(New Token(Rodzaj.Slowo, "FROM"))
            For n As Integer = 0 To Pozostale.Count - 1
                If n > 0 Then Nowe.Add(New Token(Rodzaj.Symbol, ","))
                Nowe.AddRange(Pozostale(n).Tabela) : Nowe.Add(New Token(Rodzaj.Slowo, Pozostale(n).Alias_))
            Next
        End If
        If WhereI > 0 Then Warunki.Add(t.GetRange(WhereI + 1, t.Count - WhereI - 1))
        If Warunki.Count > 0 Then
            Nowe.Add(New Token(Rodzaj.Slowo, "WHERE"))
            For n As Integer = 0 To Warunki.Count - 1
                If n > 0 Then Nowe.Add(New Token(Rodzaj.Slowo, "AND"))
                Nowe.Add(New Token(Rodzaj.Symbol, "(")) : Nowe.AddRange(Warunki(n)) : Nowe.Add(New Token(Rodzaj.Symbol, ")"))
            Next
        End If
        t.RemoveRange(FromI, t.Count - FromI)
        t.AddRange(Nowe)
        ' UPDATE a  ->  UPDATE T AS a
        t.RemoveAt(u + 1)
        Dim Glowa As New List(Of Token)(Docelowy.Tabela)
        Glowa.Add(New Token(Rodzaj.Slowo, "AS")) : Glowa.Add(New Token(Rodzaj.Slowo, Docelowy.Alias_))
        t.InsertRange(u + 1, Glowa)
    End Sub

    Private Function Indeks_Na_Glebokosci_0(t As List(Of Token), Od As Integer, Slowo As String) As Integer
        Dim Gl As Integer = 0
        For i As Integer = Od To t.Count - 1
            If t(i).Jest("(") Then Gl += 1
            If t(i).Jest(")") Then Gl -= 1
            If Gl = 0 AndAlso t(i).Jest(Slowo) Then Return i
        Next
        Return -1
    End Function

    ' CREATE TABLE #x -> CREATE TEMP TABLE tmp_x
    Private Sub Przepisz_Create_Table(t As List(Of Token))
        If t.Count > 2 AndAlso t(0).Jest("CREATE") AndAlso t(1).Jest("TABLE") AndAlso t(2).T.StartsWith("tmp_") Then t.Insert(1, New Token(Rodzaj.Slowo, "TEMP"))
    End Sub

    ' SELECT .. INTO #x FROM -> SELECT .. INTO TEMP tmp_x FROM
    Private Sub Przepisz_Select_Into(t As List(Of Token))
        Dim i As Integer = Indeks_Na_Glebokosci_0(t, 0, "INTO")
        If i > 0 AndAlso t(0).Jest("SELECT") AndAlso i + 1 < t.Count AndAlso t(i + 1).T.StartsWith("tmp_") Then t.Insert(i + 1, New Token(Rodzaj.Slowo, "TEMP"))
    End Sub

End Module
