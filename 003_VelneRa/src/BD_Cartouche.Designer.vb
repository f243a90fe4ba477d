<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_Cartouche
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
        Me.components = New System.ComponentModel.Container
        Dim Label1 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Dim Label5 As System.Windows.Forms.Label
        Dim Label6 As System.Windows.Forms.Label
        Dim Label7 As System.Windows.Forms.Label
        Dim Label8 As System.Windows.Forms.Label
        Dim Label9 As System.Windows.Forms.Label
        Dim Label11 As System.Windows.Forms.Label
        Dim Label10 As System.Windows.Forms.Label
        Dim Label16 As System.Windows.Forms.Label
        Dim Label17 As System.Windows.Forms.Label
        Dim Label18 As System.Windows.Forms.Label
        Dim Label12 As System.Windows.Forms.Label
        Dim Label15 As System.Windows.Forms.Label
        Dim Label14 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BD_Cartouche))
        Me.MAJ_Attribut = New System.Windows.Forms.Button
        Me.Insert_Cartouche = New System.Windows.Forms.Button
        Me.TB_Chantier = New System.Windows.Forms.TextBox
        Me.TB_Structure = New System.Windows.Forms.TextBox
        Me.TB_DessinePar = New System.Windows.Forms.TextBox
        Me.TB_DateDessin = New System.Windows.Forms.TextBox
        Me.TB_DateVerif = New System.Windows.Forms.TextBox
        Me.TB_IndPlan = New System.Windows.Forms.TextBox
        Me.TB_NumPlan = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.RB_Deta = New System.Windows.Forms.RadioButton
        Me.RB_Simp = New System.Windows.Forms.RadioButton
        Me.GB_OrienCartouche = New System.Windows.Forms.GroupBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.RB_Vert = New System.Windows.Forms.RadioButton
        Me.RB_Hori = New System.Windows.Forms.RadioButton
        Me.PB_PaysV = New System.Windows.Forms.PictureBox
        Me.PB_PortV = New System.Windows.Forms.PictureBox
        Me.PB_PaysH = New System.Windows.Forms.PictureBox
        Me.PB_PortH = New System.Windows.Forms.PictureBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.CB_CadreFeuille = New System.Windows.Forms.CheckBox
        Me.P_OrienPapier = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.RB_Port = New System.Windows.Forms.RadioButton
        Me.RB_Pays = New System.Windows.Forms.RadioButton
        Me.CB_Format = New System.Windows.Forms.ComboBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Ech_sans = New System.Windows.Forms.RadioButton
        Me.Ech1_100 = New System.Windows.Forms.RadioButton
        Me.TB_Ech_Autre = New System.Windows.Forms.TextBox
        Me.Ech1_50 = New System.Windows.Forms.RadioButton
        Me.Ech1_20 = New System.Windows.Forms.RadioButton
        Me.Ech_Autre = New System.Windows.Forms.RadioButton
        Me.TB_TelephoneFax = New System.Windows.Forms.TextBox
        Me.TB_Adresse = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CB_MajNumPage = New System.Windows.Forms.CheckBox
        Me.P_SensNumPage = New System.Windows.Forms.Panel
        Me.RB_HautBas = New System.Windows.Forms.RadioButton
        Me.RB_BasHaut = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.B_LigAdresse = New System.Windows.Forms.Button
        Me.B_LigTelFax = New System.Windows.Forms.Button
        Me.B_AideLogo = New System.Windows.Forms.Button
        Me.B_ParcourirLogo = New System.Windows.Forms.Button
        Me.RB_LogoDefaut = New System.Windows.Forms.RadioButton
        Me.RB_AutreLogo = New System.Windows.Forms.RadioButton
        Me.GB_InfoClient = New System.Windows.Forms.GroupBox
        Me.TB_Client = New System.Windows.Forms.ComboBox
        Me.B_LigStructure = New System.Windows.Forms.Button
        Me.B_LigChantier = New System.Windows.Forms.Button
        Me.B_LigClient = New System.Windows.Forms.Button
        Me.CMSClient = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SupprimerClient = New System.Windows.Forms.ToolStripMenuItem
        Me.GB_InfoPlan = New System.Windows.Forms.GroupBox
        Me.P_TypePlan = New System.Windows.Forms.Panel
        Me.RB_AvantProjet = New System.Windows.Forms.RadioButton
        Me.RB_Execution = New System.Windows.Forms.RadioButton
        Me.P_Dessin = New System.Windows.Forms.Panel
        Me.TB_VerifiePar = New System.Windows.Forms.ComboBox
        Me.B_VerifieAujourdhui = New System.Windows.Forms.Button
        Me.B_DessineAujourdhui = New System.Windows.Forms.Button
        Me.OFDLogo = New System.Windows.Forms.OpenFileDialog
        Me.GB_ChargeExp = New System.Windows.Forms.GroupBox
        Me.P_ChargeExp = New System.Windows.Forms.Panel
        Me.CB_ChargeExp = New System.Windows.Forms.ComboBox
        Me.CB_InsChargeExp = New System.Windows.Forms.CheckBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.CB_MAJBlocImb = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMSVerifiePar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SupprimerVerifiePar = New System.Windows.Forms.ToolStripMenuItem
        Label1 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        Label4 = New System.Windows.Forms.Label
        Label5 = New System.Windows.Forms.Label
        Label6 = New System.Windows.Forms.Label
        Label7 = New System.Windows.Forms.Label
        Label8 = New System.Windows.Forms.Label
        Label9 = New System.Windows.Forms.Label
        Label11 = New System.Windows.Forms.Label
        Label10 = New System.Windows.Forms.Label
        Label16 = New System.Windows.Forms.Label
        Label17 = New System.Windows.Forms.Label
        Label18 = New System.Windows.Forms.Label
        Label12 = New System.Windows.Forms.Label
        Label15 = New System.Windows.Forms.Label
        Label14 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_OrienCartouche.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_PaysV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_PortV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_PaysH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_PortH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.P_OrienPapier.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.P_SensNumPage.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GB_InfoClient.SuspendLayout()
        Me.CMSClient.SuspendLayout()
        Me.GB_InfoPlan.SuspendLayout()
        Me.P_TypePlan.SuspendLayout()
        Me.P_Dessin.SuspendLayout()
        Me.GB_ChargeExp.SuspendLayout()
        Me.P_ChargeExp.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.CMSVerifiePar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.Location = New System.Drawing.Point(42, 22)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(47, 13)
        Label1.TabIndex = 7
        Label1.Text = "Client :"
        Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label2.Location = New System.Drawing.Point(27, 48)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(62, 13)
        Label2.TabIndex = 8
        Label2.Text = "Chantier :"
        Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label3.Location = New System.Drawing.Point(22, 75)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(67, 13)
        Label3.TabIndex = 9
        Label3.Text = "Structure :"
        Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(37, 45)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(36, 13)
        Label4.TabIndex = 10
        Label4.Text = "Vérifié"
        Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Label5.AutoSize = True
        Label5.Location = New System.Drawing.Point(28, 19)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(45, 13)
        Label5.TabIndex = 11
        Label5.Text = "Dessiné"
        Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Label6.AutoSize = True
        Label6.Location = New System.Drawing.Point(76, 0)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(28, 13)
        Label6.TabIndex = 12
        Label6.Text = "par :"
        Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Label7.AutoSize = True
        Label7.Location = New System.Drawing.Point(178, 0)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(21, 13)
        Label7.TabIndex = 13
        Label7.Text = "le :"
        Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.Location = New System.Drawing.Point(26, 87)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(63, 13)
        Label8.TabIndex = 19
        Label8.Text = "N° du plan :"
        Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Label9.AutoSize = True
        Label9.Location = New System.Drawing.Point(9, 113)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(80, 13)
        Label9.TabIndex = 18
        Label9.Text = "Indice du plan :"
        Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Label11.AutoSize = True
        Label11.Location = New System.Drawing.Point(39, 29)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(64, 13)
        Label11.TabIndex = 28
        Label11.Text = "Orientation :"
        '
        'Label10
        '
        Label10.AutoSize = True
        Label10.Location = New System.Drawing.Point(39, 3)
        Label10.Name = "Label10"
        Label10.Size = New System.Drawing.Size(77, 13)
        Label10.TabIndex = 27
        Label10.Text = "Format papier :"
        '
        'Label16
        '
        Label16.AutoSize = True
        Label16.Location = New System.Drawing.Point(38, 85)
        Label16.Name = "Label16"
        Label16.Size = New System.Drawing.Size(51, 13)
        Label16.TabIndex = 37
        Label16.Text = "Adresse :"
        Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Label17.AutoSize = True
        Label17.Location = New System.Drawing.Point(32, 111)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(57, 13)
        Label17.TabIndex = 36
        Label17.Text = "Tél. - Fax :"
        Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(-1, 0)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(101, 13)
        Label18.TabIndex = 36
        Label18.Text = "Sens numérotation :"
        '
        'Label12
        '
        Label12.AutoSize = True
        Label12.Location = New System.Drawing.Point(5, 9)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(75, 13)
        Label12.TabIndex = 31
        Label12.Text = "Type de plan :"
        Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Label15.AutoSize = True
        Label15.Location = New System.Drawing.Point(173, 3)
        Label15.Name = "Label15"
        Label15.Size = New System.Drawing.Size(43, 13)
        Label15.TabIndex = 3
        Label15.Text = "daN/m²"
        '
        'Label14
        '
        Label14.AutoSize = True
        Label14.Location = New System.Drawing.Point(12, 3)
        Label14.Name = "Label14"
        Label14.Size = New System.Drawing.Size(92, 13)
        Label14.TabIndex = 2
        Label14.Text = "Charge nominale :"
        '
        'MAJ_Attribut
        '
        Me.MAJ_Attribut.BackColor = System.Drawing.SystemColors.Control
        Me.MAJ_Attribut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MAJ_Attribut.Location = New System.Drawing.Point(6, 513)
        Me.MAJ_Attribut.Name = "MAJ_Attribut"
        Me.MAJ_Attribut.Size = New System.Drawing.Size(178, 44)
        Me.MAJ_Attribut.TabIndex = 6
        Me.MAJ_Attribut.Text = "Mettre à jour les informations " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "de tous les cartouches"
        Me.MAJ_Attribut.UseVisualStyleBackColor = False
        '
        'Insert_Cartouche
        '
        Me.Insert_Cartouche.BackColor = System.Drawing.SystemColors.Control
        Me.Insert_Cartouche.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Insert_Cartouche.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Insert_Cartouche.Location = New System.Drawing.Point(6, 359)
        Me.Insert_Cartouche.Name = "Insert_Cartouche"
        Me.Insert_Cartouche.Size = New System.Drawing.Size(251, 36)
        Me.Insert_Cartouche.TabIndex = 4
        Me.Insert_Cartouche.Text = "Insérer nouveau cartouche"
        Me.Insert_Cartouche.UseVisualStyleBackColor = False
        '
        'TB_Chantier
        '
        Me.TB_Chantier.Location = New System.Drawing.Point(95, 45)
        Me.TB_Chantier.Name = "TB_Chantier"
        Me.TB_Chantier.Size = New System.Drawing.Size(172, 20)
        Me.TB_Chantier.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TB_Chantier, "Pour réaliser un retour à la ligne," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "insérez ""\P"" dans votre texte.")
        '
        'TB_Structure
        '
        Me.TB_Structure.Location = New System.Drawing.Point(95, 71)
        Me.TB_Structure.Name = "TB_Structure"
        Me.TB_Structure.Size = New System.Drawing.Size(172, 20)
        Me.TB_Structure.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.TB_Structure, "Pour réaliser un retour à la ligne," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "insérez ""\P"" dans votre texte.")
        '
        'TB_DessinePar
        '
        Me.TB_DessinePar.Location = New System.Drawing.Point(79, 16)
        Me.TB_DessinePar.Name = "TB_DessinePar"
        Me.TB_DessinePar.Size = New System.Drawing.Size(96, 20)
        Me.TB_DessinePar.TabIndex = 0
        '
        'TB_DateDessin
        '
        Me.TB_DateDessin.Location = New System.Drawing.Point(181, 16)
        Me.TB_DateDessin.Name = "TB_DateDessin"
        Me.TB_DateDessin.Size = New System.Drawing.Size(70, 20)
        Me.TB_DateDessin.TabIndex = 1
        '
        'TB_DateVerif
        '
        Me.TB_DateVerif.Location = New System.Drawing.Point(181, 42)
        Me.TB_DateVerif.Name = "TB_DateVerif"
        Me.TB_DateVerif.Size = New System.Drawing.Size(70, 20)
        Me.TB_DateVerif.TabIndex = 4
        '
        'TB_IndPlan
        '
        Me.TB_IndPlan.Location = New System.Drawing.Point(95, 110)
        Me.TB_IndPlan.Name = "TB_IndPlan"
        Me.TB_IndPlan.Size = New System.Drawing.Size(196, 20)
        Me.TB_IndPlan.TabIndex = 2
        '
        'TB_NumPlan
        '
        Me.TB_NumPlan.Location = New System.Drawing.Point(95, 84)
        Me.TB_NumPlan.Name = "TB_NumPlan"
        Me.TB_NumPlan.Size = New System.Drawing.Size(196, 20)
        Me.TB_NumPlan.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.GroupBox9)
        Me.GroupBox1.Controls.Add(Me.GB_OrienCartouche)
        Me.GroupBox1.Controls.Add(Me.GroupBox7)
        Me.GroupBox1.Controls.Add(Me.GroupBox8)
        Me.GroupBox1.Controls.Add(Me.Insert_Cartouche)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(312, 154)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(266, 403)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Nouveau cartouche"
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox9.Controls.Add(Me.PictureBox6)
        Me.GroupBox9.Controls.Add(Me.PictureBox5)
        Me.GroupBox9.Controls.Add(Me.RB_Deta)
        Me.GroupBox9.Controls.Add(Me.RB_Simp)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(251, 50)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Type de cartouche"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(158, 27)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(9, 6)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 35
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(33, 22)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(9, 16)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 34
        Me.PictureBox5.TabStop = False
        '
        'RB_Deta
        '
        Me.RB_Deta.AccessibleName = ""
        Me.RB_Deta.AutoSize = True
        Me.RB_Deta.Checked = True
        Me.RB_Deta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Deta.Location = New System.Drawing.Point(48, 22)
        Me.RB_Deta.Name = "RB_Deta"
        Me.RB_Deta.Size = New System.Drawing.Size(59, 17)
        Me.RB_Deta.TabIndex = 0
        Me.RB_Deta.TabStop = True
        Me.RB_Deta.Tag = ""
        Me.RB_Deta.Text = "Détaillé"
        Me.RB_Deta.UseVisualStyleBackColor = True
        '
        'RB_Simp
        '
        Me.RB_Simp.AccessibleName = ""
        Me.RB_Simp.AutoSize = True
        Me.RB_Simp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Simp.Location = New System.Drawing.Point(173, 22)
        Me.RB_Simp.Name = "RB_Simp"
        Me.RB_Simp.Size = New System.Drawing.Size(62, 17)
        Me.RB_Simp.TabIndex = 1
        Me.RB_Simp.Tag = ""
        Me.RB_Simp.Text = "Simplifié"
        Me.RB_Simp.UseVisualStyleBackColor = True
        '
        'GB_OrienCartouche
        '
        Me.GB_OrienCartouche.BackColor = System.Drawing.SystemColors.Control
        Me.GB_OrienCartouche.Controls.Add(Me.PictureBox4)
        Me.GB_OrienCartouche.Controls.Add(Me.PictureBox3)
        Me.GB_OrienCartouche.Controls.Add(Me.RB_Vert)
        Me.GB_OrienCartouche.Controls.Add(Me.RB_Hori)
        Me.GB_OrienCartouche.Controls.Add(Me.PB_PaysV)
        Me.GB_OrienCartouche.Controls.Add(Me.PB_PortV)
        Me.GB_OrienCartouche.Controls.Add(Me.PB_PaysH)
        Me.GB_OrienCartouche.Controls.Add(Me.PB_PortH)
        Me.GB_OrienCartouche.Location = New System.Drawing.Point(6, 211)
        Me.GB_OrienCartouche.Name = "GB_OrienCartouche"
        Me.GB_OrienCartouche.Size = New System.Drawing.Size(251, 60)
        Me.GB_OrienCartouche.TabIndex = 2
        Me.GB_OrienCartouche.TabStop = False
        Me.GB_OrienCartouche.Text = "Orientation cartouche"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(33, 34)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(9, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 28
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(142, 44)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(25, 6)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 27
        Me.PictureBox3.TabStop = False
        '
        'RB_Vert
        '
        Me.RB_Vert.AccessibleName = ""
        Me.RB_Vert.AutoSize = True
        Me.RB_Vert.Checked = True
        Me.RB_Vert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Vert.Location = New System.Drawing.Point(48, 33)
        Me.RB_Vert.Name = "RB_Vert"
        Me.RB_Vert.Size = New System.Drawing.Size(59, 17)
        Me.RB_Vert.TabIndex = 0
        Me.RB_Vert.TabStop = True
        Me.RB_Vert.Tag = ""
        Me.RB_Vert.Text = "Vertical"
        Me.RB_Vert.UseVisualStyleBackColor = True
        '
        'RB_Hori
        '
        Me.RB_Hori.AccessibleName = ""
        Me.RB_Hori.AutoSize = True
        Me.RB_Hori.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Hori.Location = New System.Drawing.Point(173, 33)
        Me.RB_Hori.Name = "RB_Hori"
        Me.RB_Hori.Size = New System.Drawing.Size(71, 17)
        Me.RB_Hori.TabIndex = 1
        Me.RB_Hori.Tag = ""
        Me.RB_Hori.Text = "Horizontal"
        Me.RB_Hori.UseVisualStyleBackColor = True
        '
        'PB_PaysV
        '
        Me.PB_PaysV.Image = CType(resources.GetObject("PB_PaysV.Image"), System.Drawing.Image)
        Me.PB_PaysV.Location = New System.Drawing.Point(11, 27)
        Me.PB_PaysV.Name = "PB_PaysV"
        Me.PB_PaysV.Size = New System.Drawing.Size(31, 23)
        Me.PB_PaysV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_PaysV.TabIndex = 33
        Me.PB_PaysV.TabStop = False
        '
        'PB_PortV
        '
        Me.PB_PortV.Image = CType(resources.GetObject("PB_PortV.Image"), System.Drawing.Image)
        Me.PB_PortV.Location = New System.Drawing.Point(17, 19)
        Me.PB_PortV.Name = "PB_PortV"
        Me.PB_PortV.Size = New System.Drawing.Size(25, 31)
        Me.PB_PortV.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_PortV.TabIndex = 32
        Me.PB_PortV.TabStop = False
        '
        'PB_PaysH
        '
        Me.PB_PaysH.Image = CType(resources.GetObject("PB_PaysH.Image"), System.Drawing.Image)
        Me.PB_PaysH.Location = New System.Drawing.Point(136, 27)
        Me.PB_PaysH.Name = "PB_PaysH"
        Me.PB_PaysH.Size = New System.Drawing.Size(31, 23)
        Me.PB_PaysH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_PaysH.TabIndex = 31
        Me.PB_PaysH.TabStop = False
        '
        'PB_PortH
        '
        Me.PB_PortH.Image = CType(resources.GetObject("PB_PortH.Image"), System.Drawing.Image)
        Me.PB_PortH.Location = New System.Drawing.Point(142, 19)
        Me.PB_PortH.Name = "PB_PortH"
        Me.PB_PortH.Size = New System.Drawing.Size(25, 31)
        Me.PB_PortH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_PortH.TabIndex = 30
        Me.PB_PortH.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox7.Controls.Add(Me.CB_CadreFeuille)
        Me.GroupBox7.Controls.Add(Me.P_OrienPapier)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 75)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(251, 130)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Cadre de la feuille"
        '
        'CB_CadreFeuille
        '
        Me.CB_CadreFeuille.AutoSize = True
        Me.CB_CadreFeuille.Checked = True
        Me.CB_CadreFeuille.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_CadreFeuille.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_CadreFeuille.Location = New System.Drawing.Point(16, 19)
        Me.CB_CadreFeuille.Name = "CB_CadreFeuille"
        Me.CB_CadreFeuille.Size = New System.Drawing.Size(171, 17)
        Me.CB_CadreFeuille.TabIndex = 0
        Me.CB_CadreFeuille.Text = "Insérer cadre de la feuille"
        Me.CB_CadreFeuille.UseVisualStyleBackColor = True
        '
        'P_OrienPapier
        '
        Me.P_OrienPapier.Controls.Add(Me.PictureBox2)
        Me.P_OrienPapier.Controls.Add(Me.PictureBox1)
        Me.P_OrienPapier.Controls.Add(Label11)
        Me.P_OrienPapier.Controls.Add(Me.RB_Port)
        Me.P_OrienPapier.Controls.Add(Me.RB_Pays)
        Me.P_OrienPapier.Controls.Add(Me.CB_Format)
        Me.P_OrienPapier.Controls.Add(Label10)
        Me.P_OrienPapier.Location = New System.Drawing.Point(6, 42)
        Me.P_OrienPapier.Name = "P_OrienPapier"
        Me.P_OrienPapier.Size = New System.Drawing.Size(239, 82)
        Me.P_OrienPapier.TabIndex = 35
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(11, 49)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 31)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(130, 53)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(31, 23)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 29
        Me.PictureBox1.TabStop = False
        '
        'RB_Port
        '
        Me.RB_Port.AccessibleName = ""
        Me.RB_Port.AutoSize = True
        Me.RB_Port.Checked = True
        Me.RB_Port.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Port.Location = New System.Drawing.Point(42, 57)
        Me.RB_Port.Name = "RB_Port"
        Me.RB_Port.Size = New System.Drawing.Size(57, 17)
        Me.RB_Port.TabIndex = 2
        Me.RB_Port.TabStop = True
        Me.RB_Port.Tag = ""
        Me.RB_Port.Text = "Portrait"
        Me.RB_Port.UseVisualStyleBackColor = True
        '
        'RB_Pays
        '
        Me.RB_Pays.AccessibleName = ""
        Me.RB_Pays.AutoSize = True
        Me.RB_Pays.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Pays.Location = New System.Drawing.Point(167, 57)
        Me.RB_Pays.Name = "RB_Pays"
        Me.RB_Pays.Size = New System.Drawing.Size(65, 17)
        Me.RB_Pays.TabIndex = 3
        Me.RB_Pays.Tag = ""
        Me.RB_Pays.Text = "Paysage"
        Me.RB_Pays.UseVisualStyleBackColor = True
        '
        'CB_Format
        '
        Me.CB_Format.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Format.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_Format.FormattingEnabled = True
        Me.CB_Format.Location = New System.Drawing.Point(122, 0)
        Me.CB_Format.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.CB_Format.Name = "CB_Format"
        Me.CB_Format.Size = New System.Drawing.Size(61, 21)
        Me.CB_Format.TabIndex = 1
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox8.Controls.Add(Me.Ech_sans)
        Me.GroupBox8.Controls.Add(Me.Ech1_100)
        Me.GroupBox8.Controls.Add(Me.TB_Ech_Autre)
        Me.GroupBox8.Controls.Add(Me.Ech1_50)
        Me.GroupBox8.Controls.Add(Me.Ech1_20)
        Me.GroupBox8.Controls.Add(Me.Ech_Autre)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 277)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(251, 76)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Echelle du plan"
        '
        'Ech_sans
        '
        Me.Ech_sans.AutoSize = True
        Me.Ech_sans.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech_sans.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech_sans.Location = New System.Drawing.Point(195, 19)
        Me.Ech_sans.Name = "Ech_sans"
        Me.Ech_sans.Size = New System.Drawing.Size(53, 20)
        Me.Ech_sans.TabIndex = 3
        Me.Ech_sans.Text = "sans"
        Me.Ech_sans.UseVisualStyleBackColor = True
        '
        'Ech1_100
        '
        Me.Ech1_100.AutoSize = True
        Me.Ech1_100.Checked = True
        Me.Ech1_100.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_100.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_100.Location = New System.Drawing.Point(15, 19)
        Me.Ech1_100.Name = "Ech1_100"
        Me.Ech1_100.Size = New System.Drawing.Size(57, 20)
        Me.Ech1_100.TabIndex = 0
        Me.Ech1_100.TabStop = True
        Me.Ech1_100.Text = "1:100"
        Me.Ech1_100.UseVisualStyleBackColor = True
        '
        'TB_Ech_Autre
        '
        Me.TB_Ech_Autre.Location = New System.Drawing.Point(78, 46)
        Me.TB_Ech_Autre.Name = "TB_Ech_Autre"
        Me.TB_Ech_Autre.Size = New System.Drawing.Size(111, 20)
        Me.TB_Ech_Autre.TabIndex = 5
        '
        'Ech1_50
        '
        Me.Ech1_50.AutoSize = True
        Me.Ech1_50.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_50.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_50.Location = New System.Drawing.Point(81, 19)
        Me.Ech1_50.Name = "Ech1_50"
        Me.Ech1_50.Size = New System.Drawing.Size(50, 20)
        Me.Ech1_50.TabIndex = 1
        Me.Ech1_50.Text = "1:50"
        Me.Ech1_50.UseVisualStyleBackColor = True
        '
        'Ech1_20
        '
        Me.Ech1_20.AutoSize = True
        Me.Ech1_20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_20.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_20.Location = New System.Drawing.Point(138, 19)
        Me.Ech1_20.Name = "Ech1_20"
        Me.Ech1_20.Size = New System.Drawing.Size(50, 20)
        Me.Ech1_20.TabIndex = 2
        Me.Ech1_20.Text = "1:20"
        Me.Ech1_20.UseVisualStyleBackColor = True
        '
        'Ech_Autre
        '
        Me.Ech_Autre.AutoSize = True
        Me.Ech_Autre.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech_Autre.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech_Autre.Location = New System.Drawing.Point(15, 45)
        Me.Ech_Autre.Name = "Ech_Autre"
        Me.Ech_Autre.Size = New System.Drawing.Size(56, 20)
        Me.Ech_Autre.TabIndex = 4
        Me.Ech_Autre.Text = "Autre"
        Me.Ech_Autre.UseVisualStyleBackColor = True
        '
        'TB_TelephoneFax
        '
        Me.TB_TelephoneFax.Location = New System.Drawing.Point(95, 108)
        Me.TB_TelephoneFax.Name = "TB_TelephoneFax"
        Me.TB_TelephoneFax.Size = New System.Drawing.Size(172, 20)
        Me.TB_TelephoneFax.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TB_TelephoneFax, "Pour réaliser un retour à la ligne," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "insérez ""\P"" dans votre texte.")
        '
        'TB_Adresse
        '
        Me.TB_Adresse.Location = New System.Drawing.Point(95, 82)
        Me.TB_Adresse.Name = "TB_Adresse"
        Me.TB_Adresse.Size = New System.Drawing.Size(172, 20)
        Me.TB_Adresse.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TB_Adresse, "Pour réaliser un retour à la ligne," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "insérez ""\P"" dans votre texte.")
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CB_MajNumPage)
        Me.GroupBox2.Controls.Add(Me.P_SensNumPage)
        Me.GroupBox2.Location = New System.Drawing.Point(312, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(266, 136)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Numéros de page"
        '
        'CB_MajNumPage
        '
        Me.CB_MajNumPage.AutoSize = True
        Me.CB_MajNumPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_MajNumPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_MajNumPage.Location = New System.Drawing.Point(9, 19)
        Me.CB_MajNumPage.Name = "CB_MajNumPage"
        Me.CB_MajNumPage.Size = New System.Drawing.Size(191, 17)
        Me.CB_MajNumPage.TabIndex = 0
        Me.CB_MajNumPage.Text = "Mettre à jour les N° de page :"
        Me.CB_MajNumPage.UseVisualStyleBackColor = True
        '
        'P_SensNumPage
        '
        Me.P_SensNumPage.Controls.Add(Label18)
        Me.P_SensNumPage.Controls.Add(Me.RB_HautBas)
        Me.P_SensNumPage.Controls.Add(Me.RB_BasHaut)
        Me.P_SensNumPage.Location = New System.Drawing.Point(9, 47)
        Me.P_SensNumPage.Name = "P_SensNumPage"
        Me.P_SensNumPage.Size = New System.Drawing.Size(251, 85)
        Me.P_SensNumPage.TabIndex = 34
        '
        'RB_HautBas
        '
        Me.RB_HautBas.AccessibleName = ""
        Me.RB_HautBas.AutoSize = True
        Me.RB_HautBas.Image = CType(resources.GetObject("RB_HautBas.Image"), System.Drawing.Image)
        Me.RB_HautBas.Location = New System.Drawing.Point(0, 13)
        Me.RB_HautBas.Margin = New System.Windows.Forms.Padding(0)
        Me.RB_HautBas.Name = "RB_HautBas"
        Me.RB_HautBas.Padding = New System.Windows.Forms.Padding(4)
        Me.RB_HautBas.Size = New System.Drawing.Size(112, 70)
        Me.RB_HautBas.TabIndex = 1
        Me.RB_HautBas.TabStop = True
        Me.RB_HautBas.Tag = ""
        Me.RB_HautBas.UseVisualStyleBackColor = True
        '
        'RB_BasHaut
        '
        Me.RB_BasHaut.AccessibleName = ""
        Me.RB_BasHaut.AutoSize = True
        Me.RB_BasHaut.Checked = True
        Me.RB_BasHaut.Image = CType(resources.GetObject("RB_BasHaut.Image"), System.Drawing.Image)
        Me.RB_BasHaut.Location = New System.Drawing.Point(134, 13)
        Me.RB_BasHaut.Name = "RB_BasHaut"
        Me.RB_BasHaut.Padding = New System.Windows.Forms.Padding(4)
        Me.RB_BasHaut.Size = New System.Drawing.Size(112, 70)
        Me.RB_BasHaut.TabIndex = 2
        Me.RB_BasHaut.TabStop = True
        Me.RB_BasHaut.Tag = ""
        Me.RB_BasHaut.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.B_LigAdresse)
        Me.GroupBox3.Controls.Add(Me.B_LigTelFax)
        Me.GroupBox3.Controls.Add(Me.B_AideLogo)
        Me.GroupBox3.Controls.Add(Me.B_ParcourirLogo)
        Me.GroupBox3.Controls.Add(Me.TB_Adresse)
        Me.GroupBox3.Controls.Add(Me.RB_LogoDefaut)
        Me.GroupBox3.Controls.Add(Label17)
        Me.GroupBox3.Controls.Add(Me.RB_AutreLogo)
        Me.GroupBox3.Controls.Add(Me.TB_TelephoneFax)
        Me.GroupBox3.Controls.Add(Label16)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(300, 136)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Informations société"
        '
        'B_LigAdresse
        '
        Me.B_LigAdresse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LigAdresse.Image = CType(resources.GetObject("B_LigAdresse.Image"), System.Drawing.Image)
        Me.B_LigAdresse.Location = New System.Drawing.Point(271, 82)
        Me.B_LigAdresse.Name = "B_LigAdresse"
        Me.B_LigAdresse.Size = New System.Drawing.Size(20, 20)
        Me.B_LigAdresse.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.B_LigAdresse, "Insère ""\P"" dans votre texte pour" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "effectuer un retour à la ligne.")
        Me.B_LigAdresse.UseVisualStyleBackColor = True
        '
        'B_LigTelFax
        '
        Me.B_LigTelFax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LigTelFax.Image = CType(resources.GetObject("B_LigTelFax.Image"), System.Drawing.Image)
        Me.B_LigTelFax.Location = New System.Drawing.Point(271, 108)
        Me.B_LigTelFax.Name = "B_LigTelFax"
        Me.B_LigTelFax.Size = New System.Drawing.Size(20, 20)
        Me.B_LigTelFax.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.B_LigTelFax, "Insère ""\P"" dans votre texte pour" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "effectuer un retour à la ligne.")
        Me.B_LigTelFax.UseVisualStyleBackColor = True
        '
        'B_AideLogo
        '
        Me.B_AideLogo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_AideLogo.Location = New System.Drawing.Point(171, 49)
        Me.B_AideLogo.Name = "B_AideLogo"
        Me.B_AideLogo.Size = New System.Drawing.Size(24, 24)
        Me.B_AideLogo.TabIndex = 3
        Me.B_AideLogo.Text = "?"
        Me.B_AideLogo.UseVisualStyleBackColor = True
        '
        'B_ParcourirLogo
        '
        Me.B_ParcourirLogo.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.B_ParcourirLogo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_ParcourirLogo.Location = New System.Drawing.Point(94, 49)
        Me.B_ParcourirLogo.Name = "B_ParcourirLogo"
        Me.B_ParcourirLogo.Size = New System.Drawing.Size(71, 24)
        Me.B_ParcourirLogo.TabIndex = 2
        Me.B_ParcourirLogo.Text = "Parcourir..."
        Me.B_ParcourirLogo.UseVisualStyleBackColor = True
        '
        'RB_LogoDefaut
        '
        Me.RB_LogoDefaut.AccessibleName = ""
        Me.RB_LogoDefaut.AutoSize = True
        Me.RB_LogoDefaut.Checked = True
        Me.RB_LogoDefaut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_LogoDefaut.Location = New System.Drawing.Point(15, 24)
        Me.RB_LogoDefaut.Name = "RB_LogoDefaut"
        Me.RB_LogoDefaut.Size = New System.Drawing.Size(99, 17)
        Me.RB_LogoDefaut.TabIndex = 0
        Me.RB_LogoDefaut.TabStop = True
        Me.RB_LogoDefaut.Tag = ""
        Me.RB_LogoDefaut.Text = "Logo par défaut"
        Me.RB_LogoDefaut.UseVisualStyleBackColor = True
        '
        'RB_AutreLogo
        '
        Me.RB_AutreLogo.AccessibleName = ""
        Me.RB_AutreLogo.AutoSize = True
        Me.RB_AutreLogo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_AutreLogo.Location = New System.Drawing.Point(15, 53)
        Me.RB_AutreLogo.Name = "RB_AutreLogo"
        Me.RB_AutreLogo.Size = New System.Drawing.Size(72, 17)
        Me.RB_AutreLogo.TabIndex = 1
        Me.RB_AutreLogo.Tag = ""
        Me.RB_AutreLogo.Text = "Autre logo"
        Me.RB_AutreLogo.UseVisualStyleBackColor = True
        '
        'GB_InfoClient
        '
        Me.GB_InfoClient.BackColor = System.Drawing.SystemColors.Control
        Me.GB_InfoClient.Controls.Add(Me.TB_Client)
        Me.GB_InfoClient.Controls.Add(Me.B_LigStructure)
        Me.GB_InfoClient.Controls.Add(Me.B_LigChantier)
        Me.GB_InfoClient.Controls.Add(Me.B_LigClient)
        Me.GB_InfoClient.Controls.Add(Me.TB_Chantier)
        Me.GB_InfoClient.Controls.Add(Label1)
        Me.GB_InfoClient.Controls.Add(Label2)
        Me.GB_InfoClient.Controls.Add(Label3)
        Me.GB_InfoClient.Controls.Add(Me.TB_Structure)
        Me.GB_InfoClient.Location = New System.Drawing.Point(6, 154)
        Me.GB_InfoClient.Name = "GB_InfoClient"
        Me.GB_InfoClient.Size = New System.Drawing.Size(300, 103)
        Me.GB_InfoClient.TabIndex = 0
        Me.GB_InfoClient.TabStop = False
        Me.GB_InfoClient.Text = "Informations client"
        '
        'TB_Client
        '
        Me.TB_Client.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TB_Client.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TB_Client.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TB_Client.FormattingEnabled = True
        Me.TB_Client.Location = New System.Drawing.Point(95, 18)
        Me.TB_Client.MaxDropDownItems = 16
        Me.TB_Client.Name = "TB_Client"
        Me.TB_Client.Size = New System.Drawing.Size(172, 21)
        Me.TB_Client.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.TB_Client, "Pour réaliser un retour à la ligne," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "insérez ""\P"" dans votre texte.")
        '
        'B_LigStructure
        '
        Me.B_LigStructure.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LigStructure.Image = CType(resources.GetObject("B_LigStructure.Image"), System.Drawing.Image)
        Me.B_LigStructure.Location = New System.Drawing.Point(271, 71)
        Me.B_LigStructure.Name = "B_LigStructure"
        Me.B_LigStructure.Size = New System.Drawing.Size(20, 20)
        Me.B_LigStructure.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.B_LigStructure, "Insère ""\P"" dans votre texte pour" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "effectuer un retour à la ligne.")
        Me.B_LigStructure.UseVisualStyleBackColor = True
        '
        'B_LigChantier
        '
        Me.B_LigChantier.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LigChantier.Image = CType(resources.GetObject("B_LigChantier.Image"), System.Drawing.Image)
        Me.B_LigChantier.Location = New System.Drawing.Point(271, 45)
        Me.B_LigChantier.Name = "B_LigChantier"
        Me.B_LigChantier.Size = New System.Drawing.Size(20, 20)
        Me.B_LigChantier.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.B_LigChantier, "Insère ""\P"" dans votre texte pour" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "effectuer un retour à la ligne.")
        Me.B_LigChantier.UseVisualStyleBackColor = True
        '
        'B_LigClient
        '
        Me.B_LigClient.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_LigClient.Image = CType(resources.GetObject("B_LigClient.Image"), System.Drawing.Image)
        Me.B_LigClient.Location = New System.Drawing.Point(271, 19)
        Me.B_LigClient.Name = "B_LigClient"
        Me.B_LigClient.Size = New System.Drawing.Size(20, 20)
        Me.B_LigClient.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.B_LigClient, "Insère ""\P"" dans votre texte pour" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "effectuer un retour à la ligne.")
        Me.B_LigClient.UseVisualStyleBackColor = True
        '
        'CMSClient
        '
        Me.CMSClient.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SupprimerClient})
        Me.CMSClient.Name = "ContextMenuStrip1"
        Me.CMSClient.Size = New System.Drawing.Size(123, 26)
        '
        'SupprimerClient
        '
        Me.SupprimerClient.Name = "SupprimerClient"
        Me.SupprimerClient.Size = New System.Drawing.Size(122, 22)
        Me.SupprimerClient.Text = "Supprimer"
        '
        'GB_InfoPlan
        '
        Me.GB_InfoPlan.BackColor = System.Drawing.SystemColors.Control
        Me.GB_InfoPlan.Controls.Add(Me.P_TypePlan)
        Me.GB_InfoPlan.Controls.Add(Me.P_Dessin)
        Me.GB_InfoPlan.Controls.Add(Me.TB_IndPlan)
        Me.GB_InfoPlan.Controls.Add(Me.TB_NumPlan)
        Me.GB_InfoPlan.Controls.Add(Label9)
        Me.GB_InfoPlan.Controls.Add(Label8)
        Me.GB_InfoPlan.Location = New System.Drawing.Point(6, 263)
        Me.GB_InfoPlan.Name = "GB_InfoPlan"
        Me.GB_InfoPlan.Size = New System.Drawing.Size(300, 171)
        Me.GB_InfoPlan.TabIndex = 1
        Me.GB_InfoPlan.TabStop = False
        Me.GB_InfoPlan.Text = "Informations du plan"
        '
        'P_TypePlan
        '
        Me.P_TypePlan.Controls.Add(Label12)
        Me.P_TypePlan.Controls.Add(Me.RB_AvantProjet)
        Me.P_TypePlan.Controls.Add(Me.RB_Execution)
        Me.P_TypePlan.Location = New System.Drawing.Point(9, 133)
        Me.P_TypePlan.Name = "P_TypePlan"
        Me.P_TypePlan.Size = New System.Drawing.Size(284, 34)
        Me.P_TypePlan.TabIndex = 3
        '
        'RB_AvantProjet
        '
        Me.RB_AvantProjet.AccessibleName = ""
        Me.RB_AvantProjet.AutoSize = True
        Me.RB_AvantProjet.Checked = True
        Me.RB_AvantProjet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_AvantProjet.Location = New System.Drawing.Point(100, 10)
        Me.RB_AvantProjet.Name = "RB_AvantProjet"
        Me.RB_AvantProjet.Size = New System.Drawing.Size(81, 17)
        Me.RB_AvantProjet.TabIndex = 8
        Me.RB_AvantProjet.TabStop = True
        Me.RB_AvantProjet.Tag = ""
        Me.RB_AvantProjet.Text = "Avant projet"
        Me.RB_AvantProjet.UseVisualStyleBackColor = True
        '
        'RB_Execution
        '
        Me.RB_Execution.AccessibleName = ""
        Me.RB_Execution.AutoSize = True
        Me.RB_Execution.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Execution.Location = New System.Drawing.Point(194, 10)
        Me.RB_Execution.Name = "RB_Execution"
        Me.RB_Execution.Size = New System.Drawing.Size(71, 17)
        Me.RB_Execution.TabIndex = 9
        Me.RB_Execution.Tag = ""
        Me.RB_Execution.Text = "Exécution"
        Me.RB_Execution.UseVisualStyleBackColor = True
        '
        'P_Dessin
        '
        Me.P_Dessin.Controls.Add(Me.TB_VerifiePar)
        Me.P_Dessin.Controls.Add(Me.B_VerifieAujourdhui)
        Me.P_Dessin.Controls.Add(Me.B_DessineAujourdhui)
        Me.P_Dessin.Controls.Add(Me.TB_DessinePar)
        Me.P_Dessin.Controls.Add(Me.TB_DateDessin)
        Me.P_Dessin.Controls.Add(Me.TB_DateVerif)
        Me.P_Dessin.Controls.Add(Label4)
        Me.P_Dessin.Controls.Add(Label5)
        Me.P_Dessin.Controls.Add(Label6)
        Me.P_Dessin.Controls.Add(Label7)
        Me.P_Dessin.Location = New System.Drawing.Point(15, 16)
        Me.P_Dessin.Name = "P_Dessin"
        Me.P_Dessin.Size = New System.Drawing.Size(280, 66)
        Me.P_Dessin.TabIndex = 0
        '
        'TB_VerifiePar
        '
        Me.TB_VerifiePar.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TB_VerifiePar.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TB_VerifiePar.BackColor = System.Drawing.SystemColors.Window
        Me.TB_VerifiePar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TB_VerifiePar.FormattingEnabled = True
        Me.TB_VerifiePar.Location = New System.Drawing.Point(79, 41)
        Me.TB_VerifiePar.MaxDropDownItems = 16
        Me.TB_VerifiePar.Name = "TB_VerifiePar"
        Me.TB_VerifiePar.Size = New System.Drawing.Size(96, 21)
        Me.TB_VerifiePar.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TB_VerifiePar, "Pour réaliser un retour à la ligne," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "insérez ""\P"" dans votre texte.")
        '
        'B_VerifieAujourdhui
        '
        Me.B_VerifieAujourdhui.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_VerifieAujourdhui.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_VerifieAujourdhui.Location = New System.Drawing.Point(255, 42)
        Me.B_VerifieAujourdhui.Name = "B_VerifieAujourdhui"
        Me.B_VerifieAujourdhui.Size = New System.Drawing.Size(20, 20)
        Me.B_VerifieAujourdhui.TabIndex = 5
        Me.B_VerifieAujourdhui.Text = "A"
        Me.ToolTip1.SetToolTip(Me.B_VerifieAujourdhui, "Insert la date du jour.")
        Me.B_VerifieAujourdhui.UseVisualStyleBackColor = True
        '
        'B_DessineAujourdhui
        '
        Me.B_DessineAujourdhui.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_DessineAujourdhui.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_DessineAujourdhui.Location = New System.Drawing.Point(255, 16)
        Me.B_DessineAujourdhui.Name = "B_DessineAujourdhui"
        Me.B_DessineAujourdhui.Size = New System.Drawing.Size(20, 20)
        Me.B_DessineAujourdhui.TabIndex = 2
        Me.B_DessineAujourdhui.Text = "A"
        Me.ToolTip1.SetToolTip(Me.B_DessineAujourdhui, "Insert la date du jour.")
        Me.B_DessineAujourdhui.UseVisualStyleBackColor = True
        '
        'OFDLogo
        '
        Me.OFDLogo.Filter = "Dessin (*.dwg)|*.dwg|DXF (*.dxf)|*.dxf"
        '
        'GB_ChargeExp
        '
        Me.GB_ChargeExp.BackColor = System.Drawing.SystemColors.Control
        Me.GB_ChargeExp.Controls.Add(Me.P_ChargeExp)
        Me.GB_ChargeExp.Controls.Add(Me.CB_InsChargeExp)
        Me.GB_ChargeExp.Location = New System.Drawing.Point(6, 440)
        Me.GB_ChargeExp.Name = "GB_ChargeExp"
        Me.GB_ChargeExp.Size = New System.Drawing.Size(300, 67)
        Me.GB_ChargeExp.TabIndex = 2
        Me.GB_ChargeExp.TabStop = False
        Me.GB_ChargeExp.Text = "Charge d'exploitation"
        '
        'P_ChargeExp
        '
        Me.P_ChargeExp.Controls.Add(Me.CB_ChargeExp)
        Me.P_ChargeExp.Controls.Add(Label15)
        Me.P_ChargeExp.Controls.Add(Label14)
        Me.P_ChargeExp.Location = New System.Drawing.Point(69, 37)
        Me.P_ChargeExp.Name = "P_ChargeExp"
        Me.P_ChargeExp.Size = New System.Drawing.Size(225, 25)
        Me.P_ChargeExp.TabIndex = 4
        '
        'CB_ChargeExp
        '
        Me.CB_ChargeExp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_ChargeExp.FormattingEnabled = True
        Me.CB_ChargeExp.Location = New System.Drawing.Point(107, 0)
        Me.CB_ChargeExp.Name = "CB_ChargeExp"
        Me.CB_ChargeExp.Size = New System.Drawing.Size(65, 21)
        Me.CB_ChargeExp.TabIndex = 1
        '
        'CB_InsChargeExp
        '
        Me.CB_InsChargeExp.AutoSize = True
        Me.CB_InsChargeExp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_InsChargeExp.Location = New System.Drawing.Point(9, 19)
        Me.CB_InsChargeExp.Name = "CB_InsChargeExp"
        Me.CB_InsChargeExp.Size = New System.Drawing.Size(166, 17)
        Me.CB_InsChargeExp.TabIndex = 0
        Me.CB_InsChargeExp.Text = "Insérer la charge d'exploitation"
        Me.CB_InsChargeExp.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox10.Controls.Add(Me.CB_MAJBlocImb)
        Me.GroupBox10.Controls.Add(Me.GB_InfoPlan)
        Me.GroupBox10.Controls.Add(Me.GB_ChargeExp)
        Me.GroupBox10.Controls.Add(Me.GB_InfoClient)
        Me.GroupBox10.Controls.Add(Me.GroupBox2)
        Me.GroupBox10.Controls.Add(Me.GroupBox3)
        Me.GroupBox10.Controls.Add(Me.GroupBox1)
        Me.GroupBox10.Controls.Add(Me.MAJ_Attribut)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 5)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(585, 566)
        Me.GroupBox10.TabIndex = 48
        Me.GroupBox10.TabStop = False
        '
        'CB_MAJBlocImb
        '
        Me.CB_MAJBlocImb.AutoSize = True
        Me.CB_MAJBlocImb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_MAJBlocImb.Location = New System.Drawing.Point(196, 521)
        Me.CB_MAJBlocImb.Name = "CB_MAJBlocImb"
        Me.CB_MAJBlocImb.Size = New System.Drawing.Size(101, 30)
        Me.CB_MAJBlocImb.TabIndex = 3
        Me.CB_MAJBlocImb.Text = "Mettre à jour les " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "blocs imbriqués"
        Me.ToolTip1.SetToolTip(Me.CB_MAJBlocImb, "Afin de mettre à jour correctement et plus rapidement " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "les attributs des blocs des car" & _
                "touches, il est préférable" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "de ne pas en faire des blocs imbriqués.")
        Me.CB_MAJBlocImb.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 20000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 0
        '
        'CMSVerifiePar
        '
        Me.CMSVerifiePar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SupprimerVerifiePar})
        Me.CMSVerifiePar.Name = "ContextMenuStrip1"
        Me.CMSVerifiePar.Size = New System.Drawing.Size(123, 26)
        '
        'SupprimerVerifiePar
        '
        Me.SupprimerVerifiePar.Name = "SupprimerVerifiePar"
        Me.SupprimerVerifiePar.Size = New System.Drawing.Size(122, 22)
        Me.SupprimerVerifiePar.Text = "Supprimer"
        '
        'BD_Cartouche
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(597, 578)
        Me.Controls.Add(Me.GroupBox10)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BD_Cartouche"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cartouche"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_OrienCartouche.ResumeLayout(False)
        Me.GB_OrienCartouche.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_PaysV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_PortV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_PaysH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_PortH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.P_OrienPapier.ResumeLayout(False)
        Me.P_OrienPapier.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.P_SensNumPage.ResumeLayout(False)
        Me.P_SensNumPage.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GB_InfoClient.ResumeLayout(False)
        Me.GB_InfoClient.PerformLayout()
        Me.CMSClient.ResumeLayout(False)
        Me.GB_InfoPlan.ResumeLayout(False)
        Me.GB_InfoPlan.PerformLayout()
        Me.P_TypePlan.ResumeLayout(False)
        Me.P_TypePlan.PerformLayout()
        Me.P_Dessin.ResumeLayout(False)
        Me.P_Dessin.PerformLayout()
        Me.GB_ChargeExp.ResumeLayout(False)
        Me.GB_ChargeExp.PerformLayout()
        Me.P_ChargeExp.ResumeLayout(False)
        Me.P_ChargeExp.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.CMSVerifiePar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MAJ_Attribut As System.Windows.Forms.Button
    Friend WithEvents Insert_Cartouche As System.Windows.Forms.Button
    Friend WithEvents TB_Chantier As System.Windows.Forms.TextBox
    Friend WithEvents TB_Structure As System.Windows.Forms.TextBox
    Friend WithEvents TB_DessinePar As System.Windows.Forms.TextBox
    Friend WithEvents TB_DateDessin As System.Windows.Forms.TextBox
    Friend WithEvents TB_DateVerif As System.Windows.Forms.TextBox
    Friend WithEvents TB_IndPlan As System.Windows.Forms.TextBox
    Friend WithEvents TB_NumPlan As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Hori As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Vert As System.Windows.Forms.RadioButton
    Friend WithEvents CB_Format As System.Windows.Forms.ComboBox
    Friend WithEvents RB_Pays As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Port As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Simp As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Deta As System.Windows.Forms.RadioButton
    Friend WithEvents Ech_Autre As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_20 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_50 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_100 As System.Windows.Forms.RadioButton
    Friend WithEvents TB_Ech_Autre As System.Windows.Forms.TextBox
    Friend WithEvents Ech_sans As System.Windows.Forms.RadioButton
    Friend WithEvents CB_CadreFeuille As System.Windows.Forms.CheckBox
    Friend WithEvents P_OrienPapier As System.Windows.Forms.Panel
    Friend WithEvents TB_TelephoneFax As System.Windows.Forms.TextBox
    Friend WithEvents TB_Adresse As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents P_SensNumPage As System.Windows.Forms.Panel
    Friend WithEvents RB_HautBas As System.Windows.Forms.RadioButton
    Friend WithEvents RB_BasHaut As System.Windows.Forms.RadioButton
    Friend WithEvents CB_MajNumPage As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GB_InfoClient As System.Windows.Forms.GroupBox
    Friend WithEvents GB_InfoPlan As System.Windows.Forms.GroupBox
    Friend WithEvents GB_OrienCartouche As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_LogoDefaut As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AutreLogo As System.Windows.Forms.RadioButton
    Friend WithEvents B_ParcourirLogo As System.Windows.Forms.Button
    Friend WithEvents B_AideLogo As System.Windows.Forms.Button
    Friend WithEvents OFDLogo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RB_AvantProjet As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Execution As System.Windows.Forms.RadioButton
    Friend WithEvents GB_ChargeExp As System.Windows.Forms.GroupBox
    Friend WithEvents CB_InsChargeExp As System.Windows.Forms.CheckBox
    Friend WithEvents CB_ChargeExp As System.Windows.Forms.ComboBox
    Friend WithEvents P_ChargeExp As System.Windows.Forms.Panel
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PB_PortH As System.Windows.Forms.PictureBox
    Friend WithEvents PB_PaysV As System.Windows.Forms.PictureBox
    Friend WithEvents PB_PortV As System.Windows.Forms.PictureBox
    Friend WithEvents PB_PaysH As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents CB_MAJBlocImb As System.Windows.Forms.CheckBox
    Friend WithEvents B_VerifieAujourdhui As System.Windows.Forms.Button
    Friend WithEvents B_DessineAujourdhui As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents B_LigClient As System.Windows.Forms.Button
    Friend WithEvents B_LigAdresse As System.Windows.Forms.Button
    Friend WithEvents B_LigTelFax As System.Windows.Forms.Button
    Friend WithEvents B_LigStructure As System.Windows.Forms.Button
    Friend WithEvents B_LigChantier As System.Windows.Forms.Button
    Public WithEvents TB_Client As System.Windows.Forms.ComboBox
    Friend WithEvents CMSClient As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SupprimerClient As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TB_VerifiePar As System.Windows.Forms.ComboBox
    Friend WithEvents CMSVerifiePar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SupprimerVerifiePar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents P_TypePlan As System.Windows.Forms.Panel
    Friend WithEvents P_Dessin As System.Windows.Forms.Panel
End Class
