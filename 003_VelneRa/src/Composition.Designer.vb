<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Composition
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
        Me.LInt = New System.Windows.Forms.Label()
        Me.LExt = New System.Windows.Forms.Label()
        Me.Iseparateur = New System.Windows.Forms.PictureBox()
        Me.Il100 = New System.Windows.Forms.PictureBox()
        Me.IBase = New System.Windows.Forms.PictureBox()
        Me.I50 = New System.Windows.Forms.PictureBox()
        Me.I100 = New System.Windows.Forms.PictureBox()
        Me.I150 = New System.Windows.Forms.PictureBox()
        Me.I200 = New System.Windows.Forms.PictureBox()
        Me.I300 = New System.Windows.Forms.PictureBox()
        Me.Ie27 = New System.Windows.Forms.PictureBox()
        Me.Idf = New System.Windows.Forms.PictureBox()
        Me.mur = New System.Windows.Forms.PictureBox()
        CType(Me.Iseparateur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Il100, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I100, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I150, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I200, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I300, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ie27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Idf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mur, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LInt
        '
        Me.LInt.AutoSize = True
        Me.LInt.BackColor = System.Drawing.Color.White
        Me.LInt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LInt.Location = New System.Drawing.Point(89, 7)
        Me.LInt.Name = "LInt"
        Me.LInt.Size = New System.Drawing.Size(26, 13)
        Me.LInt.TabIndex = 3
        Me.LInt.Text = "Int."
        '
        'LExt
        '
        Me.LExt.AutoSize = True
        Me.LExt.BackColor = System.Drawing.Color.White
        Me.LExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LExt.Location = New System.Drawing.Point(154, 7)
        Me.LExt.Name = "LExt"
        Me.LExt.Size = New System.Drawing.Size(29, 13)
        Me.LExt.TabIndex = 4
        Me.LExt.Text = "Ext."
        '
        'Iseparateur
        '
        Me.Iseparateur.BackColor = System.Drawing.Color.White
        Me.Iseparateur.Location = New System.Drawing.Point(290, 92)
        Me.Iseparateur.Name = "Iseparateur"
        Me.Iseparateur.Size = New System.Drawing.Size(14, 14)
        Me.Iseparateur.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Iseparateur.TabIndex = 83
        Me.Iseparateur.TabStop = False
        '
        'Il100
        '
        Me.Il100.BackColor = System.Drawing.Color.White
        Me.Il100.Location = New System.Drawing.Point(290, 70)
        Me.Il100.Name = "Il100"
        Me.Il100.Size = New System.Drawing.Size(59, 16)
        Me.Il100.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Il100.TabIndex = 82
        Me.Il100.TabStop = False
        '
        'IBase
        '
        Me.IBase.BackColor = System.Drawing.Color.White
        Me.IBase.Location = New System.Drawing.Point(241, 70)
        Me.IBase.Name = "IBase"
        Me.IBase.Size = New System.Drawing.Size(19, 55)
        Me.IBase.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.IBase.TabIndex = 81
        Me.IBase.TabStop = False
        '
        'I50
        '
        Me.I50.BackColor = System.Drawing.Color.White
        Me.I50.Location = New System.Drawing.Point(340, 131)
        Me.I50.Name = "I50"
        Me.I50.Size = New System.Drawing.Size(19, 55)
        Me.I50.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.I50.TabIndex = 80
        Me.I50.TabStop = False
        '
        'I100
        '
        Me.I100.BackColor = System.Drawing.Color.White
        Me.I100.Location = New System.Drawing.Point(315, 131)
        Me.I100.Name = "I100"
        Me.I100.Size = New System.Drawing.Size(19, 55)
        Me.I100.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.I100.TabIndex = 79
        Me.I100.TabStop = False
        '
        'I150
        '
        Me.I150.BackColor = System.Drawing.Color.White
        Me.I150.Location = New System.Drawing.Point(290, 131)
        Me.I150.Name = "I150"
        Me.I150.Size = New System.Drawing.Size(19, 55)
        Me.I150.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.I150.TabIndex = 78
        Me.I150.TabStop = False
        '
        'I200
        '
        Me.I200.BackColor = System.Drawing.Color.White
        Me.I200.Location = New System.Drawing.Point(265, 131)
        Me.I200.Name = "I200"
        Me.I200.Size = New System.Drawing.Size(19, 55)
        Me.I200.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.I200.TabIndex = 77
        Me.I200.TabStop = False
        '
        'I300
        '
        Me.I300.BackColor = System.Drawing.Color.White
        Me.I300.Location = New System.Drawing.Point(241, 131)
        Me.I300.Name = "I300"
        Me.I300.Size = New System.Drawing.Size(19, 55)
        Me.I300.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.I300.TabIndex = 76
        Me.I300.TabStop = False
        '
        'Ie27
        '
        Me.Ie27.BackColor = System.Drawing.Color.White
        Me.Ie27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Ie27.Location = New System.Drawing.Point(241, 9)
        Me.Ie27.Name = "Ie27"
        Me.Ie27.Size = New System.Drawing.Size(19, 55)
        Me.Ie27.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Ie27.TabIndex = 75
        Me.Ie27.TabStop = False
        '
        'Idf
        '
        Me.Idf.BackColor = System.Drawing.Color.White
        Me.Idf.Location = New System.Drawing.Point(266, 70)
        Me.Idf.Name = "Idf"
        Me.Idf.Size = New System.Drawing.Size(19, 55)
        Me.Idf.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Idf.TabIndex = 84
        Me.Idf.TabStop = False
        '
        'mur
        '
        Me.mur.Location = New System.Drawing.Point(0, 0)
        Me.mur.Name = "mur"
        Me.mur.Size = New System.Drawing.Size(236, 521)
        Me.mur.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.mur.TabIndex = 85
        Me.mur.TabStop = False
        '
        'Composition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(372, 520)
        Me.Controls.Add(Me.Idf)
        Me.Controls.Add(Me.Iseparateur)
        Me.Controls.Add(Me.Il100)
        Me.Controls.Add(Me.IBase)
        Me.Controls.Add(Me.I50)
        Me.Controls.Add(Me.I100)
        Me.Controls.Add(Me.I150)
        Me.Controls.Add(Me.I200)
        Me.Controls.Add(Me.I300)
        Me.Controls.Add(Me.Ie27)
        Me.Controls.Add(Me.LExt)
        Me.Controls.Add(Me.LInt)
        Me.Controls.Add(Me.mur)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Composition"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compo. des montants"
        CType(Me.Iseparateur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Il100, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I100, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I150, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I200, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I300, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ie27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Idf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mur, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LInt As System.Windows.Forms.Label
    Friend WithEvents LExt As System.Windows.Forms.Label
    Friend WithEvents Ie27 As System.Windows.Forms.PictureBox
    Friend WithEvents I300 As System.Windows.Forms.PictureBox
    Friend WithEvents I200 As System.Windows.Forms.PictureBox
    Friend WithEvents I150 As System.Windows.Forms.PictureBox
    Friend WithEvents I100 As System.Windows.Forms.PictureBox
    Friend WithEvents I50 As System.Windows.Forms.PictureBox
    Friend WithEvents IBase As System.Windows.Forms.PictureBox
    Friend WithEvents Il100 As System.Windows.Forms.PictureBox
    Friend WithEvents Iseparateur As System.Windows.Forms.PictureBox
    Friend WithEvents Idf As System.Windows.Forms.PictureBox
    Friend WithEvents mur As System.Windows.Forms.PictureBox
End Class
