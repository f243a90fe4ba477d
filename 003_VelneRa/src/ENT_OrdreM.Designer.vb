<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ENT_OrdreM
    Inherits System.Windows.Forms.Form

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.M23 = New System.Windows.Forms.PictureBox
        Me.M22 = New System.Windows.Forms.PictureBox
        Me.M21 = New System.Windows.Forms.PictureBox
        Me.M20 = New System.Windows.Forms.PictureBox
        Me.M19 = New System.Windows.Forms.PictureBox
        Me.M18 = New System.Windows.Forms.PictureBox
        Me.M17 = New System.Windows.Forms.PictureBox
        Me.M16 = New System.Windows.Forms.PictureBox
        Me.M15 = New System.Windows.Forms.PictureBox
        Me.M14 = New System.Windows.Forms.PictureBox
        Me.M13 = New System.Windows.Forms.PictureBox
        Me.M12 = New System.Windows.Forms.PictureBox
        Me.M11 = New System.Windows.Forms.PictureBox
        Me.M10 = New System.Windows.Forms.PictureBox
        Me.M9 = New System.Windows.Forms.PictureBox
        Me.M8 = New System.Windows.Forms.PictureBox
        Me.M7 = New System.Windows.Forms.PictureBox
        Me.M6 = New System.Windows.Forms.PictureBox
        Me.M5 = New System.Windows.Forms.PictureBox
        Me.M4 = New System.Windows.Forms.PictureBox
        Me.M3 = New System.Windows.Forms.PictureBox
        Me.M2 = New System.Windows.Forms.PictureBox
        Me.M1 = New System.Windows.Forms.PictureBox
        Me.Coupure = New System.Windows.Forms.Label
        Me.LTM = New System.Windows.Forms.Label
        Me.NbM = New System.Windows.Forms.Label
        Me.BAn = New System.Windows.Forms.Button
        Me.MSuiv = New System.Windows.Forms.Button
        Me.MPrec = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Cont = New System.Windows.Forms.RadioButton
        Me.PAlu = New System.Windows.Forms.RadioButton
        Me.PAcier = New System.Windows.Forms.RadioButton
        Me.PAuc = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.AvDg = New System.Windows.Forms.RadioButton
        Me.SsDg = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.AvAc = New System.Windows.Forms.RadioButton
        Me.SsAc = New System.Windows.Forms.RadioButton
        Me.FLong = New System.Windows.Forms.GroupBox
        Me.L6 = New System.Windows.Forms.RadioButton
        Me.L5 = New System.Windows.Forms.RadioButton
        Me.L4 = New System.Windows.Forms.RadioButton
        Me.L3 = New System.Windows.Forms.RadioButton
        Me.L2 = New System.Windows.Forms.RadioButton
        Me.L1 = New System.Windows.Forms.RadioButton
        Me.LL22 = New System.Windows.Forms.Label
        Me.LL23 = New System.Windows.Forms.Label
        Me.LL21 = New System.Windows.Forms.Label
        Me.LL20 = New System.Windows.Forms.Label
        Me.LL19 = New System.Windows.Forms.Label
        Me.LL17 = New System.Windows.Forms.Label
        Me.LL10 = New System.Windows.Forms.Label
        Me.LL18 = New System.Windows.Forms.Label
        Me.LL15 = New System.Windows.Forms.Label
        Me.LL16 = New System.Windows.Forms.Label
        Me.LL14 = New System.Windows.Forms.Label
        Me.LL13 = New System.Windows.Forms.Label
        Me.LL11 = New System.Windows.Forms.Label
        Me.LL12 = New System.Windows.Forms.Label
        Me.LL9 = New System.Windows.Forms.Label
        Me.LL8 = New System.Windows.Forms.Label
        Me.LL7 = New System.Windows.Forms.Label
        Me.LL6 = New System.Windows.Forms.Label
        Me.LL5 = New System.Windows.Forms.Label
        Me.LL4 = New System.Windows.Forms.Label
        Me.LL3 = New System.Windows.Forms.Label
        Me.LL2 = New System.Windows.Forms.Label
        Me.LL1 = New System.Windows.Forms.Label
        Me.LB23 = New System.Windows.Forms.Label
        Me.LB22 = New System.Windows.Forms.Label
        Me.LB21 = New System.Windows.Forms.Label
        Me.LB20 = New System.Windows.Forms.Label
        Me.LB19 = New System.Windows.Forms.Label
        Me.LB18 = New System.Windows.Forms.Label
        Me.LB17 = New System.Windows.Forms.Label
        Me.LB16 = New System.Windows.Forms.Label
        Me.LB15 = New System.Windows.Forms.Label
        Me.LB14 = New System.Windows.Forms.Label
        Me.LB13 = New System.Windows.Forms.Label
        Me.LB12 = New System.Windows.Forms.Label
        Me.LB11 = New System.Windows.Forms.Label
        Me.LB10 = New System.Windows.Forms.Label
        Me.LB9 = New System.Windows.Forms.Label
        Me.LB8 = New System.Windows.Forms.Label
        Me.LB7 = New System.Windows.Forms.Label
        Me.LB6 = New System.Windows.Forms.Label
        Me.LB5 = New System.Windows.Forms.Label
        Me.LB4 = New System.Windows.Forms.Label
        Me.LB3 = New System.Windows.Forms.Label
        Me.LB2 = New System.Windows.Forms.Label
        Me.LB1 = New System.Windows.Forms.Label
        CType(Me.M23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.M1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.FLong.SuspendLayout()
        Me.SuspendLayout()
        '
        'M23
        '
        Me.M23.BackColor = System.Drawing.Color.White
        Me.M23.Location = New System.Drawing.Point(325, 23)
        Me.M23.Name = "M23"
        Me.M23.Size = New System.Drawing.Size(19, 55)
        Me.M23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M23.TabIndex = 156
        Me.M23.TabStop = False
        Me.M23.Visible = False
        '
        'M22
        '
        Me.M22.BackColor = System.Drawing.Color.White
        Me.M22.Location = New System.Drawing.Point(310, 23)
        Me.M22.Name = "M22"
        Me.M22.Size = New System.Drawing.Size(19, 55)
        Me.M22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M22.TabIndex = 153
        Me.M22.TabStop = False
        Me.M22.Visible = False
        '
        'M21
        '
        Me.M21.BackColor = System.Drawing.Color.White
        Me.M21.Location = New System.Drawing.Point(297, 23)
        Me.M21.Name = "M21"
        Me.M21.Size = New System.Drawing.Size(19, 55)
        Me.M21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M21.TabIndex = 150
        Me.M21.TabStop = False
        Me.M21.Visible = False
        '
        'M20
        '
        Me.M20.BackColor = System.Drawing.Color.White
        Me.M20.Location = New System.Drawing.Point(280, 23)
        Me.M20.Name = "M20"
        Me.M20.Size = New System.Drawing.Size(19, 55)
        Me.M20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M20.TabIndex = 147
        Me.M20.TabStop = False
        Me.M20.Visible = False
        '
        'M19
        '
        Me.M19.BackColor = System.Drawing.Color.White
        Me.M19.Location = New System.Drawing.Point(264, 23)
        Me.M19.Name = "M19"
        Me.M19.Size = New System.Drawing.Size(19, 55)
        Me.M19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M19.TabIndex = 144
        Me.M19.TabStop = False
        Me.M19.Visible = False
        '
        'M18
        '
        Me.M18.BackColor = System.Drawing.Color.White
        Me.M18.Location = New System.Drawing.Point(250, 23)
        Me.M18.Name = "M18"
        Me.M18.Size = New System.Drawing.Size(19, 55)
        Me.M18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M18.TabIndex = 141
        Me.M18.TabStop = False
        Me.M18.Visible = False
        '
        'M17
        '
        Me.M17.BackColor = System.Drawing.Color.White
        Me.M17.Location = New System.Drawing.Point(236, 23)
        Me.M17.Name = "M17"
        Me.M17.Size = New System.Drawing.Size(19, 55)
        Me.M17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M17.TabIndex = 138
        Me.M17.TabStop = False
        Me.M17.Visible = False
        '
        'M16
        '
        Me.M16.BackColor = System.Drawing.Color.White
        Me.M16.Location = New System.Drawing.Point(221, 23)
        Me.M16.Name = "M16"
        Me.M16.Size = New System.Drawing.Size(19, 55)
        Me.M16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M16.TabIndex = 135
        Me.M16.TabStop = False
        Me.M16.Visible = False
        '
        'M15
        '
        Me.M15.BackColor = System.Drawing.Color.White
        Me.M15.Location = New System.Drawing.Point(206, 23)
        Me.M15.Name = "M15"
        Me.M15.Size = New System.Drawing.Size(19, 55)
        Me.M15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M15.TabIndex = 132
        Me.M15.TabStop = False
        Me.M15.Visible = False
        '
        'M14
        '
        Me.M14.BackColor = System.Drawing.Color.White
        Me.M14.Location = New System.Drawing.Point(192, 23)
        Me.M14.Name = "M14"
        Me.M14.Size = New System.Drawing.Size(19, 55)
        Me.M14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M14.TabIndex = 129
        Me.M14.TabStop = False
        Me.M14.Visible = False
        '
        'M13
        '
        Me.M13.BackColor = System.Drawing.Color.White
        Me.M13.Location = New System.Drawing.Point(177, 23)
        Me.M13.Name = "M13"
        Me.M13.Size = New System.Drawing.Size(19, 55)
        Me.M13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M13.TabIndex = 126
        Me.M13.TabStop = False
        Me.M13.Visible = False
        '
        'M12
        '
        Me.M12.BackColor = System.Drawing.Color.White
        Me.M12.Location = New System.Drawing.Point(161, 23)
        Me.M12.Name = "M12"
        Me.M12.Size = New System.Drawing.Size(19, 55)
        Me.M12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M12.TabIndex = 123
        Me.M12.TabStop = False
        Me.M12.Visible = False
        '
        'M11
        '
        Me.M11.BackColor = System.Drawing.Color.White
        Me.M11.Location = New System.Drawing.Point(148, 23)
        Me.M11.Name = "M11"
        Me.M11.Size = New System.Drawing.Size(19, 55)
        Me.M11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M11.TabIndex = 120
        Me.M11.TabStop = False
        Me.M11.Visible = False
        '
        'M10
        '
        Me.M10.BackColor = System.Drawing.Color.White
        Me.M10.Location = New System.Drawing.Point(131, 23)
        Me.M10.Name = "M10"
        Me.M10.Size = New System.Drawing.Size(19, 55)
        Me.M10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M10.TabIndex = 117
        Me.M10.TabStop = False
        Me.M10.Visible = False
        '
        'M9
        '
        Me.M9.BackColor = System.Drawing.Color.White
        Me.M9.Location = New System.Drawing.Point(120, 23)
        Me.M9.Name = "M9"
        Me.M9.Size = New System.Drawing.Size(19, 55)
        Me.M9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M9.TabIndex = 114
        Me.M9.TabStop = False
        Me.M9.Visible = False
        '
        'M8
        '
        Me.M8.BackColor = System.Drawing.Color.White
        Me.M8.Location = New System.Drawing.Point(106, 23)
        Me.M8.Name = "M8"
        Me.M8.Size = New System.Drawing.Size(19, 55)
        Me.M8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M8.TabIndex = 111
        Me.M8.TabStop = False
        Me.M8.Visible = False
        '
        'M7
        '
        Me.M7.BackColor = System.Drawing.Color.White
        Me.M7.Location = New System.Drawing.Point(95, 23)
        Me.M7.Name = "M7"
        Me.M7.Size = New System.Drawing.Size(19, 55)
        Me.M7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M7.TabIndex = 108
        Me.M7.TabStop = False
        Me.M7.Visible = False
        '
        'M6
        '
        Me.M6.BackColor = System.Drawing.Color.White
        Me.M6.Location = New System.Drawing.Point(81, 23)
        Me.M6.Name = "M6"
        Me.M6.Size = New System.Drawing.Size(19, 55)
        Me.M6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M6.TabIndex = 105
        Me.M6.TabStop = False
        Me.M6.Visible = False
        '
        'M5
        '
        Me.M5.BackColor = System.Drawing.Color.White
        Me.M5.Location = New System.Drawing.Point(69, 23)
        Me.M5.Name = "M5"
        Me.M5.Size = New System.Drawing.Size(19, 55)
        Me.M5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M5.TabIndex = 102
        Me.M5.TabStop = False
        Me.M5.Visible = False
        '
        'M4
        '
        Me.M4.BackColor = System.Drawing.Color.White
        Me.M4.Location = New System.Drawing.Point(55, 23)
        Me.M4.Name = "M4"
        Me.M4.Size = New System.Drawing.Size(19, 55)
        Me.M4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M4.TabIndex = 99
        Me.M4.TabStop = False
        Me.M4.Visible = False
        '
        'M3
        '
        Me.M3.BackColor = System.Drawing.Color.White
        Me.M3.Location = New System.Drawing.Point(44, 23)
        Me.M3.Name = "M3"
        Me.M3.Size = New System.Drawing.Size(19, 55)
        Me.M3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M3.TabIndex = 96
        Me.M3.TabStop = False
        Me.M3.Visible = False
        '
        'M2
        '
        Me.M2.BackColor = System.Drawing.Color.White
        Me.M2.Location = New System.Drawing.Point(29, 23)
        Me.M2.Name = "M2"
        Me.M2.Size = New System.Drawing.Size(19, 55)
        Me.M2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M2.TabIndex = 93
        Me.M2.TabStop = False
        Me.M2.Visible = False
        '
        'M1
        '
        Me.M1.BackColor = System.Drawing.Color.White
        Me.M1.Location = New System.Drawing.Point(18, 23)
        Me.M1.Name = "M1"
        Me.M1.Size = New System.Drawing.Size(19, 55)
        Me.M1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.M1.TabIndex = 90
        Me.M1.TabStop = False
        '
        'Coupure
        '
        Me.Coupure.BackColor = System.Drawing.Color.White
        Me.Coupure.Location = New System.Drawing.Point(356, 23)
        Me.Coupure.Name = "Coupure"
        Me.Coupure.Size = New System.Drawing.Size(18, 55)
        Me.Coupure.TabIndex = 164
        Me.Coupure.Text = "~" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "~" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "~" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "~"
        Me.Coupure.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Coupure.Visible = False
        '
        'LTM
        '
        Me.LTM.Location = New System.Drawing.Point(226, 234)
        Me.LTM.Name = "LTM"
        Me.LTM.Size = New System.Drawing.Size(114, 15)
        Me.LTM.TabIndex = 162
        Me.LTM.Text = "Nb total de maille :"
        Me.LTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NbM
        '
        Me.NbM.Location = New System.Drawing.Point(346, 235)
        Me.NbM.Name = "NbM"
        Me.NbM.Size = New System.Drawing.Size(42, 13)
        Me.NbM.TabIndex = 163
        Me.NbM.Text = "1"
        Me.NbM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BAn
        '
        Me.BAn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BAn.Location = New System.Drawing.Point(221, 263)
        Me.BAn.Name = "BAn"
        Me.BAn.Size = New System.Drawing.Size(173, 28)
        Me.BAn.TabIndex = 161
        Me.BAn.Text = "Valider"
        Me.BAn.UseVisualStyleBackColor = True
        '
        'MSuiv
        '
        Me.MSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MSuiv.Location = New System.Drawing.Point(103, 263)
        Me.MSuiv.Name = "MSuiv"
        Me.MSuiv.Size = New System.Drawing.Size(104, 28)
        Me.MSuiv.TabIndex = 160
        Me.MSuiv.Text = "Maille suivante"
        Me.MSuiv.UseVisualStyleBackColor = True
        '
        'MPrec
        '
        Me.MPrec.Enabled = False
        Me.MPrec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MPrec.Location = New System.Drawing.Point(12, 263)
        Me.MPrec.Name = "MPrec"
        Me.MPrec.Size = New System.Drawing.Size(85, 28)
        Me.MPrec.TabIndex = 159
        Me.MPrec.Text = "Maille précéd."
        Me.MPrec.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Cont)
        Me.GroupBox4.Controls.Add(Me.PAlu)
        Me.GroupBox4.Controls.Add(Me.PAcier)
        Me.GroupBox4.Controls.Add(Me.PAuc)
        Me.GroupBox4.Enabled = False
        Me.GroupBox4.Location = New System.Drawing.Point(214, 99)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(180, 122)
        Me.GroupBox4.TabIndex = 87
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Type de franchissement"
        '
        'Cont
        '
        Me.Cont.AutoSize = True
        Me.Cont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cont.Location = New System.Drawing.Point(15, 88)
        Me.Cont.Name = "Cont"
        Me.Cont.Size = New System.Drawing.Size(141, 17)
        Me.Cont.TabIndex = 3
        Me.Cont.TabStop = True
        Me.Cont.Text = "Contreventement porteur"
        Me.Cont.UseVisualStyleBackColor = True
        '
        'PAlu
        '
        Me.PAlu.AutoSize = True
        Me.PAlu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PAlu.Location = New System.Drawing.Point(15, 65)
        Me.PAlu.Name = "PAlu"
        Me.PAlu.Size = New System.Drawing.Size(152, 17)
        Me.PAlu.TabIndex = 2
        Me.PAlu.TabStop = True
        Me.PAlu.Text = "Poutre à treillis en aliminium"
        Me.PAlu.UseVisualStyleBackColor = True
        '
        'PAcier
        '
        Me.PAcier.AutoSize = True
        Me.PAcier.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PAcier.Location = New System.Drawing.Point(15, 42)
        Me.PAcier.Name = "PAcier"
        Me.PAcier.Size = New System.Drawing.Size(133, 17)
        Me.PAcier.TabIndex = 1
        Me.PAcier.TabStop = True
        Me.PAcier.Text = "Poutre à treillis en acier"
        Me.PAcier.UseVisualStyleBackColor = True
        '
        'PAuc
        '
        Me.PAuc.AutoSize = True
        Me.PAuc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PAuc.Location = New System.Drawing.Point(15, 19)
        Me.PAuc.Name = "PAuc"
        Me.PAuc.Size = New System.Drawing.Size(55, 17)
        Me.PAuc.TabIndex = 0
        Me.PAuc.TabStop = True
        Me.PAuc.Text = "Aucun"
        Me.PAuc.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.AvDg)
        Me.GroupBox3.Controls.Add(Me.SsDg)
        Me.GroupBox3.Location = New System.Drawing.Point(103, 182)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(105, 75)
        Me.GroupBox3.TabIndex = 89
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Diago"
        '
        'AvDg
        '
        Me.AvDg.AutoSize = True
        Me.AvDg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AvDg.Location = New System.Drawing.Point(15, 45)
        Me.AvDg.Name = "AvDg"
        Me.AvDg.Size = New System.Drawing.Size(80, 17)
        Me.AvDg.TabIndex = 1
        Me.AvDg.TabStop = True
        Me.AvDg.Text = "Avec Diago"
        Me.AvDg.UseVisualStyleBackColor = True
        '
        'SsDg
        '
        Me.SsDg.AutoSize = True
        Me.SsDg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SsDg.Location = New System.Drawing.Point(15, 22)
        Me.SsDg.Name = "SsDg"
        Me.SsDg.Size = New System.Drawing.Size(79, 17)
        Me.SsDg.TabIndex = 0
        Me.SsDg.TabStop = True
        Me.SsDg.Text = "Sans Diago"
        Me.SsDg.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.AvAc)
        Me.GroupBox2.Controls.Add(Me.SsAc)
        Me.GroupBox2.Location = New System.Drawing.Point(103, 99)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(105, 73)
        Me.GroupBox2.TabIndex = 88
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Accès"
        '
        'AvAc
        '
        Me.AvAc.AutoSize = True
        Me.AvAc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AvAc.Location = New System.Drawing.Point(15, 44)
        Me.AvAc.Name = "AvAc"
        Me.AvAc.Size = New System.Drawing.Size(82, 17)
        Me.AvAc.TabIndex = 1
        Me.AvAc.TabStop = True
        Me.AvAc.Text = "Avec Accès"
        Me.AvAc.UseVisualStyleBackColor = True
        '
        'SsAc
        '
        Me.SsAc.AutoSize = True
        Me.SsAc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SsAc.Location = New System.Drawing.Point(15, 21)
        Me.SsAc.Name = "SsAc"
        Me.SsAc.Size = New System.Drawing.Size(81, 17)
        Me.SsAc.TabIndex = 0
        Me.SsAc.TabStop = True
        Me.SsAc.Text = "Sans Accès"
        Me.SsAc.UseVisualStyleBackColor = True
        '
        'FLong
        '
        Me.FLong.Controls.Add(Me.L6)
        Me.FLong.Controls.Add(Me.L5)
        Me.FLong.Controls.Add(Me.L4)
        Me.FLong.Controls.Add(Me.L3)
        Me.FLong.Controls.Add(Me.L2)
        Me.FLong.Controls.Add(Me.L1)
        Me.FLong.Location = New System.Drawing.Point(12, 99)
        Me.FLong.Name = "FLong"
        Me.FLong.Size = New System.Drawing.Size(85, 158)
        Me.FLong.TabIndex = 86
        Me.FLong.TabStop = False
        Me.FLong.Text = "Longueur"
        '
        'L6
        '
        Me.L6.AutoSize = True
        Me.L6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.L6.Location = New System.Drawing.Point(15, 134)
        Me.L6.Name = "L6"
        Me.L6.Size = New System.Drawing.Size(56, 17)
        Me.L6.TabIndex = 5
        Me.L6.TabStop = True
        Me.L6.Text = "3 m 00"
        Me.L6.UseVisualStyleBackColor = True
        '
        'L5
        '
        Me.L5.AutoSize = True
        Me.L5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.L5.Location = New System.Drawing.Point(15, 111)
        Me.L5.Name = "L5"
        Me.L5.Size = New System.Drawing.Size(56, 17)
        Me.L5.TabIndex = 4
        Me.L5.TabStop = True
        Me.L5.Text = "2 m 50"
        Me.L5.UseVisualStyleBackColor = True
        '
        'L4
        '
        Me.L4.AutoSize = True
        Me.L4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.L4.Location = New System.Drawing.Point(15, 88)
        Me.L4.Name = "L4"
        Me.L4.Size = New System.Drawing.Size(56, 17)
        Me.L4.TabIndex = 3
        Me.L4.TabStop = True
        Me.L4.Text = "2 m 00"
        Me.L4.UseVisualStyleBackColor = True
        '
        'L3
        '
        Me.L3.AutoSize = True
        Me.L3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.L3.Location = New System.Drawing.Point(15, 65)
        Me.L3.Name = "L3"
        Me.L3.Size = New System.Drawing.Size(56, 17)
        Me.L3.TabIndex = 2
        Me.L3.TabStop = True
        Me.L3.Text = "1 m 50"
        Me.L3.UseVisualStyleBackColor = True
        '
        'L2
        '
        Me.L2.AutoSize = True
        Me.L2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.L2.Location = New System.Drawing.Point(15, 42)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(56, 17)
        Me.L2.TabIndex = 1
        Me.L2.TabStop = True
        Me.L2.Text = "1 m 00"
        Me.L2.UseVisualStyleBackColor = True
        '
        'L1
        '
        Me.L1.AutoSize = True
        Me.L1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.L1.Location = New System.Drawing.Point(15, 19)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(56, 17)
        Me.L1.TabIndex = 0
        Me.L1.TabStop = True
        Me.L1.Text = "0 m 70"
        Me.L1.UseVisualStyleBackColor = True
        '
        'LL22
        '
        Me.LL22.Location = New System.Drawing.Point(313, 80)
        Me.LL22.Name = "LL22"
        Me.LL22.Size = New System.Drawing.Size(13, 13)
        Me.LL22.TabIndex = 155
        Me.LL22.Text = "1"
        Me.LL22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL22.Visible = False
        '
        'LL23
        '
        Me.LL23.Location = New System.Drawing.Point(328, 80)
        Me.LL23.Name = "LL23"
        Me.LL23.Size = New System.Drawing.Size(13, 13)
        Me.LL23.TabIndex = 158
        Me.LL23.Text = "1"
        Me.LL23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL23.Visible = False
        '
        'LL21
        '
        Me.LL21.Location = New System.Drawing.Point(299, 80)
        Me.LL21.Name = "LL21"
        Me.LL21.Size = New System.Drawing.Size(13, 13)
        Me.LL21.TabIndex = 152
        Me.LL21.Text = "1"
        Me.LL21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL21.Visible = False
        '
        'LL20
        '
        Me.LL20.Location = New System.Drawing.Point(283, 80)
        Me.LL20.Name = "LL20"
        Me.LL20.Size = New System.Drawing.Size(13, 13)
        Me.LL20.TabIndex = 149
        Me.LL20.Text = "1"
        Me.LL20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL20.Visible = False
        '
        'LL19
        '
        Me.LL19.Location = New System.Drawing.Point(267, 80)
        Me.LL19.Name = "LL19"
        Me.LL19.Size = New System.Drawing.Size(13, 13)
        Me.LL19.TabIndex = 146
        Me.LL19.Text = "1"
        Me.LL19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL19.Visible = False
        '
        'LL17
        '
        Me.LL17.Location = New System.Drawing.Point(239, 80)
        Me.LL17.Name = "LL17"
        Me.LL17.Size = New System.Drawing.Size(13, 13)
        Me.LL17.TabIndex = 140
        Me.LL17.Text = "1"
        Me.LL17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL17.Visible = False
        '
        'LL10
        '
        Me.LL10.Location = New System.Drawing.Point(134, 80)
        Me.LL10.Name = "LL10"
        Me.LL10.Size = New System.Drawing.Size(13, 13)
        Me.LL10.TabIndex = 119
        Me.LL10.Text = "1"
        Me.LL10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL10.Visible = False
        '
        'LL18
        '
        Me.LL18.Location = New System.Drawing.Point(253, 80)
        Me.LL18.Name = "LL18"
        Me.LL18.Size = New System.Drawing.Size(13, 13)
        Me.LL18.TabIndex = 143
        Me.LL18.Text = "1"
        Me.LL18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL18.Visible = False
        '
        'LL15
        '
        Me.LL15.Location = New System.Drawing.Point(209, 80)
        Me.LL15.Name = "LL15"
        Me.LL15.Size = New System.Drawing.Size(13, 13)
        Me.LL15.TabIndex = 134
        Me.LL15.Text = "1"
        Me.LL15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL15.Visible = False
        '
        'LL16
        '
        Me.LL16.Location = New System.Drawing.Point(224, 80)
        Me.LL16.Name = "LL16"
        Me.LL16.Size = New System.Drawing.Size(13, 13)
        Me.LL16.TabIndex = 137
        Me.LL16.Text = "1"
        Me.LL16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL16.Visible = False
        '
        'LL14
        '
        Me.LL14.Location = New System.Drawing.Point(195, 80)
        Me.LL14.Name = "LL14"
        Me.LL14.Size = New System.Drawing.Size(13, 13)
        Me.LL14.TabIndex = 131
        Me.LL14.Text = "1"
        Me.LL14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL14.Visible = False
        '
        'LL13
        '
        Me.LL13.Location = New System.Drawing.Point(180, 80)
        Me.LL13.Name = "LL13"
        Me.LL13.Size = New System.Drawing.Size(13, 13)
        Me.LL13.TabIndex = 128
        Me.LL13.Text = "1"
        Me.LL13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL13.Visible = False
        '
        'LL11
        '
        Me.LL11.Location = New System.Drawing.Point(151, 80)
        Me.LL11.Name = "LL11"
        Me.LL11.Size = New System.Drawing.Size(13, 13)
        Me.LL11.TabIndex = 122
        Me.LL11.Text = "1"
        Me.LL11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL11.Visible = False
        '
        'LL12
        '
        Me.LL12.Location = New System.Drawing.Point(164, 80)
        Me.LL12.Name = "LL12"
        Me.LL12.Size = New System.Drawing.Size(13, 13)
        Me.LL12.TabIndex = 125
        Me.LL12.Text = "1"
        Me.LL12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL12.Visible = False
        '
        'LL9
        '
        Me.LL9.Location = New System.Drawing.Point(123, 80)
        Me.LL9.Name = "LL9"
        Me.LL9.Size = New System.Drawing.Size(13, 13)
        Me.LL9.TabIndex = 116
        Me.LL9.Text = "1"
        Me.LL9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL9.Visible = False
        '
        'LL8
        '
        Me.LL8.Location = New System.Drawing.Point(109, 80)
        Me.LL8.Name = "LL8"
        Me.LL8.Size = New System.Drawing.Size(13, 13)
        Me.LL8.TabIndex = 113
        Me.LL8.Text = "1"
        Me.LL8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL8.Visible = False
        '
        'LL7
        '
        Me.LL7.Location = New System.Drawing.Point(98, 80)
        Me.LL7.Name = "LL7"
        Me.LL7.Size = New System.Drawing.Size(13, 13)
        Me.LL7.TabIndex = 110
        Me.LL7.Text = "1"
        Me.LL7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL7.Visible = False
        '
        'LL6
        '
        Me.LL6.Location = New System.Drawing.Point(84, 80)
        Me.LL6.Name = "LL6"
        Me.LL6.Size = New System.Drawing.Size(13, 13)
        Me.LL6.TabIndex = 107
        Me.LL6.Text = "1"
        Me.LL6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL6.Visible = False
        '
        'LL5
        '
        Me.LL5.Location = New System.Drawing.Point(72, 80)
        Me.LL5.Name = "LL5"
        Me.LL5.Size = New System.Drawing.Size(13, 13)
        Me.LL5.TabIndex = 104
        Me.LL5.Text = "1"
        Me.LL5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL5.Visible = False
        '
        'LL4
        '
        Me.LL4.Location = New System.Drawing.Point(58, 80)
        Me.LL4.Name = "LL4"
        Me.LL4.Size = New System.Drawing.Size(13, 13)
        Me.LL4.TabIndex = 101
        Me.LL4.Text = "1"
        Me.LL4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL4.Visible = False
        '
        'LL3
        '
        Me.LL3.Location = New System.Drawing.Point(47, 80)
        Me.LL3.Name = "LL3"
        Me.LL3.Size = New System.Drawing.Size(13, 13)
        Me.LL3.TabIndex = 98
        Me.LL3.Text = "1"
        Me.LL3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL3.Visible = False
        '
        'LL2
        '
        Me.LL2.Location = New System.Drawing.Point(32, 80)
        Me.LL2.Name = "LL2"
        Me.LL2.Size = New System.Drawing.Size(13, 13)
        Me.LL2.TabIndex = 95
        Me.LL2.Text = "1"
        Me.LL2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LL2.Visible = False
        '
        'LL1
        '
        Me.LL1.Location = New System.Drawing.Point(21, 80)
        Me.LL1.Name = "LL1"
        Me.LL1.Size = New System.Drawing.Size(13, 13)
        Me.LL1.TabIndex = 92
        Me.LL1.Text = "1"
        Me.LL1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB23
        '
        Me.LB23.Location = New System.Drawing.Point(328, 6)
        Me.LB23.Name = "LB23"
        Me.LB23.Size = New System.Drawing.Size(19, 13)
        Me.LB23.TabIndex = 157
        Me.LB23.Text = "23"
        Me.LB23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB23.Visible = False
        '
        'LB22
        '
        Me.LB22.Location = New System.Drawing.Point(313, 6)
        Me.LB22.Name = "LB22"
        Me.LB22.Size = New System.Drawing.Size(19, 13)
        Me.LB22.TabIndex = 154
        Me.LB22.Text = "22"
        Me.LB22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB22.Visible = False
        '
        'LB21
        '
        Me.LB21.Location = New System.Drawing.Point(300, 6)
        Me.LB21.Name = "LB21"
        Me.LB21.Size = New System.Drawing.Size(19, 13)
        Me.LB21.TabIndex = 151
        Me.LB21.Text = "21"
        Me.LB21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB21.Visible = False
        '
        'LB20
        '
        Me.LB20.Location = New System.Drawing.Point(283, 6)
        Me.LB20.Name = "LB20"
        Me.LB20.Size = New System.Drawing.Size(19, 13)
        Me.LB20.TabIndex = 148
        Me.LB20.Text = "20"
        Me.LB20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB20.Visible = False
        '
        'LB19
        '
        Me.LB19.Location = New System.Drawing.Point(266, 6)
        Me.LB19.Name = "LB19"
        Me.LB19.Size = New System.Drawing.Size(19, 13)
        Me.LB19.TabIndex = 145
        Me.LB19.Text = "19"
        Me.LB19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB19.Visible = False
        '
        'LB18
        '
        Me.LB18.Location = New System.Drawing.Point(253, 6)
        Me.LB18.Name = "LB18"
        Me.LB18.Size = New System.Drawing.Size(19, 13)
        Me.LB18.TabIndex = 142
        Me.LB18.Text = "18"
        Me.LB18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB18.Visible = False
        '
        'LB17
        '
        Me.LB17.Location = New System.Drawing.Point(239, 6)
        Me.LB17.Name = "LB17"
        Me.LB17.Size = New System.Drawing.Size(19, 13)
        Me.LB17.TabIndex = 139
        Me.LB17.Text = "17"
        Me.LB17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB17.Visible = False
        '
        'LB16
        '
        Me.LB16.Location = New System.Drawing.Point(224, 6)
        Me.LB16.Name = "LB16"
        Me.LB16.Size = New System.Drawing.Size(19, 13)
        Me.LB16.TabIndex = 136
        Me.LB16.Text = "16"
        Me.LB16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB16.Visible = False
        '
        'LB15
        '
        Me.LB15.Location = New System.Drawing.Point(209, 6)
        Me.LB15.Name = "LB15"
        Me.LB15.Size = New System.Drawing.Size(19, 13)
        Me.LB15.TabIndex = 133
        Me.LB15.Text = "15"
        Me.LB15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB15.Visible = False
        '
        'LB14
        '
        Me.LB14.Location = New System.Drawing.Point(195, 6)
        Me.LB14.Name = "LB14"
        Me.LB14.Size = New System.Drawing.Size(19, 13)
        Me.LB14.TabIndex = 130
        Me.LB14.Text = "14"
        Me.LB14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB14.Visible = False
        '
        'LB13
        '
        Me.LB13.Location = New System.Drawing.Point(180, 6)
        Me.LB13.Name = "LB13"
        Me.LB13.Size = New System.Drawing.Size(19, 13)
        Me.LB13.TabIndex = 127
        Me.LB13.Text = "13"
        Me.LB13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB13.Visible = False
        '
        'LB12
        '
        Me.LB12.Location = New System.Drawing.Point(164, 6)
        Me.LB12.Name = "LB12"
        Me.LB12.Size = New System.Drawing.Size(19, 13)
        Me.LB12.TabIndex = 124
        Me.LB12.Text = "12"
        Me.LB12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB12.Visible = False
        '
        'LB11
        '
        Me.LB11.Location = New System.Drawing.Point(151, 6)
        Me.LB11.Name = "LB11"
        Me.LB11.Size = New System.Drawing.Size(19, 13)
        Me.LB11.TabIndex = 121
        Me.LB11.Text = "11"
        Me.LB11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB11.Visible = False
        '
        'LB10
        '
        Me.LB10.Location = New System.Drawing.Point(134, 6)
        Me.LB10.Name = "LB10"
        Me.LB10.Size = New System.Drawing.Size(19, 13)
        Me.LB10.TabIndex = 118
        Me.LB10.Text = "10"
        Me.LB10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB10.Visible = False
        '
        'LB9
        '
        Me.LB9.Location = New System.Drawing.Point(123, 6)
        Me.LB9.Name = "LB9"
        Me.LB9.Size = New System.Drawing.Size(13, 13)
        Me.LB9.TabIndex = 115
        Me.LB9.Text = "9"
        Me.LB9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB9.Visible = False
        '
        'LB8
        '
        Me.LB8.Location = New System.Drawing.Point(109, 6)
        Me.LB8.Name = "LB8"
        Me.LB8.Size = New System.Drawing.Size(13, 13)
        Me.LB8.TabIndex = 112
        Me.LB8.Text = "8"
        Me.LB8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB8.Visible = False
        '
        'LB7
        '
        Me.LB7.Location = New System.Drawing.Point(98, 6)
        Me.LB7.Name = "LB7"
        Me.LB7.Size = New System.Drawing.Size(13, 13)
        Me.LB7.TabIndex = 109
        Me.LB7.Text = "7"
        Me.LB7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB7.Visible = False
        '
        'LB6
        '
        Me.LB6.Location = New System.Drawing.Point(84, 6)
        Me.LB6.Name = "LB6"
        Me.LB6.Size = New System.Drawing.Size(13, 13)
        Me.LB6.TabIndex = 106
        Me.LB6.Text = "6"
        Me.LB6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB6.Visible = False
        '
        'LB5
        '
        Me.LB5.Location = New System.Drawing.Point(72, 6)
        Me.LB5.Name = "LB5"
        Me.LB5.Size = New System.Drawing.Size(13, 13)
        Me.LB5.TabIndex = 103
        Me.LB5.Text = "5"
        Me.LB5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB5.Visible = False
        '
        'LB4
        '
        Me.LB4.Location = New System.Drawing.Point(58, 6)
        Me.LB4.Name = "LB4"
        Me.LB4.Size = New System.Drawing.Size(13, 13)
        Me.LB4.TabIndex = 100
        Me.LB4.Text = "4"
        Me.LB4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB4.Visible = False
        '
        'LB3
        '
        Me.LB3.Location = New System.Drawing.Point(47, 6)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(13, 13)
        Me.LB3.TabIndex = 97
        Me.LB3.Text = "3"
        Me.LB3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB3.Visible = False
        '
        'LB2
        '
        Me.LB2.Location = New System.Drawing.Point(32, 6)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(13, 13)
        Me.LB2.TabIndex = 94
        Me.LB2.Text = "2"
        Me.LB2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB2.Visible = False
        '
        'LB1
        '
        Me.LB1.Location = New System.Drawing.Point(21, 6)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(13, 13)
        Me.LB1.TabIndex = 91
        Me.LB1.Text = "1"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ENT_OrdreM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 301)
        Me.Controls.Add(Me.M23)
        Me.Controls.Add(Me.M22)
        Me.Controls.Add(Me.M21)
        Me.Controls.Add(Me.M20)
        Me.Controls.Add(Me.M19)
        Me.Controls.Add(Me.M18)
        Me.Controls.Add(Me.M17)
        Me.Controls.Add(Me.M16)
        Me.Controls.Add(Me.M15)
        Me.Controls.Add(Me.M14)
        Me.Controls.Add(Me.M13)
        Me.Controls.Add(Me.M12)
        Me.Controls.Add(Me.M11)
        Me.Controls.Add(Me.M10)
        Me.Controls.Add(Me.M9)
        Me.Controls.Add(Me.M8)
        Me.Controls.Add(Me.M7)
        Me.Controls.Add(Me.M6)
        Me.Controls.Add(Me.M5)
        Me.Controls.Add(Me.M4)
        Me.Controls.Add(Me.M3)
        Me.Controls.Add(Me.M2)
        Me.Controls.Add(Me.M1)
        Me.Controls.Add(Me.Coupure)
        Me.Controls.Add(Me.LTM)
        Me.Controls.Add(Me.NbM)
        Me.Controls.Add(Me.BAn)
        Me.Controls.Add(Me.MSuiv)
        Me.Controls.Add(Me.MPrec)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.FLong)
        Me.Controls.Add(Me.LL22)
        Me.Controls.Add(Me.LL23)
        Me.Controls.Add(Me.LL21)
        Me.Controls.Add(Me.LL20)
        Me.Controls.Add(Me.LL19)
        Me.Controls.Add(Me.LL17)
        Me.Controls.Add(Me.LL10)
        Me.Controls.Add(Me.LL18)
        Me.Controls.Add(Me.LL15)
        Me.Controls.Add(Me.LL16)
        Me.Controls.Add(Me.LL14)
        Me.Controls.Add(Me.LL13)
        Me.Controls.Add(Me.LL11)
        Me.Controls.Add(Me.LL12)
        Me.Controls.Add(Me.LL9)
        Me.Controls.Add(Me.LL8)
        Me.Controls.Add(Me.LL7)
        Me.Controls.Add(Me.LL6)
        Me.Controls.Add(Me.LL5)
        Me.Controls.Add(Me.LL4)
        Me.Controls.Add(Me.LL3)
        Me.Controls.Add(Me.LL2)
        Me.Controls.Add(Me.LL1)
        Me.Controls.Add(Me.LB23)
        Me.Controls.Add(Me.LB22)
        Me.Controls.Add(Me.LB21)
        Me.Controls.Add(Me.LB20)
        Me.Controls.Add(Me.LB19)
        Me.Controls.Add(Me.LB18)
        Me.Controls.Add(Me.LB17)
        Me.Controls.Add(Me.LB16)
        Me.Controls.Add(Me.LB15)
        Me.Controls.Add(Me.LB14)
        Me.Controls.Add(Me.LB13)
        Me.Controls.Add(Me.LB12)
        Me.Controls.Add(Me.LB11)
        Me.Controls.Add(Me.LB10)
        Me.Controls.Add(Me.LB9)
        Me.Controls.Add(Me.LB8)
        Me.Controls.Add(Me.LB7)
        Me.Controls.Add(Me.LB6)
        Me.Controls.Add(Me.LB5)
        Me.Controls.Add(Me.LB4)
        Me.Controls.Add(Me.LB3)
        Me.Controls.Add(Me.LB2)
        Me.Controls.Add(Me.LB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ENT_OrdreM"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = """Définir Maille/Maille"""
        CType(Me.M23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.M1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.FLong.ResumeLayout(False)
        Me.FLong.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents M23 As System.Windows.Forms.PictureBox
    Friend WithEvents M22 As System.Windows.Forms.PictureBox
    Friend WithEvents M21 As System.Windows.Forms.PictureBox
    Friend WithEvents M20 As System.Windows.Forms.PictureBox
    Friend WithEvents M19 As System.Windows.Forms.PictureBox
    Friend WithEvents M18 As System.Windows.Forms.PictureBox
    Friend WithEvents M17 As System.Windows.Forms.PictureBox
    Friend WithEvents M16 As System.Windows.Forms.PictureBox
    Friend WithEvents M15 As System.Windows.Forms.PictureBox
    Friend WithEvents M14 As System.Windows.Forms.PictureBox
    Friend WithEvents M13 As System.Windows.Forms.PictureBox
    Friend WithEvents M12 As System.Windows.Forms.PictureBox
    Friend WithEvents M11 As System.Windows.Forms.PictureBox
    Friend WithEvents M10 As System.Windows.Forms.PictureBox
    Friend WithEvents M9 As System.Windows.Forms.PictureBox
    Friend WithEvents M8 As System.Windows.Forms.PictureBox
    Friend WithEvents M7 As System.Windows.Forms.PictureBox
    Friend WithEvents M6 As System.Windows.Forms.PictureBox
    Friend WithEvents M5 As System.Windows.Forms.PictureBox
    Friend WithEvents M4 As System.Windows.Forms.PictureBox
    Friend WithEvents M3 As System.Windows.Forms.PictureBox
    Friend WithEvents M2 As System.Windows.Forms.PictureBox
    Friend WithEvents M1 As System.Windows.Forms.PictureBox
    Friend WithEvents Coupure As System.Windows.Forms.Label
    Friend WithEvents LTM As System.Windows.Forms.Label
    Friend WithEvents NbM As System.Windows.Forms.Label
    Friend WithEvents BAn As System.Windows.Forms.Button
    Friend WithEvents MSuiv As System.Windows.Forms.Button
    Friend WithEvents MPrec As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Cont As System.Windows.Forms.RadioButton
    Friend WithEvents PAlu As System.Windows.Forms.RadioButton
    Friend WithEvents PAcier As System.Windows.Forms.RadioButton
    Friend WithEvents PAuc As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents AvDg As System.Windows.Forms.RadioButton
    Friend WithEvents SsDg As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents AvAc As System.Windows.Forms.RadioButton
    Friend WithEvents SsAc As System.Windows.Forms.RadioButton
    Friend WithEvents FLong As System.Windows.Forms.GroupBox
    Friend WithEvents L6 As System.Windows.Forms.RadioButton
    Friend WithEvents L5 As System.Windows.Forms.RadioButton
    Friend WithEvents L4 As System.Windows.Forms.RadioButton
    Friend WithEvents L3 As System.Windows.Forms.RadioButton
    Friend WithEvents L2 As System.Windows.Forms.RadioButton
    Friend WithEvents L1 As System.Windows.Forms.RadioButton
    Friend WithEvents LL22 As System.Windows.Forms.Label
    Friend WithEvents LL23 As System.Windows.Forms.Label
    Friend WithEvents LL21 As System.Windows.Forms.Label
    Friend WithEvents LL20 As System.Windows.Forms.Label
    Friend WithEvents LL19 As System.Windows.Forms.Label
    Friend WithEvents LL17 As System.Windows.Forms.Label
    Friend WithEvents LL10 As System.Windows.Forms.Label
    Friend WithEvents LL18 As System.Windows.Forms.Label
    Friend WithEvents LL15 As System.Windows.Forms.Label
    Friend WithEvents LL16 As System.Windows.Forms.Label
    Friend WithEvents LL14 As System.Windows.Forms.Label
    Friend WithEvents LL13 As System.Windows.Forms.Label
    Friend WithEvents LL11 As System.Windows.Forms.Label
    Friend WithEvents LL12 As System.Windows.Forms.Label
    Friend WithEvents LL9 As System.Windows.Forms.Label
    Friend WithEvents LL8 As System.Windows.Forms.Label
    Friend WithEvents LL7 As System.Windows.Forms.Label
    Friend WithEvents LL6 As System.Windows.Forms.Label
    Friend WithEvents LL5 As System.Windows.Forms.Label
    Friend WithEvents LL4 As System.Windows.Forms.Label
    Friend WithEvents LL3 As System.Windows.Forms.Label
    Friend WithEvents LL2 As System.Windows.Forms.Label
    Friend WithEvents LL1 As System.Windows.Forms.Label
    Friend WithEvents LB23 As System.Windows.Forms.Label
    Friend WithEvents LB22 As System.Windows.Forms.Label
    Friend WithEvents LB21 As System.Windows.Forms.Label
    Friend WithEvents LB20 As System.Windows.Forms.Label
    Friend WithEvents LB19 As System.Windows.Forms.Label
    Friend WithEvents LB18 As System.Windows.Forms.Label
    Friend WithEvents LB17 As System.Windows.Forms.Label
    Friend WithEvents LB16 As System.Windows.Forms.Label
    Friend WithEvents LB15 As System.Windows.Forms.Label
    Friend WithEvents LB14 As System.Windows.Forms.Label
    Friend WithEvents LB13 As System.Windows.Forms.Label
    Friend WithEvents LB12 As System.Windows.Forms.Label
    Friend WithEvents LB11 As System.Windows.Forms.Label
    Friend WithEvents LB10 As System.Windows.Forms.Label
    Friend WithEvents LB9 As System.Windows.Forms.Label
    Friend WithEvents LB8 As System.Windows.Forms.Label
    Friend WithEvents LB7 As System.Windows.Forms.Label
    Friend WithEvents LB6 As System.Windows.Forms.Label
    Friend WithEvents LB5 As System.Windows.Forms.Label
    Friend WithEvents LB4 As System.Windows.Forms.Label
    Friend WithEvents LB3 As System.Windows.Forms.Label
    Friend WithEvents LB2 As System.Windows.Forms.Label
    Friend WithEvents LB1 As System.Windows.Forms.Label
End Class
