' Stand-in for Optima's COM type library CDNKH (accounts, opening balances, decrees, and the
' currencies, rate types and payment forms a decree line refers to).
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
        Protected Overrides ReadOnly Property Tabela As String = "CDN.Konta"
        Protected Overrides ReadOnly Property Klucz As String = "Acc_AccId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"OkresId=Acc_OObId", "Nazwa=Acc_Nazwa", "Segment=Acc_Segment", "Rozrachunkowe=Acc_Rozrachunkowe",
            "ParId=Acc_ParId", "Slownik=Acc_Slownik", "SlownikTyp=Acc_SlownikTyp", "SlownikId=Acc_SlownikId", "NumerIdx=Acc_NumerIdx", "Numer=Acc_Numer", "TypKonta=Acc_TypKonta", "WalutaSymbol=Acc_WalutaSymbol"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"OkresId", "Numer", "TypKonta"}

        Protected Overrides Function Wartosci() As Dictionary(Of String, Object)
            Dim w As Dictionary(Of String, Object) = MyBase.Wartosci()
            w("Acc_ParId") = If(ParId = 0, DBNull.Value, CObj(ParId))
            Return w
        End Function
    End Class

    Public Class Bilansy
        Inherits CDNBase.Kolekcja(Of Bilans)
    End Class

    ' An opening-balance (BO) document; Save numbers it in its period.
    Public Class Bilans
        Inherits CDNBase.Rekord
        Public Property OObId As Integer
        Public Property Bufor As Integer
        Public Property DataDok As Date
        Public ReadOnly Property Elementy As New BilansElementy
        Public ReadOnly Property Numerator As New OP_KASBOLib.Numerator
        Protected Overrides ReadOnly Property Tabela As String = "CDN.BilansOtwarciaNag"
        Protected Overrides ReadOnly Property Klucz As String = "BON_BONId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"OObId=BON_OObId", "Bufor=BON_Bufor", "DataDok=BON_DataDok"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"OObId"}

        Friend Overrides Sub Zapisz(Polaczenie As SqlConnection, Tx As SqlTransaction)
            Dim Nowy As Boolean = ID = 0
            MyBase.Zapisz(Polaczenie, Tx)
            If Not Nowy Then Return
            Dim Numer As Integer = Nastepny_Numer(Polaczenie, Tx, "SELECT ISNULL(MAX(BON_Numer), 0) + 1 FROM CDN.BilansOtwarciaNag WHERE BON_OObId = " & OObId)
            Numerator.NumerPelny = "BO/" & Numer & "/" & Symbol_Okresu(Polaczenie, Tx, OObId)
            Call New SqlCommand("UPDATE CDN.BilansOtwarciaNag SET BON_Numer = " & Numer & ", BON_NumerPelny = '" & Numerator.NumerPelny.Replace("'", "''") & "' WHERE BON_BONId = " & ID, Polaczenie, Tx).ExecuteNonQuery()
            For Each e In Elementy.Dodane
                e.BONId = ID
                e.Zapisz(Polaczenie, Tx)
            Next
        End Sub

        Friend Shared Function Symbol_Okresu(Polaczenie As SqlConnection, Tx As SqlTransaction, OObId As Integer) As String
            Return CStr(New SqlCommand("SELECT OOb_Symbol FROM CDN.OkresyObrach WHERE OOb_OObID = " & OObId, Polaczenie, Tx).ExecuteScalar())
        End Function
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
        Friend Property BONId As Integer
        Protected Overrides ReadOnly Property Tabela As String = "CDN.BilansOtwarciaElem"
        Protected Overrides ReadOnly Property Klucz As String = "BOE_BOEId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"BONId=BOE_BONId", "KwotaWN=BOE_KwotaWn", "KwotaMA=BOE_KwotaMa", "Dokument=BOE_Dokument"}

        Protected Overrides Function Wartosci() As Dictionary(Of String, Object)
            Dim w As Dictionary(Of String, Object) = MyBase.Wartosci()
            w("BOE_AccId") = Konto.ID
            Return w
        End Function
    End Class

    Public Class Dekrety
        Inherits CDNBase.Kolekcja(Of Dekret)
    End Class

    ' A decree: Save checks that it balances, numbers it in its journal and period and writes its
    ' lines, their postings per account (CDN.DekretyKonta) and payments.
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
        Protected Overrides ReadOnly Property Tabela As String = "CDN.DekretyNag"
        Protected Overrides ReadOnly Property Klucz As String = "DeN_DeNId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"OObId=DeN_OObId", "DziID=DeN_DziId", "Bufor=DeN_Bufor", "DataDok=DeN_DataDok", "DataWys=DeN_DataWys",
            "DataOpe=DeN_DataOpe", "Dokument=DeN_Dokument", "Opis=DeN_Opis"}
        Protected Overrides ReadOnly Property Wymagane As String() = {"OObId", "DziID"}

        Friend Overrides Function Braki() As String
            Dim Brak As String = MyBase.Braki()
            If Brak <> "" Then Return Brak
            Dim Wn As Decimal = Elementy.Dodane.Where(Function(e) e.KontoWn IsNot Nothing).Sum(Function(e) CDec(Math.Round(e.Kwota, 2)))
            Dim Ma As Decimal = Elementy.Dodane.Where(Function(e) e.KontoMa IsNot Nothing).Sum(Function(e) CDec(Math.Round(e.Kwota, 2)))
            Return If(Wn = Ma, "", "Dekret nie bilansuje się: Wn = " & Wn & ", Ma = " & Ma)
        End Function

        Friend Overrides Sub Zapisz(Polaczenie As SqlConnection, Tx As SqlTransaction)
            Dim Nowy As Boolean = ID = 0
            MyBase.Zapisz(Polaczenie, Tx)
            If Not Nowy Then Return
            Dim Numer As Integer = Nastepny_Numer(Polaczenie, Tx, "SELECT ISNULL(MAX(DeN_Numer), 0) + 1 FROM CDN.DekretyNag WHERE DeN_DziId = " & DziID & " AND DeN_OObId = " & OObId)
            IdentKsiegText = CStr(New SqlCommand("SELECT Dzi_Symbol FROM CDN.Dzienniki WHERE Dzi_DziId = " & DziID, Polaczenie, Tx).ExecuteScalar()) & "/" & Numer & "/" & Bilans.Symbol_Okresu(Polaczenie, Tx, OObId)
            Call New SqlCommand("UPDATE CDN.DekretyNag SET DeN_Numer = " & Numer & ", DeN_NumerPelny = '" & IdentKsiegText.Replace("'", "''") & "' WHERE DeN_DeNId = " & ID, Polaczenie, Tx).ExecuteNonQuery()
            For Each e In Elementy.Dodane
                e.DeNId = ID
                e.Zapisz(Polaczenie, Tx)
            Next
        End Sub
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
        Friend Property DeNId As Integer
        Protected Overrides ReadOnly Property Tabela As String = "CDN.DekretyElem"
        Protected Overrides ReadOnly Property Klucz As String = "DeE_DeEId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"DeNId=DeE_DeNId", "SlownikKSI=DeE_SlownikKSI", "SlownikId=DeE_SlownikId", "Dokument=DeE_Dokument",
            "Opis=DeE_Opis", "DataWys=DeE_DataWys", "DataOpe=DeE_DataOpe", "Platnosci=DeE_Platnosci"}

        ' After the currency or the amount in it changes: the rate (the manual one, else the last
        ' one of the currency on or before the operation date) gives the amount in PLN.
        Public Sub PrzeliczPoZmianieWaluty(Kolumna As String)
            Dim Symbol As String = If(TryCast(Waluta, Waluta)?.Symbol, "")
            If KursL = 0 AndAlso Symbol <> "" Then
                Dim Kurs As Object = Sesja_Elementu.Czytaj("SELECT TOP(1) WKu_Kurs FROM CDN.WalKursy WHERE WKu_Symbol = '" & Symbol.Replace("'", "''") & "' AND WKu_Data <= '" & DataOpe.ToString("yyyy-MM-dd") & "' ORDER BY WKu_Data DESC").Rows.Cast(Of DataRow).Select(Function(r) r(0)).FirstOrDefault
                If Kurs IsNot Nothing Then KursL = CDbl(Kurs)
            End If
            Kwota = Math.Round(KwotaWal * KursL, 2, MidpointRounding.AwayFromZero)
        End Sub

        Private ReadOnly Property Sesja_Elementu As CDNBase.Session
            Get
                Return If(KontoWn, KontoMa).Sesja
            End Get
        End Property

        Protected Overrides Function Wartosci() As Dictionary(Of String, Object)
            Dim w As Dictionary(Of String, Object) = MyBase.Wartosci()
            w("DeE_KontoWn") = If(KontoWn Is Nothing, DBNull.Value, CObj(KontoWn.ID))
            w("DeE_KontoMa") = If(KontoMa Is Nothing, DBNull.Value, CObj(KontoMa.ID))
            w("DeE_Kwota") = Math.Round(Kwota, 2)
            w("DeE_KwotaWal") = Math.Round(KwotaWal, 2)
            w("DeE_KursL") = If(Double.IsNaN(KursL) OrElse Double.IsInfinity(KursL), 0, Math.Round(KursL, 4))
            w("DeE_Waluta") = If(TryCast(Waluta, Waluta)?.Symbol, CObj(DBNull.Value))
            w("DeE_WkuId") = If(TypeOf TypKursuWaluty Is TypKursuWaluty, CObj(CType(TypKursuWaluty, TypKursuWaluty).ID), DBNull.Value)
            w("DeE_FPlId") = If(TypeOf FormaPlatnosci Is FormaPlatnosci, CObj(CType(FormaPlatnosci, FormaPlatnosci).ID), DBNull.Value)
            w("DeE_Termin") = If(Termin = Nothing, DBNull.Value, CObj(Termin))
            Return w
        End Function

        Friend Overrides Sub Zapisz(Polaczenie As SqlConnection, Tx As SqlTransaction)
            MyBase.Zapisz(Polaczenie, Tx)
            For Each Strona In {(KontoWn, "Wn"), (KontoMa, "Ma")}
                If Strona.Item1 Is Nothing Then Continue For
                Call New SqlCommand("INSERT INTO CDN.DekretyKonta (DeK_DeEId, DeK_AccId, DeK_Strona, DeK_Kwota) VALUES (" & ID & ", " & Strona.Item1.ID & ", '" & Strona.Item2 & "', " & Math.Round(Kwota, 2).ToString(Globalization.CultureInfo.InvariantCulture) & ")", Polaczenie, Tx).ExecuteNonQuery()
            Next
        End Sub
    End Class

    Public Class Waluty
        Inherits CDNBase.Kolekcja(Of Waluta)
    End Class

    Public Class Waluta
        Inherits CDNBase.Rekord
        Public Property Symbol As String
        Protected Overrides ReadOnly Property Tabela As String = "CDN.WalNazwy"
        Protected Overrides ReadOnly Property Klucz As String = "WNa_WNaId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Symbol=WNa_Symbol"}
        Friend Overrides ReadOnly Property Tylko_Odczyt As Boolean = True
    End Class

    Public Class TypyKursowWalut
        Inherits CDNBase.Kolekcja(Of TypKursuWaluty)
    End Class

    Public Class TypKursuWaluty
        Inherits CDNBase.Rekord
        Public Property Nazwa As String
        Protected Overrides ReadOnly Property Tabela As String = "CDN.TypyKursowWalut"
        Protected Overrides ReadOnly Property Klucz As String = "Wku_WkuID"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Nazwa=Wku_Nazwa"}
        Friend Overrides ReadOnly Property Tylko_Odczyt As Boolean = True
    End Class

    Public Class FormyPlatnosci
        Inherits CDNBase.Kolekcja(Of FormaPlatnosci)
    End Class

    Public Class FormaPlatnosci
        Inherits CDNBase.Rekord
        Public Property Nazwa As String
        Public Property Termin As Integer
        Protected Overrides ReadOnly Property Tabela As String = "CDN.FormyPlatnosci"
        Protected Overrides ReadOnly Property Klucz As String = "FPl_FPlId"
        Protected Overrides ReadOnly Property Kolumny As String() = {"Nazwa=FPl_Nazwa", "Termin=FPl_Termin"}
        Friend Overrides ReadOnly Property Tylko_Odczyt As Boolean = True
    End Class

End Namespace
