''' <summary>
''' Holds module-wide state: a CDNBase.Application created at module initialisation, untyped session
''' and login objects, and the integer ile_kol.
''' </summary>
Public Module Module_OPT
    Public JK_OPT_Nieokreslony As Object = Nothing

    Public JK_OPT_Application As New CDNBase.Application
    Public JK_OPT_Sesja As Object
    Public JK_OPT_Login As Object
    Public ile_kol As Integer = 0
    Private Sub Dodaj_PK()
    End Sub
    Private Sub Dodaj_Wiele_PK()

    End Sub
    Private Sub DateTimePicker_DataDokumentu_Leave(sender As Object, e As EventArgs)

    End Sub
End Module
