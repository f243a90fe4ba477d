<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_BIB
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur
    'Elle peut être modifiée à l'aide du Concepteur.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_BIB))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TV = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonInserer = New System.Windows.Forms.Button()
        Me.GBOption = New System.Windows.Forms.GroupBox()
        Me.CBApercu1 = New System.Windows.Forms.CheckBox()
        Me.ButtonAngle270 = New System.Windows.Forms.Button()
        Me.PBOptionMasquer = New System.Windows.Forms.PictureBox()
        Me.ButtonAngle90 = New System.Windows.Forms.Button()
        Me.ButtonAngle180 = New System.Windows.Forms.Button()
        Me.ButtonAngle0 = New System.Windows.Forms.Button()
        Me.CheckBoxInsertMultiple = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMiroirZ = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMiroirY = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMiroirX = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNoRotate = New System.Windows.Forms.CheckBox()
        Me.TextBoxAngle = New System.Windows.Forms.TextBox()
        Me.PB_recherche = New System.Windows.Forms.PictureBox()
        Me.TT1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMS_BIB = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMS_BIB_inserer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMS_BIB_recherche = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMS_BIB_MAJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.PBOptionAfficher = New System.Windows.Forms.Label()
        Me.TT2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tb_code = New System.Windows.Forms.TextBox()
        Me.tb_nom = New System.Windows.Forms.TextBox()
        Me.tb_designation = New System.Windows.Forms.TextBox()
        Me.tb_chemin = New System.Windows.Forms.TextBox()
        Me.tb_type = New System.Windows.Forms.TextBox()
        Me.CBApercu2 = New System.Windows.Forms.CheckBox()
        Me.TLP_recherche = New System.Windows.Forms.TableLayoutPanel()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.CMS_recherche = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMS_selection = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS_inserer = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS_Separateur1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMS_MAJ_rapide = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS_MAJ_complete = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMS_Separateur2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMS_effacer = New System.Windows.Forms.ToolStripMenuItem()
        Me.FLP = New System.Windows.Forms.FlowLayoutPanel()
        Me.TLP1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CB_recherche = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TLP2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TLP3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TLP4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.L_nb_ligne = New System.Windows.Forms.Label()
        Me.GBOption.SuspendLayout()
        CType(Me.PBOptionMasquer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_recherche, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMS_BIB.SuspendLayout()
        Me.TLP_recherche.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMS_recherche.SuspendLayout()
        Me.FLP.SuspendLayout()
        Me.TLP1.SuspendLayout()
        Me.TLP2.SuspendLayout()
        Me.TLP3.SuspendLayout()
        Me.TLP4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TV
        '
        Me.TV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TV.HideSelection = False
        Me.TV.ImageIndex = 0
        Me.TV.ImageList = Me.ImageList1
        Me.TV.Location = New System.Drawing.Point(3, 0)
        Me.TV.Name = "TV"
        Me.TV.SelectedImageIndex = 0
        Me.TV.Size = New System.Drawing.Size(256, 508)
        Me.TV.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "closefolder.ICO")
        Me.ImageList1.Images.SetKeyName(1, "openfolder.ICO")
        Me.ImageList1.Images.SetKeyName(2, "dwg.ico")
        '
        'ButtonInserer
        '
        Me.ButtonInserer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonInserer.Location = New System.Drawing.Point(200, 514)
        Me.ButtonInserer.Name = "ButtonInserer"
        Me.ButtonInserer.Size = New System.Drawing.Size(60, 117)
        Me.ButtonInserer.TabIndex = 2
        Me.ButtonInserer.Text = "Insérer"
        Me.ButtonInserer.UseVisualStyleBackColor = True
        '
        'GBOption
        '
        Me.GBOption.BackColor = System.Drawing.SystemColors.Control
        Me.GBOption.Controls.Add(Me.CBApercu1)
        Me.GBOption.Controls.Add(Me.ButtonAngle270)
        Me.GBOption.Controls.Add(Me.PBOptionMasquer)
        Me.GBOption.Controls.Add(Me.ButtonAngle90)
        Me.GBOption.Controls.Add(Me.ButtonAngle180)
        Me.GBOption.Controls.Add(Me.ButtonAngle0)
        Me.GBOption.Controls.Add(Me.CheckBoxInsertMultiple)
        Me.GBOption.Controls.Add(Me.CheckBoxMiroirZ)
        Me.GBOption.Controls.Add(Me.CheckBoxMiroirY)
        Me.GBOption.Controls.Add(Me.CheckBoxMiroirX)
        Me.GBOption.Controls.Add(Me.CheckBoxNoRotate)
        Me.GBOption.Controls.Add(Me.TextBoxAngle)
        Me.GBOption.Location = New System.Drawing.Point(7, 514)
        Me.GBOption.Name = "GBOption"
        Me.GBOption.Size = New System.Drawing.Size(186, 116)
        Me.GBOption.TabIndex = 0
        Me.GBOption.TabStop = False
        Me.GBOption.Text = "Options d'insertion"
        '
        'CBApercu1
        '
        Me.CBApercu1.AutoSize = True
        Me.CBApercu1.BackColor = System.Drawing.SystemColors.Control
        Me.CBApercu1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBApercu1.Location = New System.Drawing.Point(121, 93)
        Me.CBApercu1.Name = "CBApercu1"
        Me.CBApercu1.Size = New System.Drawing.Size(57, 17)
        Me.CBApercu1.TabIndex = 10
        Me.CBApercu1.Text = "Aperçu"
        Me.CBApercu1.UseVisualStyleBackColor = False
        '
        'ButtonAngle270
        '
        Me.ButtonAngle270.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonAngle270.Enabled = False
        Me.ButtonAngle270.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAngle270.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ButtonAngle270.Location = New System.Drawing.Point(112, 59)
        Me.ButtonAngle270.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonAngle270.Name = "ButtonAngle270"
        Me.ButtonAngle270.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAngle270.TabIndex = 8
        Me.ButtonAngle270.Text = "270°"
        Me.ButtonAngle270.UseVisualStyleBackColor = False
        '
        'PBOptionMasquer
        '
        Me.PBOptionMasquer.BackColor = System.Drawing.Color.Transparent
        Me.PBOptionMasquer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PBOptionMasquer.Image = My.Resources.Resources.fleche_bas_s
        Me.PBOptionMasquer.Location = New System.Drawing.Point(163, 13)
        Me.PBOptionMasquer.Name = "PBOptionMasquer"
        Me.PBOptionMasquer.Size = New System.Drawing.Size(18, 14)
        Me.PBOptionMasquer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PBOptionMasquer.TabIndex = 4
        Me.PBOptionMasquer.TabStop = False
        Me.TT2.SetToolTip(Me.PBOptionMasquer, "Cliquer pour masquer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " les options")
        '
        'ButtonAngle90
        '
        Me.ButtonAngle90.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonAngle90.Enabled = False
        Me.ButtonAngle90.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAngle90.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ButtonAngle90.Location = New System.Drawing.Point(112, 17)
        Me.ButtonAngle90.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonAngle90.Name = "ButtonAngle90"
        Me.ButtonAngle90.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAngle90.TabIndex = 7
        Me.ButtonAngle90.Text = "90°"
        Me.ButtonAngle90.UseVisualStyleBackColor = False
        '
        'ButtonAngle180
        '
        Me.ButtonAngle180.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonAngle180.Enabled = False
        Me.ButtonAngle180.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAngle180.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ButtonAngle180.Location = New System.Drawing.Point(78, 38)
        Me.ButtonAngle180.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonAngle180.Name = "ButtonAngle180"
        Me.ButtonAngle180.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAngle180.TabIndex = 6
        Me.ButtonAngle180.Text = "180°"
        Me.ButtonAngle180.UseVisualStyleBackColor = False
        '
        'ButtonAngle0
        '
        Me.ButtonAngle0.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonAngle0.Enabled = False
        Me.ButtonAngle0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAngle0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ButtonAngle0.Location = New System.Drawing.Point(146, 38)
        Me.ButtonAngle0.Name = "ButtonAngle0"
        Me.ButtonAngle0.Size = New System.Drawing.Size(35, 22)
        Me.ButtonAngle0.TabIndex = 5
        Me.ButtonAngle0.Text = "0°"
        Me.ButtonAngle0.UseVisualStyleBackColor = False
        '
        'CheckBoxInsertMultiple
        '
        Me.CheckBoxInsertMultiple.AutoSize = True
        Me.CheckBoxInsertMultiple.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxInsertMultiple.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBoxInsertMultiple.Location = New System.Drawing.Point(6, 93)
        Me.CheckBoxInsertMultiple.Name = "CheckBoxInsertMultiple"
        Me.CheckBoxInsertMultiple.Size = New System.Drawing.Size(101, 17)
        Me.CheckBoxInsertMultiple.TabIndex = 4
        Me.CheckBoxInsertMultiple.Text = "Insertion multiple"
        Me.CheckBoxInsertMultiple.UseVisualStyleBackColor = False
        '
        'CheckBoxMiroirZ
        '
        Me.CheckBoxMiroirZ.AutoSize = True
        Me.CheckBoxMiroirZ.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxMiroirZ.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBoxMiroirZ.Location = New System.Drawing.Point(6, 73)
        Me.CheckBoxMiroirZ.Name = "CheckBoxMiroirZ"
        Me.CheckBoxMiroirZ.Size = New System.Drawing.Size(58, 17)
        Me.CheckBoxMiroirZ.TabIndex = 3
        Me.CheckBoxMiroirZ.Text = "Miroir Z"
        Me.CheckBoxMiroirZ.UseVisualStyleBackColor = False
        '
        'CheckBoxMiroirY
        '
        Me.CheckBoxMiroirY.AutoSize = True
        Me.CheckBoxMiroirY.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxMiroirY.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBoxMiroirY.Location = New System.Drawing.Point(6, 56)
        Me.CheckBoxMiroirY.Name = "CheckBoxMiroirY"
        Me.CheckBoxMiroirY.Size = New System.Drawing.Size(58, 17)
        Me.CheckBoxMiroirY.TabIndex = 2
        Me.CheckBoxMiroirY.Text = "Miroir Y"
        Me.CheckBoxMiroirY.UseVisualStyleBackColor = False
        '
        'CheckBoxMiroirX
        '
        Me.CheckBoxMiroirX.AutoSize = True
        Me.CheckBoxMiroirX.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxMiroirX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBoxMiroirX.Location = New System.Drawing.Point(6, 39)
        Me.CheckBoxMiroirX.Name = "CheckBoxMiroirX"
        Me.CheckBoxMiroirX.Size = New System.Drawing.Size(58, 17)
        Me.CheckBoxMiroirX.TabIndex = 1
        Me.CheckBoxMiroirX.Text = "Miroir X"
        Me.CheckBoxMiroirX.UseVisualStyleBackColor = False
        '
        'CheckBoxNoRotate
        '
        Me.CheckBoxNoRotate.AutoSize = True
        Me.CheckBoxNoRotate.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBoxNoRotate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBoxNoRotate.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxNoRotate.Name = "CheckBoxNoRotate"
        Me.CheckBoxNoRotate.Size = New System.Drawing.Size(84, 17)
        Me.CheckBoxNoRotate.TabIndex = 0
        Me.CheckBoxNoRotate.Text = "Rotation de :"
        Me.CheckBoxNoRotate.UseVisualStyleBackColor = False
        '
        'TextBoxAngle
        '
        Me.TextBoxAngle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxAngle.Enabled = False
        Me.TextBoxAngle.Location = New System.Drawing.Point(112, 38)
        Me.TextBoxAngle.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TextBoxAngle.Name = "TextBoxAngle"
        Me.TextBoxAngle.Size = New System.Drawing.Size(35, 20)
        Me.TextBoxAngle.TabIndex = 9
        Me.TextBoxAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PB_recherche
        '
        Me.PB_recherche.BackColor = System.Drawing.Color.White
        Me.PB_recherche.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PB_recherche.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_recherche.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_recherche.Location = New System.Drawing.Point(8, 433)
        Me.PB_recherche.Margin = New System.Windows.Forms.Padding(0)
        Me.PB_recherche.Name = "PB_recherche"
        Me.PB_recherche.Size = New System.Drawing.Size(32, 32)
        Me.PB_recherche.TabIndex = 79
        Me.PB_recherche.TabStop = False
        Me.TT2.SetToolTip(Me.PB_recherche, "Recherche de blocs unitaires")
        '
        'TT1
        '
        Me.TT1.AutoPopDelay = 5000
        Me.TT1.InitialDelay = 500
        Me.TT1.ReshowDelay = 10
        Me.TT1.ShowAlways = True
        Me.TT1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.TT1.ToolTipTitle = "Bibliothèque Scaff'CAD"
        '
        'CMS_BIB
        '
        Me.CMS_BIB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMS_BIB_inserer, Me.ToolStripSeparator2, Me.CMS_BIB_recherche, Me.ToolStripSeparator1, Me.CMS_BIB_MAJ})
        Me.CMS_BIB.Name = "ContextMenuStrip1"
        Me.CMS_BIB.Size = New System.Drawing.Size(191, 82)
        '
        'CMS_BIB_inserer
        '
        Me.CMS_BIB_inserer.Name = "CMS_BIB_inserer"
        Me.CMS_BIB_inserer.Size = New System.Drawing.Size(190, 22)
        Me.CMS_BIB_inserer.Text = "Insérer bloc"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(187, 6)
        '
        'CMS_BIB_recherche
        '
        Me.CMS_BIB_recherche.Name = "CMS_BIB_recherche"
        Me.CMS_BIB_recherche.Size = New System.Drawing.Size(190, 22)
        Me.CMS_BIB_recherche.Text = "Rechercher bloc unitaire"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'CMS_BIB_MAJ
        '
        Me.CMS_BIB_MAJ.Name = "CMS_BIB_MAJ"
        Me.CMS_BIB_MAJ.Size = New System.Drawing.Size(190, 22)
        Me.CMS_BIB_MAJ.Text = "Mise à jour de la liste"
        '
        'PBOptionAfficher
        '
        Me.PBOptionAfficher.BackColor = System.Drawing.Color.Transparent
        Me.PBOptionAfficher.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PBOptionAfficher.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PBOptionAfficher.Image = My.Resources.Resources.fleche_haut_s
        Me.PBOptionAfficher.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PBOptionAfficher.Location = New System.Drawing.Point(10, 471)
        Me.PBOptionAfficher.Name = "PBOptionAfficher"
        Me.PBOptionAfficher.Size = New System.Drawing.Size(183, 25)
        Me.PBOptionAfficher.TabIndex = 5
        Me.PBOptionAfficher.Text = "       Afficher options"
        Me.PBOptionAfficher.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TT2.SetToolTip(Me.PBOptionAfficher, "Cliquer pour afficher" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "les options")
        Me.PBOptionAfficher.Visible = False
        '
        'TT2
        '
        Me.TT2.AutoPopDelay = 5000
        Me.TT2.InitialDelay = 500
        Me.TT2.ReshowDelay = 10
        Me.TT2.ShowAlways = True
        '
        'tb_code
        '
        Me.tb_code.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_code.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb_code.Location = New System.Drawing.Point(111, 16)
        Me.tb_code.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tb_code.Name = "tb_code"
        Me.tb_code.Size = New System.Drawing.Size(79, 20)
        Me.tb_code.TabIndex = 7
        Me.TT2.SetToolTip(Me.tb_code, "=====> Aide à la recherche <=====" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Champs :" & Global.Microsoft.VisualBasic.ChrW(32) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          ; :  correspond à OU" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          * ou & :  correspond" & _
                " à ET")
        '
        'tb_nom
        '
        Me.tb_nom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_nom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb_nom.Location = New System.Drawing.Point(3, 16)
        Me.tb_nom.Name = "tb_nom"
        Me.tb_nom.Size = New System.Drawing.Size(102, 20)
        Me.tb_nom.TabIndex = 5
        Me.TT2.SetToolTip(Me.tb_nom, "=====> Aide à la recherche <=====" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Champs :" & Global.Microsoft.VisualBasic.ChrW(32) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          ; :  correspond à OU" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          * ou & :  correspond" & _
                " à ET")
        '
        'tb_designation
        '
        Me.tb_designation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_designation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb_designation.Location = New System.Drawing.Point(3, 16)
        Me.tb_designation.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tb_designation.Name = "tb_designation"
        Me.tb_designation.Size = New System.Drawing.Size(187, 20)
        Me.tb_designation.TabIndex = 8
        Me.TT2.SetToolTip(Me.tb_designation, "=====> Aide à la recherche <=====" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Champs :" & Global.Microsoft.VisualBasic.ChrW(32) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          ; :  correspond à OU" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          * ou & :  correspond" & _
                " à ET")
        '
        'tb_chemin
        '
        Me.tb_chemin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_chemin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb_chemin.Location = New System.Drawing.Point(84, 16)
        Me.tb_chemin.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tb_chemin.Name = "tb_chemin"
        Me.tb_chemin.Size = New System.Drawing.Size(106, 20)
        Me.tb_chemin.TabIndex = 10
        Me.TT2.SetToolTip(Me.tb_chemin, "=====> Aide à la recherche <=====" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Champs :" & Global.Microsoft.VisualBasic.ChrW(32) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          ; :  correspond à OU" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          * ou & :  correspond" & _
                " à ET")
        '
        'tb_type
        '
        Me.tb_type.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tb_type.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb_type.Location = New System.Drawing.Point(3, 16)
        Me.tb_type.Name = "tb_type"
        Me.tb_type.Size = New System.Drawing.Size(75, 20)
        Me.tb_type.TabIndex = 9
        Me.TT2.SetToolTip(Me.tb_type, "=====> Aide à la recherche <=====" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Champs :" & Global.Microsoft.VisualBasic.ChrW(32) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          ; :  correspond à OU" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          * ou & :  correspond" & _
                " à ET")
        '
        'CBApercu2
        '
        Me.CBApercu2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBApercu2.Location = New System.Drawing.Point(128, 471)
        Me.CBApercu2.Name = "CBApercu2"
        Me.CBApercu2.Size = New System.Drawing.Size(86, 25)
        Me.CBApercu2.TabIndex = 11
        Me.CBApercu2.Text = "Aperçu"
        Me.CBApercu2.UseVisualStyleBackColor = True
        '
        'TLP_recherche
        '
        Me.TLP_recherche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLP_recherche.ColumnCount = 1
        Me.TLP_recherche.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_recherche.Controls.Add(Me.DGV, 0, 1)
        Me.TLP_recherche.Controls.Add(Me.FLP, 0, 0)
        Me.TLP_recherche.Location = New System.Drawing.Point(0, 0)
        Me.TLP_recherche.Name = "TLP_recherche"
        Me.TLP_recherche.RowCount = 2
        Me.TLP_recherche.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP_recherche.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_recherche.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_recherche.Size = New System.Drawing.Size(222, 508)
        Me.TLP_recherche.TabIndex = 12
        Me.TLP_recherche.Visible = False
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToOrderColumns = True
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.ContextMenuStrip = Me.CMS_recherche
        Me.DGV.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 156)
        Me.DGV.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.RowHeadersVisible = False
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.Size = New System.Drawing.Size(216, 352)
        Me.DGV.TabIndex = 3
        '
        'CMS_recherche
        '
        Me.CMS_recherche.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMS_selection, Me.CMS_inserer, Me.CMS_Separateur1, Me.CMS_MAJ_rapide, Me.CMS_MAJ_complete, Me.CMS_Separateur2, Me.CMS_effacer})
        Me.CMS_recherche.Name = "ContextMenuStrip1"
        Me.CMS_recherche.Size = New System.Drawing.Size(212, 126)
        '
        'CMS_selection
        '
        Me.CMS_selection.Name = "CMS_selection"
        Me.CMS_selection.Size = New System.Drawing.Size(211, 22)
        Me.CMS_selection.Text = "Sélectionner bloc dans la BIB"
        '
        'CMS_inserer
        '
        Me.CMS_inserer.Name = "CMS_inserer"
        Me.CMS_inserer.Size = New System.Drawing.Size(211, 22)
        Me.CMS_inserer.Text = "Insérer bloc sélectionné"
        '
        'CMS_Separateur1
        '
        Me.CMS_Separateur1.Name = "CMS_Separateur1"
        Me.CMS_Separateur1.Size = New System.Drawing.Size(208, 6)
        '
        'CMS_MAJ_rapide
        '
        Me.CMS_MAJ_rapide.Name = "CMS_MAJ_rapide"
        Me.CMS_MAJ_rapide.Size = New System.Drawing.Size(211, 22)
        Me.CMS_MAJ_rapide.Text = "Mise à jour liste (rapide)"
        '
        'CMS_MAJ_complete
        '
        Me.CMS_MAJ_complete.Name = "CMS_MAJ_complete"
        Me.CMS_MAJ_complete.Size = New System.Drawing.Size(211, 22)
        Me.CMS_MAJ_complete.Text = "Mise à jour liste (Complète)"
        '
        'CMS_Separateur2
        '
        Me.CMS_Separateur2.Name = "CMS_Separateur2"
        Me.CMS_Separateur2.Size = New System.Drawing.Size(208, 6)
        Me.CMS_Separateur2.Visible = False
        '
        'CMS_effacer
        '
        Me.CMS_effacer.Name = "CMS_effacer"
        Me.CMS_effacer.ShowShortcutKeys = False
        Me.CMS_effacer.Size = New System.Drawing.Size(211, 22)
        Me.CMS_effacer.Text = "Effacer recherche"
        Me.CMS_effacer.Visible = False
        '
        'FLP
        '
        Me.FLP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FLP.AutoSize = True
        Me.FLP.Controls.Add(Me.TLP1)
        Me.FLP.Controls.Add(Me.TLP2)
        Me.FLP.Controls.Add(Me.TLP3)
        Me.FLP.Controls.Add(Me.TLP4)
        Me.FLP.Location = New System.Drawing.Point(0, 0)
        Me.FLP.Margin = New System.Windows.Forms.Padding(0)
        Me.FLP.Name = "FLP"
        Me.FLP.Size = New System.Drawing.Size(222, 156)
        Me.FLP.TabIndex = 2
        '
        'TLP1
        '
        Me.TLP1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLP1.ColumnCount = 1
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TLP1.Controls.Add(Me.CB_recherche, 0, 1)
        Me.TLP1.Controls.Add(Me.Label12, 0, 0)
        Me.TLP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TLP1.Location = New System.Drawing.Point(0, 0)
        Me.TLP1.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP1.Name = "TLP1"
        Me.TLP1.RowCount = 2
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP1.Size = New System.Drawing.Size(190, 39)
        Me.TLP1.TabIndex = 6
        '
        'CB_recherche
        '
        Me.CB_recherche.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CB_recherche.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_recherche.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_recherche.FormattingEnabled = True
        Me.CB_recherche.Items.AddRange(New Object() {"Contenant", "Commençant par", "Terminant par", "Correspondance exacte"})
        Me.CB_recherche.Location = New System.Drawing.Point(3, 16)
        Me.CB_recherche.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.CB_recherche.Name = "CB_recherche"
        Me.CB_recherche.Size = New System.Drawing.Size(187, 21)
        Me.CB_recherche.TabIndex = 82
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.Location = New System.Drawing.Point(3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(184, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Recherche :"
        '
        'TLP2
        '
        Me.TLP2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLP2.ColumnCount = 2
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TLP2.Controls.Add(Me.tb_code, 1, 1)
        Me.TLP2.Controls.Add(Me.tb_nom, 0, 1)
        Me.TLP2.Controls.Add(Me.Label2, 1, 0)
        Me.TLP2.Controls.Add(Me.Label1, 0, 0)
        Me.TLP2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TLP2.Location = New System.Drawing.Point(0, 39)
        Me.TLP2.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP2.Name = "TLP2"
        Me.TLP2.RowCount = 2
        Me.TLP2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP2.Size = New System.Drawing.Size(190, 39)
        Me.TLP2.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.Location = New System.Drawing.Point(111, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Code :"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nom bloc :"
        '
        'TLP3
        '
        Me.TLP3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLP3.ColumnCount = 1
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TLP3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TLP3.Controls.Add(Me.tb_designation, 0, 1)
        Me.TLP3.Controls.Add(Me.Label3, 0, 0)
        Me.TLP3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TLP3.Location = New System.Drawing.Point(0, 78)
        Me.TLP3.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP3.Name = "TLP3"
        Me.TLP3.RowCount = 2
        Me.TLP3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP3.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP3.Size = New System.Drawing.Size(190, 39)
        Me.TLP3.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Désignation :"
        '
        'TLP4
        '
        Me.TLP4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLP4.ColumnCount = 2
        Me.TLP4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.85714!))
        Me.TLP4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 57.14286!))
        Me.TLP4.Controls.Add(Me.tb_chemin, 1, 1)
        Me.TLP4.Controls.Add(Me.Label4, 0, 0)
        Me.TLP4.Controls.Add(Me.tb_type, 0, 1)
        Me.TLP4.Controls.Add(Me.Label5, 1, 0)
        Me.TLP4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TLP4.Location = New System.Drawing.Point(0, 117)
        Me.TLP4.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP4.Name = "TLP4"
        Me.TLP4.RowCount = 2
        Me.TLP4.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP4.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TLP4.Size = New System.Drawing.Size(190, 39)
        Me.TLP4.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Type :"
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.Location = New System.Drawing.Point(84, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Chemin :"
        '
        'L_nb_ligne
        '
        Me.L_nb_ligne.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_nb_ligne.BackColor = System.Drawing.Color.Plum
        Me.L_nb_ligne.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_nb_ligne.Location = New System.Drawing.Point(134, 433)
        Me.L_nb_ligne.Name = "L_nb_ligne"
        Me.L_nb_ligne.Size = New System.Drawing.Size(80, 32)
        Me.L_nb_ligne.TabIndex = 81
        Me.L_nb_ligne.Text = "Nb lignes :"
        Me.L_nb_ligne.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.L_nb_ligne.Visible = False
        '
        'UserControl_BIB
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.PB_recherche)
        Me.Controls.Add(Me.L_nb_ligne)
        Me.Controls.Add(Me.ButtonInserer)
        Me.Controls.Add(Me.GBOption)
        Me.Controls.Add(Me.CBApercu2)
        Me.Controls.Add(Me.PBOptionAfficher)
        Me.Controls.Add(Me.TLP_recherche)
        Me.Controls.Add(Me.TV)
        Me.Name = "UserControl_BIB"
        Me.Size = New System.Drawing.Size(268, 638)
        Me.GBOption.ResumeLayout(False)
        Me.GBOption.PerformLayout()
        CType(Me.PBOptionMasquer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_recherche, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMS_BIB.ResumeLayout(False)
        Me.TLP_recherche.ResumeLayout(False)
        Me.TLP_recherche.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMS_recherche.ResumeLayout(False)
        Me.FLP.ResumeLayout(False)
        Me.TLP1.ResumeLayout(False)
        Me.TLP2.ResumeLayout(False)
        Me.TLP2.PerformLayout()
        Me.TLP3.ResumeLayout(False)
        Me.TLP3.PerformLayout()
        Me.TLP4.ResumeLayout(False)
        Me.TLP4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TV As System.Windows.Forms.TreeView
    Friend WithEvents ButtonInserer As System.Windows.Forms.Button
    Friend WithEvents GBOption As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxMiroirX As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxNoRotate As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAngle180 As System.Windows.Forms.Button
    Friend WithEvents ButtonAngle0 As System.Windows.Forms.Button
    Friend WithEvents CheckBoxInsertMultiple As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMiroirZ As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMiroirY As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAngle270 As System.Windows.Forms.Button
    Friend WithEvents ButtonAngle90 As System.Windows.Forms.Button
    Friend WithEvents TextBoxAngle As System.Windows.Forms.TextBox
    Protected WithEvents TT1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CMS_BIB As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMS_BIB_MAJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PBOptionMasquer As System.Windows.Forms.PictureBox
    Friend WithEvents PBOptionAfficher As System.Windows.Forms.Label
    Protected WithEvents TT2 As System.Windows.Forms.ToolTip
    Friend WithEvents CBApercu1 As System.Windows.Forms.CheckBox
    Friend WithEvents CMS_BIB_inserer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CBApercu2 As System.Windows.Forms.CheckBox
    Friend WithEvents PB_recherche As System.Windows.Forms.PictureBox
    Friend WithEvents TLP_recherche As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents FLP As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TLP1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CB_recherche As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TLP2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tb_code As System.Windows.Forms.TextBox
    Friend WithEvents tb_nom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TLP3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tb_designation As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TLP4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tb_chemin As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tb_type As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents L_nb_ligne As System.Windows.Forms.Label
    Friend WithEvents CMS_recherche As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMS_MAJ_rapide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_effacer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_inserer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_MAJ_complete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_selection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMS_Separateur2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMS_Separateur1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMS_BIB_recherche As System.Windows.Forms.ToolStripMenuItem

End Class
