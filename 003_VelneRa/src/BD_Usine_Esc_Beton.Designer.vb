<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_Usine_Esc_Beton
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GBSelec_pt = New System.Windows.Forms.GroupBox()
        Me.Happ = New System.Windows.Forms.Label()
        Me.LHz = New System.Windows.Forms.Label()
        Me.BTSelec_pts = New System.Windows.Forms.Button()
        Me.Box_Larg = New System.Windows.Forms.GroupBox()
        Me.CBLarg = New System.Windows.Forms.ComboBox()
        Me.Sel_Larg = New System.Windows.Forms.Button()
        Me.Box_Ep = New System.Windows.Forms.GroupBox()
        Me.CBepdalle = New System.Windows.Forms.ComboBox()
        Me.Sel_ep = New System.Windows.Forms.Button()
        Me.Box_nb_marche = New System.Windows.Forms.GroupBox()
        Me.CBnbhtMarche = New System.Windows.Forms.ComboBox()
        Me.Gir = New System.Windows.Forms.Label()
        Me.HtM = New System.Windows.Forms.Label()
        Me.L_Giron = New System.Windows.Forms.Label()
        Me.L_HtMarche = New System.Windows.Forms.Label()
        Me.Box_GC = New System.Windows.Forms.GroupBox()
        Me.CBepGC = New System.Windows.Forms.ComboBox()
        Me.CBhGC = New System.Windows.Forms.ComboBox()
        Me.SelEpGC = New System.Windows.Forms.Button()
        Me.SelHGC = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChGCD = New System.Windows.Forms.CheckBox()
        Me.ChGCG = New System.Windows.Forms.CheckBox()
        Me.BoxCalque = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Sel_Calq = New System.Windows.Forms.Button()
        Me.TBCalqAUTRE = New System.Windows.Forms.TextBox()
        Me.BoutCalAutre = New System.Windows.Forms.RadioButton()
        Me.BoutCalBAT = New System.Windows.Forms.RadioButton()
        Me.BoutCalCOUR = New System.Windows.Forms.RadioButton()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.PicEsc = New System.Windows.Forms.PictureBox()
        Me.GBSelec_pt.SuspendLayout()
        Me.Box_Larg.SuspendLayout()
        Me.Box_Ep.SuspendLayout()
        Me.Box_nb_marche.SuspendLayout()
        Me.Box_GC.SuspendLayout()
        Me.BoxCalque.SuspendLayout()
        CType(Me.PicEsc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Location = New System.Drawing.Point(335, 408)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(82, 34)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Annuler"
        '
        'GBSelec_pt
        '
        Me.GBSelec_pt.Controls.Add(Me.Happ)
        Me.GBSelec_pt.Controls.Add(Me.LHz)
        Me.GBSelec_pt.Controls.Add(Me.BTSelec_pts)
        Me.GBSelec_pt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBSelec_pt.Location = New System.Drawing.Point(12, 12)
        Me.GBSelec_pt.Name = "GBSelec_pt"
        Me.GBSelec_pt.Size = New System.Drawing.Size(285, 131)
        Me.GBSelec_pt.TabIndex = 1
        Me.GBSelec_pt.TabStop = False
        Me.GBSelec_pt.Text = "Sélection des points d'appuis"
        '
        'Happ
        '
        Me.Happ.AutoSize = True
        Me.Happ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Happ.Location = New System.Drawing.Point(6, 102)
        Me.Happ.Name = "Happ"
        Me.Happ.Size = New System.Drawing.Size(134, 13)
        Me.Happ.TabIndex = 3
        Me.Happ.Text = "Hauteur entre appuis :"
        '
        'LHz
        '
        Me.LHz.AutoSize = True
        Me.LHz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LHz.Location = New System.Drawing.Point(6, 75)
        Me.LHz.Name = "LHz"
        Me.LHz.Size = New System.Drawing.Size(134, 13)
        Me.LHz.TabIndex = 2
        Me.LHz.Text = "Longueur horizontale :"
        '
        'BTSelec_pts
        '
        Me.BTSelec_pts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTSelec_pts.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTSelec_pts.Location = New System.Drawing.Point(32, 19)
        Me.BTSelec_pts.Name = "BTSelec_pts"
        Me.BTSelec_pts.Size = New System.Drawing.Size(211, 40)
        Me.BTSelec_pts.TabIndex = 0
        Me.BTSelec_pts.Text = "Sélectionner les points  >>"
        Me.BTSelec_pts.UseVisualStyleBackColor = True
        '
        'Box_Larg
        '
        Me.Box_Larg.Controls.Add(Me.CBLarg)
        Me.Box_Larg.Controls.Add(Me.Sel_Larg)
        Me.Box_Larg.Location = New System.Drawing.Point(16, 149)
        Me.Box_Larg.Name = "Box_Larg"
        Me.Box_Larg.Size = New System.Drawing.Size(150, 51)
        Me.Box_Larg.TabIndex = 2
        Me.Box_Larg.TabStop = False
        Me.Box_Larg.Text = "Larg. Esc. m.  (dont GC) :"
        '
        'CBLarg
        '
        Me.CBLarg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBLarg.FormattingEnabled = True
        Me.CBLarg.Items.AddRange(New Object() {"1.00", "1.50", "2.00", "2.50", "3.00", "3.50", "4.00", "4.50"})
        Me.CBLarg.Location = New System.Drawing.Point(6, 18)
        Me.CBLarg.Name = "CBLarg"
        Me.CBLarg.Size = New System.Drawing.Size(80, 21)
        Me.CBLarg.TabIndex = 2
        Me.CBLarg.Text = "1.00"
        '
        'Sel_Larg
        '
        Me.Sel_Larg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Sel_Larg.Location = New System.Drawing.Point(92, 14)
        Me.Sel_Larg.Name = "Sel_Larg"
        Me.Sel_Larg.Size = New System.Drawing.Size(45, 29)
        Me.Sel_Larg.TabIndex = 1
        Me.Sel_Larg.Text = ">>"
        Me.Sel_Larg.UseVisualStyleBackColor = True
        '
        'Box_Ep
        '
        Me.Box_Ep.Controls.Add(Me.CBepdalle)
        Me.Box_Ep.Controls.Add(Me.Sel_ep)
        Me.Box_Ep.Location = New System.Drawing.Point(172, 149)
        Me.Box_Ep.Name = "Box_Ep"
        Me.Box_Ep.Size = New System.Drawing.Size(125, 51)
        Me.Box_Ep.TabIndex = 3
        Me.Box_Ep.TabStop = False
        Me.Box_Ep.Text = "Epaisseur dalle m."
        '
        'CBepdalle
        '
        Me.CBepdalle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBepdalle.FormattingEnabled = True
        Me.CBepdalle.Items.AddRange(New Object() {"0.10", "0.15", "0.20", "0.25", "0.30", "0.35", "0.40", "0.45", "0.50"})
        Me.CBepdalle.Location = New System.Drawing.Point(6, 18)
        Me.CBepdalle.Name = "CBepdalle"
        Me.CBepdalle.Size = New System.Drawing.Size(62, 21)
        Me.CBepdalle.TabIndex = 2
        Me.CBepdalle.Text = "0.20"
        '
        'Sel_ep
        '
        Me.Sel_ep.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Sel_ep.Location = New System.Drawing.Point(72, 14)
        Me.Sel_ep.Name = "Sel_ep"
        Me.Sel_ep.Size = New System.Drawing.Size(45, 29)
        Me.Sel_ep.TabIndex = 1
        Me.Sel_ep.Text = ">>"
        Me.Sel_ep.UseVisualStyleBackColor = True
        '
        'Box_nb_marche
        '
        Me.Box_nb_marche.Controls.Add(Me.CBnbhtMarche)
        Me.Box_nb_marche.Controls.Add(Me.Gir)
        Me.Box_nb_marche.Controls.Add(Me.HtM)
        Me.Box_nb_marche.Controls.Add(Me.L_Giron)
        Me.Box_nb_marche.Controls.Add(Me.L_HtMarche)
        Me.Box_nb_marche.Location = New System.Drawing.Point(16, 206)
        Me.Box_nb_marche.Name = "Box_nb_marche"
        Me.Box_nb_marche.Size = New System.Drawing.Size(281, 66)
        Me.Box_nb_marche.TabIndex = 4
        Me.Box_nb_marche.TabStop = False
        Me.Box_nb_marche.Text = "Nombre de hauteurs de marches"
        '
        'CBnbhtMarche
        '
        Me.CBnbhtMarche.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBnbhtMarche.FormattingEnabled = True
        Me.CBnbhtMarche.Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.CBnbhtMarche.Location = New System.Drawing.Point(11, 28)
        Me.CBnbhtMarche.MaxDropDownItems = 15
        Me.CBnbhtMarche.Name = "CBnbhtMarche"
        Me.CBnbhtMarche.Size = New System.Drawing.Size(57, 21)
        Me.CBnbhtMarche.TabIndex = 5
        Me.CBnbhtMarche.Text = "6"
        '
        'Gir
        '
        Me.Gir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gir.Location = New System.Drawing.Point(74, 40)
        Me.Gir.Name = "Gir"
        Me.Gir.Size = New System.Drawing.Size(114, 13)
        Me.Gir.TabIndex = 4
        Me.Gir.Text = "Giron :"
        Me.Gir.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HtM
        '
        Me.HtM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HtM.Location = New System.Drawing.Point(74, 16)
        Me.HtM.Name = "HtM"
        Me.HtM.Size = New System.Drawing.Size(114, 13)
        Me.HtM.TabIndex = 3
        Me.HtM.Text = "Hauteur marche :"
        Me.HtM.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'L_Giron
        '
        Me.L_Giron.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Giron.Location = New System.Drawing.Point(193, 40)
        Me.L_Giron.Name = "L_Giron"
        Me.L_Giron.Size = New System.Drawing.Size(72, 13)
        Me.L_Giron.TabIndex = 11
        Me.L_Giron.Text = "..."
        Me.L_Giron.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'L_HtMarche
        '
        Me.L_HtMarche.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_HtMarche.Location = New System.Drawing.Point(194, 16)
        Me.L_HtMarche.Name = "L_HtMarche"
        Me.L_HtMarche.Size = New System.Drawing.Size(72, 13)
        Me.L_HtMarche.TabIndex = 10
        Me.L_HtMarche.Text = "..."
        Me.L_HtMarche.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Box_GC
        '
        Me.Box_GC.Controls.Add(Me.CBepGC)
        Me.Box_GC.Controls.Add(Me.CBhGC)
        Me.Box_GC.Controls.Add(Me.SelEpGC)
        Me.Box_GC.Controls.Add(Me.SelHGC)
        Me.Box_GC.Controls.Add(Me.Label2)
        Me.Box_GC.Controls.Add(Me.Label1)
        Me.Box_GC.Controls.Add(Me.ChGCD)
        Me.Box_GC.Controls.Add(Me.ChGCG)
        Me.Box_GC.Location = New System.Drawing.Point(16, 278)
        Me.Box_GC.Name = "Box_GC"
        Me.Box_GC.Size = New System.Drawing.Size(281, 79)
        Me.Box_GC.TabIndex = 5
        Me.Box_GC.TabStop = False
        Me.Box_GC.Text = "Garde-Corps"
        '
        'CBepGC
        '
        Me.CBepGC.Enabled = False
        Me.CBepGC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBepGC.FormattingEnabled = True
        Me.CBepGC.Items.AddRange(New Object() {"0.04", "0.05", "0.06", "0.07", "0.08", "0.09", "0.10", "0.12", "0.15", "0.20"})
        Me.CBepGC.Location = New System.Drawing.Point(205, 26)
        Me.CBepGC.Name = "CBepGC"
        Me.CBepGC.Size = New System.Drawing.Size(61, 21)
        Me.CBepGC.TabIndex = 9
        Me.CBepGC.Text = "0.05"
        '
        'CBhGC
        '
        Me.CBhGC.Enabled = False
        Me.CBhGC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBhGC.FormattingEnabled = True
        Me.CBhGC.Items.AddRange(New Object() {"0.90", "1.00", "1.10", "1.20"})
        Me.CBhGC.Location = New System.Drawing.Point(120, 26)
        Me.CBhGC.Name = "CBhGC"
        Me.CBhGC.Size = New System.Drawing.Size(62, 21)
        Me.CBhGC.TabIndex = 8
        Me.CBhGC.Text = "1.00"
        '
        'SelEpGC
        '
        Me.SelEpGC.Enabled = False
        Me.SelEpGC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SelEpGC.Location = New System.Drawing.Point(205, 50)
        Me.SelEpGC.Name = "SelEpGC"
        Me.SelEpGC.Size = New System.Drawing.Size(63, 23)
        Me.SelEpGC.TabIndex = 7
        Me.SelEpGC.Text = ">>"
        Me.SelEpGC.UseVisualStyleBackColor = True
        '
        'SelHGC
        '
        Me.SelHGC.Enabled = False
        Me.SelHGC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SelHGC.Location = New System.Drawing.Point(120, 50)
        Me.SelHGC.Name = "SelHGC"
        Me.SelHGC.Size = New System.Drawing.Size(62, 23)
        Me.SelHGC.TabIndex = 6
        Me.SelHGC.Text = ">>"
        Me.SelHGC.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(202, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Epaisseur GC"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(119, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Hauteur GC"
        '
        'ChGCD
        '
        Me.ChGCD.AutoSize = True
        Me.ChGCD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChGCD.Location = New System.Drawing.Point(5, 54)
        Me.ChGCD.Name = "ChGCD"
        Me.ChGCD.Size = New System.Drawing.Size(95, 17)
        Me.ChGCD.TabIndex = 1
        Me.ChGCD.Text = "Droite (montée)"
        Me.ChGCD.UseVisualStyleBackColor = True
        '
        'ChGCG
        '
        Me.ChGCG.AutoSize = True
        Me.ChGCG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChGCG.Location = New System.Drawing.Point(5, 27)
        Me.ChGCG.Name = "ChGCG"
        Me.ChGCG.Size = New System.Drawing.Size(105, 17)
        Me.ChGCG.TabIndex = 0
        Me.ChGCG.Text = "Gauche (montée)"
        Me.ChGCG.UseVisualStyleBackColor = True
        '
        'BoxCalque
        '
        Me.BoxCalque.Controls.Add(Me.Label3)
        Me.BoxCalque.Controls.Add(Me.Sel_Calq)
        Me.BoxCalque.Controls.Add(Me.TBCalqAUTRE)
        Me.BoxCalque.Controls.Add(Me.BoutCalAutre)
        Me.BoxCalque.Controls.Add(Me.BoutCalBAT)
        Me.BoxCalque.Controls.Add(Me.BoutCalCOUR)
        Me.BoxCalque.Location = New System.Drawing.Point(16, 363)
        Me.BoxCalque.Name = "BoxCalque"
        Me.BoxCalque.Size = New System.Drawing.Size(281, 79)
        Me.BoxCalque.TabIndex = 6
        Me.BoxCalque.TabStop = False
        Me.BoxCalque.Text = "Calque"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(50, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Sélection calque objet :"
        '
        'Sel_Calq
        '
        Me.Sel_Calq.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Sel_Calq.Location = New System.Drawing.Point(177, 45)
        Me.Sel_Calq.Name = "Sel_Calq"
        Me.Sel_Calq.Size = New System.Drawing.Size(89, 23)
        Me.Sel_Calq.TabIndex = 7
        Me.Sel_Calq.Text = ">>"
        Me.Sel_Calq.UseVisualStyleBackColor = True
        '
        'TBCalqAUTRE
        '
        Me.TBCalqAUTRE.Location = New System.Drawing.Point(177, 19)
        Me.TBCalqAUTRE.Name = "TBCalqAUTRE"
        Me.TBCalqAUTRE.Size = New System.Drawing.Size(91, 20)
        Me.TBCalqAUTRE.TabIndex = 6
        Me.TBCalqAUTRE.Text = "Divers"
        '
        'BoutCalAutre
        '
        Me.BoutCalAutre.AutoSize = True
        Me.BoutCalAutre.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BoutCalAutre.Location = New System.Drawing.Point(124, 19)
        Me.BoutCalAutre.Name = "BoutCalAutre"
        Me.BoutCalAutre.Size = New System.Drawing.Size(55, 17)
        Me.BoutCalAutre.TabIndex = 2
        Me.BoutCalAutre.TabStop = True
        Me.BoutCalAutre.Text = "Autre :"
        Me.BoutCalAutre.UseVisualStyleBackColor = True
        '
        'BoutCalBAT
        '
        Me.BoutCalBAT.AutoSize = True
        Me.BoutCalBAT.Checked = True
        Me.BoutCalBAT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BoutCalBAT.Location = New System.Drawing.Point(77, 19)
        Me.BoutCalBAT.Name = "BoutCalBAT"
        Me.BoutCalBAT.Size = New System.Drawing.Size(40, 17)
        Me.BoutCalBAT.TabIndex = 1
        Me.BoutCalBAT.TabStop = True
        Me.BoutCalBAT.Text = "Bât"
        Me.BoutCalBAT.UseVisualStyleBackColor = True
        '
        'BoutCalCOUR
        '
        Me.BoutCalCOUR.AutoSize = True
        Me.BoutCalCOUR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BoutCalCOUR.Location = New System.Drawing.Point(6, 19)
        Me.BoutCalCOUR.Name = "BoutCalCOUR"
        Me.BoutCalCOUR.Size = New System.Drawing.Size(61, 17)
        Me.BoutCalCOUR.TabIndex = 0
        Me.BoutCalCOUR.TabStop = True
        Me.BoutCalCOUR.Text = "Courant"
        Me.BoutCalCOUR.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(448, 408)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(145, 34)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Créer"
        '
        'PicEsc
        '
        Me.PicEsc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicEsc.ErrorImage = Nothing
        Me.PicEsc.InitialImage = Nothing
        Me.PicEsc.Location = New System.Drawing.Point(303, 12)
        Me.PicEsc.Name = "PicEsc"
        Me.PicEsc.Size = New System.Drawing.Size(290, 387)
        Me.PicEsc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicEsc.TabIndex = 18
        Me.PicEsc.TabStop = False
        '
        'BD_Usine_Esc_Beton
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(605, 453)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.BoxCalque)
        Me.Controls.Add(Me.Box_GC)
        Me.Controls.Add(Me.Box_nb_marche)
        Me.Controls.Add(Me.Box_Ep)
        Me.Controls.Add(Me.Box_Larg)
        Me.Controls.Add(Me.GBSelec_pt)
        Me.Controls.Add(Me.PicEsc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BD_Usine_Esc_Beton"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Escalier 3D - Fond de Plan -"
        Me.GBSelec_pt.ResumeLayout(False)
        Me.GBSelec_pt.PerformLayout()
        Me.Box_Larg.ResumeLayout(False)
        Me.Box_Ep.ResumeLayout(False)
        Me.Box_nb_marche.ResumeLayout(False)
        Me.Box_GC.ResumeLayout(False)
        Me.Box_GC.PerformLayout()
        Me.BoxCalque.ResumeLayout(False)
        Me.BoxCalque.PerformLayout()
        CType(Me.PicEsc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GBSelec_pt As System.Windows.Forms.GroupBox
    Friend WithEvents Happ As System.Windows.Forms.Label
    Friend WithEvents LHz As System.Windows.Forms.Label
    Friend WithEvents BTSelec_pts As System.Windows.Forms.Button
    Friend WithEvents Box_Larg As System.Windows.Forms.GroupBox
    Friend WithEvents Sel_Larg As System.Windows.Forms.Button
    Friend WithEvents Box_Ep As System.Windows.Forms.GroupBox
    Friend WithEvents Sel_ep As System.Windows.Forms.Button
    Friend WithEvents Box_nb_marche As System.Windows.Forms.GroupBox
    Friend WithEvents HtM As System.Windows.Forms.Label
    Friend WithEvents Gir As System.Windows.Forms.Label
    Friend WithEvents Box_GC As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChGCD As System.Windows.Forms.CheckBox
    Friend WithEvents ChGCG As System.Windows.Forms.CheckBox
    Friend WithEvents SelEpGC As System.Windows.Forms.Button
    Friend WithEvents SelHGC As System.Windows.Forms.Button
    Friend WithEvents BoxCalque As System.Windows.Forms.GroupBox
    Friend WithEvents BoutCalCOUR As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Sel_Calq As System.Windows.Forms.Button
    Friend WithEvents TBCalqAUTRE As System.Windows.Forms.TextBox
    Friend WithEvents BoutCalAutre As System.Windows.Forms.RadioButton
    Friend WithEvents BoutCalBAT As System.Windows.Forms.RadioButton
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents PicEsc As System.Windows.Forms.PictureBox
    Friend WithEvents CBLarg As System.Windows.Forms.ComboBox
    Friend WithEvents CBepdalle As System.Windows.Forms.ComboBox
    Friend WithEvents CBnbhtMarche As System.Windows.Forms.ComboBox
    Friend WithEvents CBepGC As System.Windows.Forms.ComboBox
    Friend WithEvents CBhGC As System.Windows.Forms.ComboBox
    Friend WithEvents L_HtMarche As System.Windows.Forms.Label
    Friend WithEvents L_Giron As System.Windows.Forms.Label

End Class
