<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form5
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form5))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Button_Plik_Odswiez = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button_Plik_FiltrujKasuj = New System.Windows.Forms.Button()
        Me.Button_Plik_Filtruj = New System.Windows.Forms.Button()
        Me.DGV_Slownik_Plik = New System.Windows.Forms.DataGridView()
        Me.TextBox_Plik_Szukaj = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Opt_Odswiez = New System.Windows.Forms.Button()
        Me.Button_Opt_FiltrujKasuj = New System.Windows.Forms.Button()
        Me.Button_Opt_Filtruj = New System.Windows.Forms.Button()
        Me.TextBox_Opt_Szukaj = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DGV_Slownik_Optima = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.ComboBox_Typ_Slownika = New System.Windows.Forms.ComboBox()
        Me.Button_Mapuj = New System.Windows.Forms.Button()
        Me.Button_UsunMapowanie = New System.Windows.Forms.Button()
        Me.Button_UsunMapowanieZaznaczone = New System.Windows.Forms.Button()
        Me.Button_AutoMapowanie = New System.Windows.Forms.Button()
        Me.RB_AktualizujKonta = New System.Windows.Forms.RadioButton()
        Me.RB_UstawPodmiot = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGV_Slownik_Plik, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Slownik_Optima, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(66, 81)
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.SplitContainer1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(933, 397)
        Me.GroupBox1.TabIndex = 122
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mapowanie Słownika:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 19)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button_Plik_Odswiez)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button_Plik_FiltrujKasuj)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button_Plik_Filtruj)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_Slownik_Plik)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBox_Plik_Szukaj)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_Opt_Odswiez)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_Opt_FiltrujKasuj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_Opt_Filtruj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox_Opt_Szukaj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV_Slownik_Optima)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Size = New System.Drawing.Size(921, 372)
        Me.SplitContainer1.SplitterDistance = 473
        Me.SplitContainer1.TabIndex = 158
        '
        'Button_Plik_Odswiez
        '
        Me.Button_Plik_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Plik_Odswiez.BackgroundImage = CType(resources.GetObject("Button_Plik_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_Plik_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Plik_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Plik_Odswiez.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Plik_Odswiez.Image = CType(resources.GetObject("Button_Plik_Odswiez.Image"), System.Drawing.Image)
        Me.Button_Plik_Odswiez.Location = New System.Drawing.Point(3, 347)
        Me.Button_Plik_Odswiez.Name = "Button_Plik_Odswiez"
        Me.Button_Plik_Odswiez.Size = New System.Drawing.Size(35, 22)
        Me.Button_Plik_Odswiez.TabIndex = 162
        Me.Button_Plik_Odswiez.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(3, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 157
        Me.Label2.Text = "Dane w pliku"
        '
        'Button_Plik_FiltrujKasuj
        '
        Me.Button_Plik_FiltrujKasuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Plik_FiltrujKasuj.BackgroundImage = CType(resources.GetObject("Button_Plik_FiltrujKasuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Plik_FiltrujKasuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Plik_FiltrujKasuj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Plik_FiltrujKasuj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Plik_FiltrujKasuj.Image = CType(resources.GetObject("Button_Plik_FiltrujKasuj.Image"), System.Drawing.Image)
        Me.Button_Plik_FiltrujKasuj.Location = New System.Drawing.Point(435, 347)
        Me.Button_Plik_FiltrujKasuj.Name = "Button_Plik_FiltrujKasuj"
        Me.Button_Plik_FiltrujKasuj.Size = New System.Drawing.Size(35, 22)
        Me.Button_Plik_FiltrujKasuj.TabIndex = 161
        Me.Button_Plik_FiltrujKasuj.UseVisualStyleBackColor = True
        '
        'Button_Plik_Filtruj
        '
        Me.Button_Plik_Filtruj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Plik_Filtruj.BackgroundImage = CType(resources.GetObject("Button_Plik_Filtruj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Plik_Filtruj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Plik_Filtruj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Plik_Filtruj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Plik_Filtruj.Image = CType(resources.GetObject("Button_Plik_Filtruj.Image"), System.Drawing.Image)
        Me.Button_Plik_Filtruj.Location = New System.Drawing.Point(394, 347)
        Me.Button_Plik_Filtruj.Name = "Button_Plik_Filtruj"
        Me.Button_Plik_Filtruj.Size = New System.Drawing.Size(35, 22)
        Me.Button_Plik_Filtruj.TabIndex = 160
        Me.Button_Plik_Filtruj.UseVisualStyleBackColor = True
        '
        'DGV_Slownik_Plik
        '
        Me.DGV_Slownik_Plik.AllowUserToAddRows = False
        Me.DGV_Slownik_Plik.AllowUserToDeleteRows = False
        Me.DGV_Slownik_Plik.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Slownik_Plik.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Slownik_Plik.Location = New System.Drawing.Point(3, 23)
        Me.DGV_Slownik_Plik.Name = "DGV_Slownik_Plik"
        Me.DGV_Slownik_Plik.ReadOnly = True
        Me.DGV_Slownik_Plik.RowHeadersVisible = False
        Me.DGV_Slownik_Plik.RowTemplate.Height = 16
        Me.DGV_Slownik_Plik.Size = New System.Drawing.Size(467, 320)
        Me.DGV_Slownik_Plik.TabIndex = 120
        '
        'TextBox_Plik_Szukaj
        '
        Me.TextBox_Plik_Szukaj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Plik_Szukaj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_Plik_Szukaj.Location = New System.Drawing.Point(44, 349)
        Me.TextBox_Plik_Szukaj.Name = "TextBox_Plik_Szukaj"
        Me.TextBox_Plik_Szukaj.Size = New System.Drawing.Size(344, 20)
        Me.TextBox_Plik_Szukaj.TabIndex = 159
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(428, 72)
        Me.Label1.TabIndex = 163
        Me.Label1.Text = "Wczytywanie danych, proszę czekać..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_Opt_Odswiez
        '
        Me.Button_Opt_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Opt_Odswiez.BackgroundImage = CType(resources.GetObject("Button_Opt_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_Opt_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Opt_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Opt_Odswiez.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Opt_Odswiez.Image = CType(resources.GetObject("Button_Opt_Odswiez.Image"), System.Drawing.Image)
        Me.Button_Opt_Odswiez.Location = New System.Drawing.Point(3, 347)
        Me.Button_Opt_Odswiez.Name = "Button_Opt_Odswiez"
        Me.Button_Opt_Odswiez.Size = New System.Drawing.Size(35, 22)
        Me.Button_Opt_Odswiez.TabIndex = 166
        Me.Button_Opt_Odswiez.UseVisualStyleBackColor = True
        '
        'Button_Opt_FiltrujKasuj
        '
        Me.Button_Opt_FiltrujKasuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Opt_FiltrujKasuj.BackgroundImage = CType(resources.GetObject("Button_Opt_FiltrujKasuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Opt_FiltrujKasuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Opt_FiltrujKasuj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Opt_FiltrujKasuj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Opt_FiltrujKasuj.Image = CType(resources.GetObject("Button_Opt_FiltrujKasuj.Image"), System.Drawing.Image)
        Me.Button_Opt_FiltrujKasuj.Location = New System.Drawing.Point(406, 347)
        Me.Button_Opt_FiltrujKasuj.Name = "Button_Opt_FiltrujKasuj"
        Me.Button_Opt_FiltrujKasuj.Size = New System.Drawing.Size(35, 22)
        Me.Button_Opt_FiltrujKasuj.TabIndex = 165
        Me.Button_Opt_FiltrujKasuj.UseVisualStyleBackColor = True
        '
        'Button_Opt_Filtruj
        '
        Me.Button_Opt_Filtruj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Opt_Filtruj.BackgroundImage = CType(resources.GetObject("Button_Opt_Filtruj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Opt_Filtruj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Opt_Filtruj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Opt_Filtruj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Opt_Filtruj.Image = CType(resources.GetObject("Button_Opt_Filtruj.Image"), System.Drawing.Image)
        Me.Button_Opt_Filtruj.Location = New System.Drawing.Point(365, 347)
        Me.Button_Opt_Filtruj.Name = "Button_Opt_Filtruj"
        Me.Button_Opt_Filtruj.Size = New System.Drawing.Size(35, 22)
        Me.Button_Opt_Filtruj.TabIndex = 164
        Me.Button_Opt_Filtruj.UseVisualStyleBackColor = True
        '
        'TextBox_Opt_Szukaj
        '
        Me.TextBox_Opt_Szukaj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Opt_Szukaj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_Opt_Szukaj.Location = New System.Drawing.Point(44, 349)
        Me.TextBox_Opt_Szukaj.Name = "TextBox_Opt_Szukaj"
        Me.TextBox_Opt_Szukaj.Size = New System.Drawing.Size(315, 20)
        Me.TextBox_Opt_Szukaj.TabIndex = 163
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 158
        Me.Label3.Text = "Dane z Optimy"
        '
        'DGV_Slownik_Optima
        '
        Me.DGV_Slownik_Optima.AllowUserToAddRows = False
        Me.DGV_Slownik_Optima.AllowUserToDeleteRows = False
        Me.DGV_Slownik_Optima.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Slownik_Optima.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Slownik_Optima.Location = New System.Drawing.Point(3, 23)
        Me.DGV_Slownik_Optima.Name = "DGV_Slownik_Optima"
        Me.DGV_Slownik_Optima.ReadOnly = True
        Me.DGV_Slownik_Optima.RowHeadersVisible = False
        Me.DGV_Slownik_Optima.RowTemplate.Height = 16
        Me.DGV_Slownik_Optima.Size = New System.Drawing.Size(438, 320)
        Me.DGV_Slownik_Optima.TabIndex = 121
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(401, 72)
        Me.Label4.TabIndex = 167
        Me.Label4.Text = "Wczytywanie danych, proszę czekać..."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(832, 439)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(113, 47)
        Me.Button_Zapisz.TabIndex = 123
        Me.Button_Zapisz.Text = "Zapisz"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'ComboBox_Typ_Slownika
        '
        Me.ComboBox_Typ_Slownika.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Typ_Slownika.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Typ_Slownika.FormattingEnabled = True
        Me.ComboBox_Typ_Slownika.Items.AddRange(New Object() {"Kontrahenci", "Pracownicy i wspólnicy"})
        Me.ComboBox_Typ_Slownika.Location = New System.Drawing.Point(143, 32)
        Me.ComboBox_Typ_Slownika.Name = "ComboBox_Typ_Slownika"
        Me.ComboBox_Typ_Slownika.Size = New System.Drawing.Size(209, 21)
        Me.ComboBox_Typ_Slownika.TabIndex = 157
        '
        'Button_Mapuj
        '
        Me.Button_Mapuj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Mapuj.BackgroundImage = CType(resources.GetObject("Button_Mapuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Mapuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Mapuj.Enabled = False
        Me.Button_Mapuj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Mapuj.Image = CType(resources.GetObject("Button_Mapuj.Image"), System.Drawing.Image)
        Me.Button_Mapuj.Location = New System.Drawing.Point(332, 439)
        Me.Button_Mapuj.Name = "Button_Mapuj"
        Me.Button_Mapuj.Size = New System.Drawing.Size(346, 47)
        Me.Button_Mapuj.TabIndex = 158
        Me.Button_Mapuj.Text = "Mapuj: "
        Me.Button_Mapuj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Mapuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Mapuj.UseVisualStyleBackColor = True
        '
        'Button_UsunMapowanie
        '
        Me.Button_UsunMapowanie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_UsunMapowanie.BackgroundImage = CType(resources.GetObject("Button_UsunMapowanie.BackgroundImage"), System.Drawing.Image)
        Me.Button_UsunMapowanie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_UsunMapowanie.Enabled = False
        Me.Button_UsunMapowanie.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_UsunMapowanie.Image = CType(resources.GetObject("Button_UsunMapowanie.Image"), System.Drawing.Image)
        Me.Button_UsunMapowanie.Location = New System.Drawing.Point(12, 439)
        Me.Button_UsunMapowanie.Name = "Button_UsunMapowanie"
        Me.Button_UsunMapowanie.Size = New System.Drawing.Size(154, 47)
        Me.Button_UsunMapowanie.TabIndex = 159
        Me.Button_UsunMapowanie.Text = "Usuń mapowanie"
        Me.Button_UsunMapowanie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_UsunMapowanie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_UsunMapowanie.UseVisualStyleBackColor = True
        '
        'Button_UsunMapowanieZaznaczone
        '
        Me.Button_UsunMapowanieZaznaczone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_UsunMapowanieZaznaczone.BackgroundImage = CType(resources.GetObject("Button_UsunMapowanieZaznaczone.BackgroundImage"), System.Drawing.Image)
        Me.Button_UsunMapowanieZaznaczone.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_UsunMapowanieZaznaczone.Enabled = False
        Me.Button_UsunMapowanieZaznaczone.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_UsunMapowanieZaznaczone.Image = CType(resources.GetObject("Button_UsunMapowanieZaznaczone.Image"), System.Drawing.Image)
        Me.Button_UsunMapowanieZaznaczone.Location = New System.Drawing.Point(172, 439)
        Me.Button_UsunMapowanieZaznaczone.Name = "Button_UsunMapowanieZaznaczone"
        Me.Button_UsunMapowanieZaznaczone.Size = New System.Drawing.Size(154, 47)
        Me.Button_UsunMapowanieZaznaczone.TabIndex = 160
        Me.Button_UsunMapowanieZaznaczone.Text = "Usuń mapowania zaznaczonych"
        Me.Button_UsunMapowanieZaznaczone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_UsunMapowanieZaznaczone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_UsunMapowanieZaznaczone.UseVisualStyleBackColor = True
        '
        'Button_AutoMapowanie
        '
        Me.Button_AutoMapowanie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_AutoMapowanie.BackgroundImage = CType(resources.GetObject("Button_AutoMapowanie.BackgroundImage"), System.Drawing.Image)
        Me.Button_AutoMapowanie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_AutoMapowanie.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_AutoMapowanie.Image = CType(resources.GetObject("Button_AutoMapowanie.Image"), System.Drawing.Image)
        Me.Button_AutoMapowanie.Location = New System.Drawing.Point(684, 439)
        Me.Button_AutoMapowanie.Name = "Button_AutoMapowanie"
        Me.Button_AutoMapowanie.Size = New System.Drawing.Size(142, 47)
        Me.Button_AutoMapowanie.TabIndex = 161
        Me.Button_AutoMapowanie.Text = "Auto mapowanie"
        Me.Button_AutoMapowanie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_AutoMapowanie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_AutoMapowanie.UseVisualStyleBackColor = True
        '
        'RB_AktualizujKonta
        '
        Me.RB_AktualizujKonta.AutoSize = True
        Me.RB_AktualizujKonta.BackColor = System.Drawing.Color.Transparent
        Me.RB_AktualizujKonta.Checked = True
        Me.RB_AktualizujKonta.Location = New System.Drawing.Point(401, 34)
        Me.RB_AktualizujKonta.Name = "RB_AktualizujKonta"
        Me.RB_AktualizujKonta.Size = New System.Drawing.Size(131, 17)
        Me.RB_AktualizujKonta.TabIndex = 162
        Me.RB_AktualizujKonta.Text = "Aktualizuj numery kont"
        Me.RB_AktualizujKonta.UseVisualStyleBackColor = False
        '
        'RB_UstawPodmiot
        '
        Me.RB_UstawPodmiot.AutoSize = True
        Me.RB_UstawPodmiot.BackColor = System.Drawing.Color.Transparent
        Me.RB_UstawPodmiot.Location = New System.Drawing.Point(550, 34)
        Me.RB_UstawPodmiot.Name = "RB_UstawPodmiot"
        Me.RB_UstawPodmiot.Size = New System.Drawing.Size(233, 17)
        Me.RB_UstawPodmiot.TabIndex = 163
        Me.RB_UstawPodmiot.Text = "Pozostaw nr kont bez zmian i ustaw podmiot"
        Me.RB_UstawPodmiot.UseVisualStyleBackColor = False
        '
        'Form5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(957, 498)
        Me.Controls.Add(Me.RB_UstawPodmiot)
        Me.Controls.Add(Me.RB_AktualizujKonta)
        Me.Controls.Add(Me.Button_AutoMapowanie)
        Me.Controls.Add(Me.Button_UsunMapowanieZaznaczone)
        Me.Controls.Add(Me.Button_UsunMapowanie)
        Me.Controls.Add(Me.Button_Mapuj)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Controls.Add(Me.ComboBox_Typ_Slownika)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(524, 355)
        Me.Name = "Form5"
        Me.Text = "Mapowanie Słowników"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.ComboBox_Typ_Slownika, 0)
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.Button_Mapuj, 0)
        Me.Controls.SetChildIndex(Me.Button_UsunMapowanie, 0)
        Me.Controls.SetChildIndex(Me.Button_UsunMapowanieZaznaczone, 0)
        Me.Controls.SetChildIndex(Me.Button_AutoMapowanie, 0)
        Me.Controls.SetChildIndex(Me.RB_AktualizujKonta, 0)
        Me.Controls.SetChildIndex(Me.RB_UstawPodmiot, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGV_Slownik_Plik, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Slownik_Optima, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Public WithEvents Button_Zapisz As Windows.Forms.Button
    Friend WithEvents ComboBox_Typ_Slownika As Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As Windows.Forms.SplitContainer
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents DGV_Slownik_Plik As Windows.Forms.DataGridView
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents DGV_Slownik_Optima As Windows.Forms.DataGridView
    Public WithEvents Button_Plik_Odswiez As Windows.Forms.Button
    Public WithEvents Button_Plik_FiltrujKasuj As Windows.Forms.Button
    Public WithEvents Button_Plik_Filtruj As Windows.Forms.Button
    Friend WithEvents TextBox_Plik_Szukaj As Windows.Forms.TextBox
    Public WithEvents Button_Opt_Odswiez As Windows.Forms.Button
    Public WithEvents Button_Opt_FiltrujKasuj As Windows.Forms.Button
    Public WithEvents Button_Opt_Filtruj As Windows.Forms.Button
    Friend WithEvents TextBox_Opt_Szukaj As Windows.Forms.TextBox
    Public WithEvents Button_Mapuj As Windows.Forms.Button
    Public WithEvents Button_UsunMapowanie As Windows.Forms.Button
    Public WithEvents Button_UsunMapowanieZaznaczone As Windows.Forms.Button
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Public WithEvents Button_AutoMapowanie As Windows.Forms.Button
    Friend WithEvents RB_AktualizujKonta As Windows.Forms.RadioButton
    Friend WithEvents RB_UstawPodmiot As Windows.Forms.RadioButton
End Class
