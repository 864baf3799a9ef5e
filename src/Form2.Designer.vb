<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox_NumerKonta_Old = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_Przepisz_Nazwe = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox_Nowa_Nazwa_Konta = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button_Odswiez = New System.Windows.Forms.Button()
        Me.TextBox_Obecna_Nazwa_Konta = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_WGore_A5 = New System.Windows.Forms.Button()
        Me.Button_WGore_A4 = New System.Windows.Forms.Button()
        Me.Button_WDol_A4 = New System.Windows.Forms.Button()
        Me.Button_WGore_A3 = New System.Windows.Forms.Button()
        Me.Button_WDol_A3 = New System.Windows.Forms.Button()
        Me.Button_WGore_A2 = New System.Windows.Forms.Button()
        Me.Button_WDol_A2 = New System.Windows.Forms.Button()
        Me.Button_WGore_A1 = New System.Windows.Forms.Button()
        Me.Button_WDol_A1 = New System.Windows.Forms.Button()
        Me.Button_WDol_S = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox_Anal5 = New System.Windows.Forms.TextBox()
        Me.TextBox_Konto_Wynik = New System.Windows.Forms.TextBox()
        Me.TextBox_Anal4 = New System.Windows.Forms.TextBox()
        Me.TextBox_Anal3 = New System.Windows.Forms.TextBox()
        Me.TextBox_Anal2 = New System.Windows.Forms.TextBox()
        Me.TextBox_Anal1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox_Syntetyka = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox_SubKonta = New System.Windows.Forms.CheckBox()
        Me.CheckBox_OiS = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_TenSamPoziom = New System.Windows.Forms.CheckBox()
        Me.CheckBox_ZK = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(154, 189)
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(351, 585)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(189, 47)
        Me.Button_Zapisz.TabIndex = 110
        Me.Button_Zapisz.Text = "Zapisz - dokonaj zmian"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(22, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 120
        Me.Label1.Text = "obecny numer konta:"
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
        Me.TextBox_NumerKonta_Old.Size = New System.Drawing.Size(403, 19)
        Me.TextBox_NumerKonta_Old.TabIndex = 119
        Me.TextBox_NumerKonta_Old.Text = "200-345-647-AAA-DD777"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button_Przepisz_Nazwe)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TextBox_Nowa_Nazwa_Konta)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Button_Odswiez)
        Me.GroupBox1.Controls.Add(Me.TextBox_Obecna_Nazwa_Konta)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox_NumerKonta_Old)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(528, 469)
        Me.GroupBox1.TabIndex = 121
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dane konta (kont) do zmiany"
        '
        'Button_Przepisz_Nazwe
        '
        Me.Button_Przepisz_Nazwe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Przepisz_Nazwe.BackgroundImage = CType(resources.GetObject("Button_Przepisz_Nazwe.BackgroundImage"), System.Drawing.Image)
        Me.Button_Przepisz_Nazwe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Przepisz_Nazwe.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Przepisz_Nazwe.Image = CType(resources.GetObject("Button_Przepisz_Nazwe.Image"), System.Drawing.Image)
        Me.Button_Przepisz_Nazwe.Location = New System.Drawing.Point(473, 375)
        Me.Button_Przepisz_Nazwe.Name = "Button_Przepisz_Nazwe"
        Me.Button_Przepisz_Nazwe.Size = New System.Drawing.Size(33, 23)
        Me.Button_Przepisz_Nazwe.TabIndex = 145
        Me.Button_Przepisz_Nazwe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Przepisz_Nazwe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Przepisz_Nazwe, "przesuń w dół")
        Me.Button_Przepisz_Nazwe.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(22, 407)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(134, 13)
        Me.Label10.TabIndex = 148
        Me.Label10.Text = "nazwa konta po zmianach:"
        '
        'TextBox_Nowa_Nazwa_Konta
        '
        Me.TextBox_Nowa_Nazwa_Konta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Nowa_Nazwa_Konta.BackColor = System.Drawing.Color.White
        Me.TextBox_Nowa_Nazwa_Konta.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Nowa_Nazwa_Konta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Nowa_Nazwa_Konta.Location = New System.Drawing.Point(22, 425)
        Me.TextBox_Nowa_Nazwa_Konta.Name = "TextBox_Nowa_Nazwa_Konta"
        Me.TextBox_Nowa_Nazwa_Konta.Size = New System.Drawing.Size(484, 19)
        Me.TextBox_Nowa_Nazwa_Konta.TabIndex = 147
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(22, 357)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 13)
        Me.Label9.TabIndex = 146
        Me.Label9.Text = "obecna nazwa konta:"
        '
        'Button_Odswiez
        '
        Me.Button_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Odswiez.BackgroundImage = CType(resources.GetObject("Button_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Odswiez.Image = CType(resources.GetObject("Button_Odswiez.Image"), System.Drawing.Image)
        Me.Button_Odswiez.Location = New System.Drawing.Point(445, 24)
        Me.Button_Odswiez.Name = "Button_Odswiez"
        Me.Button_Odswiez.Size = New System.Drawing.Size(61, 47)
        Me.Button_Odswiez.TabIndex = 122
        Me.Button_Odswiez.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Odswiez.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Odswiez.UseVisualStyleBackColor = True
        '
        'TextBox_Obecna_Nazwa_Konta
        '
        Me.TextBox_Obecna_Nazwa_Konta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Obecna_Nazwa_Konta.BackColor = System.Drawing.Color.Gainsboro
        Me.TextBox_Obecna_Nazwa_Konta.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Obecna_Nazwa_Konta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Obecna_Nazwa_Konta.Location = New System.Drawing.Point(22, 375)
        Me.TextBox_Obecna_Nazwa_Konta.Name = "TextBox_Obecna_Nazwa_Konta"
        Me.TextBox_Obecna_Nazwa_Konta.ReadOnly = True
        Me.TextBox_Obecna_Nazwa_Konta.Size = New System.Drawing.Size(445, 19)
        Me.TextBox_Obecna_Nazwa_Konta.TabIndex = 145
        Me.TextBox_Obecna_Nazwa_Konta.Text = "Nazwa obecna ..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Button_WGore_A5)
        Me.GroupBox2.Controls.Add(Me.Button_WGore_A4)
        Me.GroupBox2.Controls.Add(Me.Button_WDol_A4)
        Me.GroupBox2.Controls.Add(Me.Button_WGore_A3)
        Me.GroupBox2.Controls.Add(Me.Button_WDol_A3)
        Me.GroupBox2.Controls.Add(Me.Button_WGore_A2)
        Me.GroupBox2.Controls.Add(Me.Button_WDol_A2)
        Me.GroupBox2.Controls.Add(Me.Button_WGore_A1)
        Me.GroupBox2.Controls.Add(Me.Button_WDol_A1)
        Me.GroupBox2.Controls.Add(Me.Button_WDol_S)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TextBox_Anal5)
        Me.GroupBox2.Controls.Add(Me.TextBox_Konto_Wynik)
        Me.GroupBox2.Controls.Add(Me.TextBox_Anal4)
        Me.GroupBox2.Controls.Add(Me.TextBox_Anal3)
        Me.GroupBox2.Controls.Add(Me.TextBox_Anal2)
        Me.GroupBox2.Controls.Add(Me.TextBox_Anal1)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TextBox_Syntetyka)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 87)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(516, 250)
        Me.GroupBox2.TabIndex = 123
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "numer konta z podziałem na analityki:"
        '
        'Button_WGore_A5
        '
        Me.Button_WGore_A5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WGore_A5.BackgroundImage = CType(resources.GetObject("Button_WGore_A5.BackgroundImage"), System.Drawing.Image)
        Me.Button_WGore_A5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WGore_A5.Enabled = False
        Me.Button_WGore_A5.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WGore_A5.Image = CType(resources.GetObject("Button_WGore_A5.Image"), System.Drawing.Image)
        Me.Button_WGore_A5.Location = New System.Drawing.Point(467, 153)
        Me.Button_WGore_A5.Name = "Button_WGore_A5"
        Me.Button_WGore_A5.Size = New System.Drawing.Size(33, 23)
        Me.Button_WGore_A5.TabIndex = 144
        Me.Button_WGore_A5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WGore_A5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WGore_A5, "przesuń w górę")
        Me.Button_WGore_A5.UseVisualStyleBackColor = True
        '
        'Button_WGore_A4
        '
        Me.Button_WGore_A4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WGore_A4.BackgroundImage = CType(resources.GetObject("Button_WGore_A4.BackgroundImage"), System.Drawing.Image)
        Me.Button_WGore_A4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WGore_A4.Enabled = False
        Me.Button_WGore_A4.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WGore_A4.Image = CType(resources.GetObject("Button_WGore_A4.Image"), System.Drawing.Image)
        Me.Button_WGore_A4.Location = New System.Drawing.Point(467, 128)
        Me.Button_WGore_A4.Name = "Button_WGore_A4"
        Me.Button_WGore_A4.Size = New System.Drawing.Size(33, 23)
        Me.Button_WGore_A4.TabIndex = 142
        Me.Button_WGore_A4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WGore_A4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WGore_A4, "przesuń w górę")
        Me.Button_WGore_A4.UseVisualStyleBackColor = True
        '
        'Button_WDol_A4
        '
        Me.Button_WDol_A4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WDol_A4.BackgroundImage = CType(resources.GetObject("Button_WDol_A4.BackgroundImage"), System.Drawing.Image)
        Me.Button_WDol_A4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WDol_A4.Enabled = False
        Me.Button_WDol_A4.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WDol_A4.Image = CType(resources.GetObject("Button_WDol_A4.Image"), System.Drawing.Image)
        Me.Button_WDol_A4.Location = New System.Drawing.Point(428, 128)
        Me.Button_WDol_A4.Name = "Button_WDol_A4"
        Me.Button_WDol_A4.Size = New System.Drawing.Size(33, 23)
        Me.Button_WDol_A4.TabIndex = 141
        Me.Button_WDol_A4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WDol_A4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WDol_A4, "przesuń w dół")
        Me.Button_WDol_A4.UseVisualStyleBackColor = True
        '
        'Button_WGore_A3
        '
        Me.Button_WGore_A3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WGore_A3.BackgroundImage = CType(resources.GetObject("Button_WGore_A3.BackgroundImage"), System.Drawing.Image)
        Me.Button_WGore_A3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WGore_A3.Enabled = False
        Me.Button_WGore_A3.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WGore_A3.Image = CType(resources.GetObject("Button_WGore_A3.Image"), System.Drawing.Image)
        Me.Button_WGore_A3.Location = New System.Drawing.Point(467, 103)
        Me.Button_WGore_A3.Name = "Button_WGore_A3"
        Me.Button_WGore_A3.Size = New System.Drawing.Size(33, 23)
        Me.Button_WGore_A3.TabIndex = 140
        Me.Button_WGore_A3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WGore_A3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WGore_A3, "przesuń w górę")
        Me.Button_WGore_A3.UseVisualStyleBackColor = True
        '
        'Button_WDol_A3
        '
        Me.Button_WDol_A3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WDol_A3.BackgroundImage = CType(resources.GetObject("Button_WDol_A3.BackgroundImage"), System.Drawing.Image)
        Me.Button_WDol_A3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WDol_A3.Enabled = False
        Me.Button_WDol_A3.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WDol_A3.Image = CType(resources.GetObject("Button_WDol_A3.Image"), System.Drawing.Image)
        Me.Button_WDol_A3.Location = New System.Drawing.Point(428, 103)
        Me.Button_WDol_A3.Name = "Button_WDol_A3"
        Me.Button_WDol_A3.Size = New System.Drawing.Size(33, 23)
        Me.Button_WDol_A3.TabIndex = 139
        Me.Button_WDol_A3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WDol_A3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WDol_A3, "przesuń w dół")
        Me.Button_WDol_A3.UseVisualStyleBackColor = True
        '
        'Button_WGore_A2
        '
        Me.Button_WGore_A2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WGore_A2.BackgroundImage = CType(resources.GetObject("Button_WGore_A2.BackgroundImage"), System.Drawing.Image)
        Me.Button_WGore_A2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WGore_A2.Enabled = False
        Me.Button_WGore_A2.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WGore_A2.Image = CType(resources.GetObject("Button_WGore_A2.Image"), System.Drawing.Image)
        Me.Button_WGore_A2.Location = New System.Drawing.Point(467, 78)
        Me.Button_WGore_A2.Name = "Button_WGore_A2"
        Me.Button_WGore_A2.Size = New System.Drawing.Size(33, 23)
        Me.Button_WGore_A2.TabIndex = 138
        Me.Button_WGore_A2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WGore_A2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WGore_A2, "przesuń w górę")
        Me.Button_WGore_A2.UseVisualStyleBackColor = True
        '
        'Button_WDol_A2
        '
        Me.Button_WDol_A2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WDol_A2.BackgroundImage = CType(resources.GetObject("Button_WDol_A2.BackgroundImage"), System.Drawing.Image)
        Me.Button_WDol_A2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WDol_A2.Enabled = False
        Me.Button_WDol_A2.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WDol_A2.Image = CType(resources.GetObject("Button_WDol_A2.Image"), System.Drawing.Image)
        Me.Button_WDol_A2.Location = New System.Drawing.Point(428, 78)
        Me.Button_WDol_A2.Name = "Button_WDol_A2"
        Me.Button_WDol_A2.Size = New System.Drawing.Size(33, 23)
        Me.Button_WDol_A2.TabIndex = 137
        Me.Button_WDol_A2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WDol_A2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WDol_A2, "przesuń w dół")
        Me.Button_WDol_A2.UseVisualStyleBackColor = True
        '
        'Button_WGore_A1
        '
        Me.Button_WGore_A1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WGore_A1.BackgroundImage = CType(resources.GetObject("Button_WGore_A1.BackgroundImage"), System.Drawing.Image)
        Me.Button_WGore_A1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WGore_A1.Enabled = False
        Me.Button_WGore_A1.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WGore_A1.Image = CType(resources.GetObject("Button_WGore_A1.Image"), System.Drawing.Image)
        Me.Button_WGore_A1.Location = New System.Drawing.Point(467, 53)
        Me.Button_WGore_A1.Name = "Button_WGore_A1"
        Me.Button_WGore_A1.Size = New System.Drawing.Size(33, 23)
        Me.Button_WGore_A1.TabIndex = 136
        Me.Button_WGore_A1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WGore_A1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WGore_A1, "przesuń w górę")
        Me.Button_WGore_A1.UseVisualStyleBackColor = True
        '
        'Button_WDol_A1
        '
        Me.Button_WDol_A1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WDol_A1.BackgroundImage = CType(resources.GetObject("Button_WDol_A1.BackgroundImage"), System.Drawing.Image)
        Me.Button_WDol_A1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WDol_A1.Enabled = False
        Me.Button_WDol_A1.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WDol_A1.Image = CType(resources.GetObject("Button_WDol_A1.Image"), System.Drawing.Image)
        Me.Button_WDol_A1.Location = New System.Drawing.Point(428, 53)
        Me.Button_WDol_A1.Name = "Button_WDol_A1"
        Me.Button_WDol_A1.Size = New System.Drawing.Size(33, 23)
        Me.Button_WDol_A1.TabIndex = 135
        Me.Button_WDol_A1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WDol_A1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WDol_A1, "przesuń w dół")
        Me.Button_WDol_A1.UseVisualStyleBackColor = True
        '
        'Button_WDol_S
        '
        Me.Button_WDol_S.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WDol_S.BackgroundImage = CType(resources.GetObject("Button_WDol_S.BackgroundImage"), System.Drawing.Image)
        Me.Button_WDol_S.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WDol_S.Enabled = False
        Me.Button_WDol_S.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WDol_S.Image = CType(resources.GetObject("Button_WDol_S.Image"), System.Drawing.Image)
        Me.Button_WDol_S.Location = New System.Drawing.Point(428, 28)
        Me.Button_WDol_S.Name = "Button_WDol_S"
        Me.Button_WDol_S.Size = New System.Drawing.Size(33, 23)
        Me.Button_WDol_S.TabIndex = 122
        Me.Button_WDol_S.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WDol_S.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WDol_S, "przesuń w dół")
        Me.Button_WDol_S.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(16, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 13)
        Me.Label2.TabIndex = 125
        Me.Label2.Text = "numer konta po zmianach:"
        '
        'TextBox_Anal5
        '
        Me.TextBox_Anal5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Anal5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Anal5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Anal5.Location = New System.Drawing.Point(123, 153)
        Me.TextBox_Anal5.Name = "TextBox_Anal5"
        Me.TextBox_Anal5.Size = New System.Drawing.Size(296, 19)
        Me.TextBox_Anal5.TabIndex = 133
        '
        'TextBox_Konto_Wynik
        '
        Me.TextBox_Konto_Wynik.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Konto_Wynik.BackColor = System.Drawing.Color.Gainsboro
        Me.TextBox_Konto_Wynik.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Konto_Wynik.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Konto_Wynik.Location = New System.Drawing.Point(16, 210)
        Me.TextBox_Konto_Wynik.Name = "TextBox_Konto_Wynik"
        Me.TextBox_Konto_Wynik.ReadOnly = True
        Me.TextBox_Konto_Wynik.Size = New System.Drawing.Size(484, 19)
        Me.TextBox_Konto_Wynik.TabIndex = 124
        '
        'TextBox_Anal4
        '
        Me.TextBox_Anal4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Anal4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Anal4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Anal4.Location = New System.Drawing.Point(123, 128)
        Me.TextBox_Anal4.Name = "TextBox_Anal4"
        Me.TextBox_Anal4.Size = New System.Drawing.Size(296, 19)
        Me.TextBox_Anal4.TabIndex = 132
        '
        'TextBox_Anal3
        '
        Me.TextBox_Anal3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Anal3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Anal3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Anal3.Location = New System.Drawing.Point(123, 103)
        Me.TextBox_Anal3.Name = "TextBox_Anal3"
        Me.TextBox_Anal3.Size = New System.Drawing.Size(296, 19)
        Me.TextBox_Anal3.TabIndex = 131
        '
        'TextBox_Anal2
        '
        Me.TextBox_Anal2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Anal2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Anal2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Anal2.Location = New System.Drawing.Point(123, 78)
        Me.TextBox_Anal2.Name = "TextBox_Anal2"
        Me.TextBox_Anal2.Size = New System.Drawing.Size(296, 19)
        Me.TextBox_Anal2.TabIndex = 130
        '
        'TextBox_Anal1
        '
        Me.TextBox_Anal1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Anal1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Anal1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Anal1.Location = New System.Drawing.Point(123, 53)
        Me.TextBox_Anal1.Name = "TextBox_Anal1"
        Me.TextBox_Anal1.Size = New System.Drawing.Size(296, 19)
        Me.TextBox_Anal1.TabIndex = 129
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 158)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 13)
        Me.Label8.TabIndex = 128
        Me.Label8.Text = "analityka - poziom 5:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(14, 133)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 127
        Me.Label7.Text = "analityka - poziom 4:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(14, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 126
        Me.Label6.Text = "analityka - poziom 3:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(14, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 125
        Me.Label5.Text = "analityka - poziom 2:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(14, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 13)
        Me.Label4.TabIndex = 124
        Me.Label4.Text = "analityka - poziom 1:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(14, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 123
        Me.Label3.Text = "syntetyka:"
        '
        'TextBox_Syntetyka
        '
        Me.TextBox_Syntetyka.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Syntetyka.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Syntetyka.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Syntetyka.Location = New System.Drawing.Point(123, 28)
        Me.TextBox_Syntetyka.Name = "TextBox_Syntetyka"
        Me.TextBox_Syntetyka.Size = New System.Drawing.Size(296, 19)
        Me.TextBox_Syntetyka.TabIndex = 121
        '
        'CheckBox_SubKonta
        '
        Me.CheckBox_SubKonta.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_SubKonta.Checked = True
        Me.CheckBox_SubKonta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SubKonta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_SubKonta.Location = New System.Drawing.Point(15, 18)
        Me.CheckBox_SubKonta.Name = "CheckBox_SubKonta"
        Me.CheckBox_SubKonta.Size = New System.Drawing.Size(139, 21)
        Me.CheckBox_SubKonta.TabIndex = 122
        Me.CheckBox_SubKonta.Text = "subkonta tego konta"
        Me.CheckBox_SubKonta.UseVisualStyleBackColor = False
        '
        'CheckBox_OiS
        '
        Me.CheckBox_OiS.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_OiS.Checked = True
        Me.CheckBox_OiS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_OiS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_OiS.Location = New System.Drawing.Point(235, 18)
        Me.CheckBox_OiS.Name = "CheckBox_OiS"
        Me.CheckBox_OiS.Size = New System.Drawing.Size(119, 38)
        Me.CheckBox_OiS.TabIndex = 123
        Me.CheckBox_OiS.Text = "konta w " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Obrotach i Saldach"
        Me.CheckBox_OiS.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.CheckBox_TenSamPoziom)
        Me.GroupBox3.Controls.Add(Me.CheckBox_ZK)
        Me.GroupBox3.Controls.Add(Me.CheckBox_SubKonta)
        Me.GroupBox3.Controls.Add(Me.CheckBox_OiS)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 512)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(528, 67)
        Me.GroupBox3.TabIndex = 124
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Co chcesz aktualizować oprócz tego konta"
        '
        'CheckBox_TenSamPoziom
        '
        Me.CheckBox_TenSamPoziom.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_TenSamPoziom.Checked = True
        Me.CheckBox_TenSamPoziom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_TenSamPoziom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_TenSamPoziom.Location = New System.Drawing.Point(15, 40)
        Me.CheckBox_TenSamPoziom.Name = "CheckBox_TenSamPoziom"
        Me.CheckBox_TenSamPoziom.Size = New System.Drawing.Size(182, 21)
        Me.CheckBox_TenSamPoziom.TabIndex = 125
        Me.CheckBox_TenSamPoziom.Text = "konta na tym samym poziomie"
        Me.CheckBox_TenSamPoziom.UseVisualStyleBackColor = False
        Me.CheckBox_TenSamPoziom.Visible = False
        '
        'CheckBox_ZK
        '
        Me.CheckBox_ZK.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_ZK.Checked = True
        Me.CheckBox_ZK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_ZK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_ZK.Location = New System.Drawing.Point(377, 18)
        Me.CheckBox_ZK.Name = "CheckBox_ZK"
        Me.CheckBox_ZK.Size = New System.Drawing.Size(134, 38)
        Me.CheckBox_ZK.TabIndex = 124
        Me.CheckBox_ZK.Text = "konta w " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Zapisach Księgowych"
        Me.CheckBox_ZK.UseVisualStyleBackColor = False
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 644)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.MinimumSize = New System.Drawing.Size(558, 650)
        Me.Name = "Form2"
        Me.Text = "Form2"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_NumerKonta_Old As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Button_WDol_S As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Anal5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Konto_Wynik As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Anal4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Anal3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Anal2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Anal1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Syntetyka As System.Windows.Forms.TextBox
    Public WithEvents Button_WGore_A5 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Button_WGore_A4 As System.Windows.Forms.Button
    Public WithEvents Button_WDol_A4 As System.Windows.Forms.Button
    Public WithEvents Button_WGore_A3 As System.Windows.Forms.Button
    Public WithEvents Button_WDol_A3 As System.Windows.Forms.Button
    Public WithEvents Button_WGore_A2 As System.Windows.Forms.Button
    Public WithEvents Button_WDol_A2 As System.Windows.Forms.Button
    Public WithEvents Button_WGore_A1 As System.Windows.Forms.Button
    Public WithEvents Button_WDol_A1 As System.Windows.Forms.Button
    Public WithEvents Button_Odswiez As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Nowa_Nazwa_Konta As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Obecna_Nazwa_Konta As System.Windows.Forms.TextBox
    Public WithEvents Button_Przepisz_Nazwe As System.Windows.Forms.Button
    Friend WithEvents CheckBox_SubKonta As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OiS As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_ZK As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_TenSamPoziom As System.Windows.Forms.CheckBox
End Class
