<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACR_Dialog
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GBLong = New System.Windows.Forms.GroupBox
        Me.D6 = New System.Windows.Forms.NumericUpDown
        Me.D5 = New System.Windows.Forms.NumericUpDown
        Me.D4 = New System.Windows.Forms.NumericUpDown
        Me.D3 = New System.Windows.Forms.NumericUpDown
        Me.D2 = New System.Windows.Forms.NumericUpDown
        Me.D1 = New System.Windows.Forms.NumericUpDown
        Me.A6 = New System.Windows.Forms.NumericUpDown
        Me.A5 = New System.Windows.Forms.NumericUpDown
        Me.A4 = New System.Windows.Forms.NumericUpDown
        Me.A3 = New System.Windows.Forms.NumericUpDown
        Me.A2 = New System.Windows.Forms.NumericUpDown
        Me.A1 = New System.Windows.Forms.NumericUpDown
        Me.M6 = New System.Windows.Forms.NumericUpDown
        Me.M5 = New System.Windows.Forms.NumericUpDown
        Me.M4 = New System.Windows.Forms.NumericUpDown
        Me.M3 = New System.Windows.Forms.NumericUpDown
        Me.M2 = New System.Windows.Forms.NumericUpDown
        Me.M1 = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Haut = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Larg = New System.Windows.Forms.ComboBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.GC = New System.Windows.Forms.ComboBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Diago = New System.Windows.Forms.ComboBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Cal = New System.Windows.Forms.ComboBox
        Me.Emb = New System.Windows.Forms.ComboBox
        Me.MontEmb = New System.Windows.Forms.ComboBox
        Me.B_CompoMontant = New System.Windows.Forms.Button
        Me.DepartExt = New System.Windows.Forms.ComboBox
        Me.DepartInt = New System.Windows.Forms.ComboBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Trap = New System.Windows.Forms.ComboBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Moise1m = New System.Windows.Forms.CheckBox
        Me.Planch = New System.Windows.Forms.ComboBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.GC150 = New System.Windows.Forms.CheckBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.Couv = New System.Windows.Forms.ComboBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.MoiseSol = New System.Windows.Forms.CheckBox
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.Direction = New System.Windows.Forms.ComboBox
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.Plinthe = New System.Windows.Forms.ComboBox
        Me.DMM = New System.Windows.Forms.Button
        Me.BAnnuler = New System.Windows.Forms.Button
        Me.Valid_trac = New System.Windows.Forms.Button
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.ST = New System.Windows.Forms.Label
        Me.HT = New System.Windows.Forms.Label
        Me.LT = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.SE = New System.Windows.Forms.Label
        Me.HE = New System.Windows.Forms.Label
        Me.LE = New System.Windows.Forms.Label
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Ht_Sup = New System.Windows.Forms.Label
        Me.Ht_Inf = New System.Windows.Forms.Label
        Me.SortieSR = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label_SortieSR = New System.Windows.Forms.Label
        Me.Frame_Simulation = New System.Windows.Forms.GroupBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.BaseCam = New System.Windows.Forms.Label
        Me.BaseMad = New System.Windows.Forms.Label
        Me.BaseCP = New System.Windows.Forms.Label
        Me.BaseAuc = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.DPCam = New System.Windows.Forms.Label
        Me.DPMad = New System.Windows.Forms.Label
        Me.DPCP = New System.Windows.Forms.Label
        Me.DPAuc = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.GBLong.SuspendLayout()
        CType(Me.D6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.D5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.D4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.D3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.D2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.D1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.A6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.A5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.A4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.A3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.A2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.A1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.Frame_Simulation.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBLong
        '
        Me.GBLong.Controls.Add(Me.D6)
        Me.GBLong.Controls.Add(Me.D5)
        Me.GBLong.Controls.Add(Me.D4)
        Me.GBLong.Controls.Add(Me.D3)
        Me.GBLong.Controls.Add(Me.D2)
        Me.GBLong.Controls.Add(Me.D1)
        Me.GBLong.Controls.Add(Me.A6)
        Me.GBLong.Controls.Add(Me.A5)
        Me.GBLong.Controls.Add(Me.A4)
        Me.GBLong.Controls.Add(Me.A3)
        Me.GBLong.Controls.Add(Me.A2)
        Me.GBLong.Controls.Add(Me.A1)
        Me.GBLong.Controls.Add(Me.M6)
        Me.GBLong.Controls.Add(Me.M5)
        Me.GBLong.Controls.Add(Me.M4)
        Me.GBLong.Controls.Add(Me.M3)
        Me.GBLong.Controls.Add(Me.M2)
        Me.GBLong.Controls.Add(Me.M1)
        Me.GBLong.Controls.Add(Me.Label3)
        Me.GBLong.Controls.Add(Me.Label2)
        Me.GBLong.Controls.Add(Me.Label1)
        Me.GBLong.Controls.Add(Me.Label8)
        Me.GBLong.Controls.Add(Me.Label9)
        Me.GBLong.Controls.Add(Me.Label7)
        Me.GBLong.Controls.Add(Me.Label6)
        Me.GBLong.Controls.Add(Me.Label5)
        Me.GBLong.Controls.Add(Me.Label4)
        Me.GBLong.Location = New System.Drawing.Point(12, 12)
        Me.GBLong.Name = "GBLong"
        Me.GBLong.Size = New System.Drawing.Size(443, 125)
        Me.GBLong.TabIndex = 0
        Me.GBLong.TabStop = False
        Me.GBLong.Text = "Longueur"
        '
        'D6
        '
        Me.D6.Enabled = False
        Me.D6.Location = New System.Drawing.Point(384, 91)
        Me.D6.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.D6.Name = "D6"
        Me.D6.Size = New System.Drawing.Size(52, 20)
        Me.D6.TabIndex = 28
        Me.D6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'D5
        '
        Me.D5.Enabled = False
        Me.D5.Location = New System.Drawing.Point(326, 91)
        Me.D5.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.D5.Name = "D5"
        Me.D5.Size = New System.Drawing.Size(52, 20)
        Me.D5.TabIndex = 27
        Me.D5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'D4
        '
        Me.D4.Enabled = False
        Me.D4.Location = New System.Drawing.Point(268, 91)
        Me.D4.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.D4.Name = "D4"
        Me.D4.Size = New System.Drawing.Size(52, 20)
        Me.D4.TabIndex = 26
        Me.D4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'D3
        '
        Me.D3.Enabled = False
        Me.D3.Location = New System.Drawing.Point(210, 91)
        Me.D3.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.D3.Name = "D3"
        Me.D3.Size = New System.Drawing.Size(52, 20)
        Me.D3.TabIndex = 25
        Me.D3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'D2
        '
        Me.D2.Enabled = False
        Me.D2.Location = New System.Drawing.Point(152, 91)
        Me.D2.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.D2.Name = "D2"
        Me.D2.Size = New System.Drawing.Size(52, 20)
        Me.D2.TabIndex = 24
        Me.D2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'D1
        '
        Me.D1.Enabled = False
        Me.D1.Location = New System.Drawing.Point(94, 91)
        Me.D1.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.D1.Name = "D1"
        Me.D1.Size = New System.Drawing.Size(52, 20)
        Me.D1.TabIndex = 23
        Me.D1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'A6
        '
        Me.A6.Enabled = False
        Me.A6.Location = New System.Drawing.Point(384, 64)
        Me.A6.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.A6.Name = "A6"
        Me.A6.Size = New System.Drawing.Size(52, 20)
        Me.A6.TabIndex = 22
        Me.A6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'A5
        '
        Me.A5.Enabled = False
        Me.A5.Location = New System.Drawing.Point(326, 64)
        Me.A5.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.A5.Name = "A5"
        Me.A5.Size = New System.Drawing.Size(52, 20)
        Me.A5.TabIndex = 21
        Me.A5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'A4
        '
        Me.A4.Enabled = False
        Me.A4.Location = New System.Drawing.Point(268, 64)
        Me.A4.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.A4.Name = "A4"
        Me.A4.Size = New System.Drawing.Size(52, 20)
        Me.A4.TabIndex = 20
        Me.A4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'A3
        '
        Me.A3.Enabled = False
        Me.A3.Location = New System.Drawing.Point(210, 64)
        Me.A3.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.A3.Name = "A3"
        Me.A3.Size = New System.Drawing.Size(52, 20)
        Me.A3.TabIndex = 19
        Me.A3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'A2
        '
        Me.A2.Enabled = False
        Me.A2.Location = New System.Drawing.Point(152, 64)
        Me.A2.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.A2.Name = "A2"
        Me.A2.Size = New System.Drawing.Size(52, 20)
        Me.A2.TabIndex = 18
        Me.A2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'A1
        '
        Me.A1.Enabled = False
        Me.A1.Location = New System.Drawing.Point(94, 64)
        Me.A1.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.A1.Name = "A1"
        Me.A1.Size = New System.Drawing.Size(52, 20)
        Me.A1.TabIndex = 17
        Me.A1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'M6
        '
        Me.M6.Location = New System.Drawing.Point(384, 37)
        Me.M6.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.M6.Name = "M6"
        Me.M6.Size = New System.Drawing.Size(52, 20)
        Me.M6.TabIndex = 16
        Me.M6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'M5
        '
        Me.M5.Location = New System.Drawing.Point(326, 37)
        Me.M5.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.M5.Name = "M5"
        Me.M5.Size = New System.Drawing.Size(52, 20)
        Me.M5.TabIndex = 14
        Me.M5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'M4
        '
        Me.M4.Location = New System.Drawing.Point(268, 37)
        Me.M4.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.M4.Name = "M4"
        Me.M4.Size = New System.Drawing.Size(52, 20)
        Me.M4.TabIndex = 12
        Me.M4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'M3
        '
        Me.M3.Location = New System.Drawing.Point(210, 37)
        Me.M3.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.M3.Name = "M3"
        Me.M3.Size = New System.Drawing.Size(52, 20)
        Me.M3.TabIndex = 10
        Me.M3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'M2
        '
        Me.M2.Location = New System.Drawing.Point(152, 37)
        Me.M2.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.M2.Name = "M2"
        Me.M2.Size = New System.Drawing.Size(52, 20)
        Me.M2.TabIndex = 8
        Me.M2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'M1
        '
        Me.M1.Location = New System.Drawing.Point(94, 37)
        Me.M1.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.M1.Name = "M1"
        Me.M1.Size = New System.Drawing.Size(52, 20)
        Me.M1.TabIndex = 4
        Me.M1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 26)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Nb de Mailles" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "avec diago"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Nb d'Accès"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nb de Mailles"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(381, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "3 m 00"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(323, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "2 m 50"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(265, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "2 m 00"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(207, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "1 m 50"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(149, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "1 m 00"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(94, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "0 m 65"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Haut)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 143)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(106, 51)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ht. plancher"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(82, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "m"
        '
        'Haut
        '
        Me.Haut.Location = New System.Drawing.Point(14, 19)
        Me.Haut.Name = "Haut"
        Me.Haut.Size = New System.Drawing.Size(62, 20)
        Me.Haut.TabIndex = 2
        Me.Haut.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Larg)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 200)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(106, 51)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Larg. de maille"
        '
        'Larg
        '
        Me.Larg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Larg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Larg.FormattingEnabled = True
        Me.Larg.Location = New System.Drawing.Point(14, 21)
        Me.Larg.Name = "Larg"
        Me.Larg.Size = New System.Drawing.Size(83, 21)
        Me.Larg.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GC)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 257)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(106, 51)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Garde Corps"
        '
        'GC
        '
        Me.GC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GC.FormattingEnabled = True
        Me.GC.Location = New System.Drawing.Point(14, 21)
        Me.GC.Name = "GC"
        Me.GC.Size = New System.Drawing.Size(83, 21)
        Me.GC.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Diago)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 314)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(106, 51)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Diagonales"
        '
        'Diago
        '
        Me.Diago.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Diago.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Diago.FormattingEnabled = True
        Me.Diago.Location = New System.Drawing.Point(14, 21)
        Me.Diago.Name = "Diago"
        Me.Diago.Size = New System.Drawing.Size(83, 21)
        Me.Diago.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Cal)
        Me.GroupBox6.Controls.Add(Me.Emb)
        Me.GroupBox6.Controls.Add(Me.MontEmb)
        Me.GroupBox6.Controls.Add(Me.B_CompoMontant)
        Me.GroupBox6.Controls.Add(Me.DepartExt)
        Me.GroupBox6.Controls.Add(Me.DepartInt)
        Me.GroupBox6.Location = New System.Drawing.Point(124, 143)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(151, 222)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Largeur de maille"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 193)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 18)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "Calage"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(11, 52)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 15)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Ext."
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(11, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 15)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Int."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Cal
        '
        Me.Cal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cal.FormattingEnabled = True
        Me.Cal.Location = New System.Drawing.Point(61, 191)
        Me.Cal.Name = "Cal"
        Me.Cal.Size = New System.Drawing.Size(83, 21)
        Me.Cal.TabIndex = 5
        '
        'Emb
        '
        Me.Emb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Emb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Emb.FormattingEnabled = True
        Me.Emb.Location = New System.Drawing.Point(8, 163)
        Me.Emb.Name = "Emb"
        Me.Emb.Size = New System.Drawing.Size(136, 21)
        Me.Emb.TabIndex = 4
        '
        'MontEmb
        '
        Me.MontEmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MontEmb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MontEmb.FormattingEnabled = True
        Me.MontEmb.Location = New System.Drawing.Point(8, 135)
        Me.MontEmb.Name = "MontEmb"
        Me.MontEmb.Size = New System.Drawing.Size(136, 21)
        Me.MontEmb.TabIndex = 3
        '
        'B_CompoMontant
        '
        Me.B_CompoMontant.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_CompoMontant.Location = New System.Drawing.Point(9, 82)
        Me.B_CompoMontant.Name = "B_CompoMontant"
        Me.B_CompoMontant.Size = New System.Drawing.Size(136, 41)
        Me.B_CompoMontant.TabIndex = 2
        Me.B_CompoMontant.Text = "Voir composition poteaux"
        Me.B_CompoMontant.UseVisualStyleBackColor = True
        '
        'DepartExt
        '
        Me.DepartExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DepartExt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DepartExt.FormattingEnabled = True
        Me.DepartExt.Location = New System.Drawing.Point(52, 50)
        Me.DepartExt.Name = "DepartExt"
        Me.DepartExt.Size = New System.Drawing.Size(93, 21)
        Me.DepartExt.TabIndex = 1
        '
        'DepartInt
        '
        Me.DepartInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DepartInt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DepartInt.FormattingEnabled = True
        Me.DepartInt.Location = New System.Drawing.Point(52, 21)
        Me.DepartInt.Name = "DepartInt"
        Me.DepartInt.Size = New System.Drawing.Size(93, 21)
        Me.DepartInt.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Trap)
        Me.GroupBox7.Location = New System.Drawing.Point(281, 143)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(174, 51)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Type d'accès"
        '
        'Trap
        '
        Me.Trap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Trap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Trap.FormattingEnabled = True
        Me.Trap.Location = New System.Drawing.Point(14, 21)
        Me.Trap.Name = "Trap"
        Me.Trap.Size = New System.Drawing.Size(150, 21)
        Me.Trap.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Moise1m)
        Me.GroupBox8.Controls.Add(Me.Planch)
        Me.GroupBox8.Location = New System.Drawing.Point(281, 200)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(174, 108)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Niveaux de planchers"
        '
        'Moise1m
        '
        Me.Moise1m.AutoSize = True
        Me.Moise1m.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Moise1m.Location = New System.Drawing.Point(36, 63)
        Me.Moise1m.Name = "Moise1m"
        Me.Moise1m.Size = New System.Drawing.Size(112, 30)
        Me.Moise1m.TabIndex = 1
        Me.Moise1m.Text = "Lisse tous les 1m" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(maille sans accès)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Moise1m.UseVisualStyleBackColor = True
        '
        'Planch
        '
        Me.Planch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Planch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Planch.FormattingEnabled = True
        Me.Planch.Location = New System.Drawing.Point(14, 30)
        Me.Planch.Name = "Planch"
        Me.Planch.Size = New System.Drawing.Size(150, 21)
        Me.Planch.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.GC150)
        Me.GroupBox9.Location = New System.Drawing.Point(281, 314)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(84, 51)
        Me.GroupBox9.TabIndex = 9
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Maille accès"
        '
        'GC150
        '
        Me.GC150.AutoSize = True
        Me.GC150.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GC150.Location = New System.Drawing.Point(8, 23)
        Me.GC150.Name = "GC150"
        Me.GC150.Size = New System.Drawing.Size(67, 17)
        Me.GC150.TabIndex = 0
        Me.GC150.Text = "GC 1m50"
        Me.GC150.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Couv)
        Me.GroupBox10.Location = New System.Drawing.Point(281, 374)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(84, 51)
        Me.GroupBox10.TabIndex = 11
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Couvreur"
        '
        'Couv
        '
        Me.Couv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Couv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Couv.FormattingEnabled = True
        Me.Couv.Location = New System.Drawing.Point(10, 21)
        Me.Couv.Name = "Couv"
        Me.Couv.Size = New System.Drawing.Size(64, 21)
        Me.Couv.TabIndex = 0
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.MoiseSol)
        Me.GroupBox11.Location = New System.Drawing.Point(371, 314)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(84, 51)
        Me.GroupBox11.TabIndex = 10
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Lisse sol"
        '
        'MoiseSol
        '
        Me.MoiseSol.AutoSize = True
        Me.MoiseSol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MoiseSol.Location = New System.Drawing.Point(8, 23)
        Me.MoiseSol.Name = "MoiseSol"
        Me.MoiseSol.Size = New System.Drawing.Size(58, 17)
        Me.MoiseSol.TabIndex = 0
        Me.MoiseSol.Text = "Aj. lisse"
        Me.MoiseSol.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Direction)
        Me.GroupBox12.Location = New System.Drawing.Point(371, 374)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(84, 51)
        Me.GroupBox12.TabIndex = 12
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Direction"
        '
        'Direction
        '
        Me.Direction.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Direction.FormattingEnabled = True
        Me.Direction.Location = New System.Drawing.Point(10, 21)
        Me.Direction.Name = "Direction"
        Me.Direction.Size = New System.Drawing.Size(64, 21)
        Me.Direction.TabIndex = 0
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Plinthe)
        Me.GroupBox13.Location = New System.Drawing.Point(124, 374)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(151, 51)
        Me.GroupBox13.TabIndex = 6
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Plinthes"
        '
        'Plinthe
        '
        Me.Plinthe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Plinthe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Plinthe.FormattingEnabled = True
        Me.Plinthe.Location = New System.Drawing.Point(14, 21)
        Me.Plinthe.Name = "Plinthe"
        Me.Plinthe.Size = New System.Drawing.Size(130, 21)
        Me.Plinthe.TabIndex = 0
        '
        'DMM
        '
        Me.DMM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DMM.Location = New System.Drawing.Point(12, 380)
        Me.DMM.Name = "DMM"
        Me.DMM.Size = New System.Drawing.Size(106, 42)
        Me.DMM.TabIndex = 15
        Me.DMM.Text = "Maille/Maille"
        Me.DMM.UseVisualStyleBackColor = True
        '
        'BAnnuler
        '
        Me.BAnnuler.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BAnnuler.Location = New System.Drawing.Point(12, 434)
        Me.BAnnuler.Name = "BAnnuler"
        Me.BAnnuler.Size = New System.Drawing.Size(106, 36)
        Me.BAnnuler.TabIndex = 14
        Me.BAnnuler.Text = "Annuler"
        Me.BAnnuler.UseVisualStyleBackColor = True
        '
        'Valid_trac
        '
        Me.Valid_trac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Valid_trac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Valid_trac.Location = New System.Drawing.Point(124, 434)
        Me.Valid_trac.Name = "Valid_trac"
        Me.Valid_trac.Size = New System.Drawing.Size(331, 36)
        Me.Valid_trac.TabIndex = 13
        Me.Valid_trac.Text = "INSERER"
        Me.Valid_trac.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.GroupBox16)
        Me.GroupBox14.Controls.Add(Me.Label14)
        Me.GroupBox14.Controls.Add(Me.Label13)
        Me.GroupBox14.Controls.Add(Me.Label12)
        Me.GroupBox14.Controls.Add(Me.GroupBox15)
        Me.GroupBox14.Location = New System.Drawing.Point(466, 12)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(271, 125)
        Me.GroupBox14.TabIndex = 14
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Caractéristiques"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.ST)
        Me.GroupBox16.Controls.Add(Me.HT)
        Me.GroupBox16.Controls.Add(Me.LT)
        Me.GroupBox16.Location = New System.Drawing.Point(165, 19)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(95, 96)
        Me.GroupBox16.TabIndex = 3
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Travail"
        '
        'ST
        '
        Me.ST.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ST.Location = New System.Drawing.Point(6, 68)
        Me.ST.Name = "ST"
        Me.ST.Size = New System.Drawing.Size(83, 17)
        Me.ST.TabIndex = 2
        Me.ST.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HT
        '
        Me.HT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HT.Location = New System.Drawing.Point(6, 47)
        Me.HT.Name = "HT"
        Me.HT.Size = New System.Drawing.Size(83, 17)
        Me.HT.TabIndex = 1
        Me.HT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LT
        '
        Me.LT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LT.Location = New System.Drawing.Point(6, 24)
        Me.LT.Name = "LT"
        Me.LT.Size = New System.Drawing.Size(83, 17)
        Me.LT.TabIndex = 0
        Me.LT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(11, 91)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Surface"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 68)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Hauteur"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(52, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Longueur"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.SE)
        Me.GroupBox15.Controls.Add(Me.HE)
        Me.GroupBox15.Controls.Add(Me.LE)
        Me.GroupBox15.Location = New System.Drawing.Point(72, 19)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(95, 96)
        Me.GroupBox15.TabIndex = 0
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Echafaudage"
        '
        'SE
        '
        Me.SE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SE.Location = New System.Drawing.Point(6, 68)
        Me.SE.Name = "SE"
        Me.SE.Size = New System.Drawing.Size(83, 17)
        Me.SE.TabIndex = 2
        Me.SE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HE
        '
        Me.HE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HE.Location = New System.Drawing.Point(6, 47)
        Me.HE.Name = "HE"
        Me.HE.Size = New System.Drawing.Size(83, 17)
        Me.HE.TabIndex = 1
        Me.HE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LE
        '
        Me.LE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LE.Location = New System.Drawing.Point(6, 24)
        Me.LE.Name = "LE"
        Me.LE.Size = New System.Drawing.Size(83, 17)
        Me.LE.TabIndex = 0
        Me.LE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Label27)
        Me.GroupBox17.Controls.Add(Me.Label26)
        Me.GroupBox17.Controls.Add(Me.Ht_Sup)
        Me.GroupBox17.Controls.Add(Me.Ht_Inf)
        Me.GroupBox17.Controls.Add(Me.SortieSR)
        Me.GroupBox17.Controls.Add(Me.Label23)
        Me.GroupBox17.Controls.Add(Me.Label24)
        Me.GroupBox17.Controls.Add(Me.Label_SortieSR)
        Me.GroupBox17.Location = New System.Drawing.Point(466, 143)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(271, 79)
        Me.GroupBox17.TabIndex = 15
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Information Vérin de Pied"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(226, 58)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(16, 13)
        Me.Label27.TabIndex = 8
        Me.Label27.Text = "m"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(226, 40)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(16, 13)
        Me.Label26.TabIndex = 7
        Me.Label26.Text = "m"
        '
        'Ht_Sup
        '
        Me.Ht_Sup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ht_Sup.Location = New System.Drawing.Point(137, 56)
        Me.Ht_Sup.Name = "Ht_Sup"
        Me.Ht_Sup.Size = New System.Drawing.Size(83, 17)
        Me.Ht_Sup.TabIndex = 6
        Me.Ht_Sup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Ht_Inf
        '
        Me.Ht_Inf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ht_Inf.Location = New System.Drawing.Point(137, 38)
        Me.Ht_Inf.Name = "Ht_Inf"
        Me.Ht_Inf.Size = New System.Drawing.Size(83, 17)
        Me.Ht_Inf.TabIndex = 5
        Me.Ht_Inf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SortieSR
        '
        Me.SortieSR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SortieSR.Location = New System.Drawing.Point(137, 14)
        Me.SortieSR.Name = "SortieSR"
        Me.SortieSR.Size = New System.Drawing.Size(83, 17)
        Me.SortieSR.TabIndex = 4
        Me.SortieSR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(29, 58)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(102, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Hauteur sup. dispo :"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(35, 40)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(96, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Hauteur inf. dispo :"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SortieSR
        '
        Me.Label_SortieSR.AutoSize = True
        Me.Label_SortieSR.Location = New System.Drawing.Point(14, 16)
        Me.Label_SortieSR.Name = "Label_SortieSR"
        Me.Label_SortieSR.Size = New System.Drawing.Size(117, 13)
        Me.Label_SortieSR.TabIndex = 1
        Me.Label_SortieSR.Text = "Sortie actuelles du VP :"
        Me.Label_SortieSR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frame_Simulation
        '
        Me.Frame_Simulation.Controls.Add(Me.Label37)
        Me.Frame_Simulation.Controls.Add(Me.GroupBox19)
        Me.Frame_Simulation.Controls.Add(Me.Label31)
        Me.Frame_Simulation.Controls.Add(Me.Label32)
        Me.Frame_Simulation.Controls.Add(Me.Label33)
        Me.Frame_Simulation.Controls.Add(Me.GroupBox20)
        Me.Frame_Simulation.Location = New System.Drawing.Point(466, 230)
        Me.Frame_Simulation.Name = "Frame_Simulation"
        Me.Frame_Simulation.Size = New System.Drawing.Size(271, 135)
        Me.Frame_Simulation.TabIndex = 15
        Me.Frame_Simulation.TabStop = False
        Me.Frame_Simulation.Text = "Simulation des sorties du VP"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(11, 108)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(58, 13)
        Me.Label37.TabIndex = 4
        Me.Label37.Text = "Camarteau"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.BaseCam)
        Me.GroupBox19.Controls.Add(Me.BaseMad)
        Me.GroupBox19.Controls.Add(Me.BaseCP)
        Me.GroupBox19.Controls.Add(Me.BaseAuc)
        Me.GroupBox19.Location = New System.Drawing.Point(165, 19)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(98, 107)
        Me.GroupBox19.TabIndex = 3
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Poteau"
        '
        'BaseCam
        '
        Me.BaseCam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseCam.Location = New System.Drawing.Point(6, 88)
        Me.BaseCam.Name = "BaseCam"
        Me.BaseCam.Size = New System.Drawing.Size(83, 17)
        Me.BaseCam.TabIndex = 3
        Me.BaseCam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BaseMad
        '
        Me.BaseMad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseMad.Location = New System.Drawing.Point(6, 63)
        Me.BaseMad.Name = "BaseMad"
        Me.BaseMad.Size = New System.Drawing.Size(83, 17)
        Me.BaseMad.TabIndex = 2
        Me.BaseMad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BaseCP
        '
        Me.BaseCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseCP.Location = New System.Drawing.Point(6, 43)
        Me.BaseCP.Name = "BaseCP"
        Me.BaseCP.Size = New System.Drawing.Size(83, 17)
        Me.BaseCP.TabIndex = 1
        Me.BaseCP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BaseAuc
        '
        Me.BaseAuc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseAuc.Location = New System.Drawing.Point(6, 21)
        Me.BaseAuc.Name = "BaseAuc"
        Me.BaseAuc.Size = New System.Drawing.Size(83, 17)
        Me.BaseAuc.TabIndex = 0
        Me.BaseAuc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(11, 86)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(42, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Madrier"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(11, 64)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(21, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "CP"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(11, 42)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(38, 13)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Aucun"
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.DPCam)
        Me.GroupBox20.Controls.Add(Me.DPMad)
        Me.GroupBox20.Controls.Add(Me.DPCP)
        Me.GroupBox20.Controls.Add(Me.DPAuc)
        Me.GroupBox20.Location = New System.Drawing.Point(72, 19)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(98, 107)
        Me.GroupBox20.TabIndex = 0
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Embase"
        '
        'DPCam
        '
        Me.DPCam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPCam.Location = New System.Drawing.Point(6, 88)
        Me.DPCam.Name = "DPCam"
        Me.DPCam.Size = New System.Drawing.Size(83, 17)
        Me.DPCam.TabIndex = 3
        Me.DPCam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DPMad
        '
        Me.DPMad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPMad.Location = New System.Drawing.Point(6, 65)
        Me.DPMad.Name = "DPMad"
        Me.DPMad.Size = New System.Drawing.Size(83, 17)
        Me.DPMad.TabIndex = 2
        Me.DPMad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DPCP
        '
        Me.DPCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPCP.Location = New System.Drawing.Point(6, 43)
        Me.DPCP.Name = "DPCP"
        Me.DPCP.Size = New System.Drawing.Size(83, 17)
        Me.DPCP.TabIndex = 1
        Me.DPCP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DPAuc
        '
        Me.DPAuc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPAuc.Location = New System.Drawing.Point(6, 21)
        Me.DPAuc.Name = "DPAuc"
        Me.DPAuc.Size = New System.Drawing.Size(83, 17)
        Me.DPAuc.TabIndex = 0
        Me.DPAuc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Location = New System.Drawing.Point(466, 374)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(271, 96)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Echafaudage BELRIREL"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(6, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(258, 65)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "- Amarrages à voir," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Stabilité générale à vérifier" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "            (Efforts : Poids Propre, Exploitation," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "            Vent, Neige)," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- (Chevilles/Boulons à rajouter si besoin)"
        '
        'ACR_Dialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 477)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Frame_Simulation)
        Me.Controls.Add(Me.GroupBox17)
        Me.Controls.Add(Me.GroupBox14)
        Me.Controls.Add(Me.Valid_trac)
        Me.Controls.Add(Me.BAnnuler)
        Me.Controls.Add(Me.DMM)
        Me.Controls.Add(Me.GroupBox13)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GBLong)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ACR_Dialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BELRIREL AUTOMATIQUE"
        Me.GBLong.ResumeLayout(False)
        Me.GBLong.PerformLayout()
        CType(Me.D6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.D5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.D4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.D3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.D2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.D1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.A6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.A5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.A4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.A3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.A2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.A1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.Frame_Simulation.ResumeLayout(False)
        Me.Frame_Simulation.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBLong As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Haut As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Larg As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GC As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Diago As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Cal As System.Windows.Forms.ComboBox
    Friend WithEvents Emb As System.Windows.Forms.ComboBox
    Friend WithEvents MontEmb As System.Windows.Forms.ComboBox
    Friend WithEvents B_CompoMontant As System.Windows.Forms.Button
    Friend WithEvents DepartExt As System.Windows.Forms.ComboBox
    Friend WithEvents DepartInt As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Trap As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Planch As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GC150 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Couv As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents MoiseSol As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Direction As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Plinthe As System.Windows.Forms.ComboBox
    Friend WithEvents DMM As System.Windows.Forms.Button
    Friend WithEvents BAnnuler As System.Windows.Forms.Button
    Friend WithEvents Valid_trac As System.Windows.Forms.Button
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents LE As System.Windows.Forms.Label
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents ST As System.Windows.Forms.Label
    Friend WithEvents HT As System.Windows.Forms.Label
    Friend WithEvents LT As System.Windows.Forms.Label
    Friend WithEvents SE As System.Windows.Forms.Label
    Friend WithEvents HE As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label_SortieSR As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Ht_Sup As System.Windows.Forms.Label
    Friend WithEvents Ht_Inf As System.Windows.Forms.Label
    Friend WithEvents SortieSR As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Frame_Simulation As System.Windows.Forms.GroupBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents BaseCam As System.Windows.Forms.Label
    Friend WithEvents BaseMad As System.Windows.Forms.Label
    Friend WithEvents BaseCP As System.Windows.Forms.Label
    Friend WithEvents BaseAuc As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents DPCam As System.Windows.Forms.Label
    Friend WithEvents DPMad As System.Windows.Forms.Label
    Friend WithEvents DPCP As System.Windows.Forms.Label
    Friend WithEvents DPAuc As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Moise1m As System.Windows.Forms.CheckBox
    Public WithEvents M1 As System.Windows.Forms.NumericUpDown
    Public WithEvents M3 As System.Windows.Forms.NumericUpDown
    Public WithEvents M2 As System.Windows.Forms.NumericUpDown
    Public WithEvents D6 As System.Windows.Forms.NumericUpDown
    Public WithEvents D5 As System.Windows.Forms.NumericUpDown
    Public WithEvents D4 As System.Windows.Forms.NumericUpDown
    Public WithEvents D3 As System.Windows.Forms.NumericUpDown
    Public WithEvents D2 As System.Windows.Forms.NumericUpDown
    Public WithEvents D1 As System.Windows.Forms.NumericUpDown
    Public WithEvents A6 As System.Windows.Forms.NumericUpDown
    Public WithEvents A5 As System.Windows.Forms.NumericUpDown
    Public WithEvents A4 As System.Windows.Forms.NumericUpDown
    Public WithEvents A3 As System.Windows.Forms.NumericUpDown
    Public WithEvents A2 As System.Windows.Forms.NumericUpDown
    Public WithEvents A1 As System.Windows.Forms.NumericUpDown
    Public WithEvents M6 As System.Windows.Forms.NumericUpDown
    Public WithEvents M5 As System.Windows.Forms.NumericUpDown
    Public WithEvents M4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
End Class
