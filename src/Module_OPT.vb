Public Module Module_OPT
    Public JK_OPT_Nieokreslony As Object = Nothing

    ''' <summary>
    ''' The Optima COM application object is created when the module is first used.
    ''' </summary>
    Public JK_OPT_Application As New CDNBase.Application
    Public JK_OPT_Sesja As Object
    Public JK_OPT_Login As Object
    ''' <summary>
    ''' Icons are turned into byte arrays once, when the module is first used.
    ''' </summary>
    Public pImageByteArray_Uwaga As Byte() = JK_Bibliotekax_4.JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.Uwaga_16x16)
    Public pImageByteArray_OK As Byte() = JK_Bibliotekax_4.JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.OK_16x16)
    Public pImageByteArray_Dzwonek As Byte() = JK_Bibliotekax_4.JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.DZWONEK_16x16)
    Public pImageByteArray_Zapisano As Byte() = JK_Bibliotekax_4.JK_Funkcje_Graficzne.JK_Image_To_Byte_Array(My.Resources.Resources.Zapisz_do_Optimy_16x16)
    Public JK_JPK_KR As New JK_Bibliotekax_4.JK_Struktury.JK_JPK_KR_Class
    Public ile_kol As Integer = 0
    ''' <summary>
    ''' Counts loop passes between DoEvents calls and is shared by all loaders.
    ''' </summary>
    Public Licznik_Application_DoEvents As Integer = 0
    Private Sub Dodaj_PK()
    End Sub
    Private Sub Dodaj_Wiele_PK()

    End Sub
    Private Sub DateTimePicker_DataDokumentu_Leave(sender As Object, e As EventArgs)

    End Sub
End Module
