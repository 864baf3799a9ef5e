' Stand-in for the maker's library JK_Bibliotekax_4: a validating text box and the small input
' dialogs (a number, a choice from a list) and the licence window.
Imports System.ComponentModel

Public Class JK_TextBox
    Inherits UserControl

    Private ReadOnly Pole As New TextBox With {.Dock = DockStyle.Fill}
    Private ReadOnly Ikona As New PictureBox With {.Dock = DockStyle.Right, .Width = 18, .Visible = False}

    Public Property Czy_Wartosc_Wymagana As Boolean
    Public Property CurrentText As String = ""
    Public Property CustomFormat As String = ""
    Public Property Text_Typ_Email As Boolean
    Public Property ScrollBars_Horizontal As Boolean

    Public Sub New()
        Controls.Add(Pole)
        Controls.Add(Ikona)
        Height = Pole.Height
        AddHandler Pole.TextChanged, Sub() Ikona.BackColor = If(Validated_OK, Color.LightGreen, Color.LightCoral)
    End Sub

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return Pole.Text
        End Get
        Set(value As String)
            Pole.Text = value
        End Set
    End Property

    ' True when the text is there where it is required (and is an address where it must be one).
    Public ReadOnly Property Validated_OK As Boolean
        Get
            If Czy_Wartosc_Wymagana AndAlso Pole.Text.Trim = "" Then Return False
            Return Not Text_Typ_Email OrElse Pole.Text = "" OrElse System.Text.RegularExpressions.Regex.IsMatch(Pole.Text, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
        End Get
    End Property

    Public Property Validated_PictureBox_Visible As Boolean
        Get
            Return Ikona.Visible
        End Get
        Set(value As Boolean)
            Ikona.Visible = value
        End Set
    End Property

    Public Property Czy_ReadOnly As Boolean
        Get
            Return Pole.ReadOnly
        End Get
        Set(value As Boolean)
            Pole.ReadOnly = value
        End Set
    End Property

    Public Property MultiLine As Boolean
        Get
            Return Pole.Multiline
        End Get
        Set(value As Boolean)
            Pole.Multiline = value
        End Set
    End Property

    Public Property Text_ForeColor As Color
        Get
            Return Pole.ForeColor
        End Get
        Set(value As Color)
            If Not value.IsEmpty Then Pole.ForeColor = value
        End Set
    End Property

    Public Property TextBox_TextAlign As HorizontalAlignment
        Get
            Return Pole.TextAlign
        End Get
        Set(value As HorizontalAlignment)
            Pole.TextAlign = value
        End Set
    End Property

End Class

' Base of the small input dialogs: a label, the input, OK and Cancel.
Public Class JK_Form_Wprowadz
    Inherits Form

    Public Label_Grupy As New Label With {.AutoSize = True, .Location = New Point(12, 12)}
    Public TSSL_Label_Tytul As New ToolStripStatusLabel With {.Visible = False}
    Public ReadOnly Przycisk_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(12, 110)}
    Public ReadOnly Przycisk_Anuluj As New Button With {.Text = "Anuluj", .DialogResult = DialogResult.Cancel, .Location = New Point(100, 110)}

    Public Sub New(Pole As Control)
        Size = New Size(480, 200)
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        Pole.Location = New Point(12, 70)
        Pole.Width = 440
        Dim Pasek As New StatusStrip
        Pasek.Items.Add(TSSL_Label_Tytul)
        Controls.AddRange({Label_Grupy, Pole, Przycisk_OK, Przycisk_Anuluj, Pasek})
        AcceptButton = Przycisk_OK
        CancelButton = Przycisk_Anuluj
    End Sub
End Class

Public Class JK_Form_Wprowadz_Liczba
    Inherits JK_Form_Wprowadz

    Public Sub New()
        MyBase.New(New NumericUpDown With {.Name = "NumericUpDown"})
    End Sub

    Public ReadOnly Property NumericUpDown As NumericUpDown
        Get
            Return CType(Controls("NumericUpDown"), NumericUpDown)
        End Get
    End Property
End Class

Public Class JK_Form_Wprowadz_Lista
    Inherits JK_Form_Wprowadz

    Public Sub New()
        MyBase.New(New ComboBox With {.Name = "ComboBox1"})
    End Sub

    Public ReadOnly Property ComboBox1 As ComboBox
        Get
            Return CType(Controls("ComboBox1"), ComboBox)
        End Get
    End Property

    Public ReadOnly Property Label As Label
        Get
            Return Label_Grupy
        End Get
    End Property
End Class

' Shows the licence state: there is no licence here.
Public Class JK_Form_Licencje1
    Inherits Form

    Public Sub New()
        Text = "Licencja"
        Size = New Size(360, 140)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(New Label With {.Text = "Brak licencji: program działa jako wersja DEMO" & vbNewLine & "i nie zapisuje danych do Optimy.", .AutoSize = True, .Location = New Point(12, 20)})
    End Sub
End Class
