<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_Usine_Profil_metal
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
        Me.GBSelec_pt = New System.Windows.Forms.GroupBox()
        Me.LDistance = New System.Windows.Forms.Label()
        Me.BTSelec_pts = New System.Windows.Forms.Button()
        Me.BTAnnuler = New System.Windows.Forms.Button()
        Me.GBsection = New System.Windows.Forms.GroupBox()
        Me.CB_SectionProf = New System.Windows.Forms.ComboBox()
        Me.OP_UPN = New System.Windows.Forms.RadioButton()
        Me.OP_UPE = New System.Windows.Forms.RadioButton()
        Me.OP_IPN = New System.Windows.Forms.RadioButton()
        Me.OP_IPEA = New System.Windows.Forms.RadioButton()
        Me.Op_IPE = New System.Windows.Forms.RadioButton()
        Me.OP_HEB = New System.Windows.Forms.RadioButton()
        Me.OP_HEA = New System.Windows.Forms.RadioButton()
        Me.GBLongueur = New System.Windows.Forms.GroupBox()
        Me.CBlong = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LLongFinale = New System.Windows.Forms.Label()
        Me.TBLg_recouvrement = New System.Windows.Forms.TextBox()
        Me.CHLg_Centree = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHRecouvrement = New System.Windows.Forms.CheckBox()
        Me.GBAttribut = New System.Windows.Forms.GroupBox()
        Me.CHAttributs = New System.Windows.Forms.CheckBox()
        Me.LAlert_Attribut = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHTxt = New System.Windows.Forms.CheckBox()
        Me.BTCreer = New System.Windows.Forms.Button()
        Me.Pic_poutre_metal = New System.Windows.Forms.PictureBox()
        Me.GBSelec_pt.SuspendLayout()
        Me.GBsection.SuspendLayout()
        Me.GBLongueur.SuspendLayout()
        Me.GBAttribut.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Pic_poutre_metal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBSelec_pt
        '
        Me.GBSelec_pt.Controls.Add(Me.LDistance)
        Me.GBSelec_pt.Controls.Add(Me.BTSelec_pts)
        Me.GBSelec_pt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBSelec_pt.Location = New System.Drawing.Point(12, 3)
        Me.GBSelec_pt.Name = "GBSelec_pt"
        Me.GBSelec_pt.Size = New System.Drawing.Size(226, 95)
        Me.GBSelec_pt.TabIndex = 0
        Me.GBSelec_pt.TabStop = False
        Me.GBSelec_pt.Text = "Sélection des points d'appuis"
        '
        'LDistance
        '
        Me.LDistance.AutoSize = True
        Me.LDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LDistance.Location = New System.Drawing.Point(31, 71)
        Me.LDistance.Name = "LDistance"
        Me.LDistance.Size = New System.Drawing.Size(65, 13)
        Me.LDistance.TabIndex = 2
        Me.LDistance.Text = "Distance :"
        '
        'BTSelec_pts
        '
        Me.BTSelec_pts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTSelec_pts.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTSelec_pts.Location = New System.Drawing.Point(9, 21)
        Me.BTSelec_pts.Name = "BTSelec_pts"
        Me.BTSelec_pts.Size = New System.Drawing.Size(211, 40)
        Me.BTSelec_pts.TabIndex = 0
        Me.BTSelec_pts.Text = "Sélectionner les points  >>"
        Me.BTSelec_pts.UseVisualStyleBackColor = True
        '
        'BTAnnuler
        '
        Me.BTAnnuler.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTAnnuler.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTAnnuler.Location = New System.Drawing.Point(418, 332)
        Me.BTAnnuler.Name = "BTAnnuler"
        Me.BTAnnuler.Size = New System.Drawing.Size(87, 29)
        Me.BTAnnuler.TabIndex = 6
        Me.BTAnnuler.Text = "Annuler"
        Me.BTAnnuler.UseVisualStyleBackColor = True
        '
        'GBsection
        '
        Me.GBsection.Controls.Add(Me.CB_SectionProf)
        Me.GBsection.Controls.Add(Me.OP_UPN)
        Me.GBsection.Controls.Add(Me.OP_UPE)
        Me.GBsection.Controls.Add(Me.OP_IPN)
        Me.GBsection.Controls.Add(Me.OP_IPEA)
        Me.GBsection.Controls.Add(Me.Op_IPE)
        Me.GBsection.Controls.Add(Me.OP_HEB)
        Me.GBsection.Controls.Add(Me.OP_HEA)
        Me.GBsection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBsection.Location = New System.Drawing.Point(244, 104)
        Me.GBsection.Name = "GBsection"
        Me.GBsection.Size = New System.Drawing.Size(261, 160)
        Me.GBsection.TabIndex = 3
        Me.GBsection.TabStop = False
        Me.GBsection.Text = "Section"
        '
        'CB_SectionProf
        '
        Me.CB_SectionProf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_SectionProf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_SectionProf.FormattingEnabled = True
        Me.CB_SectionProf.Location = New System.Drawing.Point(73, 113)
        Me.CB_SectionProf.MaxDropDownItems = 15
        Me.CB_SectionProf.Name = "CB_SectionProf"
        Me.CB_SectionProf.Size = New System.Drawing.Size(136, 21)
        Me.CB_SectionProf.TabIndex = 7
        '
        'OP_UPN
        '
        Me.OP_UPN.AutoSize = True
        Me.OP_UPN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_UPN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_UPN.Location = New System.Drawing.Point(205, 47)
        Me.OP_UPN.Name = "OP_UPN"
        Me.OP_UPN.Size = New System.Drawing.Size(50, 17)
        Me.OP_UPN.TabIndex = 6
        Me.OP_UPN.Text = "UPN"
        Me.OP_UPN.UseVisualStyleBackColor = True
        '
        'OP_UPE
        '
        Me.OP_UPE.AutoSize = True
        Me.OP_UPE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_UPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_UPE.Location = New System.Drawing.Point(205, 26)
        Me.OP_UPE.Name = "OP_UPE"
        Me.OP_UPE.Size = New System.Drawing.Size(49, 17)
        Me.OP_UPE.TabIndex = 5
        Me.OP_UPE.Text = "UPE"
        Me.OP_UPE.UseVisualStyleBackColor = True
        '
        'OP_IPN
        '
        Me.OP_IPN.AutoSize = True
        Me.OP_IPN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_IPN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_IPN.Location = New System.Drawing.Point(108, 72)
        Me.OP_IPN.Name = "OP_IPN"
        Me.OP_IPN.Size = New System.Drawing.Size(45, 17)
        Me.OP_IPN.TabIndex = 4
        Me.OP_IPN.Text = "IPN"
        Me.OP_IPN.UseVisualStyleBackColor = True
        '
        'OP_IPEA
        '
        Me.OP_IPEA.AutoSize = True
        Me.OP_IPEA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_IPEA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_IPEA.Location = New System.Drawing.Point(108, 49)
        Me.OP_IPEA.Name = "OP_IPEA"
        Me.OP_IPEA.Size = New System.Drawing.Size(52, 17)
        Me.OP_IPEA.TabIndex = 3
        Me.OP_IPEA.Text = "IPEA"
        Me.OP_IPEA.UseVisualStyleBackColor = True
        '
        'Op_IPE
        '
        Me.Op_IPE.AutoSize = True
        Me.Op_IPE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Op_IPE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Op_IPE.Location = New System.Drawing.Point(108, 26)
        Me.Op_IPE.Name = "Op_IPE"
        Me.Op_IPE.Size = New System.Drawing.Size(44, 17)
        Me.Op_IPE.TabIndex = 2
        Me.Op_IPE.Text = "IPE"
        Me.Op_IPE.UseVisualStyleBackColor = True
        '
        'OP_HEB
        '
        Me.OP_HEB.AutoSize = True
        Me.OP_HEB.Checked = True
        Me.OP_HEB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_HEB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_HEB.Location = New System.Drawing.Point(7, 49)
        Me.OP_HEB.Name = "OP_HEB"
        Me.OP_HEB.Size = New System.Drawing.Size(49, 17)
        Me.OP_HEB.TabIndex = 1
        Me.OP_HEB.TabStop = True
        Me.OP_HEB.Text = "HEB"
        Me.OP_HEB.UseVisualStyleBackColor = True
        '
        'OP_HEA
        '
        Me.OP_HEA.AutoSize = True
        Me.OP_HEA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_HEA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_HEA.Location = New System.Drawing.Point(7, 26)
        Me.OP_HEA.Name = "OP_HEA"
        Me.OP_HEA.Size = New System.Drawing.Size(49, 17)
        Me.OP_HEA.TabIndex = 0
        Me.OP_HEA.Text = "HEA"
        Me.OP_HEA.UseVisualStyleBackColor = True
        '
        'GBLongueur
        '
        Me.GBLongueur.Controls.Add(Me.CBlong)
        Me.GBLongueur.Controls.Add(Me.Label6)
        Me.GBLongueur.Controls.Add(Me.Label5)
        Me.GBLongueur.Controls.Add(Me.LLongFinale)
        Me.GBLongueur.Controls.Add(Me.TBLg_recouvrement)
        Me.GBLongueur.Controls.Add(Me.CHLg_Centree)
        Me.GBLongueur.Controls.Add(Me.Label7)
        Me.GBLongueur.Controls.Add(Me.CHRecouvrement)
        Me.GBLongueur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBLongueur.Location = New System.Drawing.Point(12, 104)
        Me.GBLongueur.Name = "GBLongueur"
        Me.GBLongueur.Size = New System.Drawing.Size(226, 160)
        Me.GBLongueur.TabIndex = 1
        Me.GBLongueur.TabStop = False
        Me.GBLongueur.Text = "Longueur / Points d'appuis"
        '
        'CBlong
        '
        Me.CBlong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBlong.FormattingEnabled = True
        Me.CBlong.Items.AddRange(New Object() {"0.50", "1.00", "1.50", "2.00", "2.50", "3.00", "3.50", "4.00", "4.50", "5.00", "5.50", "6.00", "6.50", "7.00", "7.50", "8.00", "8.50", "9.00", "9.50", "10.00", "10.50", "11.00", "11.50", "12.00"})
        Me.CBlong.Location = New System.Drawing.Point(110, 22)
        Me.CBlong.MaxDropDownItems = 15
        Me.CBlong.Name = "CBlong"
        Me.CBlong.Size = New System.Drawing.Size(87, 21)
        Me.CBlong.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(203, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "m"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(203, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "m"
        '
        'LLongFinale
        '
        Me.LLongFinale.AutoSize = True
        Me.LLongFinale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLongFinale.Location = New System.Drawing.Point(31, 134)
        Me.LLongFinale.Name = "LLongFinale"
        Me.LLongFinale.Size = New System.Drawing.Size(104, 13)
        Me.LLongFinale.TabIndex = 11
        Me.LLongFinale.Tag = ""
        Me.LLongFinale.Text = "Longueur totale :"
        '
        'TBLg_recouvrement
        '
        Me.TBLg_recouvrement.Enabled = False
        Me.TBLg_recouvrement.Location = New System.Drawing.Point(110, 73)
        Me.TBLg_recouvrement.Name = "TBLg_recouvrement"
        Me.TBLg_recouvrement.Size = New System.Drawing.Size(87, 20)
        Me.TBLg_recouvrement.TabIndex = 3
        Me.TBLg_recouvrement.Text = "0.20"
        Me.TBLg_recouvrement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CHLg_Centree
        '
        Me.CHLg_Centree.AutoSize = True
        Me.CHLg_Centree.Checked = True
        Me.CHLg_Centree.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHLg_Centree.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHLg_Centree.Location = New System.Drawing.Point(34, 104)
        Me.CHLg_Centree.Name = "CHLg_Centree"
        Me.CHLg_Centree.Size = New System.Drawing.Size(108, 17)
        Me.CHLg_Centree.TabIndex = 1
        Me.CHLg_Centree.Text = "Centrer sur appuis"
        Me.CHLg_Centree.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Longueur de base :"
        '
        'CHRecouvrement
        '
        Me.CHRecouvrement.AutoSize = True
        Me.CHRecouvrement.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHRecouvrement.Location = New System.Drawing.Point(34, 50)
        Me.CHRecouvrement.Name = "CHRecouvrement"
        Me.CHRecouvrement.Size = New System.Drawing.Size(150, 17)
        Me.CHRecouvrement.TabIndex = 2
        Me.CHRecouvrement.Text = "Recouvrement sur appuis :"
        Me.CHRecouvrement.UseVisualStyleBackColor = True
        '
        'GBAttribut
        '
        Me.GBAttribut.Controls.Add(Me.CHAttributs)
        Me.GBAttribut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBAttribut.Location = New System.Drawing.Point(244, 270)
        Me.GBAttribut.Name = "GBAttribut"
        Me.GBAttribut.Size = New System.Drawing.Size(261, 53)
        Me.GBAttribut.TabIndex = 4
        Me.GBAttribut.TabStop = False
        Me.GBAttribut.Text = "Attributs"
        '
        'CHAttributs
        '
        Me.CHAttributs.AutoSize = True
        Me.CHAttributs.Checked = True
        Me.CHAttributs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHAttributs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHAttributs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHAttributs.Location = New System.Drawing.Point(64, 19)
        Me.CHAttributs.Name = "CHAttributs"
        Me.CHAttributs.Size = New System.Drawing.Size(142, 20)
        Me.CHAttributs.TabIndex = 5
        Me.CHAttributs.Text = "Attributs Scaff'CAD"
        Me.CHAttributs.UseVisualStyleBackColor = True
        '
        'LAlert_Attribut
        '
        Me.LAlert_Attribut.AutoSize = True
        Me.LAlert_Attribut.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAlert_Attribut.ForeColor = System.Drawing.Color.Red
        Me.LAlert_Attribut.Location = New System.Drawing.Point(248, 332)
        Me.LAlert_Attribut.Name = "LAlert_Attribut"
        Me.LAlert_Attribut.Size = New System.Drawing.Size(164, 32)
        Me.LAlert_Attribut.TabIndex = 9
        Me.LAlert_Attribut.Text = "Attention : Cette pièce " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ne sera pas décomptée !"
        Me.LAlert_Attribut.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHTxt)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 270)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(226, 53)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Texte désignation"
        '
        'CHTxt
        '
        Me.CHTxt.AutoSize = True
        Me.CHTxt.Checked = True
        Me.CHTxt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHTxt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHTxt.Location = New System.Drawing.Point(47, 22)
        Me.CHTxt.Name = "CHTxt"
        Me.CHTxt.Size = New System.Drawing.Size(128, 17)
        Me.CHTxt.TabIndex = 0
        Me.CHTxt.Text = "Désignation de Poutre"
        Me.CHTxt.UseVisualStyleBackColor = True
        '
        'BTCreer
        '
        Me.BTCreer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTCreer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTCreer.Location = New System.Drawing.Point(12, 332)
        Me.BTCreer.Name = "BTCreer"
        Me.BTCreer.Size = New System.Drawing.Size(226, 29)
        Me.BTCreer.TabIndex = 5
        Me.BTCreer.Text = "Créer bloc"
        Me.BTCreer.UseVisualStyleBackColor = True
        '
        'Pic_poutre_metal
        '
        Me.Pic_poutre_metal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_poutre_metal.ErrorImage = Nothing
        Me.Pic_poutre_metal.InitialImage = Nothing
        Me.Pic_poutre_metal.Location = New System.Drawing.Point(317, 3)
        Me.Pic_poutre_metal.Name = "Pic_poutre_metal"
        Me.Pic_poutre_metal.Size = New System.Drawing.Size(136, 95)
        Me.Pic_poutre_metal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_poutre_metal.TabIndex = 17
        Me.Pic_poutre_metal.TabStop = False
        '
        'BD_Usine_Profil_metal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 370)
        Me.Controls.Add(Me.LAlert_Attribut)
        Me.Controls.Add(Me.Pic_poutre_metal)
        Me.Controls.Add(Me.BTCreer)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GBAttribut)
        Me.Controls.Add(Me.GBLongueur)
        Me.Controls.Add(Me.GBsection)
        Me.Controls.Add(Me.BTAnnuler)
        Me.Controls.Add(Me.GBSelec_pt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BD_Usine_Profil_metal"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Profilés Métalliques"
        Me.GBSelec_pt.ResumeLayout(False)
        Me.GBSelec_pt.PerformLayout()
        Me.GBsection.ResumeLayout(False)
        Me.GBsection.PerformLayout()
        Me.GBLongueur.ResumeLayout(False)
        Me.GBLongueur.PerformLayout()
        Me.GBAttribut.ResumeLayout(False)
        Me.GBAttribut.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.Pic_poutre_metal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBSelec_pt As System.Windows.Forms.GroupBox
    Friend WithEvents BTSelec_pts As System.Windows.Forms.Button
    Friend WithEvents BTAnnuler As System.Windows.Forms.Button
    Friend WithEvents GBsection As System.Windows.Forms.GroupBox
    Friend WithEvents GBLongueur As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CHLg_Centree As System.Windows.Forms.CheckBox
    Friend WithEvents TBLg_recouvrement As System.Windows.Forms.TextBox
    Friend WithEvents GBAttribut As System.Windows.Forms.GroupBox
    Friend WithEvents CHAttributs As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CHTxt As System.Windows.Forms.CheckBox
    Friend WithEvents BTCreer As System.Windows.Forms.Button
    Friend WithEvents CHRecouvrement As System.Windows.Forms.CheckBox
    Friend WithEvents LAlert_Attribut As System.Windows.Forms.Label
    Friend WithEvents LDistance As System.Windows.Forms.Label
    Friend WithEvents LLongFinale As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Pic_poutre_metal As System.Windows.Forms.PictureBox
    Friend WithEvents OP_HEA As System.Windows.Forms.RadioButton
    Friend WithEvents OP_UPN As System.Windows.Forms.RadioButton
    Friend WithEvents OP_UPE As System.Windows.Forms.RadioButton
    Friend WithEvents OP_IPN As System.Windows.Forms.RadioButton
    Friend WithEvents OP_IPEA As System.Windows.Forms.RadioButton
    Friend WithEvents Op_IPE As System.Windows.Forms.RadioButton
    Friend WithEvents OP_HEB As System.Windows.Forms.RadioButton
    Friend WithEvents CB_SectionProf As System.Windows.Forms.ComboBox
    Friend WithEvents CBlong As System.Windows.Forms.ComboBox

End Class
