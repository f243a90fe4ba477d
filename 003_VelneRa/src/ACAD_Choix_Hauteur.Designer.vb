<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACAD_Choix_Hauteur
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
        Me.L_Ht1 = New System.Windows.Forms.Label()
        Me.L_Ht2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BAnnuler = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'L_Ht1
        '
        Me.L_Ht1.BackColor = System.Drawing.Color.White
        Me.L_Ht1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.L_Ht1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.L_Ht1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Ht1.Location = New System.Drawing.Point(20, 18)
        Me.L_Ht1.Name = "L_Ht1"
        Me.L_Ht1.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.L_Ht1.Size = New System.Drawing.Size(85, 20)
        Me.L_Ht1.TabIndex = 0
        Me.L_Ht1.Text = "Label1"
        Me.L_Ht1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_Ht2
        '
        Me.L_Ht2.BackColor = System.Drawing.Color.White
        Me.L_Ht2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.L_Ht2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.L_Ht2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Ht2.Location = New System.Drawing.Point(20, 50)
        Me.L_Ht2.Name = "L_Ht2"
        Me.L_Ht2.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.L_Ht2.Size = New System.Drawing.Size(85, 20)
        Me.L_Ht2.TabIndex = 1
        Me.L_Ht2.Text = "Label2"
        Me.L_Ht2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Cliquez sur la hauteur désirée :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.L_Ht1)
        Me.GroupBox1.Controls.Add(Me.L_Ht2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 34)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(151, 78)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hauteur disponibles"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(111, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "m"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(111, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "m"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BAnnuler
        '
        Me.BAnnuler.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BAnnuler.Location = New System.Drawing.Point(33, 118)
        Me.BAnnuler.Name = "BAnnuler"
        Me.BAnnuler.Size = New System.Drawing.Size(108, 23)
        Me.BAnnuler.TabIndex = 4
        Me.BAnnuler.Text = "Annuler"
        Me.BAnnuler.UseVisualStyleBackColor = True
        '
        'ACAD_Choix_Hauteur
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(173, 150)
        Me.Controls.Add(Me.BAnnuler)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ACAD_Choix_Hauteur"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choix Hauteur"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents L_Ht1 As System.Windows.Forms.Label
    Friend WithEvents L_Ht2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BAnnuler As System.Windows.Forms.Button
End Class
