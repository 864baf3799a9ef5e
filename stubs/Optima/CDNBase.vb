' Stand-in for Optima's COM type library CDNBase (Application, Login, Session, collections).
' Optima is a whole ERP reached through COM, which does not exist here; these classes keep the
' records src writes in the CDN tables of the logged-in company database.
Namespace CDNBase

    Public Class Application
        ' The stand-in's way to the company's server: real Optima reads it from its configuration.
        Public Property Polaczenie_SQL As String

        ' Logs the operator into the company (its database name) with the given modules.
        Public Function Login(OperatorKod As String, Haslo As String, Firma As String, Optional Moduly As String = "") As Login
            Throw New NotImplementedException("Optima stand-in: issue 6")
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
        Public Function CreateSession() As Session
            Throw New NotImplementedException("Optima stand-in: issue 6")
        End Function
    End Class

    Public Class Session
        Public Function CreateObject(progId As String) As Object
            Throw New NotImplementedException("Optima stand-in: issue 6")
        End Function

        Public Sub Save()
            Throw New NotImplementedException("Optima stand-in: issue 6")
        End Sub
    End Class

    ' Base of every record: the values it holds until the session saves it.
    Public MustInherit Class Rekord
        Public Property ID As Integer
    End Class

    ' Base of every collection of records of one kind.
    Public MustInherit Class Kolekcja(Of T As {Rekord, New})
        Public Overridable Function AddNew() As T
            Throw New NotImplementedException("Optima stand-in: issue 6")
        End Function

        Default Public Overridable ReadOnly Property Item(filtr As String) As T
            Get
                Throw New NotImplementedException("Optima stand-in: issue 6")
            End Get
        End Property

        Public Overridable Sub Delete(filtr As String)
            Throw New NotImplementedException("Optima stand-in: issue 6")
        End Sub
    End Class

End Namespace
