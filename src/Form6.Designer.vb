<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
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

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy Windows
    'Możesz to zmodyfikować, używając projektanta formularzy systemu Windows. 
    'Nie należy modyfikować przy użyciu edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form6))
        Me.Button_ZapiszNoweOczyszczanie = New System.Windows.Forms.Button()
        Me.Button_UsunMapowanie = New System.Windows.Forms.Button()
        Me.Button_UsunMapowanieZaznaczone = New System.Windows.Forms.Button()
        Me.DGV_PlanKont = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DGV_Mapowania = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_Szukane = New System.Windows.Forms.TextBox()
        Me.TextBox_NowaWartosc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button_UruchomOczyszczanie = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NumericUpDown_Priorytet = New System.Windows.Forms.NumericUpDown()
        Me.Button_AktualizujOczyszczanie = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.DGV_PlanKont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGV_Mapowania, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Priorytet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(66, 81)
        '
        'Button_ZapiszNoweOczyszczanie
        '
        Me.Button_ZapiszNoweOczyszczanie.BackgroundImage = CType(resources.GetObject("Button_ZapiszNoweOczyszczanie.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZapiszNoweOczyszczanie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZapiszNoweOczyszczanie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_ZapiszNoweOczyszczanie.Enabled = False
        Me.Button_ZapiszNoweOczyszczanie.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_ZapiszNoweOczyszczanie.Image = CType(resources.GetObject("Button_ZapiszNoweOczyszczanie.Image"), System.Drawing.Image)
        Me.Button_ZapiszNoweOczyszczanie.Location = New System.Drawing.Point(3, 3)
        Me.Button_ZapiszNoweOczyszczanie.Name = "Button_ZapiszNoweOczyszczanie"
        Me.Button_ZapiszNoweOczyszczanie.Size = New System.Drawing.Size(211, 41)
        Me.Button_ZapiszNoweOczyszczanie.TabIndex = 158
        Me.Button_ZapiszNoweOczyszczanie.Text = "Zapisz jako nowe oczyszczanie"
        Me.Button_ZapiszNoweOczyszczanie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_ZapiszNoweOczyszczanie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_ZapiszNoweOczyszczanie.UseVisualStyleBackColor = True
        '
        'Button_UsunMapowanie
        '
        Me.Button_UsunMapowanie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_UsunMapowanie.BackgroundImage = CType(resources.GetObject("Button_UsunMapowanie.BackgroundImage"), System.Drawing.Image)
        Me.Button_UsunMapowanie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_UsunMapowanie.Enabled = False
        Me.Button_UsunMapowanie.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_UsunMapowanie.Image = CType(resources.GetObject("Button_UsunMapowanie.Image"), System.Drawing.Image)
        Me.Button_UsunMapowanie.Location = New System.Drawing.Point(21, 439)
        Me.Button_UsunMapowanie.Name = "Button_UsunMapowanie"
        Me.Button_UsunMapowanie.Size = New System.Drawing.Size(154, 47)
        Me.Button_UsunMapowanie.TabIndex = 159
        Me.Button_UsunMapowanie.Text = "Usuń oczyszczanie"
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
        Me.Button_UsunMapowanieZaznaczone.Location = New System.Drawing.Point(181, 439)
        Me.Button_UsunMapowanieZaznaczone.Name = "Button_UsunMapowanieZaznaczone"
        Me.Button_UsunMapowanieZaznaczone.Size = New System.Drawing.Size(154, 47)
        Me.Button_UsunMapowanieZaznaczone.TabIndex = 160
        Me.Button_UsunMapowanieZaznaczone.Text = "Usuń zaznaczone oczyszczanie"
        Me.Button_UsunMapowanieZaznaczone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_UsunMapowanieZaznaczone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_UsunMapowanieZaznaczone.UseVisualStyleBackColor = True
        '
        'DGV_PlanKont
        '
        Me.DGV_PlanKont.AllowUserToAddRows = False
        Me.DGV_PlanKont.AllowUserToDeleteRows = False
        Me.DGV_PlanKont.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_PlanKont.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PlanKont.Location = New System.Drawing.Point(3, 23)
        Me.DGV_PlanKont.Name = "DGV_PlanKont"
        Me.DGV_PlanKont.ReadOnly = True
        Me.DGV_PlanKont.RowHeadersVisible = False
        Me.DGV_PlanKont.RowTemplate.Height = 16
        Me.DGV_PlanKont.Size = New System.Drawing.Size(340, 268)
        Me.DGV_PlanKont.TabIndex = 120
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 72)
        Me.Label1.TabIndex = 163
        Me.Label1.Text = "Wczytywanie danych, proszę czekać..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.GroupBox1.Size = New System.Drawing.Size(933, 319)
        Me.GroupBox1.TabIndex = 122
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Oczyszczanie nazw kont"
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_PlanKont)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV_Mapowania)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Size = New System.Drawing.Size(921, 294)
        Me.SplitContainer1.SplitterDistance = 346
        Me.SplitContainer1.TabIndex = 158
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(3, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 157
        Me.Label2.Text = "Nazwy kont"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 13)
        Me.Label3.TabIndex = 158
        Me.Label3.Text = "Ustawione oczyszczanie"
        '
        'DGV_Mapowania
        '
        Me.DGV_Mapowania.AllowUserToAddRows = False
        Me.DGV_Mapowania.AllowUserToDeleteRows = False
        Me.DGV_Mapowania.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Mapowania.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Mapowania.Location = New System.Drawing.Point(3, 23)
        Me.DGV_Mapowania.Name = "DGV_Mapowania"
        Me.DGV_Mapowania.ReadOnly = True
        Me.DGV_Mapowania.RowHeadersVisible = False
        Me.DGV_Mapowania.RowTemplate.Height = 16
        Me.DGV_Mapowania.Size = New System.Drawing.Size(565, 268)
        Me.DGV_Mapowania.TabIndex = 121
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(535, 72)
        Me.Label4.TabIndex = 167
        Me.Label4.Text = "Wczytywanie danych, proszę czekać..."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox_Szukane
        '
        Me.TextBox_Szukane.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Szukane.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_Szukane.Location = New System.Drawing.Point(124, 387)
        Me.TextBox_Szukane.Name = "TextBox_Szukane"
        Me.TextBox_Szukane.Size = New System.Drawing.Size(812, 20)
        Me.TextBox_Szukane.TabIndex = 161
        '
        'TextBox_NowaWartosc
        '
        Me.TextBox_NowaWartosc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_NowaWartosc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_NowaWartosc.Location = New System.Drawing.Point(124, 413)
        Me.TextBox_NowaWartosc.Name = "TextBox_NowaWartosc"
        Me.TextBox_NowaWartosc.Size = New System.Drawing.Size(812, 20)
        Me.TextBox_NowaWartosc.TabIndex = 162
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(47, 389)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 163
        Me.Label5.Text = "Szukaj teksu:"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(58, 415)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 164
        Me.Label6.Text = "Zamień na:"
        '
        'Button_UruchomOczyszczanie
        '
        Me.Button_UruchomOczyszczanie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_UruchomOczyszczanie.BackgroundImage = CType(resources.GetObject("Button_UruchomOczyszczanie.BackgroundImage"), System.Drawing.Image)
        Me.Button_UruchomOczyszczanie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_UruchomOczyszczanie.Enabled = False
        Me.Button_UruchomOczyszczanie.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_UruchomOczyszczanie.Image = CType(resources.GetObject("Button_UruchomOczyszczanie.Image"), System.Drawing.Image)
        Me.Button_UruchomOczyszczanie.Location = New System.Drawing.Point(782, 439)
        Me.Button_UruchomOczyszczanie.Name = "Button_UruchomOczyszczanie"
        Me.Button_UruchomOczyszczanie.Size = New System.Drawing.Size(154, 47)
        Me.Button_UruchomOczyszczanie.TabIndex = 165
        Me.Button_UruchomOczyszczanie.Text = "Uruchom oczyszczanie"
        Me.Button_UruchomOczyszczanie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_UruchomOczyszczanie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_UruchomOczyszczanie.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(15, 364)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 166
        Me.Label7.Text = "Priorytet aktualizacji:"
        '
        'NumericUpDown_Priorytet
        '
        Me.NumericUpDown_Priorytet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown_Priorytet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown_Priorytet.Location = New System.Drawing.Point(124, 362)
        Me.NumericUpDown_Priorytet.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDown_Priorytet.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_Priorytet.Name = "NumericUpDown_Priorytet"
        Me.NumericUpDown_Priorytet.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_Priorytet.TabIndex = 167
        Me.NumericUpDown_Priorytet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Priorytet.Value = New Decimal(New Integer() {9999, 0, 0, 0})
        '
        'Button_AktualizujOczyszczanie
        '
        Me.Button_AktualizujOczyszczanie.BackgroundImage = CType(resources.GetObject("Button_AktualizujOczyszczanie.BackgroundImage"), System.Drawing.Image)
        Me.Button_AktualizujOczyszczanie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_AktualizujOczyszczanie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_AktualizujOczyszczanie.Enabled = False
        Me.Button_AktualizujOczyszczanie.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_AktualizujOczyszczanie.Image = CType(resources.GetObject("Button_AktualizujOczyszczanie.Image"), System.Drawing.Image)
        Me.Button_AktualizujOczyszczanie.Location = New System.Drawing.Point(220, 3)
        Me.Button_AktualizujOczyszczanie.Name = "Button_AktualizujOczyszczanie"
        Me.Button_AktualizujOczyszczanie.Size = New System.Drawing.Size(212, 41)
        Me.Button_AktualizujOczyszczanie.TabIndex = 168
        Me.Button_AktualizujOczyszczanie.Text = "Aktualizuj oczyszczanie"
        Me.Button_AktualizujOczyszczanie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_AktualizujOczyszczanie.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_AktualizujOczyszczanie.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button_ZapiszNoweOczyszczanie, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button_AktualizujOczyszczanie, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(341, 439)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(435, 47)
        Me.TableLayoutPanel1.TabIndex = 169
        '
        'Form6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(957, 498)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.NumericUpDown_Priorytet)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Button_UruchomOczyszczanie)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox_NowaWartosc)
        Me.Controls.Add(Me.TextBox_Szukane)
        Me.Controls.Add(Me.Button_UsunMapowanieZaznaczone)
        Me.Controls.Add(Me.Button_UsunMapowanie)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(524, 355)
        Me.Name = "Form6"
        Me.Text = "Oczyszczanie nazw kont"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Button_UsunMapowanie, 0)
        Me.Controls.SetChildIndex(Me.Button_UsunMapowanieZaznaczone, 0)
        Me.Controls.SetChildIndex(Me.TextBox_Szukane, 0)
        Me.Controls.SetChildIndex(Me.TextBox_NowaWartosc, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Button_UruchomOczyszczanie, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.NumericUpDown_Priorytet, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        CType(Me.DGV_PlanKont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGV_Mapowania, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Priorytet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents Button_ZapiszNoweOczyszczanie As Button
    Public WithEvents Button_UsunMapowanie As Button
    Public WithEvents Button_UsunMapowanieZaznaczone As Button
    Friend WithEvents DGV_PlanKont As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents DGV_Mapowania As DataGridView
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox_Szukane As TextBox
    Friend WithEvents TextBox_NowaWartosc As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Public WithEvents Button_UruchomOczyszczanie As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents NumericUpDown_Priorytet As NumericUpDown
    Public WithEvents Button_AktualizujOczyszczanie As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
