<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Choix_NOEMI_MILLS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Choix_NOEMI_MILLS))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CB_noemi3D = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CBExcel = New System.Windows.Forms.Button()
        Me.selec = New System.Windows.Forms.Button()
        Me.CBselec = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OBVEF = New System.Windows.Forms.RadioButton()
        Me.OBBl = New System.Windows.Forms.RadioButton()
        Me.OBCh = New System.Windows.Forms.RadioButton()
        Me.OBAuc = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBClous = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CHStockage = New System.Windows.Forms.CheckBox()
        Me.OPNoInv = New System.Windows.Forms.CheckBox()
        Me.OPNoVerr = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CB_noemi3D)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.CBExcel)
        Me.GroupBox1.Controls.Add(Me.selec)
        Me.GroupBox1.Controls.Add(Me.CBselec)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(307, 223)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Nomenclature"
        '
        'CB_noemi3D
        '
        Me.CB_noemi3D.BackColor = System.Drawing.Color.MistyRose
        Me.CB_noemi3D.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_noemi3D.Location = New System.Drawing.Point(162, 45)
        Me.CB_noemi3D.Name = "CB_noemi3D"
        Me.CB_noemi3D.Size = New System.Drawing.Size(132, 102)
        Me.CB_noemi3D.TabIndex = 2
        Me.CB_noemi3D.Text = "NOEMI 3D"
        Me.CB_noemi3D.UseVisualStyleBackColor = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.logo_noemi3D_mills_73
        Me.PictureBox3.Location = New System.Drawing.Point(6, 46)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(71, 44)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 14
        Me.PictureBox3.TabStop = False
        '
        'CBExcel
        '
        Me.CBExcel.BackColor = System.Drawing.Color.Honeydew
        Me.CBExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBExcel.Location = New System.Drawing.Point(162, 153)
        Me.CBExcel.Name = "CBExcel"
        Me.CBExcel.Size = New System.Drawing.Size(132, 64)
        Me.CBExcel.TabIndex = 14
        Me.CBExcel.Text = "EXCEL"
        Me.CBExcel.UseVisualStyleBackColor = False
        '
        'selec
        '
        Me.selec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.selec.Location = New System.Drawing.Point(238, 14)
        Me.selec.Name = "selec"
        Me.selec.Size = New System.Drawing.Size(56, 25)
        Me.selec.TabIndex = 1
        Me.selec.Text = "> >"
        Me.selec.UseVisualStyleBackColor = True
        '
        'CBselec
        '
        Me.CBselec.AutoSize = True
        Me.CBselec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBselec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBselec.Location = New System.Drawing.Point(72, 19)
        Me.CBselec.Name = "CBselec"
        Me.CBselec.Size = New System.Drawing.Size(157, 17)
        Me.CBselec.TabIndex = 0
        Me.CBselec.Text = "Sélection (/Phasages) :"
        Me.CBselec.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.excel2007
        Me.PictureBox2.Location = New System.Drawing.Point(7, 153)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 8
        Me.PictureBox2.TabStop = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(59, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 17)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "NOEMI 3D :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(36, 162)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Format standard :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OBVEF)
        Me.GroupBox2.Controls.Add(Me.OBBl)
        Me.GroupBox2.Controls.Add(Me.OBCh)
        Me.GroupBox2.Controls.Add(Me.OBAuc)
        Me.GroupBox2.Location = New System.Drawing.Point(325, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(141, 128)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Goupilles \ Boulons"
        '
        'OBVEF
        '
        Me.OBVEF.AutoSize = True
        Me.OBVEF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OBVEF.Location = New System.Drawing.Point(17, 100)
        Me.OBVEF.Name = "OBVEF"
        Me.OBVEF.Size = New System.Drawing.Size(100, 17)
        Me.OBVEF.TabIndex = 3
        Me.OBVEF.TabStop = True
        Me.OBVEF.Text = "Vis + écrou frein"
        Me.OBVEF.UseVisualStyleBackColor = True
        '
        'OBBl
        '
        Me.OBBl.AutoSize = True
        Me.OBBl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OBBl.Location = New System.Drawing.Point(17, 73)
        Me.OBBl.Name = "OBBl"
        Me.OBBl.Size = New System.Drawing.Size(62, 17)
        Me.OBBl.TabIndex = 2
        Me.OBBl.TabStop = True
        Me.OBBl.Text = "Boulons"
        Me.OBBl.UseVisualStyleBackColor = True
        '
        'OBCh
        '
        Me.OBCh.AutoSize = True
        Me.OBCh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OBCh.Location = New System.Drawing.Point(17, 46)
        Me.OBCh.Name = "OBCh"
        Me.OBCh.Size = New System.Drawing.Size(66, 17)
        Me.OBCh.TabIndex = 1
        Me.OBCh.TabStop = True
        Me.OBCh.Text = "Chevilles"
        Me.OBCh.UseVisualStyleBackColor = True
        '
        'OBAuc
        '
        Me.OBAuc.AutoSize = True
        Me.OBAuc.Checked = True
        Me.OBAuc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OBAuc.Location = New System.Drawing.Point(17, 19)
        Me.OBAuc.Name = "OBAuc"
        Me.OBAuc.Size = New System.Drawing.Size(61, 17)
        Me.OBAuc.TabIndex = 0
        Me.OBAuc.TabStop = True
        Me.OBAuc.Text = "Aucune"
        Me.OBAuc.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CBClous)
        Me.GroupBox3.Location = New System.Drawing.Point(325, 146)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(141, 89)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Cales bois"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(39, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "4 clous par cales"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Rq:"
        '
        'CBClous
        '
        Me.CBClous.AutoSize = True
        Me.CBClous.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBClous.Location = New System.Drawing.Point(32, 27)
        Me.CBClous.Name = "CBClous"
        Me.CBClous.Size = New System.Drawing.Size(99, 17)
        Me.CBClous.TabIndex = 0
        Me.CBClous.Text = "Clous cales bois"
        Me.CBClous.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(56, 345)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(159, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Scaff'CAD :  Nomenclature"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 367)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(450, 165)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CHStockage)
        Me.GroupBox4.Controls.Add(Me.OPNoInv)
        Me.GroupBox4.Controls.Add(Me.OPNoVerr)
        Me.GroupBox4.Location = New System.Drawing.Point(14, 238)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(452, 98)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Options"
        '
        'CHStockage
        '
        Me.CHStockage.AutoSize = True
        Me.CHStockage.Checked = True
        Me.CHStockage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHStockage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CHStockage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHStockage.Location = New System.Drawing.Point(34, 19)
        Me.CHStockage.Name = "CHStockage"
        Me.CHStockage.Size = New System.Drawing.Size(406, 17)
        Me.CHStockage.TabIndex = 0
        Me.CHStockage.Text = "BELRIREL : Ajouter pièces de stockage (bac, berceau à titre indicatif)"
        Me.CHStockage.UseVisualStyleBackColor = True
        '
        'OPNoInv
        '
        Me.OPNoInv.AutoSize = True
        Me.OPNoInv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OPNoInv.Location = New System.Drawing.Point(34, 73)
        Me.OPNoInv.Name = "OPNoInv"
        Me.OPNoInv.Size = New System.Drawing.Size(281, 17)
        Me.OPNoInv.TabIndex = 2
        Me.OPNoInv.Text = "Ne pas décompter pièces invisibles/gelées (pour total)."
        Me.OPNoInv.UseVisualStyleBackColor = True
        '
        'OPNoVerr
        '
        Me.OPNoVerr.AutoSize = True
        Me.OPNoVerr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OPNoVerr.Location = New System.Drawing.Point(34, 50)
        Me.OPNoVerr.Name = "OPNoVerr"
        Me.OPNoVerr.Size = New System.Drawing.Size(306, 17)
        Me.OPNoVerr.TabIndex = 1
        Me.OPNoVerr.Text = "Ne pas décompter/sélectionner pièces sur calque verrouillé."
        Me.OPNoVerr.UseVisualStyleBackColor = True
        '
        'Choix_NOEMI_MILLS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 522)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Choix_NOEMI_MILLS"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choix de la nomenclature"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBselec As System.Windows.Forms.CheckBox
    Friend WithEvents selec As System.Windows.Forms.Button
    Friend WithEvents CBExcel As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents OBVEF As System.Windows.Forms.RadioButton
    Friend WithEvents OBBl As System.Windows.Forms.RadioButton
    Friend WithEvents OBCh As System.Windows.Forms.RadioButton
    Friend WithEvents OBAuc As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBClous As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CHStockage As System.Windows.Forms.CheckBox
    Friend WithEvents OPNoInv As System.Windows.Forms.CheckBox
    Friend WithEvents OPNoVerr As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CB_noemi3D As System.Windows.Forms.Button
End Class
