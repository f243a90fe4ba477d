<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_CrabEscal_Cht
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
    Me.OK_Button = New System.Windows.Forms.Button
    Me.Cancel_Button = New System.Windows.Forms.Button
    Me.TB_HtEsc = New System.Windows.Forms.TextBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.RB_HtMaxi = New System.Windows.Forms.RadioButton
    Me.RB_Htmini = New System.Windows.Forms.RadioButton
    Me.Label2 = New System.Windows.Forms.Label
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.RB_Larg100 = New System.Windows.Forms.RadioButton
    Me.RB_Larg070 = New System.Windows.Forms.RadioButton
    Me.GroupBox3 = New System.Windows.Forms.GroupBox
    Me.RB_10poteaux = New System.Windows.Forms.RadioButton
    Me.RB_8Poteaux = New System.Windows.Forms.RadioButton
    Me.GroupBox4 = New System.Windows.Forms.GroupBox
    Me.PtI_4 = New System.Windows.Forms.RadioButton
    Me.PtI_3 = New System.Windows.Forms.RadioButton
    Me.PtI_2 = New System.Windows.Forms.RadioButton
    Me.PtI_1 = New System.Windows.Forms.RadioButton
    Me.Pic_Esc = New System.Windows.Forms.PictureBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label_Nota = New System.Windows.Forms.Label
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    Me.GroupBox4.SuspendLayout()
    CType(Me.Pic_Esc, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'OK_Button
    '
    Me.OK_Button.Enabled = False
    Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OK_Button.Location = New System.Drawing.Point(278, 475)
    Me.OK_Button.Name = "OK_Button"
    Me.OK_Button.Size = New System.Drawing.Size(111, 37)
    Me.OK_Button.TabIndex = 0
    Me.OK_Button.Text = "Insérer"
    '
    'Cancel_Button
    '
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Cancel_Button.Location = New System.Drawing.Point(195, 475)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New System.Drawing.Size(77, 37)
    Me.Cancel_Button.TabIndex = 1
    Me.Cancel_Button.Text = "Annuler"
    '
    'TB_HtEsc
    '
    Me.TB_HtEsc.Location = New System.Drawing.Point(153, 13)
    Me.TB_HtEsc.Name = "TB_HtEsc"
    Me.TB_HtEsc.Size = New System.Drawing.Size(51, 20)
    Me.TB_HtEsc.TabIndex = 1
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(6, 16)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(138, 13)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "Hauteur dernier palier :"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.RB_HtMaxi)
    Me.GroupBox1.Controls.Add(Me.RB_Htmini)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.TB_HtEsc)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(220, 94)
    Me.GroupBox1.TabIndex = 3
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Hauteur"
    '
    'RB_HtMaxi
    '
    Me.RB_HtMaxi.AutoSize = True
    Me.RB_HtMaxi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RB_HtMaxi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RB_HtMaxi.Location = New System.Drawing.Point(121, 68)
    Me.RB_HtMaxi.Name = "RB_HtMaxi"
    Me.RB_HtMaxi.Size = New System.Drawing.Size(50, 17)
    Me.RB_HtMaxi.TabIndex = 5
    Me.RB_HtMaxi.Text = "Maxi"
    Me.RB_HtMaxi.UseVisualStyleBackColor = True
    Me.RB_HtMaxi.Visible = False
    '
    'RB_Htmini
    '
    Me.RB_Htmini.AutoSize = True
    Me.RB_Htmini.Checked = True
    Me.RB_Htmini.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RB_Htmini.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RB_Htmini.Location = New System.Drawing.Point(121, 45)
    Me.RB_Htmini.Name = "RB_Htmini"
    Me.RB_Htmini.Size = New System.Drawing.Size(46, 17)
    Me.RB_Htmini.TabIndex = 4
    Me.RB_Htmini.TabStop = True
    Me.RB_Htmini.Text = "mini"
    Me.RB_Htmini.UseVisualStyleBackColor = True
    Me.RB_Htmini.Visible = False
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(29, 47)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(85, 13)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Choix proposés :"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.RB_Larg100)
    Me.GroupBox2.Controls.Add(Me.RB_Larg070)
    Me.GroupBox2.Location = New System.Drawing.Point(238, 12)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(80, 93)
    Me.GroupBox2.TabIndex = 4
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Largeur"
    '
    'RB_Larg100
    '
    Me.RB_Larg100.AutoSize = True
    Me.RB_Larg100.Checked = True
    Me.RB_Larg100.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RB_Larg100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RB_Larg100.Location = New System.Drawing.Point(10, 57)
    Me.RB_Larg100.Name = "RB_Larg100"
    Me.RB_Larg100.Size = New System.Drawing.Size(66, 17)
    Me.RB_Larg100.TabIndex = 1
    Me.RB_Larg100.TabStop = True
    Me.RB_Larg100.Text = "1.00 m."
    Me.ToolTip1.SetToolTip(Me.RB_Larg100, """Largeur 100 = Escalier Chantier"+Global.Microsoft.VisualBasic.ChrW(13)+Global.Microsoft.VisualBasic.ChrW(10)+"NF P 93-522 - Mai 2002")
    Me.RB_Larg100.UseVisualStyleBackColor = True
    '
    'RB_Larg070
    '
    Me.RB_Larg070.AutoSize = True
    Me.RB_Larg070.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RB_Larg070.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RB_Larg070.Location = New System.Drawing.Point(10, 25)
    Me.RB_Larg070.Name = "RB_Larg070"
    Me.RB_Larg070.Size = New System.Drawing.Size(66, 17)
    Me.RB_Larg070.TabIndex = 0
    Me.RB_Larg070.Text = "0.70 m."
    Me.ToolTip1.SetToolTip(Me.RB_Larg070, "Largeur 070 = Tours d'accès Chantier"+Global.Microsoft.VisualBasic.ChrW(13)+Global.Microsoft.VisualBasic.ChrW(10)+"NF P 93-521 - Mai 2002")
    Me.RB_Larg070.UseVisualStyleBackColor = True
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.RB_10poteaux)
    Me.GroupBox3.Controls.Add(Me.RB_8Poteaux)
    Me.GroupBox3.Location = New System.Drawing.Point(324, 13)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(66, 93)
    Me.GroupBox3.TabIndex = 5
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Nb. Pot."
    '
    'RB_10poteaux
    '
    Me.RB_10poteaux.AutoSize = True
    Me.RB_10poteaux.Checked = True
    Me.RB_10poteaux.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RB_10poteaux.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RB_10poteaux.Location = New System.Drawing.Point(13, 56)
    Me.RB_10poteaux.Name = "RB_10poteaux"
    Me.RB_10poteaux.Size = New System.Drawing.Size(38, 17)
    Me.RB_10poteaux.TabIndex = 1
    Me.RB_10poteaux.TabStop = True
    Me.RB_10poteaux.Text = "10"
    Me.RB_10poteaux.UseVisualStyleBackColor = True
    '
    'RB_8Poteaux
    '
    Me.RB_8Poteaux.AutoSize = True
    Me.RB_8Poteaux.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.RB_8Poteaux.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RB_8Poteaux.Location = New System.Drawing.Point(13, 24)
    Me.RB_8Poteaux.Name = "RB_8Poteaux"
    Me.RB_8Poteaux.Size = New System.Drawing.Size(30, 17)
    Me.RB_8Poteaux.TabIndex = 0
    Me.RB_8Poteaux.Text = "8"
    Me.RB_8Poteaux.UseVisualStyleBackColor = True
    '
    'GroupBox4
    '
    Me.GroupBox4.Controls.Add(Me.PtI_4)
    Me.GroupBox4.Controls.Add(Me.PtI_3)
    Me.GroupBox4.Controls.Add(Me.PtI_2)
    Me.GroupBox4.Controls.Add(Me.PtI_1)
    Me.GroupBox4.Controls.Add(Me.Pic_Esc)
    Me.GroupBox4.Controls.Add(Me.Label3)
    Me.GroupBox4.Location = New System.Drawing.Point(13, 112)
    Me.GroupBox4.Name = "GroupBox4"
    Me.GroupBox4.Size = New System.Drawing.Size(377, 357)
    Me.GroupBox4.TabIndex = 6
    Me.GroupBox4.TabStop = False
    Me.GroupBox4.Text = "Point d'Insertion / Rotation :"
    '
    'PtI_4
    '
    Me.PtI_4.AutoSize = True
    Me.PtI_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.PtI_4.Location = New System.Drawing.Point(20, 20)
    Me.PtI_4.Name = "PtI_4"
    Me.PtI_4.Size = New System.Drawing.Size(13, 12)
    Me.PtI_4.TabIndex = 4
    Me.PtI_4.UseVisualStyleBackColor = True
    '
    'PtI_3
    '
    Me.PtI_3.AutoSize = True
    Me.PtI_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.PtI_3.Location = New System.Drawing.Point(340, 20)
    Me.PtI_3.Name = "PtI_3"
    Me.PtI_3.Size = New System.Drawing.Size(13, 12)
    Me.PtI_3.TabIndex = 3
    Me.PtI_3.UseVisualStyleBackColor = True
    '
    'PtI_2
    '
    Me.PtI_2.AutoSize = True
    Me.PtI_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.PtI_2.Location = New System.Drawing.Point(340, 340)
    Me.PtI_2.Name = "PtI_2"
    Me.PtI_2.Size = New System.Drawing.Size(13, 12)
    Me.PtI_2.TabIndex = 2
    Me.PtI_2.UseVisualStyleBackColor = True
    '
    'PtI_1
    '
    Me.PtI_1.AutoSize = True
    Me.PtI_1.Checked = True
    Me.PtI_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.PtI_1.Location = New System.Drawing.Point(20, 340)
    Me.PtI_1.Name = "PtI_1"
    Me.PtI_1.Size = New System.Drawing.Size(13, 12)
    Me.PtI_1.TabIndex = 1
    Me.PtI_1.TabStop = True
    Me.PtI_1.UseVisualStyleBackColor = True
    '
    'Pic_Esc
    '
    Me.Pic_Esc.ErrorImage = Nothing
    Me.Pic_Esc.InitialImage = Nothing
    Me.Pic_Esc.Location = New System.Drawing.Point(38, 35)
    Me.Pic_Esc.Name = "Pic_Esc"
    Me.Pic_Esc.Size = New System.Drawing.Size(300, 300)
    Me.Pic_Esc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.Pic_Esc.TabIndex = 0
    Me.Pic_Esc.TabStop = False
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.Color.Green
    Me.Label3.Location = New System.Drawing.Point(89, 337)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(193, 13)
    Me.Label3.TabIndex = 5
    Me.Label3.Text = "Rotation 90° : Cliquer sur l'image"
    '
    'Label_Nota
    '
    Me.Label_Nota.AutoSize = True
    Me.Label_Nota.BackColor = System.Drawing.Color.Transparent
    Me.Label_Nota.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label_Nota.ForeColor = System.Drawing.Color.Blue
    Me.Label_Nota.Location = New System.Drawing.Point(30, 485)
    Me.Label_Nota.Name = "Label_Nota"
    Me.Label_Nota.Size = New System.Drawing.Size(37, 16)
    Me.Label_Nota.TabIndex = 7
    Me.Label_Nota.Text = "Nota"
    Me.ToolTip1.SetToolTip(Me.Label_Nota, "- Sortie haute et basse à définir"+Global.Microsoft.VisualBasic.ChrW(13)+Global.Microsoft.VisualBasic.ChrW(10)+"- Amarrages à déterminer"+Global.Microsoft.VisualBasic.ChrW(13)+Global.Microsoft.VisualBasic.ChrW(10)+"- Stabilité g"& _
            "énérale à vérifier"" "+Global.Microsoft.VisualBasic.ChrW(13)+Global.Microsoft.VisualBasic.ChrW(10)+"        (Efforts : Poids Propre, Exploitation, Vent, Neige)"+Global.Microsoft.VisualBasic.ChrW(13)+Global.Microsoft.VisualBasic.ChrW(10)+"- Goupilles/Boul"& _
            "ons à rajouter si besoin.")
    Me.ToolTip1.AutomaticDelay = 0
    Me.ToolTip1.AutoPopDelay = 0
    Me.ToolTip1.InitialDelay = 0
    Me.ToolTip1.ReshowDelay = 0
    Me.ToolTip1.ShowAlways = True
    '
    'BD_CrabEscal_Cht
    '
    Me.AcceptButton = Me.OK_Button
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.CancelButton = Me.Cancel_Button
    Me.ClientSize = New System.Drawing.Size(401, 521)
    Me.Controls.Add(Me.Cancel_Button)
    Me.Controls.Add(Me.OK_Button)
    Me.Controls.Add(Me.Label_Nota)
    Me.Controls.Add(Me.GroupBox4)
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "BD_CrabEscal_Cht"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "CRABESCAL CHANTIER ACIER"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    Me.GroupBox4.ResumeLayout(False)
    Me.GroupBox4.PerformLayout()
    CType(Me.Pic_Esc, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents OK_Button As System.Windows.Forms.Button
  Friend WithEvents Cancel_Button As System.Windows.Forms.Button
  Friend WithEvents TB_HtEsc As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents RB_HtMaxi As System.Windows.Forms.RadioButton
  Friend WithEvents RB_Htmini As System.Windows.Forms.RadioButton
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents RB_Larg100 As System.Windows.Forms.RadioButton
  Friend WithEvents RB_Larg070 As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents RB_10poteaux As System.Windows.Forms.RadioButton
  Friend WithEvents RB_8Poteaux As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
  Friend WithEvents Pic_Esc As System.Windows.Forms.PictureBox
  Friend WithEvents PtI_4 As System.Windows.Forms.RadioButton
  Friend WithEvents PtI_3 As System.Windows.Forms.RadioButton
  Friend WithEvents PtI_2 As System.Windows.Forms.RadioButton
  Friend WithEvents PtI_1 As System.Windows.Forms.RadioButton
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label_Nota As System.Windows.Forms.Label
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
