<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_CrabEscal_Alu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CB_Hauteur = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_DF = New System.Windows.Forms.RadioButton()
        Me.RB_Base = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PtI_4 = New System.Windows.Forms.RadioButton()
        Me.PtI_2 = New System.Windows.Forms.RadioButton()
        Me.PtI_3 = New System.Windows.Forms.RadioButton()
        Me.PtI_1 = New System.Windows.Forms.RadioButton()
        Me.Pic_Escalu = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Nota = New System.Windows.Forms.Label()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Pic_Escalu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Choix hauteur dernier palier :"
        '
        'CB_Hauteur
        '
        Me.CB_Hauteur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_Hauteur.FormattingEnabled = True
        Me.CB_Hauteur.Items.AddRange(New Object() {"2", "4", "6", "8", "10", "12", "14", "16", "18", "20", "22", "24", "26", "28", "30", "32", "34", "36", "38", "40"})
        Me.CB_Hauteur.Location = New System.Drawing.Point(162, 11)
        Me.CB_Hauteur.Name = "CB_Hauteur"
        Me.CB_Hauteur.Size = New System.Drawing.Size(86, 21)
        Me.CB_Hauteur.TabIndex = 2
        Me.CB_Hauteur.Text = "2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_DF)
        Me.GroupBox1.Controls.Add(Me.RB_Base)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 45)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Poteau de départ"
        '
        'RB_DF
        '
        Me.RB_DF.AutoSize = True
        Me.RB_DF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_DF.Location = New System.Drawing.Point(105, 19)
        Me.RB_DF.Name = "RB_DF"
        Me.RB_DF.Size = New System.Drawing.Size(118, 17)
        Me.RB_DF.TabIndex = 1
        Me.RB_DF.Text = "Départ Façade (DF)"
        Me.RB_DF.UseVisualStyleBackColor = True
        '
        'RB_Base
        '
        Me.RB_Base.AutoSize = True
        Me.RB_Base.Checked = True
        Me.RB_Base.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_Base.Location = New System.Drawing.Point(31, 19)
        Me.RB_Base.Name = "RB_Base"
        Me.RB_Base.Size = New System.Drawing.Size(48, 17)
        Me.RB_Base.TabIndex = 0
        Me.RB_Base.TabStop = True
        Me.RB_Base.Text = "Base"
        Me.RB_Base.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PtI_4)
        Me.GroupBox2.Controls.Add(Me.PtI_2)
        Me.GroupBox2.Controls.Add(Me.PtI_3)
        Me.GroupBox2.Controls.Add(Me.PtI_1)
        Me.GroupBox2.Controls.Add(Me.Pic_Escalu)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 95)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(248, 259)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Point d'insertion / Rotation"
        '
        'PtI_4
        '
        Me.PtI_4.AutoSize = True
        Me.PtI_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PtI_4.Location = New System.Drawing.Point(14, 20)
        Me.PtI_4.Name = "PtI_4"
        Me.PtI_4.Size = New System.Drawing.Size(13, 12)
        Me.PtI_4.TabIndex = 5
        Me.PtI_4.UseVisualStyleBackColor = True
        '
        'PtI_2
        '
        Me.PtI_2.AutoSize = True
        Me.PtI_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PtI_2.Location = New System.Drawing.Point(220, 220)
        Me.PtI_2.Name = "PtI_2"
        Me.PtI_2.Size = New System.Drawing.Size(13, 12)
        Me.PtI_2.TabIndex = 4
        Me.PtI_2.UseVisualStyleBackColor = True
        '
        'PtI_3
        '
        Me.PtI_3.AutoSize = True
        Me.PtI_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PtI_3.Location = New System.Drawing.Point(220, 20)
        Me.PtI_3.Name = "PtI_3"
        Me.PtI_3.Size = New System.Drawing.Size(13, 12)
        Me.PtI_3.TabIndex = 3
        Me.PtI_3.UseVisualStyleBackColor = True
        '
        'PtI_1
        '
        Me.PtI_1.AutoSize = True
        Me.PtI_1.Checked = True
        Me.PtI_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PtI_1.Location = New System.Drawing.Point(14, 220)
        Me.PtI_1.Name = "PtI_1"
        Me.PtI_1.Size = New System.Drawing.Size(13, 12)
        Me.PtI_1.TabIndex = 2
        Me.PtI_1.TabStop = True
        Me.PtI_1.UseVisualStyleBackColor = True
        '
        'Pic_Escalu
        '
        Me.Pic_Escalu.Location = New System.Drawing.Point(32, 35)
        Me.Pic_Escalu.Name = "Pic_Escalu"
        Me.Pic_Escalu.Size = New System.Drawing.Size(180, 180)
        Me.Pic_Escalu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_Escalu.TabIndex = 1
        Me.Pic_Escalu.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(20, 239)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(204, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Rotation à 90° : Cliquer sur l'image"
        '
        'Label_Nota
        '
        Me.Label_Nota.AutoSize = True
        Me.Label_Nota.BackColor = System.Drawing.Color.Transparent
        Me.Label_Nota.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Nota.ForeColor = System.Drawing.Color.Blue
        Me.Label_Nota.Location = New System.Drawing.Point(21, 375)
        Me.Label_Nota.Name = "Label_Nota"
        Me.Label_Nota.Size = New System.Drawing.Size(37, 16)
        Me.Label_Nota.TabIndex = 8
        Me.Label_Nota.Text = "Nota"
        Me.ToolTip1.SetToolTip(Me.Label_Nota, "Tours d'accès chantier : NF P 93-521 - Mai 2002" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Sortie haute et basse à définir" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Amarrages à " & _
                "déterminer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Stabilité générale à vérifier" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Goupilles/Boulons à rajouter si" & _
                " besoin.")
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Location = New System.Drawing.Point(69, 365)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(77, 37)
        Me.Cancel_Button.TabIndex = 10
        Me.Cancel_Button.Text = "Annuler"
        '
        'OK_Button
        '
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(152, 365)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(111, 37)
        Me.OK_Button.TabIndex = 9
        Me.OK_Button.Text = "Insérer"
        '
        'BD_CrabEscal_Alu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(279, 414)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Label_Nota)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CB_Hauteur)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BD_CrabEscal_Alu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CRABESCAL CHANTIER ALU"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.Pic_Escalu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CB_Hauteur As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_DF As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Base As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Pic_Escalu As System.Windows.Forms.PictureBox
    Friend WithEvents PtI_4 As System.Windows.Forms.RadioButton
    Friend WithEvents PtI_2 As System.Windows.Forms.RadioButton
    Friend WithEvents PtI_3 As System.Windows.Forms.RadioButton
    Friend WithEvents PtI_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_Nota As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
