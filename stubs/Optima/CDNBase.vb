' Stand-in for Optima's COM type library CDNBase (Application, Login, Session, collections).
' Optima is a whole ERP reached through COM, which does not exist here; these classes keep the
' records src writes in the CDN tables of the logged-in company database, reached through
' System.Data.SqlClient. Nothing reaches the database before a session's Save.
Imports System.Reflection

Namespace CDNBase

    Public Class Application
        ' The stand-in's way to the company's database: real Optima reads it from its configuration.
        Public Property Polaczenie_SQL As String

        ' Logs the operator into the company (its database name) with the given modules.
        Public Function Login(OperatorKod As String, Haslo As String, Firma As String, Optional Moduly As String = "") As Login
            Using Polaczenie As New SqlConnection(Polaczenie_SQL)
                Polaczenie.Open()
            End Using
            Return New Login With {.Polaczenie_SQL = Polaczenie_SQL}
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    ' A collection whose AddNew gives a new record (posting lines of a decree).
    Public Interface ICollection
        Function AddNew() As Object
    End Interface

    ' Login of an Application into one company; CreateSession opens a unit of work.
    Public Class Login
        Friend Polaczenie_SQL As String

        Public Function CreateSession() As Session
            Return New Session With {.Login = Me}
        End Function
    End Class

    Public Class Session
        Friend Login As Login
        Friend ReadOnly Rekordy As New List(Of Rekord)
        Friend ReadOnly Usuwane As New List(Of String)

        Public Function CreateObject(progId As String) As Object
            Dim Kolekcja As Object
            Select Case progId.ToUpperInvariant
                Case "CDN.KONTA" : Kolekcja = New CDNKH.Konta
                Case "CDN.BILANSY" : Kolekcja = New CDNKH.Bilansy
                Case "CDN.DEKRETY" : Kolekcja = New CDNKH.Dekrety
                Case "CDN.WALUTY" : Kolekcja = New CDNKH.Waluty
                Case "CDN.TYPYKURSOWWALUT" : Kolekcja = New CDNKH.TypyKursowWalut
                Case "CDN.FORMYPLATNOSCI" : Kolekcja = New CDNKH.FormyPlatnosci
                Case "CDN.KONTRAHENCI" : Kolekcja = New CDNHeal.Kontrahenci
                Case "CDN.URZEDY" : Kolekcja = New CDNHeal.Urzedy
                Case "CDN.BANKI" : Kolekcja = New OP_KASBOLib.Banki
                Case "CDN.PRACOWNICY" : Kolekcja = New CDNPrac.Pracownicy
                Case "CDN.SRODKITRWALE" : Kolekcja = New CDNSrtb.SrodkiTrwale
                Case "CDN.TOWARY" : Kolekcja = New CDNTwrb1.Towary
                Case "CDN.DZIENNIKI" : Kolekcja = New CDNDave.Dzienniki
                Case "CDN.OKRESY" : Kolekcja = New CDNDave.Okresy
                Case Else : Throw New ArgumentException("Nieznany obiekt Optimy: " & progId)
            End Select
            CType(Kolekcja, IKolekcja).Sesja = Me
            Return Kolekcja
        End Function

        ' Writes every record added or changed in this session, and the deletions, in one transaction.
        ' A record still missing required values waits for a later Save; a Save that can write
        ' nothing because of that is refused.
        Public Sub Save()
            Using Polaczenie As New SqlConnection(Login.Polaczenie_SQL)
                Polaczenie.Open()
                Using Tx As SqlTransaction = Polaczenie.BeginTransaction()
                    Dim Zapisane As Integer = Usuwane.Count
                    For Each Polecenie In Usuwane
                        Call New SqlCommand(Polecenie, Polaczenie, Tx).ExecuteNonQuery()
                    Next
                    Dim Braki As New List(Of String)
                    For Each r In Rekordy.ToList
                        Dim Brak As String = r.Braki()
                        If Brak <> "" Then Braki.Add(Brak) : Continue For
                        r.Zapisz(Polaczenie, Tx)
                        Rekordy.Remove(r)
                        Zapisane += 1
                    Next
                    If Zapisane = 0 AndAlso Braki.Count > 0 Then Throw New InvalidOperationException("Brak wymaganych danych: " & String.Join("; ", Braki))
                    Tx.Commit()
                End Using
            End Using
            Usuwane.Clear()
        End Sub

        Friend Function Czytaj(Sql As String) As DataTable
            Dim Wynik As New DataTable
            Using Polaczenie As New SqlConnection(Login.Polaczenie_SQL)
                Using Adapter As New SqlDataAdapter(Sql, Polaczenie)
                    Adapter.Fill(Wynik)
                End Using
            End Using
            Return Wynik
        End Function
    End Class

    Friend Interface IKolekcja
        Property Sesja As Session
    End Interface

    ' Base of every record: its table, its key and which property is kept in which column.
    Public MustInherit Class Rekord
        Public Property ID As Integer
        Friend Sesja As Session
        Protected MustOverride ReadOnly Property Tabela As String
        Protected MustOverride ReadOnly Property Klucz As String
        ' "Property=Column" pairs
        Protected MustOverride ReadOnly Property Kolumny As String()
        ' properties that must hold a value before the record is saved
        Protected Overridable ReadOnly Property Wymagane As String() = {}
        ' a dictionary record the program only reads (a currency, a rate type, a payment form, a period)
        Friend Overridable ReadOnly Property Tylko_Odczyt As Boolean = False

        Friend ReadOnly Property Tabela_ As String
            Get
                Return Tabela
            End Get
        End Property

        Private Function Wlasciwosc(Nazwa As String) As PropertyInfo
            Return Me.GetType.GetProperty(Nazwa, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        End Function

        Friend Sub Wczytaj(Wiersz As DataRow)
            ID = CInt(Wiersz(Klucz))
            For Each Para In Kolumny
                Dim p As PropertyInfo = Wlasciwosc(Para.Split("="c)(0))
                Dim Wartosc As Object = Wiersz(Para.Split("="c)(1))
                If Not IsDBNull(Wartosc) Then p.SetValue(Me, Convert.ChangeType(Wartosc, p.PropertyType))
            Next
        End Sub

        Friend Overridable Function Braki() As String
            Dim Puste = Wymagane.Where(Function(n)
                                           Dim v As Object = Wlasciwosc(n).GetValue(Me)
                                           Return v Is Nothing OrElse v.ToString.Trim = "" OrElse v.ToString = "0"
                                       End Function).ToList
            Return If(Puste.Count = 0, "", Me.GetType.Name & ": " & String.Join(", ", Puste))
        End Function

        ' The values to store: the mapped properties and what a subclass adds.
        Protected Overridable Function Wartosci() As Dictionary(Of String, Object)
            Dim Wynik As New Dictionary(Of String, Object)
            For Each Para In Kolumny
                Dim Wartosc As Object = Wlasciwosc(Para.Split("="c)(0)).GetValue(Me)
                ' a date never set is no date
                Wynik(Para.Split("="c)(1)) = If(Wartosc Is Nothing OrElse (TypeOf Wartosc Is Date AndAlso CDate(Wartosc) = Date.MinValue), DBNull.Value, Wartosc)
            Next
            Return Wynik
        End Function

        ' INSERT (a new record, which then gets its ID) or UPDATE by ID.
        Friend Overridable Sub Zapisz(Polaczenie As SqlConnection, Tx As SqlTransaction)
            Dim w As Dictionary(Of String, Object) = Wartosci()
            Using Polecenie As New SqlCommand With {.Connection = Polaczenie, .Transaction = Tx}
                Dim Nazwy As New List(Of String)
                For Each Para In w
                    Nazwy.Add(Para.Key)
                    Polecenie.Parameters.AddWithValue("@" & Para.Key, Para.Value)
                Next
                If ID = 0 Then
                    Polecenie.CommandText = "INSERT INTO " & Tabela & " (" & String.Join(", ", Nazwy) & ") VALUES (" & String.Join(", ", Nazwy.Select(Function(n) "@" & n)) & "); SELECT CAST(SCOPE_IDENTITY() AS INT)"
                    ID = CInt(Polecenie.ExecuteScalar())
                Else
                    Polecenie.CommandText = "UPDATE " & Tabela & " SET " & String.Join(", ", Nazwy.Select(Function(n) n & " = @" & n)) & " WHERE " & Klucz & " = @ID_Rekordu"
                    Polecenie.Parameters.AddWithValue("@ID_Rekordu", ID)
                    Polecenie.ExecuteNonQuery()
                End If
            End Using
        End Sub

        ' The next number of a document kind in its journal (or kind) and period.
        Friend Shared Function Nastepny_Numer(Polaczenie As SqlConnection, Tx As SqlTransaction, Sql As String) As Integer
            Return CInt(New SqlCommand(Sql, Polaczenie, Tx).ExecuteScalar())
        End Function
    End Class

    ' Base of every collection of records of one kind.
    Public MustInherit Class Kolekcja(Of T As {Rekord, New})
        Implements IKolekcja

        Friend Property Sesja As Session Implements IKolekcja.Sesja
        ' records added through a collection that belongs to a parent record (its lines)
        Friend ReadOnly Dodane As New List(Of T)

        Public Overridable Function AddNew() As T
            Dim r As New T With {.Sesja = Sesja}
            If Sesja IsNot Nothing Then Sesja.Rekordy.Add(r) Else Dodane.Add(r)
            Return r
        End Function

        ' The record the SQL filter finds; throws when there is none.
        Default Public Overridable ReadOnly Property Item(filtr As String) As T
            Get
                Dim r As New T With {.Sesja = Sesja}
                Dim Dane As DataTable = Sesja.Czytaj("SELECT * FROM " & r.Tabela_ & " WHERE " & filtr)
                If Dane.Rows.Count = 0 Then Throw New KeyNotFoundException("Nie znaleziono rekordu: " & filtr)
                r.Wczytaj(Dane.Rows(0))
                If Not r.Tylko_Odczyt Then Sesja.Rekordy.Add(r)
                Return r
            End Get
        End Property

        Public Overridable Sub Delete(filtr As String)
            Sesja.Usuwane.Add("DELETE FROM " & New T().Tabela_ & " WHERE " & filtr)
        End Sub
    End Class

End Namespace
