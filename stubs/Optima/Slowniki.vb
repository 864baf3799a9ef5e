' Stand-in for Optima's COM type libraries CDNHeal, OP_KASBOLib, CDNPrac, CDNSrtb, CDNTwrb1 and
' CDNDave: dictionary items (contractors, offices, banks, employees, fixed assets, goods),
' journals and periods, each kept in its CDN table.
Namespace CDNHeal
    Public Class Kontrahenci
        Inherits CDNBase.Kolekcja(Of Kontrahent)
    End Class

    ' Its name parts start empty, as the NOT NULL columns they are kept in.
    Public Class Kontrahent
        Inherits CDNBase.Rekord
        Public Property Akronim As String
        Public Property Nazwa1 As String = ""
        Public Property Nazwa2 As String = ""
        Public Property Nazwa3 As String = ""
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Kontrahenci"
        Protected Overrides ReadOnly Property Klucz As String = "Knt_KntID"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Akronim=Knt_Kod", "Nazwa1=Knt_Nazwa1", "Nazwa2=Knt_Nazwa2", "Nazwa3=Knt_Nazwa3"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"Akronim"}
    End Class

    Public Class Urzedy
        Inherits CDNBase.Kolekcja(Of Urzad)
    End Class

    Public Class Urzad
        Inherits CDNBase.Rekord
        Public Property Akronim As String
        Public Property Nazwa1 As String
        Public Property Nazwa2 As String
        Public Property Nazwa3 As String
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Urzedy"
        Protected Overrides ReadOnly Property Klucz As String = "Urz_UrzId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Akronim=Urz_Akronim", "Nazwa1=Urz_Nazwa1", "Nazwa2=Urz_Nazwa2", "Nazwa3=Urz_Nazwa3"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"Akronim"}
    End Class
End Namespace

Namespace OP_KASBOLib
    Public Class Banki
        Inherits CDNBase.Kolekcja(Of Bank)
    End Class

    Public Class Bank
        Inherits CDNBase.Rekord
        Public Property Akronim As String
        Public Property Numer As String
        Public Property Nazwa1 As String
        Public Property Nazwa2 As String
        Public Property Nazwa3 As String
        Protected Overrides ReadOnly Property Tabela As String = "CDN.BnkNazwy"
        Protected Overrides ReadOnly Property Klucz As String = "BNa_BNaId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Akronim=BNa_Akronim", "Numer=BNa_Numer", "Nazwa1=BNa_Nazwa1", "Nazwa2=BNa_Nazwa2", "Nazwa3=BNa_Nazwa3"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"Akronim"}
    End Class

    ' The number a saved document got.
    Public Class Numerator
        Public Property NumerPelny As String
    End Class
End Namespace

Namespace CDNPrac
    Public Class Pracownicy
        Inherits CDNBase.Kolekcja(Of PracownikClass)
    End Class

    ' An employee: saved as one CDN.Pracidx row from its (first) history record.
    Public Class PracownikClass
        Inherits CDNBase.Rekord
        Public ReadOnly Property Historia As New Historie
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Pracidx"
        Protected Overrides ReadOnly Property Klucz As String = "PRI_PraId"
        Protected Overrides ReadOnly Property Kolumny As String() = {}

        Friend Overrides Function Braki() As String
            Return If(Historia.Dodane.Any(Function(h) If(h.Kod, "").Trim <> ""), "", "Pracownik: Kod")
        End Function

        Protected Overrides Function Wartosci() As Dictionary(Of String, Object)
            Dim h As HistoriaClass = Historia.Dodane.First
            Return New Dictionary(Of String, Object) From {{"PRI_Kod", h.Kod}, {"PRI_Nazwisko", If(h.Nazwisko, "")}, {"PRI_Imie1", If(h.Imie1, "")}, {"PRI_Pesel", If(h.Pesel, "")}}
        End Function
    End Class

    Public Class Historie
        Inherits CDNBase.Kolekcja(Of HistoriaClass)
    End Class

    Public Class HistoriaClass
        Inherits CDNBase.Rekord
        Public Property Kod As String
        Public Property Nazwisko As String
        Public Property Imie1 As String
        Public Property Pesel As String
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Pracidx"
        Protected Overrides ReadOnly Property Klucz As String = "PRI_PraId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Kod=PRI_Kod", "Nazwisko=PRI_Nazwisko", "Imie1=PRI_Imie1", "Pesel=PRI_Pesel"}
    End Class
End Namespace

Namespace CDNSrtb
    Public Class SrodkiTrwale
        Inherits CDNBase.Kolekcja(Of SrodekTrwaly)
    End Class

    Public Class SrodekTrwaly
        Inherits CDNBase.Rekord
        Public Property NrInwent As String
        Public Property Grupa As String
        Public Property Nazwa1 As String
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Trwale"
        Protected Overrides ReadOnly Property Klucz As String = "SrT_SrTID"
        Protected Overrides ReadOnly Property Kolumny As String() = {"NrInwent=SrT_NrInwent", "Grupa=SrT_Grupa", "Nazwa1=SrT_Nazwa"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"NrInwent"}
    End Class
End Namespace

Namespace CDNTwrb1
    Public Class Towary
        Inherits CDNBase.Kolekcja(Of Towar)
    End Class

    Public Class Towar
        Inherits CDNBase.Rekord
        Public Property Kod As String
        Public Property Nazwa As String
        Public Property JM As String
        Public Property Stawka As Integer
        Public Property Flaga As Integer
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Towary"
        Protected Overrides ReadOnly Property Klucz As String = "Twr_TwrID"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Kod=Twr_Kod", "Nazwa=Twr_Nazwa", "JM=Twr_JM", "Stawka=Twr_Stawka", "Flaga=Twr_Flaga"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"Kod"}
    End Class
End Namespace

Namespace CDNDave
    Public Class Dzienniki
        Inherits CDNBase.Kolekcja(Of Dziennik)
    End Class

    Public Class Dziennik
        Inherits CDNBase.Rekord
        Public Property Symbol As String
        Public Property Nazwa As String
        Public Property OObId As Integer
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Dzienniki"
        Protected Overrides ReadOnly Property Klucz As String = "Dzi_DziId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Symbol=Dzi_Symbol", "Nazwa=Dzi_Nazwa", "OObId=Dzi_OObId"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"Symbol", "OObId"}
    End Class

    Public Class Okresy
        Inherits CDNBase.Kolekcja(Of Okres)
    End Class

    Public Class Okres
        Inherits CDNBase.Rekord
        Public Property Symbol As String
        Protected Overrides ReadOnly Property Tabela As String = "CDN.OkresyObrach"
        Protected Overrides ReadOnly Property Klucz As String = "OOb_OObID"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Symbol=OOb_Symbol"}
        Friend Overrides ReadOnly Property Tylko_Odczyt As Boolean = True
    End Class
End Namespace
