<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.JK_TextBox_NazwaKonta = New JK_Bibliotekax_4.JK_TextBox()
        Me.JK_TextBox_NrKonta = New JK_Bibliotekax_4.JK_TextBox()
        Me.TextBox_NumerKonta_Old = New System.Windows.Forms.TextBox()
        Me.ComboBox_Slownik = New System.Windows.Forms.ComboBox()
        Me.Label_Wczytaj_PlanKont_Slownik = New System.Windows.Forms.Label()
        Me.ComboBox_TypKonta = New System.Windows.Forms.ComboBox()
        Me.CheckBox_Rozrachunkowe = New System.Windows.Forms.CheckBox()
        Me.Label_Wczytaj_PlanKont_TypKonta = New System.Windows.Forms.Label()
        Me.RadioButton_Analityka = New System.Windows.Forms.RadioButton()
        Me.RadioButton_TenSamPoziom = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton_Syntetyka = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(66, 81)
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.JK_TextBox_NazwaKonta)
        Me.GroupBox1.Controls.Add(Me.JK_TextBox_NrKonta)
        Me.GroupBox1.Controls.Add(Me.TextBox_NumerKonta_Old)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Slownik)
        Me.GroupBox1.Controls.Add(Me.Label_Wczytaj_PlanKont_Slownik)
        Me.GroupBox1.Controls.Add(Me.ComboBox_TypKonta)
        Me.GroupBox1.Controls.Add(Me.CheckBox_Rozrachunkowe)
        Me.GroupBox1.Controls.Add(Me.Label_Wczytaj_PlanKont_TypKonta)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Analityka)
        Me.GroupBox1.Controls.Add(Me.RadioButton_TenSamPoziom)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Syntetyka)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(495, 248)
        Me.GroupBox1.TabIndex = 122
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dane nowego konta"
        '
        'JK_TextBox_NazwaKonta
        '
        Me.JK_TextBox_NazwaKonta.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_NazwaKonta.CurrentText = ""
        Me.JK_TextBox_NazwaKonta.CustomFormat = ""
        Me.JK_TextBox_NazwaKonta.Czy_ReadOnly = False
        Me.JK_TextBox_NazwaKonta.Czy_Wartosc_Wymagana = False
        Me.JK_TextBox_NazwaKonta.Location = New System.Drawing.Point(22, 136)
        Me.JK_TextBox_NazwaKonta.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_NazwaKonta.MultiLine = False
        Me.JK_TextBox_NazwaKonta.Name = "JK_TextBox_NazwaKonta"
        Me.JK_TextBox_NazwaKonta.ScrollBars_Horizontal = False
        Me.JK_TextBox_NazwaKonta.Size = New System.Drawing.Size(457, 23)
        Me.JK_TextBox_NazwaKonta.TabIndex = 155
        Me.JK_TextBox_NazwaKonta.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_NazwaKonta.Text_Typ_Email = False
        Me.JK_TextBox_NazwaKonta.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_NazwaKonta.Validated_PictureBox_Visible = False
        '
        'JK_TextBox_NrKonta
        '
        Me.JK_TextBox_NrKonta.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_NrKonta.CurrentText = ""
        Me.JK_TextBox_NrKonta.CustomFormat = ""
        Me.JK_TextBox_NrKonta.Czy_ReadOnly = False
        Me.JK_TextBox_NrKonta.Czy_Wartosc_Wymagana = False
        Me.JK_TextBox_NrKonta.Location = New System.Drawing.Point(22, 92)
        Me.JK_TextBox_NrKonta.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_NrKonta.MultiLine = False
        Me.JK_TextBox_NrKonta.Name = "JK_TextBox_NrKonta"
        Me.JK_TextBox_NrKonta.ScrollBars_Horizontal = False
        Me.JK_TextBox_NrKonta.Size = New System.Drawing.Size(457, 23)
        Me.JK_TextBox_NrKonta.TabIndex = 154
        Me.JK_TextBox_NrKonta.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_NrKonta.Text_Typ_Email = False
        Me.JK_TextBox_NrKonta.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_NrKonta.Validated_PictureBox_Visible = False
        '
        'TextBox_NumerKonta_Old
        '
        Me.TextBox_NumerKonta_Old.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_NumerKonta_Old.BackColor = System.Drawing.Color.Gainsboro
        Me.TextBox_NumerKonta_Old.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_NumerKonta_Old.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_NumerKonta_Old.Location = New System.Drawing.Point(22, 42)
        Me.TextBox_NumerKonta_Old.Name = "TextBox_NumerKonta_Old"
        Me.TextBox_NumerKonta_Old.ReadOnly = True
        Me.TextBox_NumerKonta_Old.Size = New System.Drawing.Size(457, 19)
        Me.TextBox_NumerKonta_Old.TabIndex = 153
        Me.TextBox_NumerKonta_Old.Text = "200-345-647-AAA-DD777"
        '
        'ComboBox_Slownik
        '
        Me.ComboBox_Slownik.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Slownik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Slownik.FormattingEnabled = True
        Me.ComboBox_Slownik.Items.AddRange(New Object() {"", "Kontrahenci", "Banki", "Pracownicy i wspólnicy", "Urzędy", "Środki Trwałe", "Toway"})
        Me.ComboBox_Slownik.Location = New System.Drawing.Point(340, 199)
        Me.ComboBox_Slownik.Name = "ComboBox_Slownik"
        Me.ComboBox_Slownik.Size = New System.Drawing.Size(139, 21)
        Me.ComboBox_Slownik.TabIndex = 111
        '
        'Label_Wczytaj_PlanKont_Slownik
        '
        Me.Label_Wczytaj_PlanKont_Slownik.AutoSize = True
        Me.Label_Wczytaj_PlanKont_Slownik.BackColor = System.Drawing.Color.Transparent
        Me.Label_Wczytaj_PlanKont_Slownik.Location = New System.Drawing.Point(337, 183)
        Me.Label_Wczytaj_PlanKont_Slownik.Name = "Label_Wczytaj_PlanKont_Slownik"
        Me.Label_Wczytaj_PlanKont_Slownik.Size = New System.Drawing.Size(53, 13)
        Me.Label_Wczytaj_PlanKont_Slownik.TabIndex = 113
        Me.Label_Wczytaj_PlanKont_Slownik.Text = "skłownik:"
        '
        'ComboBox_TypKonta
        '
        Me.ComboBox_TypKonta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_TypKonta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_TypKonta.FormattingEnabled = True
        Me.ComboBox_TypKonta.Items.AddRange(New Object() {"Aktywa", "Pasywa", "Aktywa-pasywa", "Przychody", "Koszty", "Przychody-koszty", "Pozabilansowe"})
        Me.ComboBox_TypKonta.Location = New System.Drawing.Point(22, 199)
        Me.ComboBox_TypKonta.Name = "ComboBox_TypKonta"
        Me.ComboBox_TypKonta.Size = New System.Drawing.Size(137, 21)
        Me.ComboBox_TypKonta.TabIndex = 111
        '
        'CheckBox_Rozrachunkowe
        '
        Me.CheckBox_Rozrachunkowe.AutoSize = True
        Me.CheckBox_Rozrachunkowe.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Rozrachunkowe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Rozrachunkowe.Location = New System.Drawing.Point(189, 200)
        Me.CheckBox_Rozrachunkowe.Name = "CheckBox_Rozrachunkowe"
        Me.CheckBox_Rozrachunkowe.Size = New System.Drawing.Size(101, 17)
        Me.CheckBox_Rozrachunkowe.TabIndex = 110
        Me.CheckBox_Rozrachunkowe.Text = "Rozrachunkowe"
        Me.CheckBox_Rozrachunkowe.UseVisualStyleBackColor = False
        '
        'Label_Wczytaj_PlanKont_TypKonta
        '
        Me.Label_Wczytaj_PlanKont_TypKonta.AutoSize = True
        Me.Label_Wczytaj_PlanKont_TypKonta.BackColor = System.Drawing.Color.Transparent
        Me.Label_Wczytaj_PlanKont_TypKonta.Location = New System.Drawing.Point(22, 183)
        Me.Label_Wczytaj_PlanKont_TypKonta.Name = "Label_Wczytaj_PlanKont_TypKonta"
        Me.Label_Wczytaj_PlanKont_TypKonta.Size = New System.Drawing.Size(54, 13)
        Me.Label_Wczytaj_PlanKont_TypKonta.TabIndex = 112
        Me.Label_Wczytaj_PlanKont_TypKonta.Text = "typ konta:"
        '
        'RadioButton_Analityka
        '
        Me.RadioButton_Analityka.AutoSize = True
        Me.RadioButton_Analityka.Checked = True
        Me.RadioButton_Analityka.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_Analityka.Location = New System.Drawing.Point(22, 19)
        Me.RadioButton_Analityka.Name = "RadioButton_Analityka"
        Me.RadioButton_Analityka.Size = New System.Drawing.Size(100, 17)
        Me.RadioButton_Analityka.TabIndex = 152
        Me.RadioButton_Analityka.TabStop = True
        Me.RadioButton_Analityka.Text = "będzie analityką"
        Me.RadioButton_Analityka.UseVisualStyleBackColor = True
        '
        'RadioButton_TenSamPoziom
        '
        Me.RadioButton_TenSamPoziom.AutoSize = True
        Me.RadioButton_TenSamPoziom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_TenSamPoziom.Location = New System.Drawing.Point(156, 19)
        Me.RadioButton_TenSamPoziom.Name = "RadioButton_TenSamPoziom"
        Me.RadioButton_TenSamPoziom.Size = New System.Drawing.Size(134, 17)
        Me.RadioButton_TenSamPoziom.TabIndex = 151
        Me.RadioButton_TenSamPoziom.Text = "na tym samym poziomie"
        Me.RadioButton_TenSamPoziom.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(22, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 150
        Me.Label2.Text = "numer konta:"
        '
        'RadioButton_Syntetyka
        '
        Me.RadioButton_Syntetyka.AutoSize = True
        Me.RadioButton_Syntetyka.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_Syntetyka.Location = New System.Drawing.Point(340, 19)
        Me.RadioButton_Syntetyka.Name = "RadioButton_Syntetyka"
        Me.RadioButton_Syntetyka.Size = New System.Drawing.Size(103, 17)
        Me.RadioButton_Syntetyka.TabIndex = 149
        Me.RadioButton_Syntetyka.Text = "będzie syntetyką"
        Me.RadioButton_Syntetyka.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(22, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 13)
        Me.Label10.TabIndex = 148
        Me.Label10.Text = "nazwa konta:"
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(393, 290)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(113, 47)
        Me.Button_Zapisz.TabIndex = 123
        Me.Button_Zapisz.Text = "Zapisz"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 349)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(524, 355)
        Me.MinimumSize = New System.Drawing.Size(524, 355)
        Me.Name = "Form3"
        Me.Text = "Form3"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_Analityka As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_TenSamPoziom As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton_Syntetyka As System.Windows.Forms.RadioButton
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Friend WithEvents ComboBox_Slownik As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Wczytaj_PlanKont_Slownik As System.Windows.Forms.Label
    Friend WithEvents ComboBox_TypKonta As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_Rozrachunkowe As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Wczytaj_PlanKont_TypKonta As System.Windows.Forms.Label
    Friend WithEvents JK_TextBox_NazwaKonta As JK_Bibliotekax_4.JK_TextBox
    Friend WithEvents JK_TextBox_NrKonta As JK_Bibliotekax_4.JK_TextBox
    Friend WithEvents TextBox_NumerKonta_Old As System.Windows.Forms.TextBox
End Class
