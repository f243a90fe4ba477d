<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_Usine_Bois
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
        Me.BTSection = New System.Windows.Forms.Button()
        Me.BTINV = New System.Windows.Forms.Button()
        Me.TBHauteur = New System.Windows.Forms.TextBox()
        Me.PBVisu_Section = New System.Windows.Forms.PictureBox()
        Me.TBLargeur = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GBLongueur = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LLongFinale = New System.Windows.Forms.Label()
        Me.CBLong = New System.Windows.Forms.ComboBox()
        Me.TBLg_recouvrement = New System.Windows.Forms.TextBox()
        Me.CHLg_Centree = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHRecouvrement = New System.Windows.Forms.CheckBox()
        Me.GBAttribut = New System.Windows.Forms.GroupBox()
        Me.LAlert_Attribut = New System.Windows.Forms.Label()
        Me.TBType = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBPoids = New System.Windows.Forms.TextBox()
        Me.CBAttribut = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CHAttributs = New System.Windows.Forms.CheckBox()
        Me.TBDesignation = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHDiag = New System.Windows.Forms.CheckBox()
        Me.BTCreer = New System.Windows.Forms.Button()
        Me.GBSelec_pt.SuspendLayout()
        Me.GBsection.SuspendLayout()
        CType(Me.PBVisu_Section, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBLongueur.SuspendLayout()
        Me.GBAttribut.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.BTAnnuler.Location = New System.Drawing.Point(338, 332)
        Me.BTAnnuler.Name = "BTAnnuler"
        Me.BTAnnuler.Size = New System.Drawing.Size(87, 29)
        Me.BTAnnuler.TabIndex = 6
        Me.BTAnnuler.Text = "Annuler"
        Me.BTAnnuler.UseVisualStyleBackColor = True
        '
        'GBsection
        '
        Me.GBsection.Controls.Add(Me.BTSection)
        Me.GBsection.Controls.Add(Me.BTINV)
        Me.GBsection.Controls.Add(Me.TBHauteur)
        Me.GBsection.Controls.Add(Me.PBVisu_Section)
        Me.GBsection.Controls.Add(Me.TBLargeur)
        Me.GBsection.Controls.Add(Me.Label8)
        Me.GBsection.Controls.Add(Me.Label9)
        Me.GBsection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBsection.Location = New System.Drawing.Point(244, 3)
        Me.GBsection.Name = "GBsection"
        Me.GBsection.Size = New System.Drawing.Size(261, 156)
        Me.GBsection.TabIndex = 3
        Me.GBsection.TabStop = False
        Me.GBsection.Text = "Section"
        '
        'BTSection
        '
        Me.BTSection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTSection.Location = New System.Drawing.Point(14, 20)
        Me.BTSection.Name = "BTSection"
        Me.BTSection.Size = New System.Drawing.Size(115, 25)
        Me.BTSection.TabIndex = 0
        Me.BTSection.Text = "Choix section  =>"
        Me.BTSection.UseVisualStyleBackColor = True
        '
        'BTINV
        '
        Me.BTINV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTINV.Location = New System.Drawing.Point(57, 93)
        Me.BTINV.Name = "BTINV"
        Me.BTINV.Size = New System.Drawing.Size(89, 25)
        Me.BTINV.TabIndex = 4
        Me.BTINV.Text = "Inverser"
        Me.BTINV.UseVisualStyleBackColor = True
        '
        'TBHauteur
        '
        Me.TBHauteur.Location = New System.Drawing.Point(57, 64)
        Me.TBHauteur.Name = "TBHauteur"
        Me.TBHauteur.Size = New System.Drawing.Size(86, 20)
        Me.TBHauteur.TabIndex = 2
        Me.TBHauteur.Text = "0.1"
        Me.TBHauteur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PBVisu_Section
        '
        Me.PBVisu_Section.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBVisu_Section.BackColor = System.Drawing.Color.Brown
        Me.PBVisu_Section.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBVisu_Section.Location = New System.Drawing.Point(152, 21)
        Me.PBVisu_Section.MinimumSize = New System.Drawing.Size(5, 5)
        Me.PBVisu_Section.Name = "PBVisu_Section"
        Me.PBVisu_Section.Size = New System.Drawing.Size(100, 97)
        Me.PBVisu_Section.TabIndex = 5
        Me.PBVisu_Section.TabStop = False
        '
        'TBLargeur
        '
        Me.TBLargeur.Location = New System.Drawing.Point(152, 127)
        Me.TBLargeur.Name = "TBLargeur"
        Me.TBLargeur.Size = New System.Drawing.Size(100, 20)
        Me.TBLargeur.TabIndex = 3
        Me.TBLargeur.Text = "0.1"
        Me.TBLargeur.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(54, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Hauteur (m.) :"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(77, 130)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Largeur (m.) :"
        '
        'GBLongueur
        '
        Me.GBLongueur.Controls.Add(Me.Label6)
        Me.GBLongueur.Controls.Add(Me.Label5)
        Me.GBLongueur.Controls.Add(Me.LLongFinale)
        Me.GBLongueur.Controls.Add(Me.CBLong)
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
        'CBLong
        '
        Me.CBLong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBLong.FormattingEnabled = True
        Me.CBLong.Items.AddRange(New Object() {"0.5000", "1.0000", "1.5000", "2.0000", "2.5000", "3.0000", "3.5000", "4.0000", "4.5000", "5.0000", "5.5000", "6.0000"})
        Me.CBLong.Location = New System.Drawing.Point(110, 23)
        Me.CBLong.MaxDropDownItems = 20
        Me.CBLong.Name = "CBLong"
        Me.CBLong.Size = New System.Drawing.Size(87, 21)
        Me.CBLong.Sorted = True
        Me.CBLong.TabIndex = 0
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
        Me.CHLg_Centree.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHLg_Centree.Location = New System.Drawing.Point(34, 104)
        Me.CHLg_Centree.Name = "CHLg_Centree"
        Me.CHLg_Centree.Size = New System.Drawing.Size(130, 17)
        Me.CHLg_Centree.TabIndex = 1
        Me.CHLg_Centree.Text = "Centrage entre appuis."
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
        Me.GBAttribut.Controls.Add(Me.LAlert_Attribut)
        Me.GBAttribut.Controls.Add(Me.TBType)
        Me.GBAttribut.Controls.Add(Me.Label4)
        Me.GBAttribut.Controls.Add(Me.TBPoids)
        Me.GBAttribut.Controls.Add(Me.CBAttribut)
        Me.GBAttribut.Controls.Add(Me.Label3)
        Me.GBAttribut.Controls.Add(Me.CHAttributs)
        Me.GBAttribut.Controls.Add(Me.TBDesignation)
        Me.GBAttribut.Controls.Add(Me.Label2)
        Me.GBAttribut.Controls.Add(Me.TBCode)
        Me.GBAttribut.Controls.Add(Me.Label1)
        Me.GBAttribut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBAttribut.Location = New System.Drawing.Point(244, 165)
        Me.GBAttribut.Name = "GBAttribut"
        Me.GBAttribut.Size = New System.Drawing.Size(261, 158)
        Me.GBAttribut.TabIndex = 4
        Me.GBAttribut.TabStop = False
        Me.GBAttribut.Text = "Attributs"
        '
        'LAlert_Attribut
        '
        Me.LAlert_Attribut.AutoSize = True
        Me.LAlert_Attribut.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAlert_Attribut.ForeColor = System.Drawing.Color.Red
        Me.LAlert_Attribut.Location = New System.Drawing.Point(53, 60)
        Me.LAlert_Attribut.Name = "LAlert_Attribut"
        Me.LAlert_Attribut.Size = New System.Drawing.Size(187, 66)
        Me.LAlert_Attribut.TabIndex = 9
        Me.LAlert_Attribut.Text = "Attention :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Cette pièce ne sera" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pas décomptée !"
        Me.LAlert_Attribut.Visible = False
        '
        'TBType
        '
        Me.TBType.Location = New System.Drawing.Point(83, 129)
        Me.TBType.Name = "TBType"
        Me.TBType.Size = New System.Drawing.Size(169, 20)
        Me.TBType.TabIndex = 15
        Me.TBType.Text = "Divers"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(40, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Type :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBPoids
        '
        Me.TBPoids.Location = New System.Drawing.Point(83, 101)
        Me.TBPoids.Name = "TBPoids"
        Me.TBPoids.Size = New System.Drawing.Size(169, 20)
        Me.TBPoids.TabIndex = 13
        '
        'CBAttribut
        '
        Me.CBAttribut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBAttribut.FormattingEnabled = True
        Me.CBAttribut.Items.AddRange(New Object() {"Bois", "Bastaing", "Chevron", "CTBX", "Liteau", "Madrier", "Planche", "Poutre"})
        Me.CBAttribut.Location = New System.Drawing.Point(169, 18)
        Me.CBAttribut.Name = "CBAttribut"
        Me.CBAttribut.Size = New System.Drawing.Size(83, 21)
        Me.CBAttribut.TabIndex = 6
        Me.CBAttribut.Text = "Bois"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(38, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Poids :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHAttributs
        '
        Me.CHAttributs.AutoSize = True
        Me.CHAttributs.Checked = True
        Me.CHAttributs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHAttributs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHAttributs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHAttributs.Location = New System.Drawing.Point(14, 19)
        Me.CHAttributs.Name = "CHAttributs"
        Me.CHAttributs.Size = New System.Drawing.Size(142, 20)
        Me.CHAttributs.TabIndex = 5
        Me.CHAttributs.Text = "Attributs Elmero'CAD"
        Me.CHAttributs.UseVisualStyleBackColor = True
        '
        'TBDesignation
        '
        Me.TBDesignation.Location = New System.Drawing.Point(83, 73)
        Me.TBDesignation.Name = "TBDesignation"
        Me.TBDesignation.Size = New System.Drawing.Size(169, 20)
        Me.TBDesignation.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Désignation :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBCode
        '
        Me.TBCode.Location = New System.Drawing.Point(83, 45)
        Me.TBCode.Name = "TBCode"
        Me.TBCode.Size = New System.Drawing.Size(169, 20)
        Me.TBCode.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(39, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHDiag)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 270)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(226, 53)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Diagonale de repérage"
        '
        'CHDiag
        '
        Me.CHDiag.AutoSize = True
        Me.CHDiag.Checked = True
        Me.CHDiag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHDiag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHDiag.Location = New System.Drawing.Point(23, 25)
        Me.CHDiag.Name = "CHDiag"
        Me.CHDiag.Size = New System.Drawing.Size(179, 17)
        Me.CHDiag.TabIndex = 0
        Me.CHDiag.Text = "Diagonale en sous-face de pièce"
        Me.CHDiag.UseVisualStyleBackColor = True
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
        'BD_Usine_Bois
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 370)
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
        Me.Name = "BD_Usine_Bois"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Poutre / Plaque bois"
        Me.GBSelec_pt.ResumeLayout(False)
        Me.GBSelec_pt.PerformLayout()
        Me.GBsection.ResumeLayout(False)
        Me.GBsection.PerformLayout()
        CType(Me.PBVisu_Section, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBLongueur.ResumeLayout(False)
        Me.GBLongueur.PerformLayout()
        Me.GBAttribut.ResumeLayout(False)
        Me.GBAttribut.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBSelec_pt As System.Windows.Forms.GroupBox
    Friend WithEvents BTSelec_pts As System.Windows.Forms.Button
    Friend WithEvents BTAnnuler As System.Windows.Forms.Button
    Friend WithEvents GBsection As System.Windows.Forms.GroupBox
    Friend WithEvents GBLongueur As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TBHauteur As System.Windows.Forms.TextBox
    Friend WithEvents PBVisu_Section As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TBLargeur As System.Windows.Forms.TextBox
    Friend WithEvents BTINV As System.Windows.Forms.Button
    Friend WithEvents BTSection As System.Windows.Forms.Button
    Friend WithEvents CHLg_Centree As System.Windows.Forms.CheckBox
    Friend WithEvents TBLg_recouvrement As System.Windows.Forms.TextBox
    Friend WithEvents GBAttribut As System.Windows.Forms.GroupBox
    Friend WithEvents TBDesignation As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TBCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TBType As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TBPoids As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CHAttributs As System.Windows.Forms.CheckBox
    Friend WithEvents CBAttribut As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CHDiag As System.Windows.Forms.CheckBox
    Friend WithEvents BTCreer As System.Windows.Forms.Button
    Friend WithEvents CHRecouvrement As System.Windows.Forms.CheckBox
    Friend WithEvents LAlert_Attribut As System.Windows.Forms.Label
    Friend WithEvents LDistance As System.Windows.Forms.Label
    Friend WithEvents CBLong As System.Windows.Forms.ComboBox
    Friend WithEvents LLongFinale As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
