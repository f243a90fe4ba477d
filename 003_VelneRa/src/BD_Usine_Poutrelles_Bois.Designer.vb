<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_Usine_Poutrelles_Bois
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
      Me.BTCreer = New System.Windows.Forms.Button()
      Me.BTAnnuler = New System.Windows.Forms.Button()
      Me.GBLongueur = New System.Windows.Forms.GroupBox()
      Me.Label1 = New System.Windows.Forms.Label()
      Me.Box_lg = New System.Windows.Forms.TextBox()
      Me.Check_lg = New System.Windows.Forms.CheckBox()
      Me.Check_lgpout_st = New System.Windows.Forms.CheckBox()
      Me.Label6 = New System.Windows.Forms.Label()
      Me.Label5 = New System.Windows.Forms.Label()
      Me.LLongFinale = New System.Windows.Forms.Label()
      Me.CBLong = New System.Windows.Forms.ComboBox()
      Me.TBLg_recouvrement = New System.Windows.Forms.TextBox()
      Me.CHLg_Centree = New System.Windows.Forms.CheckBox()
      Me.CHRecouvrement = New System.Windows.Forms.CheckBox()
      Me.Box_impression = New System.Windows.Forms.GroupBox()
      Me.Boutton_modifier_impression = New System.Windows.Forms.Button()
      Me.Bouton_impression_normale = New System.Windows.Forms.RadioButton()
      Me.Bouton_impression_couleur = New System.Windows.Forms.RadioButton()
      Me.Box_texte = New System.Windows.Forms.GroupBox()
      Me.Check_Texte_désignation = New System.Windows.Forms.CheckBox()
      Me.Bo_insertion = New System.Windows.Forms.GroupBox()
      Me.Boutton_insertion_legende = New System.Windows.Forms.Button()
      Me.Pic_poutrelleBois = New System.Windows.Forms.PictureBox()
      Me.Label_Nota = New System.Windows.Forms.Label()
      Me.GBSelec_pt.SuspendLayout()
      Me.GBLongueur.SuspendLayout()
      Me.Box_impression.SuspendLayout()
      Me.Box_texte.SuspendLayout()
      Me.Bo_insertion.SuspendLayout()
      CType(Me.Pic_poutrelleBois, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'GBSelec_pt
      '
      Me.GBSelec_pt.Controls.Add(Me.LDistance)
      Me.GBSelec_pt.Controls.Add(Me.BTSelec_pts)
      Me.GBSelec_pt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.GBSelec_pt.Location = New System.Drawing.Point(12, 12)
      Me.GBSelec_pt.Name = "GBSelec_pt"
      Me.GBSelec_pt.Size = New System.Drawing.Size(226, 95)
      Me.GBSelec_pt.TabIndex = 1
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
      'BTCreer
      '
      Me.BTCreer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.BTCreer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.BTCreer.Location = New System.Drawing.Point(12, 297)
      Me.BTCreer.Name = "BTCreer"
      Me.BTCreer.Size = New System.Drawing.Size(113, 29)
      Me.BTCreer.TabIndex = 7
      Me.BTCreer.Text = "Créer bloc"
      Me.BTCreer.UseVisualStyleBackColor = True
      '
      'BTAnnuler
      '
      Me.BTAnnuler.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.BTAnnuler.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.BTAnnuler.Location = New System.Drawing.Point(131, 297)
      Me.BTAnnuler.Name = "BTAnnuler"
      Me.BTAnnuler.Size = New System.Drawing.Size(104, 29)
      Me.BTAnnuler.TabIndex = 8
      Me.BTAnnuler.Text = "Annuler"
      Me.BTAnnuler.UseVisualStyleBackColor = True
      '
      'GBLongueur
      '
      Me.GBLongueur.Controls.Add(Me.Label1)
      Me.GBLongueur.Controls.Add(Me.Box_lg)
      Me.GBLongueur.Controls.Add(Me.Check_lg)
      Me.GBLongueur.Controls.Add(Me.Check_lgpout_st)
      Me.GBLongueur.Controls.Add(Me.Label6)
      Me.GBLongueur.Controls.Add(Me.Label5)
      Me.GBLongueur.Controls.Add(Me.LLongFinale)
      Me.GBLongueur.Controls.Add(Me.CBLong)
      Me.GBLongueur.Controls.Add(Me.TBLg_recouvrement)
      Me.GBLongueur.Controls.Add(Me.CHLg_Centree)
      Me.GBLongueur.Controls.Add(Me.CHRecouvrement)
      Me.GBLongueur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.GBLongueur.Location = New System.Drawing.Point(12, 113)
      Me.GBLongueur.Name = "GBLongueur"
      Me.GBLongueur.Size = New System.Drawing.Size(226, 157)
      Me.GBLongueur.TabIndex = 9
      Me.GBLongueur.TabStop = False
      Me.GBLongueur.Text = "Longueur / Points d'appuis"
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.Location = New System.Drawing.Point(205, 24)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(15, 13)
      Me.Label1.TabIndex = 19
      Me.Label1.Text = "m"
      '
      'Box_lg
      '
      Me.Box_lg.Location = New System.Drawing.Point(125, 72)
      Me.Box_lg.Name = "Box_lg"
      Me.Box_lg.Size = New System.Drawing.Size(78, 20)
      Me.Box_lg.TabIndex = 18
      Me.Box_lg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
      '
      'Check_lg
      '
      Me.Check_lg.AutoSize = True
      Me.Check_lg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.Check_lg.Location = New System.Drawing.Point(8, 74)
      Me.Check_lg.Name = "Check_lg"
      Me.Check_lg.Size = New System.Drawing.Size(115, 17)
      Me.Check_lg.TabIndex = 17
      Me.Check_lg.Text = "Longueur de base :"
      Me.Check_lg.UseVisualStyleBackColor = True
      '
      'Check_lgpout_st
      '
      Me.Check_lgpout_st.AutoSize = True
      Me.Check_lgpout_st.Checked = True
      Me.Check_lgpout_st.CheckState = System.Windows.Forms.CheckState.Checked
      Me.Check_lgpout_st.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.Check_lgpout_st.Location = New System.Drawing.Point(8, 23)
      Me.Check_lgpout_st.Name = "Check_lgpout_st"
      Me.Check_lgpout_st.Size = New System.Drawing.Size(117, 17)
      Me.Check_lgpout_st.TabIndex = 16
      Me.Check_lgpout_st.Text = "Poutrelle proposée :"
      Me.Check_lgpout_st.UseVisualStyleBackColor = True
      '
      'Label6
      '
      Me.Label6.AutoSize = True
      Me.Label6.Location = New System.Drawing.Point(204, 97)
      Me.Label6.Name = "Label6"
      Me.Label6.Size = New System.Drawing.Size(15, 13)
      Me.Label6.TabIndex = 14
      Me.Label6.Text = "m"
      '
      'Label5
      '
      Me.Label5.AutoSize = True
      Me.Label5.Location = New System.Drawing.Point(204, 73)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(15, 13)
      Me.Label5.TabIndex = 13
      Me.Label5.Text = "m"
      '
      'LLongFinale
      '
      Me.LLongFinale.AutoSize = True
      Me.LLongFinale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.LLongFinale.Location = New System.Drawing.Point(20, 131)
      Me.LLongFinale.Name = "LLongFinale"
      Me.LLongFinale.Size = New System.Drawing.Size(104, 13)
      Me.LLongFinale.TabIndex = 11
      Me.LLongFinale.Tag = ""
      Me.LLongFinale.Text = "Longueur totale :"
      '
      'CBLong
      '
      Me.CBLong.DisplayMember = "222"
      Me.CBLong.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.CBLong.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.CBLong.FormattingEnabled = True
      Me.CBLong.Items.AddRange(New Object() {"1.65", "2.50", "2.72", "2.90", "3.62", "3.90", "4.90"})
      Me.CBLong.Location = New System.Drawing.Point(136, 21)
      Me.CBLong.MaxDropDownItems = 20
      Me.CBLong.Name = "CBLong"
      Me.CBLong.Size = New System.Drawing.Size(67, 21)
      Me.CBLong.Sorted = True
      Me.CBLong.TabIndex = 0
      '
      'TBLg_recouvrement
      '
      Me.TBLg_recouvrement.Enabled = False
      Me.TBLg_recouvrement.Location = New System.Drawing.Point(157, 96)
      Me.TBLg_recouvrement.Name = "TBLg_recouvrement"
      Me.TBLg_recouvrement.Size = New System.Drawing.Size(45, 20)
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
      Me.CHLg_Centree.Location = New System.Drawing.Point(8, 47)
      Me.CHLg_Centree.Name = "CHLg_Centree"
      Me.CHLg_Centree.Size = New System.Drawing.Size(108, 17)
      Me.CHLg_Centree.TabIndex = 1
      Me.CHLg_Centree.Text = "Centrer sur appuis"
      Me.CHLg_Centree.UseVisualStyleBackColor = True
      '
      'CHRecouvrement
      '
      Me.CHRecouvrement.AutoSize = True
      Me.CHRecouvrement.Enabled = False
      Me.CHRecouvrement.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.CHRecouvrement.Location = New System.Drawing.Point(8, 98)
      Me.CHRecouvrement.Name = "CHRecouvrement"
      Me.CHRecouvrement.Size = New System.Drawing.Size(150, 17)
      Me.CHRecouvrement.TabIndex = 2
      Me.CHRecouvrement.Text = "Recouvrement sur appuis :"
      Me.CHRecouvrement.UseVisualStyleBackColor = True
      '
      'Box_impression
      '
      Me.Box_impression.Controls.Add(Me.Boutton_modifier_impression)
      Me.Box_impression.Controls.Add(Me.Bouton_impression_normale)
      Me.Box_impression.Controls.Add(Me.Bouton_impression_couleur)
      Me.Box_impression.Location = New System.Drawing.Point(244, 113)
      Me.Box_impression.Name = "Box_impression"
      Me.Box_impression.Size = New System.Drawing.Size(201, 94)
      Me.Box_impression.TabIndex = 13
      Me.Box_impression.TabStop = False
      Me.Box_impression.Text = "Impression"
      '
      'Boutton_modifier_impression
      '
      Me.Boutton_modifier_impression.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.Boutton_modifier_impression.Location = New System.Drawing.Point(10, 56)
      Me.Boutton_modifier_impression.Name = "Boutton_modifier_impression"
      Me.Boutton_modifier_impression.Size = New System.Drawing.Size(183, 28)
      Me.Boutton_modifier_impression.TabIndex = 2
      Me.Boutton_modifier_impression.Text = "Modifier TOUT dans le plan"
      Me.Boutton_modifier_impression.UseVisualStyleBackColor = True
      '
      'Bouton_impression_normale
      '
      Me.Bouton_impression_normale.AutoSize = True
      Me.Bouton_impression_normale.Checked = True
      Me.Bouton_impression_normale.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.Bouton_impression_normale.Location = New System.Drawing.Point(10, 24)
      Me.Bouton_impression_normale.Name = "Bouton_impression_normale"
      Me.Bouton_impression_normale.Size = New System.Drawing.Size(86, 17)
      Me.Bouton_impression_normale.TabIndex = 0
      Me.Bouton_impression_normale.TabStop = True
      Me.Bouton_impression_normale.Text = "Imp. Normale"
      Me.Bouton_impression_normale.UseVisualStyleBackColor = True
      '
      'Bouton_impression_couleur
      '
      Me.Bouton_impression_couleur.AutoSize = True
      Me.Bouton_impression_couleur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.Bouton_impression_couleur.Location = New System.Drawing.Point(109, 24)
      Me.Bouton_impression_couleur.Name = "Bouton_impression_couleur"
      Me.Bouton_impression_couleur.Size = New System.Drawing.Size(83, 17)
      Me.Bouton_impression_couleur.TabIndex = 1
      Me.Bouton_impression_couleur.Text = "Imp. Couleur"
      Me.Bouton_impression_couleur.UseVisualStyleBackColor = True
      '
      'Box_texte
      '
      Me.Box_texte.Controls.Add(Me.Check_Texte_désignation)
      Me.Box_texte.Location = New System.Drawing.Point(244, 276)
      Me.Box_texte.Name = "Box_texte"
      Me.Box_texte.Size = New System.Drawing.Size(201, 50)
      Me.Box_texte.TabIndex = 14
      Me.Box_texte.TabStop = False
      Me.Box_texte.Text = "Texte"
      '
      'Check_Texte_désignation
      '
      Me.Check_Texte_désignation.AutoSize = True
      Me.Check_Texte_désignation.Checked = True
      Me.Check_Texte_désignation.CheckState = System.Windows.Forms.CheckState.Checked
      Me.Check_Texte_désignation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.Check_Texte_désignation.Location = New System.Drawing.Point(19, 19)
      Me.Check_Texte_désignation.Name = "Check_Texte_désignation"
      Me.Check_Texte_désignation.Size = New System.Drawing.Size(137, 17)
      Me.Check_Texte_désignation.TabIndex = 0
      Me.Check_Texte_désignation.Text = "Désignation de poutrelle"
      Me.Check_Texte_désignation.UseVisualStyleBackColor = True
      '
      'Bo_insertion
      '
      Me.Bo_insertion.Controls.Add(Me.Boutton_insertion_legende)
      Me.Bo_insertion.Location = New System.Drawing.Point(244, 212)
      Me.Bo_insertion.Name = "Bo_insertion"
      Me.Bo_insertion.Size = New System.Drawing.Size(201, 58)
      Me.Bo_insertion.TabIndex = 15
      Me.Bo_insertion.TabStop = False
      Me.Bo_insertion.Text = "Insertion"
      '
      'Boutton_insertion_legende
      '
      Me.Boutton_insertion_legende.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.Boutton_insertion_legende.Location = New System.Drawing.Point(10, 19)
      Me.Boutton_insertion_legende.Name = "Boutton_insertion_legende"
      Me.Boutton_insertion_legende.Size = New System.Drawing.Size(183, 28)
      Me.Boutton_insertion_legende.TabIndex = 0
      Me.Boutton_insertion_legende.Text = "Légende Couleurs"
      Me.Boutton_insertion_legende.UseVisualStyleBackColor = True
      '
      'Pic_poutrelleBois
      '
      Me.Pic_poutrelleBois.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.Pic_poutrelleBois.ErrorImage = Nothing
      Me.Pic_poutrelleBois.InitialImage = Nothing
      Me.Pic_poutrelleBois.Location = New System.Drawing.Point(281, 12)
      Me.Pic_poutrelleBois.Name = "Pic_poutrelleBois"
      Me.Pic_poutrelleBois.Size = New System.Drawing.Size(136, 95)
      Me.Pic_poutrelleBois.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
      Me.Pic_poutrelleBois.TabIndex = 16
      Me.Pic_poutrelleBois.TabStop = False
      '
      'Label_Nota
      '
      Me.Label_Nota.AutoSize = True
      Me.Label_Nota.BackColor = System.Drawing.Color.Transparent
      Me.Label_Nota.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label_Nota.ForeColor = System.Drawing.Color.Blue
      Me.Label_Nota.Location = New System.Drawing.Point(15, 276)
      Me.Label_Nota.Name = "Label_Nota"
      Me.Label_Nota.Size = New System.Drawing.Size(29, 16)
      Me.Label_Nota.TabIndex = 19
      Me.Label_Nota.Text = "Info"
      '
      'BD_Usine_Poutrelles_Bois
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.ClientSize = New System.Drawing.Size(452, 335)
      Me.Controls.Add(Me.Label_Nota)
      Me.Controls.Add(Me.Pic_poutrelleBois)
      Me.Controls.Add(Me.Bo_insertion)
      Me.Controls.Add(Me.Box_texte)
      Me.Controls.Add(Me.Box_impression)
      Me.Controls.Add(Me.GBLongueur)
      Me.Controls.Add(Me.BTCreer)
      Me.Controls.Add(Me.BTAnnuler)
      Me.Controls.Add(Me.GBSelec_pt)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "BD_Usine_Poutrelles_Bois"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Poutrelles Bois type PM20"
      Me.GBSelec_pt.ResumeLayout(False)
      Me.GBSelec_pt.PerformLayout()
      Me.GBLongueur.ResumeLayout(False)
      Me.GBLongueur.PerformLayout()
      Me.Box_impression.ResumeLayout(False)
      Me.Box_impression.PerformLayout()
      Me.Box_texte.ResumeLayout(False)
      Me.Box_texte.PerformLayout()
      Me.Bo_insertion.ResumeLayout(False)
      CType(Me.Pic_poutrelleBois, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents GBSelec_pt As System.Windows.Forms.GroupBox
   Friend WithEvents LDistance As System.Windows.Forms.Label
   Friend WithEvents BTSelec_pts As System.Windows.Forms.Button
   Friend WithEvents BTCreer As System.Windows.Forms.Button
   Friend WithEvents BTAnnuler As System.Windows.Forms.Button
   Friend WithEvents GBLongueur As System.Windows.Forms.GroupBox
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents LLongFinale As System.Windows.Forms.Label
   Friend WithEvents TBLg_recouvrement As System.Windows.Forms.TextBox
   Friend WithEvents CHLg_Centree As System.Windows.Forms.CheckBox
   Friend WithEvents CHRecouvrement As System.Windows.Forms.CheckBox
   Friend WithEvents Box_impression As System.Windows.Forms.GroupBox
   Friend WithEvents Bouton_impression_normale As System.Windows.Forms.RadioButton
   Friend WithEvents Boutton_modifier_impression As System.Windows.Forms.Button
   Friend WithEvents Bouton_impression_couleur As System.Windows.Forms.RadioButton
   Friend WithEvents Box_texte As System.Windows.Forms.GroupBox
   Friend WithEvents Check_Texte_désignation As System.Windows.Forms.CheckBox
   Friend WithEvents Bo_insertion As System.Windows.Forms.GroupBox
   Friend WithEvents Boutton_insertion_legende As System.Windows.Forms.Button
   Friend WithEvents Pic_poutrelleBois As System.Windows.Forms.PictureBox
   Friend WithEvents Check_lgpout_st As System.Windows.Forms.CheckBox
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents Box_lg As System.Windows.Forms.TextBox
   Friend WithEvents Check_lg As System.Windows.Forms.CheckBox
   Friend WithEvents CBLong As System.Windows.Forms.ComboBox
   Friend WithEvents Label_Nota As System.Windows.Forms.Label
End Class
