<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_Sections_Bois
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
		Me.Bouton_Annuler = New System.Windows.Forms.Button()
		Me.titre_section = New System.Windows.Forms.Label()
		Me.Box_Mad = New System.Windows.Forms.GroupBox()
		Me.Sec_Mad_8x22 = New System.Windows.Forms.Button()
		Me.Sec_Mad_7x21 = New System.Windows.Forms.Button()
		Me.Box_Bast = New System.Windows.Forms.GroupBox()
		Me.Sec_Bast_6x16 = New System.Windows.Forms.Button()
		Me.Box_planche = New System.Windows.Forms.GroupBox()
		Me.Sect_planch_225x4 = New System.Windows.Forms.Button()
		Me.Box_Liteaux = New System.Windows.Forms.GroupBox()
		Me.Sect_lit_5x5 = New System.Windows.Forms.Button()
		Me.Sect_lit_45x45 = New System.Windows.Forms.Button()
		Me.Sect_lit_4x4 = New System.Windows.Forms.Button()
		Me.Box_CTBX = New System.Windows.Forms.GroupBox()
		Me.Sect_CP_120x5 = New System.Windows.Forms.Button()
		Me.Sect_CP_120x8 = New System.Windows.Forms.Button()
		Me.Sect_CP_120x18 = New System.Windows.Forms.Button()
		Me.Sect_CP_100x5 = New System.Windows.Forms.Button()
		Me.Sect_CP_100x8 = New System.Windows.Forms.Button()
		Me.Sect_CP_100x18 = New System.Windows.Forms.Button()
		Me.Box_Mad.SuspendLayout()
		Me.Box_Bast.SuspendLayout()
		Me.Box_planche.SuspendLayout()
		Me.Box_Liteaux.SuspendLayout()
		Me.Box_CTBX.SuspendLayout()
		Me.SuspendLayout()
		'
		'Bouton_Annuler
		'
		Me.Bouton_Annuler.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Bouton_Annuler.Location = New System.Drawing.Point(88, 364)
		Me.Bouton_Annuler.Name = "Bouton_Annuler"
		Me.Bouton_Annuler.Size = New System.Drawing.Size(115, 30)
		Me.Bouton_Annuler.TabIndex = 0
		Me.Bouton_Annuler.Text = "Fermer"
		Me.Bouton_Annuler.UseVisualStyleBackColor = true
		'
		'titre_section
		'
		Me.titre_section.AutoSize = true
		Me.titre_section.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.titre_section.Location = New System.Drawing.Point(69, 9)
		Me.titre_section.Name = "titre_section"
		Me.titre_section.Size = New System.Drawing.Size(155, 16)
		Me.titre_section.TabIndex = 1
		Me.titre_section.Text = "Largeur x Hauteur (cm)"
		'
		'Box_Mad
		'
		Me.Box_Mad.Controls.Add(Me.Sec_Mad_8x22)
		Me.Box_Mad.Controls.Add(Me.Sec_Mad_7x21)
		Me.Box_Mad.Location = New System.Drawing.Point(11, 29)
		Me.Box_Mad.Name = "Box_Mad"
		Me.Box_Mad.Size = New System.Drawing.Size(268, 56)
		Me.Box_Mad.TabIndex = 2
		Me.Box_Mad.TabStop = false
		Me.Box_Mad.Text = "Madriers"
		'
		'Sec_Mad_8x22
		'
		Me.Sec_Mad_8x22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sec_Mad_8x22.Location = New System.Drawing.Point(97, 18)
		Me.Sec_Mad_8x22.Name = "Sec_Mad_8x22"
		Me.Sec_Mad_8x22.Size = New System.Drawing.Size(74, 26)
		Me.Sec_Mad_8x22.TabIndex = 1
		Me.Sec_Mad_8x22.Text = "8 x 22"
		Me.Sec_Mad_8x22.UseVisualStyleBackColor = true
		'
		'Sec_Mad_7x21
		'
		Me.Sec_Mad_7x21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sec_Mad_7x21.Location = New System.Drawing.Point(17, 18)
		Me.Sec_Mad_7x21.Name = "Sec_Mad_7x21"
		Me.Sec_Mad_7x21.Size = New System.Drawing.Size(74, 26)
		Me.Sec_Mad_7x21.TabIndex = 0
		Me.Sec_Mad_7x21.Text = "7 x 21"
		Me.Sec_Mad_7x21.UseVisualStyleBackColor = true
		'
		'Box_Bast
		'
		Me.Box_Bast.Controls.Add(Me.Sec_Bast_6x16)
		Me.Box_Bast.Location = New System.Drawing.Point(12, 91)
		Me.Box_Bast.Name = "Box_Bast"
		Me.Box_Bast.Size = New System.Drawing.Size(268, 56)
		Me.Box_Bast.TabIndex = 3
		Me.Box_Bast.TabStop = false
		Me.Box_Bast.Text = "Bastaing"
		'
		'Sec_Bast_6x16
		'
		Me.Sec_Bast_6x16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sec_Bast_6x16.Location = New System.Drawing.Point(17, 18)
		Me.Sec_Bast_6x16.Name = "Sec_Bast_6x16"
		Me.Sec_Bast_6x16.Size = New System.Drawing.Size(74, 26)
		Me.Sec_Bast_6x16.TabIndex = 0
		Me.Sec_Bast_6x16.Text = "6 x 16"
		Me.Sec_Bast_6x16.UseVisualStyleBackColor = true
		'
		'Box_planche
		'
		Me.Box_planche.Controls.Add(Me.Sect_planch_225x4)
		Me.Box_planche.Location = New System.Drawing.Point(12, 153)
		Me.Box_planche.Name = "Box_planche"
		Me.Box_planche.Size = New System.Drawing.Size(268, 56)
		Me.Box_planche.TabIndex = 4
		Me.Box_planche.TabStop = false
		Me.Box_planche.Text = "Planche"
		'
		'Sect_planch_225x4
		'
		Me.Sect_planch_225x4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_planch_225x4.Location = New System.Drawing.Point(17, 18)
		Me.Sect_planch_225x4.Name = "Sect_planch_225x4"
		Me.Sect_planch_225x4.Size = New System.Drawing.Size(74, 26)
		Me.Sect_planch_225x4.TabIndex = 0
		Me.Sect_planch_225x4.Text = "22.5 x 4"
		Me.Sect_planch_225x4.UseVisualStyleBackColor = true
		'
		'Box_Liteaux
		'
		Me.Box_Liteaux.Controls.Add(Me.Sect_lit_5x5)
		Me.Box_Liteaux.Controls.Add(Me.Sect_lit_45x45)
		Me.Box_Liteaux.Controls.Add(Me.Sect_lit_4x4)
		Me.Box_Liteaux.Location = New System.Drawing.Point(12, 215)
		Me.Box_Liteaux.Name = "Box_Liteaux"
		Me.Box_Liteaux.Size = New System.Drawing.Size(268, 56)
		Me.Box_Liteaux.TabIndex = 5
		Me.Box_Liteaux.TabStop = false
		Me.Box_Liteaux.Text = "Liteaux"
		'
		'Sect_lit_5x5
		'
		Me.Sect_lit_5x5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_lit_5x5.Location = New System.Drawing.Point(177, 19)
		Me.Sect_lit_5x5.Name = "Sect_lit_5x5"
		Me.Sect_lit_5x5.Size = New System.Drawing.Size(74, 26)
		Me.Sect_lit_5x5.TabIndex = 2
		Me.Sect_lit_5x5.Text = "5 x 5"
		Me.Sect_lit_5x5.UseVisualStyleBackColor = true
		'
		'Sect_lit_45x45
		'
		Me.Sect_lit_45x45.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_lit_45x45.Location = New System.Drawing.Point(97, 18)
		Me.Sect_lit_45x45.Name = "Sect_lit_45x45"
		Me.Sect_lit_45x45.Size = New System.Drawing.Size(74, 26)
		Me.Sect_lit_45x45.TabIndex = 1
		Me.Sect_lit_45x45.Text = "4.5 x 4.5"
		Me.Sect_lit_45x45.UseVisualStyleBackColor = true
		'
		'Sect_lit_4x4
		'
		Me.Sect_lit_4x4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_lit_4x4.Location = New System.Drawing.Point(17, 18)
		Me.Sect_lit_4x4.Name = "Sect_lit_4x4"
		Me.Sect_lit_4x4.Size = New System.Drawing.Size(74, 26)
		Me.Sect_lit_4x4.TabIndex = 0
		Me.Sect_lit_4x4.Text = "4 x 4"
		Me.Sect_lit_4x4.UseVisualStyleBackColor = true
		'
		'Box_CTBX
		'
		Me.Box_CTBX.Controls.Add(Me.Sect_CP_120x5)
		Me.Box_CTBX.Controls.Add(Me.Sect_CP_120x8)
		Me.Box_CTBX.Controls.Add(Me.Sect_CP_120x18)
		Me.Box_CTBX.Controls.Add(Me.Sect_CP_100x5)
		Me.Box_CTBX.Controls.Add(Me.Sect_CP_100x8)
		Me.Box_CTBX.Controls.Add(Me.Sect_CP_100x18)
		Me.Box_CTBX.Location = New System.Drawing.Point(12, 277)
		Me.Box_CTBX.Name = "Box_CTBX"
		Me.Box_CTBX.Size = New System.Drawing.Size(268, 81)
		Me.Box_CTBX.TabIndex = 6
		Me.Box_CTBX.TabStop = false
		Me.Box_CTBX.Text = "CTBX"
		'
		'Sect_CP_120x5
		'
		Me.Sect_CP_120x5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_CP_120x5.Location = New System.Drawing.Point(177, 48)
		Me.Sect_CP_120x5.Name = "Sect_CP_120x5"
		Me.Sect_CP_120x5.Size = New System.Drawing.Size(74, 26)
		Me.Sect_CP_120x5.TabIndex = 5
		Me.Sect_CP_120x5.Text = "122 x 0.5ep"
		Me.Sect_CP_120x5.UseVisualStyleBackColor = true
		'
		'Sect_CP_120x8
		'
		Me.Sect_CP_120x8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_CP_120x8.Location = New System.Drawing.Point(97, 47)
		Me.Sect_CP_120x8.Name = "Sect_CP_120x8"
		Me.Sect_CP_120x8.Size = New System.Drawing.Size(74, 26)
		Me.Sect_CP_120x8.TabIndex = 4
		Me.Sect_CP_120x8.Text = "122 x 0.8ep"
		Me.Sect_CP_120x8.UseVisualStyleBackColor = true
		'
		'Sect_CP_120x18
		'
		Me.Sect_CP_120x18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_CP_120x18.Location = New System.Drawing.Point(17, 47)
		Me.Sect_CP_120x18.Name = "Sect_CP_120x18"
		Me.Sect_CP_120x18.Size = New System.Drawing.Size(74, 26)
		Me.Sect_CP_120x18.TabIndex = 3
		Me.Sect_CP_120x18.Text = "122 x 1.8ep"
		Me.Sect_CP_120x18.UseVisualStyleBackColor = true
		'
		'Sect_CP_100x5
		'
		Me.Sect_CP_100x5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_CP_100x5.Location = New System.Drawing.Point(177, 19)
		Me.Sect_CP_100x5.Name = "Sect_CP_100x5"
		Me.Sect_CP_100x5.Size = New System.Drawing.Size(74, 26)
		Me.Sect_CP_100x5.TabIndex = 2
		Me.Sect_CP_100x5.Text = "100 x 0.5ep"
		Me.Sect_CP_100x5.UseVisualStyleBackColor = true
		'
		'Sect_CP_100x8
		'
		Me.Sect_CP_100x8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_CP_100x8.Location = New System.Drawing.Point(97, 18)
		Me.Sect_CP_100x8.Name = "Sect_CP_100x8"
		Me.Sect_CP_100x8.Size = New System.Drawing.Size(74, 26)
		Me.Sect_CP_100x8.TabIndex = 1
		Me.Sect_CP_100x8.Text = "100 x 0.8ep"
		Me.Sect_CP_100x8.UseVisualStyleBackColor = true
		'
		'Sect_CP_100x18
		'
		Me.Sect_CP_100x18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Sect_CP_100x18.Location = New System.Drawing.Point(17, 18)
		Me.Sect_CP_100x18.Name = "Sect_CP_100x18"
		Me.Sect_CP_100x18.Size = New System.Drawing.Size(74, 26)
		Me.Sect_CP_100x18.TabIndex = 0
		Me.Sect_CP_100x18.Text = "100 x 1.8ep"
		Me.Sect_CP_100x18.UseVisualStyleBackColor = true
		'
		'BD_Sections_Bois
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(292, 402)
		Me.Controls.Add(Me.Box_CTBX)
		Me.Controls.Add(Me.Box_Liteaux)
		Me.Controls.Add(Me.Box_planche)
		Me.Controls.Add(Me.Box_Bast)
		Me.Controls.Add(Me.Box_Mad)
		Me.Controls.Add(Me.titre_section)
		Me.Controls.Add(Me.Bouton_Annuler)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "BD_Sections_Bois"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Sections Bois"
		Me.Box_Mad.ResumeLayout(false)
		Me.Box_Bast.ResumeLayout(false)
		Me.Box_planche.ResumeLayout(false)
		Me.Box_Liteaux.ResumeLayout(false)
		Me.Box_CTBX.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout

End Sub
    Friend WithEvents Bouton_Annuler As System.Windows.Forms.Button
    Friend WithEvents titre_section As System.Windows.Forms.Label
    Friend WithEvents Box_Mad As System.Windows.Forms.GroupBox
    Friend WithEvents Sec_Mad_8x22 As System.Windows.Forms.Button
    Friend WithEvents Sec_Mad_7x21 As System.Windows.Forms.Button
    Friend WithEvents Box_Bast As System.Windows.Forms.GroupBox
    Friend WithEvents Sec_Bast_6x16 As System.Windows.Forms.Button
    Friend WithEvents Box_planche As System.Windows.Forms.GroupBox
    Friend WithEvents Sect_planch_225x4 As System.Windows.Forms.Button
    Friend WithEvents Box_Liteaux As System.Windows.Forms.GroupBox
    Friend WithEvents Sect_lit_5x5 As System.Windows.Forms.Button
    Friend WithEvents Sect_lit_45x45 As System.Windows.Forms.Button
    Friend WithEvents Sect_lit_4x4 As System.Windows.Forms.Button
    Friend WithEvents Box_CTBX As System.Windows.Forms.GroupBox
    Friend WithEvents Sect_CP_100x5 As System.Windows.Forms.Button
    Friend WithEvents Sect_CP_100x8 As System.Windows.Forms.Button
    Friend WithEvents Sect_CP_100x18 As System.Windows.Forms.Button
	Friend WithEvents Sect_CP_120x5 As System.Windows.Forms.Button
	Friend WithEvents Sect_CP_120x8 As System.Windows.Forms.Button
	Friend WithEvents Sect_CP_120x18 As System.Windows.Forms.Button
End Class
