Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    'UWAGA: następująca procedura jest wymagana przez projektanta formularzy systemu Windows
    'Możesz to modyfikować, używając projektanta formularzy systemu Windows.  
    'Nie należy modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button_Wczytaj = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label_Wczytaj_PlanKont = New System.Windows.Forms.Label()
        Me.Label_OiS_Data_Dokumentu = New System.Windows.Forms.Label()
        Me.Label_OiS_Dziennik = New System.Windows.Forms.Label()
        Me.ComboBox_OiS_Dziennik = New System.Windows.Forms.ComboBox()
        Me.ComboBox_OkresObrachunkowy = New System.Windows.Forms.ComboBox()
        Me.Label_OkresObrachunkowy = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage_PlanKont = New System.Windows.Forms.TabPage()
        Me.Panel_PlanKont = New System.Windows.Forms.Panel()
        Me.Button_Dodaj_Brakujace_Waluty = New System.Windows.Forms.Button()
        Me.GroupBox_TypKonta = New System.Windows.Forms.GroupBox()
        Me.ComboBox_TypKonta = New System.Windows.Forms.ComboBox()
        Me.Button_TypKonta = New System.Windows.Forms.Button()
        Me.CheckBox_TypKonta = New System.Windows.Forms.CheckBox()
        Me.Label_Wczytaj_PlanKont_TypKonta = New System.Windows.Forms.Label()
        Me.Button_Dodaj_Brakujace_Konta = New System.Windows.Forms.Button()
        Me.GroupBox_Slownik = New System.Windows.Forms.GroupBox()
        Me.ComboBox_Slownik = New System.Windows.Forms.ComboBox()
        Me.Button_Slownik = New System.Windows.Forms.Button()
        Me.Label_Wczytaj_PlanKont_Slownik = New System.Windows.Forms.Label()
        Me.Button_DuplikujKonto = New System.Windows.Forms.Button()
        Me.GroupBox_Rozrachunkowe = New System.Windows.Forms.GroupBox()
        Me.Button_Rozrachunkowe = New System.Windows.Forms.Button()
        Me.CheckBox_Rozrachunkowe_Analityki = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Rozrachunkowe = New System.Windows.Forms.CheckBox()
        Me.Button_Dodaj_Konto = New System.Windows.Forms.Button()
        Me.GroupBox_UsunKontaOPT = New System.Windows.Forms.GroupBox()
        Me.Button_UsunKontaOPT = New System.Windows.Forms.Button()
        Me.CheckBox_UsunKontaOPT = New System.Windows.Forms.CheckBox()
        Me.Button_Edytuj_Konto = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_PlanKont_Wykonaj = New System.Windows.Forms.Button()
        Me.DGV_PlanKont = New System.Windows.Forms.DataGridView()
        Me.TabPage_Dzienniki = New System.Windows.Forms.TabPage()
        Me.Panel_Dzienniki = New System.Windows.Forms.Panel()
        Me.GroupBox_Dzienniki_Symbol = New System.Windows.Forms.GroupBox()
        Me.Label_Dzienniki_SymbolDziennika = New System.Windows.Forms.Label()
        Me.Button_Dzienniki_Symbol = New System.Windows.Forms.Button()
        Me.TextBox_Dzienniki_SymbolDziennika = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button_Dziennik_Wykonaj = New System.Windows.Forms.Button()
        Me.GroupBox_Dzienniki_Nazwa = New System.Windows.Forms.GroupBox()
        Me.Label_Dzienniki_NazwaDziennika = New System.Windows.Forms.Label()
        Me.Button_Dzienniki_Nazwa = New System.Windows.Forms.Button()
        Me.TextBox_Dzienniki_NazwaDziennika = New System.Windows.Forms.TextBox()
        Me.DGV_Dzienniki = New System.Windows.Forms.DataGridView()
        Me.Label_Wczytaj_Dzienniki = New System.Windows.Forms.Label()
        Me.TabPage_ObrotySalda = New System.Windows.Forms.TabPage()
        Me.Panel_OiS = New System.Windows.Forms.Panel()
        Me.GroupBox_OiS_BO = New System.Windows.Forms.GroupBox()
        Me.Label_OiS_Symbol = New System.Windows.Forms.Label()
        Me.GroupBox_OiSDokumenty = New System.Windows.Forms.GroupBox()
        Me.Label_OiS_Nazwa = New System.Windows.Forms.Label()
        Me.Button_OiS_Nazwa = New System.Windows.Forms.Button()
        Me.TextBox_OiS_Nazwa = New System.Windows.Forms.TextBox()
        Me.Button_OiS_Symbol = New System.Windows.Forms.Button()
        Me.TextBox_OiS_Symbol = New System.Windows.Forms.TextBox()
        Me.GroupBox_OiS_Wykonaj = New System.Windows.Forms.GroupBox()
        Me.CheckBox_OiS_Generowanie_Dok = New System.Windows.Forms.CheckBox()
        Me.GroupBox_OiS_Generowanie = New System.Windows.Forms.GroupBox()
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco = New System.Windows.Forms.RadioButton()
        Me.RadioButton_OiS_Gen_Obroty = New System.Windows.Forms.RadioButton()
        Me.RadioButton_OiS_Gen_Salda = New System.Windows.Forms.RadioButton()
        Me.CheckBox_OiS_Generowanie_BO = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker_OiS_DataDokumentu = New System.Windows.Forms.DateTimePicker()
        Me.Button_OiS_Wykonaj = New System.Windows.Forms.Button()
        Me.DGV_OiS = New System.Windows.Forms.DataGridView()
        Me.Label_Wczytaj_OiS = New System.Windows.Forms.Label()
        Me.TabPage_ZapisyKsiegowe = New System.Windows.Forms.TabPage()
        Me.Panel_ZK = New System.Windows.Forms.Panel()
        Me.CheckBox_Pokaz_Wszystkie_Dekrety = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_ZK_Wykonaj = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker_ZK_DataDokumentu = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_Ten_Dziennik = New System.Windows.Forms.CheckBox()
        Me.ComboBox_ZK_Dziennik = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DGV_ZK_Nag = New System.Windows.Forms.DataGridView()
        Me.DGV_ZK = New System.Windows.Forms.DataGridView()
        Me.Label_ZK_Wczytaj = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CheckBox_EditOnGrid = New System.Windows.Forms.CheckBox()
        Me.CheckBox_AutoSzukanie = New System.Windows.Forms.CheckBox()
        Me.Button_Odswiez = New System.Windows.Forms.Button()
        Me.Button_ZK_Odswiez = New System.Windows.Forms.Button()
        Me.Button_ZK_FiltrujKasuj = New System.Windows.Forms.Button()
        Me.Button_ZK_Filtruj = New System.Windows.Forms.Button()
        Me.TextBox_ZK_Szukaj = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_PlanKont.SuspendLayout()
        Me.Panel_PlanKont.SuspendLayout()
        Me.GroupBox_TypKonta.SuspendLayout()
        Me.GroupBox_Slownik.SuspendLayout()
        Me.GroupBox_Rozrachunkowe.SuspendLayout()
        Me.GroupBox_UsunKontaOPT.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV_PlanKont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Dzienniki.SuspendLayout()
        Me.Panel_Dzienniki.SuspendLayout()
        Me.GroupBox_Dzienniki_Symbol.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox_Dzienniki_Nazwa.SuspendLayout()
        CType(Me.DGV_Dzienniki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_ObrotySalda.SuspendLayout()
        Me.Panel_OiS.SuspendLayout()
        Me.GroupBox_OiS_BO.SuspendLayout()
        Me.GroupBox_OiSDokumenty.SuspendLayout()
        Me.GroupBox_OiS_Wykonaj.SuspendLayout()
        Me.GroupBox_OiS_Generowanie.SuspendLayout()
        CType(Me.DGV_OiS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_ZapisyKsiegowe.SuspendLayout()
        Me.Panel_ZK.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGV_ZK_Nag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_ZK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(132, 132)
        '
        'Button_Wczytaj
        '
        Me.Button_Wczytaj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Wczytaj.BackgroundImage = CType(resources.GetObject("Button_Wczytaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wczytaj.Image = CType(resources.GetObject("Button_Wczytaj.Image"), System.Drawing.Image)
        Me.Button_Wczytaj.Location = New System.Drawing.Point(299, 30)
        Me.Button_Wczytaj.Name = "Button_Wczytaj"
        Me.Button_Wczytaj.Size = New System.Drawing.Size(981, 58)
        Me.Button_Wczytaj.TabIndex = 85
        Me.Button_Wczytaj.Text = "Otwórz plik JPK_KR"
        Me.Button_Wczytaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "*.xls"
        Me.OpenFileDialog1.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
        '
        'Label_Wczytaj_PlanKont
        '
        Me.Label_Wczytaj_PlanKont.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Wczytaj_PlanKont.BackColor = System.Drawing.Color.Transparent
        Me.Label_Wczytaj_PlanKont.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Wczytaj_PlanKont.Location = New System.Drawing.Point(6, 6)
        Me.Label_Wczytaj_PlanKont.Name = "Label_Wczytaj_PlanKont"
        Me.Label_Wczytaj_PlanKont.Size = New System.Drawing.Size(1248, 399)
        Me.Label_Wczytaj_PlanKont.TabIndex = 114
        Me.Label_Wczytaj_PlanKont.Text = "Wczytywanie danych..."
        Me.Label_Wczytaj_PlanKont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_OiS_Data_Dokumentu
        '
        Me.Label_OiS_Data_Dokumentu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_OiS_Data_Dokumentu.AutoSize = True
        Me.Label_OiS_Data_Dokumentu.BackColor = System.Drawing.Color.Transparent
        Me.Label_OiS_Data_Dokumentu.Location = New System.Drawing.Point(452, 13)
        Me.Label_OiS_Data_Dokumentu.Name = "Label_OiS_Data_Dokumentu"
        Me.Label_OiS_Data_Dokumentu.Size = New System.Drawing.Size(86, 13)
        Me.Label_OiS_Data_Dokumentu.TabIndex = 98
        Me.Label_OiS_Data_Dokumentu.Text = "Data dokumentu"
        '
        'Label_OiS_Dziennik
        '
        Me.Label_OiS_Dziennik.AutoSize = True
        Me.Label_OiS_Dziennik.BackColor = System.Drawing.Color.Transparent
        Me.Label_OiS_Dziennik.Location = New System.Drawing.Point(163, 13)
        Me.Label_OiS_Dziennik.Name = "Label_OiS_Dziennik"
        Me.Label_OiS_Dziennik.Size = New System.Drawing.Size(48, 13)
        Me.Label_OiS_Dziennik.TabIndex = 99
        Me.Label_OiS_Dziennik.Text = "Dziennik"
        '
        'ComboBox_OiS_Dziennik
        '
        Me.ComboBox_OiS_Dziennik.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OiS_Dziennik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_OiS_Dziennik.FormattingEnabled = True
        Me.ComboBox_OiS_Dziennik.Location = New System.Drawing.Point(166, 32)
        Me.ComboBox_OiS_Dziennik.Name = "ComboBox_OiS_Dziennik"
        Me.ComboBox_OiS_Dziennik.Size = New System.Drawing.Size(133, 21)
        Me.ComboBox_OiS_Dziennik.TabIndex = 100
        '
        'ComboBox_OkresObrachunkowy
        '
        Me.ComboBox_OkresObrachunkowy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OkresObrachunkowy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_OkresObrachunkowy.FormattingEnabled = True
        Me.ComboBox_OkresObrachunkowy.Location = New System.Drawing.Point(18, 50)
        Me.ComboBox_OkresObrachunkowy.Name = "ComboBox_OkresObrachunkowy"
        Me.ComboBox_OkresObrachunkowy.Size = New System.Drawing.Size(245, 21)
        Me.ComboBox_OkresObrachunkowy.TabIndex = 102
        '
        'Label_OkresObrachunkowy
        '
        Me.Label_OkresObrachunkowy.AutoSize = True
        Me.Label_OkresObrachunkowy.BackColor = System.Drawing.Color.Transparent
        Me.Label_OkresObrachunkowy.Location = New System.Drawing.Point(19, 34)
        Me.Label_OkresObrachunkowy.Name = "Label_OkresObrachunkowy"
        Me.Label_OkresObrachunkowy.Size = New System.Drawing.Size(108, 13)
        Me.Label_OkresObrachunkowy.TabIndex = 101
        Me.Label_OkresObrachunkowy.Text = "Okres obrachunkowy"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage_PlanKont)
        Me.TabControl1.Controls.Add(Me.TabPage_Dzienniki)
        Me.TabControl1.Controls.Add(Me.TabPage_ObrotySalda)
        Me.TabControl1.Controls.Add(Me.TabPage_ZapisyKsiegowe)
        Me.TabControl1.Location = New System.Drawing.Point(12, 94)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1268, 523)
        Me.TabControl1.TabIndex = 122
        '
        'TabPage_PlanKont
        '
        Me.TabPage_PlanKont.BackgroundImage = CType(resources.GetObject("TabPage_PlanKont.BackgroundImage"), System.Drawing.Image)
        Me.TabPage_PlanKont.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage_PlanKont.Controls.Add(Me.Panel_PlanKont)
        Me.TabPage_PlanKont.Controls.Add(Me.DGV_PlanKont)
        Me.TabPage_PlanKont.Controls.Add(Me.Label_Wczytaj_PlanKont)
        Me.TabPage_PlanKont.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_PlanKont.Name = "TabPage_PlanKont"
        Me.TabPage_PlanKont.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_PlanKont.Size = New System.Drawing.Size(1260, 494)
        Me.TabPage_PlanKont.TabIndex = 0
        Me.TabPage_PlanKont.Text = "Plan kont"
        '
        'Panel_PlanKont
        '
        Me.Panel_PlanKont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_PlanKont.BackColor = System.Drawing.Color.Transparent
        Me.Panel_PlanKont.Controls.Add(Me.Button_Dodaj_Brakujace_Waluty)
        Me.Panel_PlanKont.Controls.Add(Me.GroupBox_TypKonta)
        Me.Panel_PlanKont.Controls.Add(Me.Button_Dodaj_Brakujace_Konta)
        Me.Panel_PlanKont.Controls.Add(Me.GroupBox_Slownik)
        Me.Panel_PlanKont.Controls.Add(Me.Button_DuplikujKonto)
        Me.Panel_PlanKont.Controls.Add(Me.GroupBox_Rozrachunkowe)
        Me.Panel_PlanKont.Controls.Add(Me.Button_Dodaj_Konto)
        Me.Panel_PlanKont.Controls.Add(Me.GroupBox_UsunKontaOPT)
        Me.Panel_PlanKont.Controls.Add(Me.Button_Edytuj_Konto)
        Me.Panel_PlanKont.Controls.Add(Me.GroupBox1)
        Me.Panel_PlanKont.Location = New System.Drawing.Point(6, 425)
        Me.Panel_PlanKont.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_PlanKont.Name = "Panel_PlanKont"
        Me.Panel_PlanKont.Size = New System.Drawing.Size(1248, 66)
        Me.Panel_PlanKont.TabIndex = 131
        '
        'Button_Dodaj_Brakujace_Waluty
        '
        Me.Button_Dodaj_Brakujace_Waluty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Dodaj_Brakujace_Waluty.BackgroundImage = CType(resources.GetObject("Button_Dodaj_Brakujace_Waluty.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj_Brakujace_Waluty.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj_Brakujace_Waluty.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Dodaj_Brakujace_Waluty.Image = CType(resources.GetObject("Button_Dodaj_Brakujace_Waluty.Image"), System.Drawing.Image)
        Me.Button_Dodaj_Brakujace_Waluty.Location = New System.Drawing.Point(781, 12)
        Me.Button_Dodaj_Brakujace_Waluty.Name = "Button_Dodaj_Brakujace_Waluty"
        Me.Button_Dodaj_Brakujace_Waluty.Size = New System.Drawing.Size(50, 45)
        Me.Button_Dodaj_Brakujace_Waluty.TabIndex = 131
        Me.Button_Dodaj_Brakujace_Waluty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Dodaj_Brakujace_Waluty.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Dodaj_Brakujace_Waluty, "Dodaj brakujące waluty na podstawie Zapisów Księgowych")
        Me.Button_Dodaj_Brakujace_Waluty.UseVisualStyleBackColor = True
        '
        'GroupBox_TypKonta
        '
        Me.GroupBox_TypKonta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_TypKonta.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_TypKonta.Controls.Add(Me.ComboBox_TypKonta)
        Me.GroupBox_TypKonta.Controls.Add(Me.Button_TypKonta)
        Me.GroupBox_TypKonta.Controls.Add(Me.CheckBox_TypKonta)
        Me.GroupBox_TypKonta.Controls.Add(Me.Label_Wczytaj_PlanKont_TypKonta)
        Me.GroupBox_TypKonta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_TypKonta.Location = New System.Drawing.Point(0, 1)
        Me.GroupBox_TypKonta.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox_TypKonta.Name = "GroupBox_TypKonta"
        Me.GroupBox_TypKonta.Size = New System.Drawing.Size(249, 62)
        Me.GroupBox_TypKonta.TabIndex = 121
        Me.GroupBox_TypKonta.TabStop = False
        '
        'ComboBox_TypKonta
        '
        Me.ComboBox_TypKonta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_TypKonta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_TypKonta.FormattingEnabled = True
        Me.ComboBox_TypKonta.Items.AddRange(New Object() {"Aktywa", "Pasywa", "Aktywa-pasywa", "Przychody", "Koszty", "Przychody-koszty", "Pozabilansowe"})
        Me.ComboBox_TypKonta.Location = New System.Drawing.Point(66, 13)
        Me.ComboBox_TypKonta.Name = "ComboBox_TypKonta"
        Me.ComboBox_TypKonta.Size = New System.Drawing.Size(137, 21)
        Me.ComboBox_TypKonta.TabIndex = 111
        '
        'Button_TypKonta
        '
        Me.Button_TypKonta.BackgroundImage = CType(resources.GetObject("Button_TypKonta.BackgroundImage"), System.Drawing.Image)
        Me.Button_TypKonta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_TypKonta.Enabled = False
        Me.Button_TypKonta.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_TypKonta.Image = CType(resources.GetObject("Button_TypKonta.Image"), System.Drawing.Image)
        Me.Button_TypKonta.Location = New System.Drawing.Point(209, 16)
        Me.Button_TypKonta.Name = "Button_TypKonta"
        Me.Button_TypKonta.Size = New System.Drawing.Size(35, 35)
        Me.Button_TypKonta.TabIndex = 109
        Me.Button_TypKonta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_TypKonta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_TypKonta, "Ustaw dla zaznaczonych")
        Me.Button_TypKonta.UseVisualStyleBackColor = True
        '
        'CheckBox_TypKonta
        '
        Me.CheckBox_TypKonta.AutoSize = True
        Me.CheckBox_TypKonta.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_TypKonta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_TypKonta.Location = New System.Drawing.Point(66, 40)
        Me.CheckBox_TypKonta.Name = "CheckBox_TypKonta"
        Me.CheckBox_TypKonta.Size = New System.Drawing.Size(88, 17)
        Me.CheckBox_TypKonta.TabIndex = 114
        Me.CheckBox_TypKonta.Text = "z sub kontami"
        Me.ToolTip1.SetToolTip(Me.CheckBox_TypKonta, "wykonaj również dla subkont zaznaczonych kont")
        Me.CheckBox_TypKonta.UseVisualStyleBackColor = False
        '
        'Label_Wczytaj_PlanKont_TypKonta
        '
        Me.Label_Wczytaj_PlanKont_TypKonta.AutoSize = True
        Me.Label_Wczytaj_PlanKont_TypKonta.BackColor = System.Drawing.Color.Transparent
        Me.Label_Wczytaj_PlanKont_TypKonta.Location = New System.Drawing.Point(6, 16)
        Me.Label_Wczytaj_PlanKont_TypKonta.Name = "Label_Wczytaj_PlanKont_TypKonta"
        Me.Label_Wczytaj_PlanKont_TypKonta.Size = New System.Drawing.Size(54, 13)
        Me.Label_Wczytaj_PlanKont_TypKonta.TabIndex = 112
        Me.Label_Wczytaj_PlanKont_TypKonta.Text = "typ konta:"
        '
        'Button_Dodaj_Brakujace_Konta
        '
        Me.Button_Dodaj_Brakujace_Konta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Dodaj_Brakujace_Konta.BackgroundImage = CType(resources.GetObject("Button_Dodaj_Brakujace_Konta.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj_Brakujace_Konta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj_Brakujace_Konta.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Dodaj_Brakujace_Konta.Image = CType(resources.GetObject("Button_Dodaj_Brakujace_Konta.Image"), System.Drawing.Image)
        Me.Button_Dodaj_Brakujace_Konta.Location = New System.Drawing.Point(725, 12)
        Me.Button_Dodaj_Brakujace_Konta.Name = "Button_Dodaj_Brakujace_Konta"
        Me.Button_Dodaj_Brakujace_Konta.Size = New System.Drawing.Size(50, 45)
        Me.Button_Dodaj_Brakujace_Konta.TabIndex = 130
        Me.Button_Dodaj_Brakujace_Konta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Dodaj_Brakujace_Konta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Dodaj_Brakujace_Konta, "Dodaj brakujące konta")
        Me.Button_Dodaj_Brakujace_Konta.UseVisualStyleBackColor = True
        '
        'GroupBox_Slownik
        '
        Me.GroupBox_Slownik.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Slownik.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Slownik.Controls.Add(Me.ComboBox_Slownik)
        Me.GroupBox_Slownik.Controls.Add(Me.Button_Slownik)
        Me.GroupBox_Slownik.Controls.Add(Me.Label_Wczytaj_PlanKont_Slownik)
        Me.GroupBox_Slownik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Slownik.Location = New System.Drawing.Point(408, 1)
        Me.GroupBox_Slownik.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox_Slownik.Name = "GroupBox_Slownik"
        Me.GroupBox_Slownik.Size = New System.Drawing.Size(202, 62)
        Me.GroupBox_Slownik.TabIndex = 122
        Me.GroupBox_Slownik.TabStop = False
        '
        'ComboBox_Slownik
        '
        Me.ComboBox_Slownik.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Slownik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Slownik.FormattingEnabled = True
        Me.ComboBox_Slownik.Items.AddRange(New Object() {"", "Kontrahenci", "Banki", "Pracownicy i wspólnicy", "Urzędy", "Środki Trwałe", "Toway"})
        Me.ComboBox_Slownik.Location = New System.Drawing.Point(12, 32)
        Me.ComboBox_Slownik.Name = "ComboBox_Slownik"
        Me.ComboBox_Slownik.Size = New System.Drawing.Size(139, 21)
        Me.ComboBox_Slownik.TabIndex = 111
        '
        'Button_Slownik
        '
        Me.Button_Slownik.BackgroundImage = CType(resources.GetObject("Button_Slownik.BackgroundImage"), System.Drawing.Image)
        Me.Button_Slownik.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Slownik.Enabled = False
        Me.Button_Slownik.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Slownik.Image = CType(resources.GetObject("Button_Slownik.Image"), System.Drawing.Image)
        Me.Button_Slownik.Location = New System.Drawing.Point(162, 16)
        Me.Button_Slownik.Name = "Button_Slownik"
        Me.Button_Slownik.Size = New System.Drawing.Size(35, 35)
        Me.Button_Slownik.TabIndex = 109
        Me.Button_Slownik.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Slownik.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Slownik, "Ustaw dla zaznaczonych")
        Me.Button_Slownik.UseVisualStyleBackColor = True
        '
        'Label_Wczytaj_PlanKont_Slownik
        '
        Me.Label_Wczytaj_PlanKont_Slownik.AutoSize = True
        Me.Label_Wczytaj_PlanKont_Slownik.BackColor = System.Drawing.Color.Transparent
        Me.Label_Wczytaj_PlanKont_Slownik.Location = New System.Drawing.Point(6, 16)
        Me.Label_Wczytaj_PlanKont_Slownik.Name = "Label_Wczytaj_PlanKont_Slownik"
        Me.Label_Wczytaj_PlanKont_Slownik.Size = New System.Drawing.Size(53, 13)
        Me.Label_Wczytaj_PlanKont_Slownik.TabIndex = 113
        Me.Label_Wczytaj_PlanKont_Slownik.Text = "skłownik:"
        '
        'Button_DuplikujKonto
        '
        Me.Button_DuplikujKonto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_DuplikujKonto.BackgroundImage = CType(resources.GetObject("Button_DuplikujKonto.BackgroundImage"), System.Drawing.Image)
        Me.Button_DuplikujKonto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_DuplikujKonto.Enabled = False
        Me.Button_DuplikujKonto.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_DuplikujKonto.Image = CType(resources.GetObject("Button_DuplikujKonto.Image"), System.Drawing.Image)
        Me.Button_DuplikujKonto.Location = New System.Drawing.Point(669, 12)
        Me.Button_DuplikujKonto.Name = "Button_DuplikujKonto"
        Me.Button_DuplikujKonto.Size = New System.Drawing.Size(50, 45)
        Me.Button_DuplikujKonto.TabIndex = 129
        Me.Button_DuplikujKonto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_DuplikujKonto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_DuplikujKonto, "Dodaj kopię konta")
        Me.Button_DuplikujKonto.UseVisualStyleBackColor = True
        '
        'GroupBox_Rozrachunkowe
        '
        Me.GroupBox_Rozrachunkowe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Rozrachunkowe.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Rozrachunkowe.Controls.Add(Me.Button_Rozrachunkowe)
        Me.GroupBox_Rozrachunkowe.Controls.Add(Me.CheckBox_Rozrachunkowe_Analityki)
        Me.GroupBox_Rozrachunkowe.Controls.Add(Me.CheckBox_Rozrachunkowe)
        Me.GroupBox_Rozrachunkowe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Rozrachunkowe.Location = New System.Drawing.Point(247, 1)
        Me.GroupBox_Rozrachunkowe.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox_Rozrachunkowe.Name = "GroupBox_Rozrachunkowe"
        Me.GroupBox_Rozrachunkowe.Size = New System.Drawing.Size(163, 62)
        Me.GroupBox_Rozrachunkowe.TabIndex = 123
        Me.GroupBox_Rozrachunkowe.TabStop = False
        '
        'Button_Rozrachunkowe
        '
        Me.Button_Rozrachunkowe.BackgroundImage = CType(resources.GetObject("Button_Rozrachunkowe.BackgroundImage"), System.Drawing.Image)
        Me.Button_Rozrachunkowe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Rozrachunkowe.Enabled = False
        Me.Button_Rozrachunkowe.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Rozrachunkowe.Image = CType(resources.GetObject("Button_Rozrachunkowe.Image"), System.Drawing.Image)
        Me.Button_Rozrachunkowe.Location = New System.Drawing.Point(122, 16)
        Me.Button_Rozrachunkowe.Name = "Button_Rozrachunkowe"
        Me.Button_Rozrachunkowe.Size = New System.Drawing.Size(35, 35)
        Me.Button_Rozrachunkowe.TabIndex = 109
        Me.Button_Rozrachunkowe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Rozrachunkowe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Rozrachunkowe, "Ustaw dla zaznaczonych")
        Me.Button_Rozrachunkowe.UseVisualStyleBackColor = True
        '
        'CheckBox_Rozrachunkowe_Analityki
        '
        Me.CheckBox_Rozrachunkowe_Analityki.AutoSize = True
        Me.CheckBox_Rozrachunkowe_Analityki.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Rozrachunkowe_Analityki.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Rozrachunkowe_Analityki.Location = New System.Drawing.Point(32, 37)
        Me.CheckBox_Rozrachunkowe_Analityki.Name = "CheckBox_Rozrachunkowe_Analityki"
        Me.CheckBox_Rozrachunkowe_Analityki.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox_Rozrachunkowe_Analityki.TabIndex = 115
        Me.CheckBox_Rozrachunkowe_Analityki.Text = "analityki też"
        Me.ToolTip1.SetToolTip(Me.CheckBox_Rozrachunkowe_Analityki, "zaznaczone konta + ich analityki")
        Me.CheckBox_Rozrachunkowe_Analityki.UseVisualStyleBackColor = False
        '
        'CheckBox_Rozrachunkowe
        '
        Me.CheckBox_Rozrachunkowe.AutoSize = True
        Me.CheckBox_Rozrachunkowe.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Rozrachunkowe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Rozrachunkowe.Location = New System.Drawing.Point(9, 16)
        Me.CheckBox_Rozrachunkowe.Name = "CheckBox_Rozrachunkowe"
        Me.CheckBox_Rozrachunkowe.Size = New System.Drawing.Size(101, 17)
        Me.CheckBox_Rozrachunkowe.TabIndex = 110
        Me.CheckBox_Rozrachunkowe.Text = "Rozrachunkowe"
        Me.CheckBox_Rozrachunkowe.UseVisualStyleBackColor = False
        '
        'Button_Dodaj_Konto
        '
        Me.Button_Dodaj_Konto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Dodaj_Konto.BackgroundImage = CType(resources.GetObject("Button_Dodaj_Konto.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj_Konto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj_Konto.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Dodaj_Konto.Image = CType(resources.GetObject("Button_Dodaj_Konto.Image"), System.Drawing.Image)
        Me.Button_Dodaj_Konto.Location = New System.Drawing.Point(613, 12)
        Me.Button_Dodaj_Konto.Name = "Button_Dodaj_Konto"
        Me.Button_Dodaj_Konto.Size = New System.Drawing.Size(50, 45)
        Me.Button_Dodaj_Konto.TabIndex = 128
        Me.Button_Dodaj_Konto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Dodaj_Konto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Dodaj_Konto, "Dodaj konto")
        Me.Button_Dodaj_Konto.UseVisualStyleBackColor = True
        '
        'GroupBox_UsunKontaOPT
        '
        Me.GroupBox_UsunKontaOPT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_UsunKontaOPT.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_UsunKontaOPT.Controls.Add(Me.Button_UsunKontaOPT)
        Me.GroupBox_UsunKontaOPT.Controls.Add(Me.CheckBox_UsunKontaOPT)
        Me.GroupBox_UsunKontaOPT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_UsunKontaOPT.Location = New System.Drawing.Point(921, 1)
        Me.GroupBox_UsunKontaOPT.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox_UsunKontaOPT.Name = "GroupBox_UsunKontaOPT"
        Me.GroupBox_UsunKontaOPT.Size = New System.Drawing.Size(162, 62)
        Me.GroupBox_UsunKontaOPT.TabIndex = 124
        Me.GroupBox_UsunKontaOPT.TabStop = False
        '
        'Button_UsunKontaOPT
        '
        Me.Button_UsunKontaOPT.BackgroundImage = CType(resources.GetObject("Button_UsunKontaOPT.BackgroundImage"), System.Drawing.Image)
        Me.Button_UsunKontaOPT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_UsunKontaOPT.Enabled = False
        Me.Button_UsunKontaOPT.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_UsunKontaOPT.Image = CType(resources.GetObject("Button_UsunKontaOPT.Image"), System.Drawing.Image)
        Me.Button_UsunKontaOPT.Location = New System.Drawing.Point(121, 16)
        Me.Button_UsunKontaOPT.Name = "Button_UsunKontaOPT"
        Me.Button_UsunKontaOPT.Size = New System.Drawing.Size(35, 35)
        Me.Button_UsunKontaOPT.TabIndex = 111
        Me.Button_UsunKontaOPT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_UsunKontaOPT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_UsunKontaOPT, "Usuń plan kont w Optimie")
        Me.Button_UsunKontaOPT.UseVisualStyleBackColor = True
        '
        'CheckBox_UsunKontaOPT
        '
        Me.CheckBox_UsunKontaOPT.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_UsunKontaOPT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_UsunKontaOPT.Location = New System.Drawing.Point(19, 16)
        Me.CheckBox_UsunKontaOPT.Name = "CheckBox_UsunKontaOPT"
        Me.CheckBox_UsunKontaOPT.Size = New System.Drawing.Size(96, 35)
        Me.CheckBox_UsunKontaOPT.TabIndex = 110
        Me.CheckBox_UsunKontaOPT.Text = "Usuń plan kont w Optimie"
        Me.CheckBox_UsunKontaOPT.UseVisualStyleBackColor = False
        '
        'Button_Edytuj_Konto
        '
        Me.Button_Edytuj_Konto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Edytuj_Konto.BackgroundImage = CType(resources.GetObject("Button_Edytuj_Konto.BackgroundImage"), System.Drawing.Image)
        Me.Button_Edytuj_Konto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Edytuj_Konto.Enabled = False
        Me.Button_Edytuj_Konto.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Edytuj_Konto.Image = CType(resources.GetObject("Button_Edytuj_Konto.Image"), System.Drawing.Image)
        Me.Button_Edytuj_Konto.Location = New System.Drawing.Point(837, 13)
        Me.Button_Edytuj_Konto.Name = "Button_Edytuj_Konto"
        Me.Button_Edytuj_Konto.Size = New System.Drawing.Size(50, 45)
        Me.Button_Edytuj_Konto.TabIndex = 118
        Me.Button_Edytuj_Konto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Edytuj_Konto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Edytuj_Konto, "Edycja mumeru konta i opisu")
        Me.Button_Edytuj_Konto.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button_PlanKont_Wykonaj)
        Me.GroupBox1.Location = New System.Drawing.Point(1102, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(146, 62)
        Me.GroupBox1.TabIndex = 127
        Me.GroupBox1.TabStop = False
        '
        'Button_PlanKont_Wykonaj
        '
        Me.Button_PlanKont_Wykonaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_PlanKont_Wykonaj.BackgroundImage = CType(resources.GetObject("Button_PlanKont_Wykonaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_PlanKont_Wykonaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_PlanKont_Wykonaj.Enabled = False
        Me.Button_PlanKont_Wykonaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_PlanKont_Wykonaj.Image = CType(resources.GetObject("Button_PlanKont_Wykonaj.Image"), System.Drawing.Image)
        Me.Button_PlanKont_Wykonaj.Location = New System.Drawing.Point(6, 11)
        Me.Button_PlanKont_Wykonaj.Name = "Button_PlanKont_Wykonaj"
        Me.Button_PlanKont_Wykonaj.Size = New System.Drawing.Size(132, 45)
        Me.Button_PlanKont_Wykonaj.TabIndex = 117
        Me.Button_PlanKont_Wykonaj.Text = "Rozpocznij import"
        Me.Button_PlanKont_Wykonaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_PlanKont_Wykonaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_PlanKont_Wykonaj, "Rozpocznij import")
        Me.Button_PlanKont_Wykonaj.UseVisualStyleBackColor = True
        '
        'DGV_PlanKont
        '
        Me.DGV_PlanKont.AllowUserToAddRows = False
        Me.DGV_PlanKont.AllowUserToDeleteRows = False
        Me.DGV_PlanKont.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_PlanKont.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PlanKont.Location = New System.Drawing.Point(6, 6)
        Me.DGV_PlanKont.Name = "DGV_PlanKont"
        Me.DGV_PlanKont.ReadOnly = True
        Me.DGV_PlanKont.RowHeadersVisible = False
        Me.DGV_PlanKont.RowTemplate.Height = 16
        Me.DGV_PlanKont.Size = New System.Drawing.Size(1248, 414)
        Me.DGV_PlanKont.TabIndex = 119
        '
        'TabPage_Dzienniki
        '
        Me.TabPage_Dzienniki.BackgroundImage = CType(resources.GetObject("TabPage_Dzienniki.BackgroundImage"), System.Drawing.Image)
        Me.TabPage_Dzienniki.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage_Dzienniki.Controls.Add(Me.Panel_Dzienniki)
        Me.TabPage_Dzienniki.Controls.Add(Me.DGV_Dzienniki)
        Me.TabPage_Dzienniki.Controls.Add(Me.Label_Wczytaj_Dzienniki)
        Me.TabPage_Dzienniki.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_Dzienniki.Name = "TabPage_Dzienniki"
        Me.TabPage_Dzienniki.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Dzienniki.Size = New System.Drawing.Size(1260, 494)
        Me.TabPage_Dzienniki.TabIndex = 1
        Me.TabPage_Dzienniki.Text = "Dzienniki"
        Me.TabPage_Dzienniki.UseVisualStyleBackColor = True
        '
        'Panel_Dzienniki
        '
        Me.Panel_Dzienniki.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_Dzienniki.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Dzienniki.Controls.Add(Me.GroupBox_Dzienniki_Symbol)
        Me.Panel_Dzienniki.Controls.Add(Me.GroupBox3)
        Me.Panel_Dzienniki.Controls.Add(Me.GroupBox_Dzienniki_Nazwa)
        Me.Panel_Dzienniki.Location = New System.Drawing.Point(6, 425)
        Me.Panel_Dzienniki.Name = "Panel_Dzienniki"
        Me.Panel_Dzienniki.Size = New System.Drawing.Size(1248, 63)
        Me.Panel_Dzienniki.TabIndex = 129
        '
        'GroupBox_Dzienniki_Symbol
        '
        Me.GroupBox_Dzienniki_Symbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Dzienniki_Symbol.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Dzienniki_Symbol.Controls.Add(Me.Label_Dzienniki_SymbolDziennika)
        Me.GroupBox_Dzienniki_Symbol.Controls.Add(Me.Button_Dzienniki_Symbol)
        Me.GroupBox_Dzienniki_Symbol.Controls.Add(Me.TextBox_Dzienniki_SymbolDziennika)
        Me.GroupBox_Dzienniki_Symbol.Location = New System.Drawing.Point(0, 1)
        Me.GroupBox_Dzienniki_Symbol.Name = "GroupBox_Dzienniki_Symbol"
        Me.GroupBox_Dzienniki_Symbol.Size = New System.Drawing.Size(222, 59)
        Me.GroupBox_Dzienniki_Symbol.TabIndex = 119
        Me.GroupBox_Dzienniki_Symbol.TabStop = False
        '
        'Label_Dzienniki_SymbolDziennika
        '
        Me.Label_Dzienniki_SymbolDziennika.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Dzienniki_SymbolDziennika.AutoSize = True
        Me.Label_Dzienniki_SymbolDziennika.BackColor = System.Drawing.Color.Transparent
        Me.Label_Dzienniki_SymbolDziennika.Location = New System.Drawing.Point(6, 16)
        Me.Label_Dzienniki_SymbolDziennika.Name = "Label_Dzienniki_SymbolDziennika"
        Me.Label_Dzienniki_SymbolDziennika.Size = New System.Drawing.Size(90, 13)
        Me.Label_Dzienniki_SymbolDziennika.TabIndex = 118
        Me.Label_Dzienniki_SymbolDziennika.Text = "symbol dziennika:"
        '
        'Button_Dzienniki_Symbol
        '
        Me.Button_Dzienniki_Symbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Dzienniki_Symbol.BackgroundImage = CType(resources.GetObject("Button_Dzienniki_Symbol.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dzienniki_Symbol.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dzienniki_Symbol.Enabled = False
        Me.Button_Dzienniki_Symbol.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Dzienniki_Symbol.Image = CType(resources.GetObject("Button_Dzienniki_Symbol.Image"), System.Drawing.Image)
        Me.Button_Dzienniki_Symbol.Location = New System.Drawing.Point(179, 18)
        Me.Button_Dzienniki_Symbol.Name = "Button_Dzienniki_Symbol"
        Me.Button_Dzienniki_Symbol.Size = New System.Drawing.Size(35, 35)
        Me.Button_Dzienniki_Symbol.TabIndex = 117
        Me.Button_Dzienniki_Symbol.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Dzienniki_Symbol.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Dzienniki_Symbol, "Ustaw dla zaznaczonych")
        Me.Button_Dzienniki_Symbol.UseVisualStyleBackColor = True
        '
        'TextBox_Dzienniki_SymbolDziennika
        '
        Me.TextBox_Dzienniki_SymbolDziennika.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Dzienniki_SymbolDziennika.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Dzienniki_SymbolDziennika.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Dzienniki_SymbolDziennika.Location = New System.Drawing.Point(6, 34)
        Me.TextBox_Dzienniki_SymbolDziennika.Name = "TextBox_Dzienniki_SymbolDziennika"
        Me.TextBox_Dzienniki_SymbolDziennika.Size = New System.Drawing.Size(167, 19)
        Me.TextBox_Dzienniki_SymbolDziennika.TabIndex = 116
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Button_Dziennik_Wykonaj)
        Me.GroupBox3.Location = New System.Drawing.Point(1102, -2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(146, 62)
        Me.GroupBox3.TabIndex = 128
        Me.GroupBox3.TabStop = False
        '
        'Button_Dziennik_Wykonaj
        '
        Me.Button_Dziennik_Wykonaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Dziennik_Wykonaj.BackgroundImage = CType(resources.GetObject("Button_Dziennik_Wykonaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dziennik_Wykonaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dziennik_Wykonaj.Enabled = False
        Me.Button_Dziennik_Wykonaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Dziennik_Wykonaj.Image = CType(resources.GetObject("Button_Dziennik_Wykonaj.Image"), System.Drawing.Image)
        Me.Button_Dziennik_Wykonaj.Location = New System.Drawing.Point(6, 11)
        Me.Button_Dziennik_Wykonaj.Name = "Button_Dziennik_Wykonaj"
        Me.Button_Dziennik_Wykonaj.Size = New System.Drawing.Size(132, 45)
        Me.Button_Dziennik_Wykonaj.TabIndex = 117
        Me.Button_Dziennik_Wykonaj.Text = "Rozpocznij import"
        Me.Button_Dziennik_Wykonaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Dziennik_Wykonaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Dziennik_Wykonaj, "Ustaw dla zaznaczonych")
        Me.Button_Dziennik_Wykonaj.UseVisualStyleBackColor = True
        '
        'GroupBox_Dzienniki_Nazwa
        '
        Me.GroupBox_Dzienniki_Nazwa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Dzienniki_Nazwa.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Dzienniki_Nazwa.Controls.Add(Me.Label_Dzienniki_NazwaDziennika)
        Me.GroupBox_Dzienniki_Nazwa.Controls.Add(Me.Button_Dzienniki_Nazwa)
        Me.GroupBox_Dzienniki_Nazwa.Controls.Add(Me.TextBox_Dzienniki_NazwaDziennika)
        Me.GroupBox_Dzienniki_Nazwa.Location = New System.Drawing.Point(220, 1)
        Me.GroupBox_Dzienniki_Nazwa.Name = "GroupBox_Dzienniki_Nazwa"
        Me.GroupBox_Dzienniki_Nazwa.Size = New System.Drawing.Size(317, 59)
        Me.GroupBox_Dzienniki_Nazwa.TabIndex = 120
        Me.GroupBox_Dzienniki_Nazwa.TabStop = False
        '
        'Label_Dzienniki_NazwaDziennika
        '
        Me.Label_Dzienniki_NazwaDziennika.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Dzienniki_NazwaDziennika.AutoSize = True
        Me.Label_Dzienniki_NazwaDziennika.BackColor = System.Drawing.Color.Transparent
        Me.Label_Dzienniki_NazwaDziennika.Location = New System.Drawing.Point(6, 16)
        Me.Label_Dzienniki_NazwaDziennika.Name = "Label_Dzienniki_NazwaDziennika"
        Me.Label_Dzienniki_NazwaDziennika.Size = New System.Drawing.Size(89, 13)
        Me.Label_Dzienniki_NazwaDziennika.TabIndex = 119
        Me.Label_Dzienniki_NazwaDziennika.Text = "nazwa dziennika:"
        '
        'Button_Dzienniki_Nazwa
        '
        Me.Button_Dzienniki_Nazwa.BackgroundImage = CType(resources.GetObject("Button_Dzienniki_Nazwa.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dzienniki_Nazwa.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dzienniki_Nazwa.Enabled = False
        Me.Button_Dzienniki_Nazwa.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Dzienniki_Nazwa.Image = CType(resources.GetObject("Button_Dzienniki_Nazwa.Image"), System.Drawing.Image)
        Me.Button_Dzienniki_Nazwa.Location = New System.Drawing.Point(275, 18)
        Me.Button_Dzienniki_Nazwa.Name = "Button_Dzienniki_Nazwa"
        Me.Button_Dzienniki_Nazwa.Size = New System.Drawing.Size(35, 35)
        Me.Button_Dzienniki_Nazwa.TabIndex = 117
        Me.Button_Dzienniki_Nazwa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Dzienniki_Nazwa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Dzienniki_Nazwa, "Ustaw dla zaznaczonych")
        Me.Button_Dzienniki_Nazwa.UseVisualStyleBackColor = True
        '
        'TextBox_Dzienniki_NazwaDziennika
        '
        Me.TextBox_Dzienniki_NazwaDziennika.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Dzienniki_NazwaDziennika.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Dzienniki_NazwaDziennika.Location = New System.Drawing.Point(6, 34)
        Me.TextBox_Dzienniki_NazwaDziennika.Name = "TextBox_Dzienniki_NazwaDziennika"
        Me.TextBox_Dzienniki_NazwaDziennika.Size = New System.Drawing.Size(263, 19)
        Me.TextBox_Dzienniki_NazwaDziennika.TabIndex = 116
        '
        'DGV_Dzienniki
        '
        Me.DGV_Dzienniki.AllowUserToAddRows = False
        Me.DGV_Dzienniki.AllowUserToDeleteRows = False
        Me.DGV_Dzienniki.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Dzienniki.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Dzienniki.Location = New System.Drawing.Point(6, 6)
        Me.DGV_Dzienniki.Name = "DGV_Dzienniki"
        Me.DGV_Dzienniki.ReadOnly = True
        Me.DGV_Dzienniki.RowHeadersVisible = False
        Me.DGV_Dzienniki.RowTemplate.Height = 16
        Me.DGV_Dzienniki.Size = New System.Drawing.Size(1248, 411)
        Me.DGV_Dzienniki.TabIndex = 126
        '
        'Label_Wczytaj_Dzienniki
        '
        Me.Label_Wczytaj_Dzienniki.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Wczytaj_Dzienniki.BackColor = System.Drawing.Color.Transparent
        Me.Label_Wczytaj_Dzienniki.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Wczytaj_Dzienniki.Location = New System.Drawing.Point(6, 3)
        Me.Label_Wczytaj_Dzienniki.Name = "Label_Wczytaj_Dzienniki"
        Me.Label_Wczytaj_Dzienniki.Size = New System.Drawing.Size(1248, 417)
        Me.Label_Wczytaj_Dzienniki.TabIndex = 121
        Me.Label_Wczytaj_Dzienniki.Text = "Wczytywanie danych..."
        Me.Label_Wczytaj_Dzienniki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage_ObrotySalda
        '
        Me.TabPage_ObrotySalda.BackgroundImage = CType(resources.GetObject("TabPage_ObrotySalda.BackgroundImage"), System.Drawing.Image)
        Me.TabPage_ObrotySalda.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage_ObrotySalda.Controls.Add(Me.Panel_OiS)
        Me.TabPage_ObrotySalda.Controls.Add(Me.DGV_OiS)
        Me.TabPage_ObrotySalda.Controls.Add(Me.Label_Wczytaj_OiS)
        Me.TabPage_ObrotySalda.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_ObrotySalda.Name = "TabPage_ObrotySalda"
        Me.TabPage_ObrotySalda.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_ObrotySalda.Size = New System.Drawing.Size(1260, 494)
        Me.TabPage_ObrotySalda.TabIndex = 2
        Me.TabPage_ObrotySalda.Text = "Obroty i salda"
        Me.TabPage_ObrotySalda.UseVisualStyleBackColor = True
        '
        'Panel_OiS
        '
        Me.Panel_OiS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_OiS.BackColor = System.Drawing.Color.Transparent
        Me.Panel_OiS.Controls.Add(Me.GroupBox_OiS_BO)
        Me.Panel_OiS.Controls.Add(Me.GroupBox_OiS_Wykonaj)
        Me.Panel_OiS.Location = New System.Drawing.Point(6, 425)
        Me.Panel_OiS.Name = "Panel_OiS"
        Me.Panel_OiS.Size = New System.Drawing.Size(1248, 63)
        Me.Panel_OiS.TabIndex = 127
        '
        'GroupBox_OiS_BO
        '
        Me.GroupBox_OiS_BO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_OiS_BO.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_OiS_BO.Controls.Add(Me.Label_OiS_Symbol)
        Me.GroupBox_OiS_BO.Controls.Add(Me.GroupBox_OiSDokumenty)
        Me.GroupBox_OiS_BO.Controls.Add(Me.Button_OiS_Symbol)
        Me.GroupBox_OiS_BO.Controls.Add(Me.TextBox_OiS_Symbol)
        Me.GroupBox_OiS_BO.Location = New System.Drawing.Point(0, 1)
        Me.GroupBox_OiS_BO.Name = "GroupBox_OiS_BO"
        Me.GroupBox_OiS_BO.Size = New System.Drawing.Size(223, 59)
        Me.GroupBox_OiS_BO.TabIndex = 124
        Me.GroupBox_OiS_BO.TabStop = False
        Me.GroupBox_OiS_BO.Visible = False
        '
        'Label_OiS_Symbol
        '
        Me.Label_OiS_Symbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_OiS_Symbol.AutoSize = True
        Me.Label_OiS_Symbol.BackColor = System.Drawing.Color.Transparent
        Me.Label_OiS_Symbol.Location = New System.Drawing.Point(3, 16)
        Me.Label_OiS_Symbol.Name = "Label_OiS_Symbol"
        Me.Label_OiS_Symbol.Size = New System.Drawing.Size(90, 13)
        Me.Label_OiS_Symbol.TabIndex = 118
        Me.Label_OiS_Symbol.Text = "symbol dziennika:"
        '
        'GroupBox_OiSDokumenty
        '
        Me.GroupBox_OiSDokumenty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_OiSDokumenty.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_OiSDokumenty.Controls.Add(Me.Label_OiS_Nazwa)
        Me.GroupBox_OiSDokumenty.Controls.Add(Me.Button_OiS_Nazwa)
        Me.GroupBox_OiSDokumenty.Controls.Add(Me.TextBox_OiS_Nazwa)
        Me.GroupBox_OiSDokumenty.Location = New System.Drawing.Point(32, 1)
        Me.GroupBox_OiSDokumenty.Name = "GroupBox_OiSDokumenty"
        Me.GroupBox_OiSDokumenty.Size = New System.Drawing.Size(223, 59)
        Me.GroupBox_OiSDokumenty.TabIndex = 125
        Me.GroupBox_OiSDokumenty.TabStop = False
        Me.GroupBox_OiSDokumenty.Visible = False
        '
        'Label_OiS_Nazwa
        '
        Me.Label_OiS_Nazwa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_OiS_Nazwa.AutoSize = True
        Me.Label_OiS_Nazwa.BackColor = System.Drawing.Color.Transparent
        Me.Label_OiS_Nazwa.Location = New System.Drawing.Point(6, 16)
        Me.Label_OiS_Nazwa.Name = "Label_OiS_Nazwa"
        Me.Label_OiS_Nazwa.Size = New System.Drawing.Size(89, 13)
        Me.Label_OiS_Nazwa.TabIndex = 118
        Me.Label_OiS_Nazwa.Text = "nazwa dziennika:"
        '
        'Button_OiS_Nazwa
        '
        Me.Button_OiS_Nazwa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_OiS_Nazwa.BackgroundImage = CType(resources.GetObject("Button_OiS_Nazwa.BackgroundImage"), System.Drawing.Image)
        Me.Button_OiS_Nazwa.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OiS_Nazwa.Enabled = False
        Me.Button_OiS_Nazwa.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_OiS_Nazwa.Image = CType(resources.GetObject("Button_OiS_Nazwa.Image"), System.Drawing.Image)
        Me.Button_OiS_Nazwa.Location = New System.Drawing.Point(179, 18)
        Me.Button_OiS_Nazwa.Name = "Button_OiS_Nazwa"
        Me.Button_OiS_Nazwa.Size = New System.Drawing.Size(35, 35)
        Me.Button_OiS_Nazwa.TabIndex = 117
        Me.Button_OiS_Nazwa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_OiS_Nazwa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_OiS_Nazwa, "Ustaw dla zaznaczonych")
        Me.Button_OiS_Nazwa.UseVisualStyleBackColor = True
        '
        'TextBox_OiS_Nazwa
        '
        Me.TextBox_OiS_Nazwa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_OiS_Nazwa.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_OiS_Nazwa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_OiS_Nazwa.Location = New System.Drawing.Point(6, 34)
        Me.TextBox_OiS_Nazwa.Name = "TextBox_OiS_Nazwa"
        Me.TextBox_OiS_Nazwa.Size = New System.Drawing.Size(167, 19)
        Me.TextBox_OiS_Nazwa.TabIndex = 116
        '
        'Button_OiS_Symbol
        '
        Me.Button_OiS_Symbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_OiS_Symbol.BackgroundImage = CType(resources.GetObject("Button_OiS_Symbol.BackgroundImage"), System.Drawing.Image)
        Me.Button_OiS_Symbol.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OiS_Symbol.Enabled = False
        Me.Button_OiS_Symbol.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_OiS_Symbol.Image = CType(resources.GetObject("Button_OiS_Symbol.Image"), System.Drawing.Image)
        Me.Button_OiS_Symbol.Location = New System.Drawing.Point(179, 18)
        Me.Button_OiS_Symbol.Name = "Button_OiS_Symbol"
        Me.Button_OiS_Symbol.Size = New System.Drawing.Size(35, 35)
        Me.Button_OiS_Symbol.TabIndex = 117
        Me.Button_OiS_Symbol.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_OiS_Symbol.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_OiS_Symbol, "Ustaw dla zaznaczonych")
        Me.Button_OiS_Symbol.UseVisualStyleBackColor = True
        '
        'TextBox_OiS_Symbol
        '
        Me.TextBox_OiS_Symbol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_OiS_Symbol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_OiS_Symbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_OiS_Symbol.Location = New System.Drawing.Point(6, 34)
        Me.TextBox_OiS_Symbol.Name = "TextBox_OiS_Symbol"
        Me.TextBox_OiS_Symbol.Size = New System.Drawing.Size(167, 19)
        Me.TextBox_OiS_Symbol.TabIndex = 116
        '
        'GroupBox_OiS_Wykonaj
        '
        Me.GroupBox_OiS_Wykonaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_OiS_Wykonaj.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_OiS_Wykonaj.Controls.Add(Me.CheckBox_OiS_Generowanie_Dok)
        Me.GroupBox_OiS_Wykonaj.Controls.Add(Me.GroupBox_OiS_Generowanie)
        Me.GroupBox_OiS_Wykonaj.Controls.Add(Me.CheckBox_OiS_Generowanie_BO)
        Me.GroupBox_OiS_Wykonaj.Controls.Add(Me.DateTimePicker_OiS_DataDokumentu)
        Me.GroupBox_OiS_Wykonaj.Controls.Add(Me.Label_OiS_Data_Dokumentu)
        Me.GroupBox_OiS_Wykonaj.Controls.Add(Me.Button_OiS_Wykonaj)
        Me.GroupBox_OiS_Wykonaj.Location = New System.Drawing.Point(540, 1)
        Me.GroupBox_OiS_Wykonaj.Name = "GroupBox_OiS_Wykonaj"
        Me.GroupBox_OiS_Wykonaj.Size = New System.Drawing.Size(708, 59)
        Me.GroupBox_OiS_Wykonaj.TabIndex = 126
        Me.GroupBox_OiS_Wykonaj.TabStop = False
        '
        'CheckBox_OiS_Generowanie_Dok
        '
        Me.CheckBox_OiS_Generowanie_Dok.AutoSize = True
        Me.CheckBox_OiS_Generowanie_Dok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_OiS_Generowanie_Dok.Location = New System.Drawing.Point(6, 36)
        Me.CheckBox_OiS_Generowanie_Dok.Name = "CheckBox_OiS_Generowanie_Dok"
        Me.CheckBox_OiS_Generowanie_Dok.Size = New System.Drawing.Size(118, 17)
        Me.CheckBox_OiS_Generowanie_Dok.TabIndex = 127
        Me.CheckBox_OiS_Generowanie_Dok.Text = "Generuj  dokumenty"
        Me.CheckBox_OiS_Generowanie_Dok.UseVisualStyleBackColor = True
        '
        'GroupBox_OiS_Generowanie
        '
        Me.GroupBox_OiS_Generowanie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_OiS_Generowanie.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_OiS_Generowanie.Controls.Add(Me.RadioButton_OiS_Gen_ObrotyNarastajaco)
        Me.GroupBox_OiS_Generowanie.Controls.Add(Me.RadioButton_OiS_Gen_Obroty)
        Me.GroupBox_OiS_Generowanie.Controls.Add(Me.RadioButton_OiS_Gen_Salda)
        Me.GroupBox_OiS_Generowanie.Controls.Add(Me.ComboBox_OiS_Dziennik)
        Me.GroupBox_OiS_Generowanie.Controls.Add(Me.Label_OiS_Dziennik)
        Me.GroupBox_OiS_Generowanie.Enabled = False
        Me.GroupBox_OiS_Generowanie.Location = New System.Drawing.Point(133, 0)
        Me.GroupBox_OiS_Generowanie.Name = "GroupBox_OiS_Generowanie"
        Me.GroupBox_OiS_Generowanie.Size = New System.Drawing.Size(311, 59)
        Me.GroupBox_OiS_Generowanie.TabIndex = 126
        Me.GroupBox_OiS_Generowanie.TabStop = False
        '
        'RadioButton_OiS_Gen_ObrotyNarastajaco
        '
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco.Location = New System.Drawing.Point(66, 11)
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco.Name = "RadioButton_OiS_Gen_ObrotyNarastajaco"
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco.Size = New System.Drawing.Size(94, 42)
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco.TabIndex = 112
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco.Text = "obroty" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "narastająco"
        Me.RadioButton_OiS_Gen_ObrotyNarastajaco.UseVisualStyleBackColor = True
        '
        'RadioButton_OiS_Gen_Obroty
        '
        Me.RadioButton_OiS_Gen_Obroty.AutoSize = True
        Me.RadioButton_OiS_Gen_Obroty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_OiS_Gen_Obroty.Location = New System.Drawing.Point(6, 36)
        Me.RadioButton_OiS_Gen_Obroty.Name = "RadioButton_OiS_Gen_Obroty"
        Me.RadioButton_OiS_Gen_Obroty.Size = New System.Drawing.Size(53, 17)
        Me.RadioButton_OiS_Gen_Obroty.TabIndex = 111
        Me.RadioButton_OiS_Gen_Obroty.Text = "obroty"
        Me.RadioButton_OiS_Gen_Obroty.UseVisualStyleBackColor = True
        '
        'RadioButton_OiS_Gen_Salda
        '
        Me.RadioButton_OiS_Gen_Salda.AutoSize = True
        Me.RadioButton_OiS_Gen_Salda.Checked = True
        Me.RadioButton_OiS_Gen_Salda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_OiS_Gen_Salda.Location = New System.Drawing.Point(6, 13)
        Me.RadioButton_OiS_Gen_Salda.Name = "RadioButton_OiS_Gen_Salda"
        Me.RadioButton_OiS_Gen_Salda.Size = New System.Drawing.Size(49, 17)
        Me.RadioButton_OiS_Gen_Salda.TabIndex = 110
        Me.RadioButton_OiS_Gen_Salda.TabStop = True
        Me.RadioButton_OiS_Gen_Salda.Text = "salda"
        Me.RadioButton_OiS_Gen_Salda.UseVisualStyleBackColor = True
        '
        'CheckBox_OiS_Generowanie_BO
        '
        Me.CheckBox_OiS_Generowanie_BO.AutoSize = True
        Me.CheckBox_OiS_Generowanie_BO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_OiS_Generowanie_BO.Location = New System.Drawing.Point(6, 11)
        Me.CheckBox_OiS_Generowanie_BO.Name = "CheckBox_OiS_Generowanie_BO"
        Me.CheckBox_OiS_Generowanie_BO.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox_OiS_Generowanie_BO.TabIndex = 118
        Me.CheckBox_OiS_Generowanie_BO.Text = "Generuj BO"
        Me.CheckBox_OiS_Generowanie_BO.UseVisualStyleBackColor = True
        '
        'DateTimePicker_OiS_DataDokumentu
        '
        Me.DateTimePicker_OiS_DataDokumentu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker_OiS_DataDokumentu.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker_OiS_DataDokumentu.Location = New System.Drawing.Point(455, 32)
        Me.DateTimePicker_OiS_DataDokumentu.Name = "DateTimePicker_OiS_DataDokumentu"
        Me.DateTimePicker_OiS_DataDokumentu.Size = New System.Drawing.Size(95, 20)
        Me.DateTimePicker_OiS_DataDokumentu.TabIndex = 109
        '
        'Button_OiS_Wykonaj
        '
        Me.Button_OiS_Wykonaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OiS_Wykonaj.BackgroundImage = CType(resources.GetObject("Button_OiS_Wykonaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_OiS_Wykonaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OiS_Wykonaj.Enabled = False
        Me.Button_OiS_Wykonaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_OiS_Wykonaj.Image = CType(resources.GetObject("Button_OiS_Wykonaj.Image"), System.Drawing.Image)
        Me.Button_OiS_Wykonaj.Location = New System.Drawing.Point(569, 11)
        Me.Button_OiS_Wykonaj.Name = "Button_OiS_Wykonaj"
        Me.Button_OiS_Wykonaj.Size = New System.Drawing.Size(132, 42)
        Me.Button_OiS_Wykonaj.TabIndex = 117
        Me.Button_OiS_Wykonaj.Text = "Rozpocznij import"
        Me.Button_OiS_Wykonaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_OiS_Wykonaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_OiS_Wykonaj, "Ustaw dla zaznaczonych")
        Me.Button_OiS_Wykonaj.UseVisualStyleBackColor = True
        '
        'DGV_OiS
        '
        Me.DGV_OiS.AllowUserToAddRows = False
        Me.DGV_OiS.AllowUserToDeleteRows = False
        Me.DGV_OiS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_OiS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_OiS.Location = New System.Drawing.Point(6, 6)
        Me.DGV_OiS.Name = "DGV_OiS"
        Me.DGV_OiS.ReadOnly = True
        Me.DGV_OiS.RowHeadersVisible = False
        Me.DGV_OiS.RowTemplate.Height = 16
        Me.DGV_OiS.Size = New System.Drawing.Size(1248, 413)
        Me.DGV_OiS.TabIndex = 122
        '
        'Label_Wczytaj_OiS
        '
        Me.Label_Wczytaj_OiS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Wczytaj_OiS.BackColor = System.Drawing.Color.Transparent
        Me.Label_Wczytaj_OiS.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Wczytaj_OiS.Location = New System.Drawing.Point(6, 3)
        Me.Label_Wczytaj_OiS.Name = "Label_Wczytaj_OiS"
        Me.Label_Wczytaj_OiS.Size = New System.Drawing.Size(1248, 419)
        Me.Label_Wczytaj_OiS.TabIndex = 123
        Me.Label_Wczytaj_OiS.Text = "Wczytywanie danych..."
        Me.Label_Wczytaj_OiS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage_ZapisyKsiegowe
        '
        Me.TabPage_ZapisyKsiegowe.BackgroundImage = CType(resources.GetObject("TabPage_ZapisyKsiegowe.BackgroundImage"), System.Drawing.Image)
        Me.TabPage_ZapisyKsiegowe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage_ZapisyKsiegowe.Controls.Add(Me.Panel_ZK)
        Me.TabPage_ZapisyKsiegowe.Controls.Add(Me.SplitContainer1)
        Me.TabPage_ZapisyKsiegowe.Controls.Add(Me.Label_ZK_Wczytaj)
        Me.TabPage_ZapisyKsiegowe.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_ZapisyKsiegowe.Name = "TabPage_ZapisyKsiegowe"
        Me.TabPage_ZapisyKsiegowe.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_ZapisyKsiegowe.Size = New System.Drawing.Size(1260, 494)
        Me.TabPage_ZapisyKsiegowe.TabIndex = 3
        Me.TabPage_ZapisyKsiegowe.Text = "Zapisy księgowe"
        Me.TabPage_ZapisyKsiegowe.UseVisualStyleBackColor = True
        '
        'Panel_ZK
        '
        Me.Panel_ZK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_ZK.BackColor = System.Drawing.Color.Transparent
        Me.Panel_ZK.Controls.Add(Me.CheckBox_Pokaz_Wszystkie_Dekrety)
        Me.Panel_ZK.Controls.Add(Me.GroupBox6)
        Me.Panel_ZK.Controls.Add(Me.GroupBox2)
        Me.Panel_ZK.Controls.Add(Me.GroupBox5)
        Me.Panel_ZK.Controls.Add(Me.GroupBox4)
        Me.Panel_ZK.Location = New System.Drawing.Point(6, 426)
        Me.Panel_ZK.Name = "Panel_ZK"
        Me.Panel_ZK.Size = New System.Drawing.Size(1248, 65)
        Me.Panel_ZK.TabIndex = 129
        '
        'CheckBox_Pokaz_Wszystkie_Dekrety
        '
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.AutoSize = True
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.Location = New System.Drawing.Point(450, 13)
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.Name = "CheckBox_Pokaz_Wszystkie_Dekrety"
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.Size = New System.Drawing.Size(140, 17)
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.TabIndex = 129
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.Text = "Pokaż wszystkie pozycje"
        Me.CheckBox_Pokaz_Wszystkie_Dekrety.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RadioButton2)
        Me.GroupBox6.Controls.Add(Me.RadioButton1)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(352, 59)
        Me.GroupBox6.TabIndex = 132
        Me.GroupBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox6, "Zaznacz dokumenty aby użyć tej funkcji")
        Me.GroupBox6.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton2.Location = New System.Drawing.Point(14, 12)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(221, 17)
        Me.RadioButton2.TabIndex = 131
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Pokaż pozycje dla wybranego dokumentu"
        Me.ToolTip1.SetToolTip(Me.RadioButton2, "Zaznacz dokumenty aby użyć tej funkcji")
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton1.Location = New System.Drawing.Point(14, 33)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(293, 17)
        Me.RadioButton1.TabIndex = 130
        Me.RadioButton1.Text = "Pokaż wszystkie pozycje dla zaznaczonych dokumentów"
        Me.ToolTip1.SetToolTip(Me.RadioButton1, "Zaznacz dokumenty aby użyć tej funkcji")
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Button_ZK_Wykonaj)
        Me.GroupBox2.Location = New System.Drawing.Point(1099, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(146, 59)
        Me.GroupBox2.TabIndex = 127
        Me.GroupBox2.TabStop = False
        '
        'Button_ZK_Wykonaj
        '
        Me.Button_ZK_Wykonaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_ZK_Wykonaj.BackgroundImage = CType(resources.GetObject("Button_ZK_Wykonaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZK_Wykonaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZK_Wykonaj.Enabled = False
        Me.Button_ZK_Wykonaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_ZK_Wykonaj.Image = CType(resources.GetObject("Button_ZK_Wykonaj.Image"), System.Drawing.Image)
        Me.Button_ZK_Wykonaj.Location = New System.Drawing.Point(7, 11)
        Me.Button_ZK_Wykonaj.Name = "Button_ZK_Wykonaj"
        Me.Button_ZK_Wykonaj.Size = New System.Drawing.Size(132, 42)
        Me.Button_ZK_Wykonaj.TabIndex = 117
        Me.Button_ZK_Wykonaj.Text = "Rozpocznij import"
        Me.Button_ZK_Wykonaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_ZK_Wykonaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_ZK_Wykonaj, "Ustaw dla zaznaczonych")
        Me.Button_ZK_Wykonaj.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.CheckBox1)
        Me.GroupBox5.Controls.Add(Me.DateTimePicker_ZK_DataDokumentu)
        Me.GroupBox5.Location = New System.Drawing.Point(680, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(179, 59)
        Me.GroupBox5.TabIndex = 121
        Me.GroupBox5.TabStop = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.Location = New System.Drawing.Point(6, 10)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(153, 17)
        Me.CheckBox1.TabIndex = 128
        Me.CheckBox1.Text = "Genruj dokumenty z tą datą"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'DateTimePicker_ZK_DataDokumentu
        '
        Me.DateTimePicker_ZK_DataDokumentu.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker_ZK_DataDokumentu.Location = New System.Drawing.Point(43, 33)
        Me.DateTimePicker_ZK_DataDokumentu.Name = "DateTimePicker_ZK_DataDokumentu"
        Me.DateTimePicker_ZK_DataDokumentu.Size = New System.Drawing.Size(95, 20)
        Me.DateTimePicker_ZK_DataDokumentu.TabIndex = 109
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.CheckBox_Ten_Dziennik)
        Me.GroupBox4.Controls.Add(Me.ComboBox_ZK_Dziennik)
        Me.GroupBox4.Location = New System.Drawing.Point(865, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(214, 59)
        Me.GroupBox4.TabIndex = 120
        Me.GroupBox4.TabStop = False
        '
        'CheckBox_Ten_Dziennik
        '
        Me.CheckBox_Ten_Dziennik.AutoSize = True
        Me.CheckBox_Ten_Dziennik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Ten_Dziennik.Location = New System.Drawing.Point(6, 10)
        Me.CheckBox_Ten_Dziennik.Name = "CheckBox_Ten_Dziennik"
        Me.CheckBox_Ten_Dziennik.Size = New System.Drawing.Size(194, 17)
        Me.CheckBox_Ten_Dziennik.TabIndex = 129
        Me.CheckBox_Ten_Dziennik.Text = "Genruj dokumenty z tym dziennikiem"
        Me.CheckBox_Ten_Dziennik.UseVisualStyleBackColor = True
        '
        'ComboBox_ZK_Dziennik
        '
        Me.ComboBox_ZK_Dziennik.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_ZK_Dziennik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_ZK_Dziennik.FormattingEnabled = True
        Me.ComboBox_ZK_Dziennik.Location = New System.Drawing.Point(40, 32)
        Me.ComboBox_ZK_Dziennik.Name = "ComboBox_ZK_Dziennik"
        Me.ComboBox_ZK_Dziennik.Size = New System.Drawing.Size(133, 21)
        Me.ComboBox_ZK_Dziennik.TabIndex = 100
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 6)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_ZK_Nag)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_ZK_Odswiez)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_ZK_FiltrujKasuj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_ZK_Filtruj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TextBox_ZK_Szukaj)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV_ZK)
        Me.SplitContainer1.Size = New System.Drawing.Size(1249, 411)
        Me.SplitContainer1.SplitterDistance = 414
        Me.SplitContainer1.TabIndex = 128
        '
        'DGV_ZK_Nag
        '
        Me.DGV_ZK_Nag.AllowUserToAddRows = False
        Me.DGV_ZK_Nag.AllowUserToDeleteRows = False
        Me.DGV_ZK_Nag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ZK_Nag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ZK_Nag.Location = New System.Drawing.Point(0, 0)
        Me.DGV_ZK_Nag.Name = "DGV_ZK_Nag"
        Me.DGV_ZK_Nag.ReadOnly = True
        Me.DGV_ZK_Nag.RowHeadersVisible = False
        Me.DGV_ZK_Nag.RowTemplate.Height = 16
        Me.DGV_ZK_Nag.Size = New System.Drawing.Size(414, 411)
        Me.DGV_ZK_Nag.TabIndex = 123
        '
        'DGV_ZK
        '
        Me.DGV_ZK.AllowUserToAddRows = False
        Me.DGV_ZK.AllowUserToDeleteRows = False
        Me.DGV_ZK.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_ZK.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ZK.Location = New System.Drawing.Point(0, 0)
        Me.DGV_ZK.Name = "DGV_ZK"
        Me.DGV_ZK.ReadOnly = True
        Me.DGV_ZK.RowHeadersVisible = False
        Me.DGV_ZK.RowTemplate.Height = 16
        Me.DGV_ZK.Size = New System.Drawing.Size(831, 380)
        Me.DGV_ZK.TabIndex = 122
        '
        'Label_ZK_Wczytaj
        '
        Me.Label_ZK_Wczytaj.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_ZK_Wczytaj.BackColor = System.Drawing.Color.Transparent
        Me.Label_ZK_Wczytaj.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_ZK_Wczytaj.Location = New System.Drawing.Point(6, 3)
        Me.Label_ZK_Wczytaj.Name = "Label_ZK_Wczytaj"
        Me.Label_ZK_Wczytaj.Size = New System.Drawing.Size(1249, 417)
        Me.Label_ZK_Wczytaj.TabIndex = 123
        Me.Label_ZK_Wczytaj.Text = "Wczytywanie danych..."
        Me.Label_ZK_Wczytaj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1, 574)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 123
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'CheckBox_EditOnGrid
        '
        Me.CheckBox_EditOnGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_EditOnGrid.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_EditOnGrid.AutoSize = True
        Me.CheckBox_EditOnGrid.BackgroundImage = CType(resources.GetObject("CheckBox_EditOnGrid.BackgroundImage"), System.Drawing.Image)
        Me.CheckBox_EditOnGrid.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CheckBox_EditOnGrid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_EditOnGrid.Location = New System.Drawing.Point(0, 514)
        Me.CheckBox_EditOnGrid.Name = "CheckBox_EditOnGrid"
        Me.CheckBox_EditOnGrid.Size = New System.Drawing.Size(90, 23)
        Me.CheckBox_EditOnGrid.TabIndex = 137
        Me.CheckBox_EditOnGrid.Text = "Edycja na liście"
        Me.CheckBox_EditOnGrid.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CheckBox_EditOnGrid.UseVisualStyleBackColor = True
        Me.CheckBox_EditOnGrid.Visible = False
        '
        'CheckBox_AutoSzukanie
        '
        Me.CheckBox_AutoSzukanie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_AutoSzukanie.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_AutoSzukanie.AutoSize = True
        Me.CheckBox_AutoSzukanie.BackgroundImage = CType(resources.GetObject("CheckBox_AutoSzukanie.BackgroundImage"), System.Drawing.Image)
        Me.CheckBox_AutoSzukanie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CheckBox_AutoSzukanie.Checked = True
        Me.CheckBox_AutoSzukanie.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_AutoSzukanie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_AutoSzukanie.Location = New System.Drawing.Point(0, 493)
        Me.CheckBox_AutoSzukanie.Name = "CheckBox_AutoSzukanie"
        Me.CheckBox_AutoSzukanie.Size = New System.Drawing.Size(84, 23)
        Me.CheckBox_AutoSzukanie.TabIndex = 136
        Me.CheckBox_AutoSzukanie.Text = "Auto szukanie"
        Me.CheckBox_AutoSzukanie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CheckBox_AutoSzukanie.UseVisualStyleBackColor = True
        Me.CheckBox_AutoSzukanie.Visible = False
        '
        'Button_Odswiez
        '
        Me.Button_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Odswiez.BackgroundImage = CType(resources.GetObject("Button_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Odswiez.Image = CType(resources.GetObject("Button_Odswiez.Image"), System.Drawing.Image)
        Me.Button_Odswiez.Location = New System.Drawing.Point(2, 357)
        Me.Button_Odswiez.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Button_Odswiez.Name = "Button_Odswiez"
        Me.Button_Odswiez.Size = New System.Drawing.Size(116, 43)
        Me.Button_Odswiez.TabIndex = 138
        Me.Button_Odswiez.Text = "Odśwież"
        Me.Button_Odswiez.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Odswiez.UseVisualStyleBackColor = True
        Me.Button_Odswiez.Visible = False
        '
        'Button_ZK_Odswiez
        '
        Me.Button_ZK_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_ZK_Odswiez.BackgroundImage = CType(resources.GetObject("Button_ZK_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZK_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZK_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_ZK_Odswiez.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ZK_Odswiez.Image = CType(resources.GetObject("Button_ZK_Odswiez.Image"), System.Drawing.Image)
        Me.Button_ZK_Odswiez.Location = New System.Drawing.Point(3, 386)
        Me.Button_ZK_Odswiez.Name = "Button_ZK_Odswiez"
        Me.Button_ZK_Odswiez.Size = New System.Drawing.Size(35, 22)
        Me.Button_ZK_Odswiez.TabIndex = 126
        Me.Button_ZK_Odswiez.UseVisualStyleBackColor = True
        '
        'Button_ZK_FiltrujKasuj
        '
        Me.Button_ZK_FiltrujKasuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_ZK_FiltrujKasuj.BackgroundImage = CType(resources.GetObject("Button_ZK_FiltrujKasuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZK_FiltrujKasuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZK_FiltrujKasuj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_ZK_FiltrujKasuj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ZK_FiltrujKasuj.Image = CType(resources.GetObject("Button_ZK_FiltrujKasuj.Image"), System.Drawing.Image)
        Me.Button_ZK_FiltrujKasuj.Location = New System.Drawing.Point(793, 386)
        Me.Button_ZK_FiltrujKasuj.Name = "Button_ZK_FiltrujKasuj"
        Me.Button_ZK_FiltrujKasuj.Size = New System.Drawing.Size(35, 22)
        Me.Button_ZK_FiltrujKasuj.TabIndex = 125
        Me.Button_ZK_FiltrujKasuj.UseVisualStyleBackColor = True
        '
        'Button_ZK_Filtruj
        '
        Me.Button_ZK_Filtruj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_ZK_Filtruj.BackgroundImage = CType(resources.GetObject("Button_ZK_Filtruj.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZK_Filtruj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZK_Filtruj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_ZK_Filtruj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ZK_Filtruj.Image = CType(resources.GetObject("Button_ZK_Filtruj.Image"), System.Drawing.Image)
        Me.Button_ZK_Filtruj.Location = New System.Drawing.Point(752, 386)
        Me.Button_ZK_Filtruj.Name = "Button_ZK_Filtruj"
        Me.Button_ZK_Filtruj.Size = New System.Drawing.Size(35, 22)
        Me.Button_ZK_Filtruj.TabIndex = 124
        Me.Button_ZK_Filtruj.UseVisualStyleBackColor = True
        '
        'TextBox_ZK_Szukaj
        '
        Me.TextBox_ZK_Szukaj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_ZK_Szukaj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_ZK_Szukaj.Location = New System.Drawing.Point(44, 388)
        Me.TextBox_ZK_Szukaj.Name = "TextBox_ZK_Szukaj"
        Me.TextBox_ZK_Szukaj.Size = New System.Drawing.Size(702, 20)
        Me.TextBox_ZK_Szukaj.TabIndex = 123
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1292, 655)
        Me.Controls.Add(Me.Button_Odswiez)
        Me.Controls.Add(Me.CheckBox_EditOnGrid)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox_AutoSzukanie)
        Me.Controls.Add(Me.Button_Wczytaj)
        Me.Controls.Add(Me.ComboBox_OkresObrachunkowy)
        Me.Controls.Add(Me.Label_OkresObrachunkowy)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1298, 661)
        Me.Name = "Form1"
        Me.Text = "JK_Import_JPK_KR"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.Label_OkresObrachunkowy, 0)
        Me.Controls.SetChildIndex(Me.ComboBox_OkresObrachunkowy, 0)
        Me.Controls.SetChildIndex(Me.Button_Wczytaj, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_AutoSzukanie, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_EditOnGrid, 0)
        Me.Controls.SetChildIndex(Me.Button_Odswiez, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_PlanKont.ResumeLayout(False)
        Me.Panel_PlanKont.ResumeLayout(False)
        Me.GroupBox_TypKonta.ResumeLayout(False)
        Me.GroupBox_TypKonta.PerformLayout()
        Me.GroupBox_Slownik.ResumeLayout(False)
        Me.GroupBox_Slownik.PerformLayout()
        Me.GroupBox_Rozrachunkowe.ResumeLayout(False)
        Me.GroupBox_Rozrachunkowe.PerformLayout()
        Me.GroupBox_UsunKontaOPT.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV_PlanKont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Dzienniki.ResumeLayout(False)
        Me.Panel_Dzienniki.ResumeLayout(False)
        Me.GroupBox_Dzienniki_Symbol.ResumeLayout(False)
        Me.GroupBox_Dzienniki_Symbol.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox_Dzienniki_Nazwa.ResumeLayout(False)
        Me.GroupBox_Dzienniki_Nazwa.PerformLayout()
        CType(Me.DGV_Dzienniki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_ObrotySalda.ResumeLayout(False)
        Me.Panel_OiS.ResumeLayout(False)
        Me.GroupBox_OiS_BO.ResumeLayout(False)
        Me.GroupBox_OiS_BO.PerformLayout()
        Me.GroupBox_OiSDokumenty.ResumeLayout(False)
        Me.GroupBox_OiSDokumenty.PerformLayout()
        Me.GroupBox_OiS_Wykonaj.ResumeLayout(False)
        Me.GroupBox_OiS_Wykonaj.PerformLayout()
        Me.GroupBox_OiS_Generowanie.ResumeLayout(False)
        Me.GroupBox_OiS_Generowanie.PerformLayout()
        CType(Me.DGV_OiS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_ZapisyKsiegowe.ResumeLayout(False)
        Me.Panel_ZK.ResumeLayout(False)
        Me.Panel_ZK.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGV_ZK_Nag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_ZK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
