' Stand-in for Optima's COM type library CDNKH (accounts, opening balances, decrees).
Namespace CDNKH

    Public Class Konta
        Inherits CDNBase.Kolekcja(Of Konto)
    End Class

    Public Class Konto
        Inherits CDNBase.Rekord
        Public Property OkresId As Integer
        Public Property Nazwa As String
        Public Property Segment As String
        Public Property ParId As Integer
        Public Property Rozrachunkowe As Integer
        Public Property Slownik As Integer
        Public Property SlownikTyp As Integer
        Public Property SlownikId As Integer
        Public Property SlownikKSI As Integer
        Public Property NumerIdx As String
        Public Property Numer As String
        Public Property TypKonta As Integer
        Public Property WalutaSymbol As String
    End Class

    Public Class Bilansy
        Inherits CDNBase.Kolekcja(Of Bilans)
    End Class

    Public Class Bilans
        Inherits CDNBase.Rekord
        Public Property OObId As Integer
        Public Property Bufor As Integer
        Public Property DataDok As Date
        Public ReadOnly Property Elementy As New BilansElementy
        Public Property Numerator As OP_KASBOLib.Numerator
    End Class

    Public Class BilansElementy
        Inherits CDNBase.Kolekcja(Of BilansElement)
    End Class

    Public Class BilansElement
        Inherits CDNBase.Rekord
        Public Property Konto As Konto
        Public Property KwotaWN As Decimal
        Public Property KwotaMA As Decimal
        Public Property Dokument As String
    End Class

    Public Class Dekrety
        Inherits CDNBase.Kolekcja(Of Dekret)
    End Class

    Public Class Dekret
        Inherits CDNBase.Rekord
        Public Property OObId As Integer
        Public Property DziID As Integer
        Public Property Bufor As Integer
        Public Property DataDok As Date
        Public Property DataWys As Date
        Public Property DataOpe As Date
        Public Property Dokument As String
        Public Property Opis As String
        Public ReadOnly Property Elementy As New DekretElementy
        Public Property IdentKsiegText As String
    End Class

    Public Class DekretElementy
        Inherits CDNBase.Kolekcja(Of DekretElement)
        Implements CDNBase.ICollection

        Private Function AddNew_ICollection() As Object Implements CDNBase.ICollection.AddNew
            Return AddNew()
        End Function
    End Class

    Public Class DekretElement
        Inherits CDNBase.Rekord
        Public Property KontoWn As Konto
        Public Property KontoMa As Konto
        Public Property Kwota As Double
        Public Property KwotaWal As Double
        Public Property KursL As Double
        Public Property TypKursuWaluty As Object
        Public Property Waluta As Object
        Public Property SlownikKSI As Integer
        Public Property SlownikId As Integer
        Public Property Dokument As String
        Public Property Opis As String
        Public Property DataWys As Date
        Public Property DataOpe As Date
        Public Property Platnosci As Integer
        Public Property FormaPlatnosci As Object
        Public Property Termin As Date

        Public Sub PrzeliczPoZmianieWaluty(kolumna As String)
            Throw New NotImplementedException("Optima stand-in: issue 6")
        End Sub
    End Class

End Namespace
