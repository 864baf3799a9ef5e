' Stand-in for Optima's COM type libraries CDNHeal, OP_KASBOLib, CDNPrac, CDNSrtb, CDNTwrb1 and
' CDNDave: dictionary items (contractors, offices, banks, employees, fixed assets, goods),
' journals and periods.
Namespace CDNHeal
    Public Class Kontrahenci
        Inherits CDNBase.Kolekcja(Of Kontrahent)
    End Class

    Public Class Kontrahent
        Inherits CDNBase.Rekord
        Public Property Akronim As String
        Public Property Nazwa1 As String
        Public Property Nazwa2 As String
        Public Property Nazwa3 As String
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
    End Class

    Public Class Numerator
        Public Property NumerPelny As String
    End Class
End Namespace

Namespace CDNPrac
    Public Class Pracownicy
        Inherits CDNBase.Kolekcja(Of PracownikClass)
    End Class

    Public Class PracownikClass
        Inherits CDNBase.Rekord
        Public ReadOnly Property Historia As New Historie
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
    End Class

    Public Class Okresy
        Inherits CDNBase.Kolekcja(Of Okres)
    End Class

    Public Class Okres
        Inherits CDNBase.Rekord
    End Class
End Namespace
