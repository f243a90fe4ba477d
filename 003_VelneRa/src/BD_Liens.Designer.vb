<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BD_Liens
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form. 
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BD_Liens))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.MAJ_Groupes = New System.Windows.Forms.Button()
        Me.Plusvoir_Groupes = New System.Windows.Forms.Button()
        Me.Supprimer_Groupes = New System.Windows.Forms.Button()
        Me.Voir_Groupes = New System.Windows.Forms.Button()
        Me.Créer_Groupe = New System.Windows.Forms.Button()
        Me.Annuler = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Supprimer_UN_lien = New System.Windows.Forms.Button()
        Me.MAJ_Liens = New System.Windows.Forms.Button()
        Me.Plusvoir_liens = New System.Windows.Forms.Button()
        Me.Supprimer_liens = New System.Windows.Forms.Button()
        Me.Voir_Liens = New System.Windows.Forms.Button()
        Me.Créer_lien = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OP_Décroissant = New System.Windows.Forms.RadioButton()
        Me.OP_Croissant = New System.Windows.Forms.RadioButton()
        Me.Lancer_Scaff_Fleche = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Ech1_1 = New System.Windows.Forms.RadioButton()
        Me.Ech1_5 = New System.Windows.Forms.RadioButton()
        Me.Ech1_10 = New System.Windows.Forms.RadioButton()
        Me.Ech1_20 = New System.Windows.Forms.RadioButton()
        Me.Ech1_25 = New System.Windows.Forms.RadioButton()
        Me.Ech1_50 = New System.Windows.Forms.RadioButton()
        Me.Ech1_100 = New System.Windows.Forms.RadioButton()
        Me.Ech1_200 = New System.Windows.Forms.RadioButton()
        Me.Ech1_500 = New System.Windows.Forms.RadioButton()
        Me.MAJ_Niveaux = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Niveaux = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.SectionRapide = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.MAJ_Groupes)
        Me.GroupBox3.Controls.Add(Me.Plusvoir_Groupes)
        Me.GroupBox3.Controls.Add(Me.Supprimer_Groupes)
        Me.GroupBox3.Controls.Add(Me.Voir_Groupes)
        Me.GroupBox3.Controls.Add(Me.Créer_Groupe)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 262)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(212, 145)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Groupe de Liens"
        '
        'MAJ_Groupes
        '
        Me.MAJ_Groupes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MAJ_Groupes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAJ_Groupes.Location = New System.Drawing.Point(10, 57)
        Me.MAJ_Groupes.Name = "MAJ_Groupes"
        Me.MAJ_Groupes.Size = New System.Drawing.Size(93, 39)
        Me.MAJ_Groupes.TabIndex = 4
        Me.MAJ_Groupes.Text = "Mise à Jour Groupes"
        Me.MAJ_Groupes.UseVisualStyleBackColor = True
        '
        'Plusvoir_Groupes
        '
        Me.Plusvoir_Groupes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Plusvoir_Groupes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Plusvoir_Groupes.Location = New System.Drawing.Point(109, 57)
        Me.Plusvoir_Groupes.Name = "Plusvoir_Groupes"
        Me.Plusvoir_Groupes.Size = New System.Drawing.Size(93, 39)
        Me.Plusvoir_Groupes.TabIndex = 3
        Me.Plusvoir_Groupes.Text = "Ne plus Voir Groupes"
        Me.Plusvoir_Groupes.UseVisualStyleBackColor = True
        '
        'Supprimer_Groupes
        '
        Me.Supprimer_Groupes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Supprimer_Groupes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Supprimer_Groupes.ForeColor = System.Drawing.Color.Crimson
        Me.Supprimer_Groupes.Location = New System.Drawing.Point(109, 100)
        Me.Supprimer_Groupes.Name = "Supprimer_Groupes"
        Me.Supprimer_Groupes.Size = New System.Drawing.Size(93, 39)
        Me.Supprimer_Groupes.TabIndex = 2
        Me.Supprimer_Groupes.Text = "SUPPRIMER Groupes"
        Me.Supprimer_Groupes.UseVisualStyleBackColor = True
        '
        'Voir_Groupes
        '
        Me.Voir_Groupes.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Voir_Groupes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Voir_Groupes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Voir_Groupes.Location = New System.Drawing.Point(109, 18)
        Me.Voir_Groupes.Name = "Voir_Groupes"
        Me.Voir_Groupes.Size = New System.Drawing.Size(93, 35)
        Me.Voir_Groupes.TabIndex = 1
        Me.Voir_Groupes.Text = "Voir Groupes"
        Me.Voir_Groupes.UseVisualStyleBackColor = True
        '
        'Créer_Groupe
        '
        Me.Créer_Groupe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Créer_Groupe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Créer_Groupe.Location = New System.Drawing.Point(10, 18)
        Me.Créer_Groupe.Name = "Créer_Groupe"
        Me.Créer_Groupe.Size = New System.Drawing.Size(93, 35)
        Me.Créer_Groupe.TabIndex = 0
        Me.Créer_Groupe.Text = "Créer Groupes"
        Me.Créer_Groupe.UseVisualStyleBackColor = True
        '
        'Annuler
        '
        Me.Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Annuler.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Annuler.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Annuler.Location = New System.Drawing.Point(363, 443)
        Me.Annuler.Name = "Annuler"
        Me.Annuler.Size = New System.Drawing.Size(117, 34)
        Me.Annuler.TabIndex = 6
        Me.Annuler.Tag = ""
        Me.Annuler.Text = "Annuler"
        Me.Annuler.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Supprimer_UN_lien)
        Me.GroupBox2.Controls.Add(Me.MAJ_Liens)
        Me.GroupBox2.Controls.Add(Me.Plusvoir_liens)
        Me.GroupBox2.Controls.Add(Me.Supprimer_liens)
        Me.GroupBox2.Controls.Add(Me.Voir_Liens)
        Me.GroupBox2.Controls.Add(Me.Créer_lien)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 102)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(212, 154)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Lien Repère > Nom de Vue"
        '
        'Supprimer_UN_lien
        '
        Me.Supprimer_UN_lien.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Supprimer_UN_lien.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Supprimer_UN_lien.ForeColor = System.Drawing.Color.Crimson
        Me.Supprimer_UN_lien.Location = New System.Drawing.Point(10, 105)
        Me.Supprimer_UN_lien.Name = "Supprimer_UN_lien"
        Me.Supprimer_UN_lien.Size = New System.Drawing.Size(93, 39)
        Me.Supprimer_UN_lien.TabIndex = 5
        Me.Supprimer_UN_lien.Text = "SUPPRIMER UN Lien"
        Me.Supprimer_UN_lien.UseVisualStyleBackColor = True
        '
        'MAJ_Liens
        '
        Me.MAJ_Liens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MAJ_Liens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAJ_Liens.Location = New System.Drawing.Point(10, 62)
        Me.MAJ_Liens.Name = "MAJ_Liens"
        Me.MAJ_Liens.Size = New System.Drawing.Size(93, 39)
        Me.MAJ_Liens.TabIndex = 4
        Me.MAJ_Liens.Text = "Mise à Jour Liens"
        Me.MAJ_Liens.UseVisualStyleBackColor = True
        '
        'Plusvoir_liens
        '
        Me.Plusvoir_liens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Plusvoir_liens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Plusvoir_liens.Location = New System.Drawing.Point(109, 62)
        Me.Plusvoir_liens.Name = "Plusvoir_liens"
        Me.Plusvoir_liens.Size = New System.Drawing.Size(93, 39)
        Me.Plusvoir_liens.TabIndex = 3
        Me.Plusvoir_liens.Text = "Ne plus Voir Liens"
        Me.Plusvoir_liens.UseVisualStyleBackColor = True
        '
        'Supprimer_liens
        '
        Me.Supprimer_liens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Supprimer_liens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Supprimer_liens.ForeColor = System.Drawing.Color.Crimson
        Me.Supprimer_liens.Location = New System.Drawing.Point(109, 105)
        Me.Supprimer_liens.Name = "Supprimer_liens"
        Me.Supprimer_liens.Size = New System.Drawing.Size(93, 39)
        Me.Supprimer_liens.TabIndex = 2
        Me.Supprimer_liens.Text = "SUPPRIMER TOUS Liens"
        Me.Supprimer_liens.UseVisualStyleBackColor = True
        '
        'Voir_Liens
        '
        Me.Voir_Liens.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Voir_Liens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Voir_Liens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Voir_Liens.Location = New System.Drawing.Point(109, 23)
        Me.Voir_Liens.Name = "Voir_Liens"
        Me.Voir_Liens.Size = New System.Drawing.Size(93, 35)
        Me.Voir_Liens.TabIndex = 1
        Me.Voir_Liens.Text = "Voir Liens"
        Me.Voir_Liens.UseVisualStyleBackColor = True
        '
        'Créer_lien
        '
        Me.Créer_lien.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Créer_lien.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Créer_lien.Location = New System.Drawing.Point(10, 23)
        Me.Créer_lien.Name = "Créer_lien"
        Me.Créer_lien.Size = New System.Drawing.Size(93, 35)
        Me.Créer_lien.TabIndex = 0
        Me.Créer_lien.Text = "Créer Liens"
        Me.Créer_lien.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OP_Décroissant)
        Me.GroupBox1.Controls.Add(Me.OP_Croissant)
        Me.GroupBox1.Controls.Add(Me.Lancer_Scaff_Fleche)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(212, 84)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Incrémentation Flèches de Repères"
        '
        'OP_Décroissant
        '
        Me.OP_Décroissant.AutoSize = True
        Me.OP_Décroissant.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OP_Décroissant.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_Décroissant.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_Décroissant.Location = New System.Drawing.Point(6, 47)
        Me.OP_Décroissant.Name = "OP_Décroissant"
        Me.OP_Décroissant.Size = New System.Drawing.Size(80, 17)
        Me.OP_Décroissant.TabIndex = 2
        Me.OP_Décroissant.Text = "Décroissant"
        Me.OP_Décroissant.UseVisualStyleBackColor = True
        '
        'OP_Croissant
        '
        Me.OP_Croissant.AutoSize = True
        Me.OP_Croissant.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OP_Croissant.Checked = True
        Me.OP_Croissant.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OP_Croissant.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OP_Croissant.Location = New System.Drawing.Point(20, 21)
        Me.OP_Croissant.Name = "OP_Croissant"
        Me.OP_Croissant.Size = New System.Drawing.Size(67, 17)
        Me.OP_Croissant.TabIndex = 1
        Me.OP_Croissant.TabStop = True
        Me.OP_Croissant.Text = "Croissant"
        Me.OP_Croissant.UseVisualStyleBackColor = True
        '
        'Lancer_Scaff_Fleche
        '
        Me.Lancer_Scaff_Fleche.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Lancer_Scaff_Fleche.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Lancer_Scaff_Fleche.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lancer_Scaff_Fleche.Location = New System.Drawing.Point(109, 29)
        Me.Lancer_Scaff_Fleche.Name = "Lancer_Scaff_Fleche"
        Me.Lancer_Scaff_Fleche.Size = New System.Drawing.Size(93, 33)
        Me.Lancer_Scaff_Fleche.TabIndex = 2
        Me.Lancer_Scaff_Fleche.Text = ">>"
        Me.Lancer_Scaff_Fleche.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Ech1_1)
        Me.GroupBox4.Controls.Add(Me.Ech1_5)
        Me.GroupBox4.Controls.Add(Me.Ech1_10)
        Me.GroupBox4.Controls.Add(Me.Ech1_20)
        Me.GroupBox4.Controls.Add(Me.Ech1_25)
        Me.GroupBox4.Controls.Add(Me.Ech1_50)
        Me.GroupBox4.Controls.Add(Me.Ech1_100)
        Me.GroupBox4.Controls.Add(Me.Ech1_200)
        Me.GroupBox4.Controls.Add(Me.Ech1_500)
        Me.GroupBox4.Controls.Add(Me.MAJ_Niveaux)
        Me.GroupBox4.Controls.Add(Me.Button3)
        Me.GroupBox4.Controls.Add(Me.Niveaux)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(236, 13)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(254, 190)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Niveaux"
        '
        'Ech1_1
        '
        Me.Ech1_1.AutoSize = True
        Me.Ech1_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_1.Location = New System.Drawing.Point(94, 111)
        Me.Ech1_1.Name = "Ech1_1"
        Me.Ech1_1.Size = New System.Drawing.Size(43, 20)
        Me.Ech1_1.TabIndex = 13
        Me.Ech1_1.Text = "1:1"
        Me.Ech1_1.UseVisualStyleBackColor = True
        '
        'Ech1_5
        '
        Me.Ech1_5.AutoSize = True
        Me.Ech1_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_5.Location = New System.Drawing.Point(94, 85)
        Me.Ech1_5.Name = "Ech1_5"
        Me.Ech1_5.Size = New System.Drawing.Size(43, 20)
        Me.Ech1_5.TabIndex = 12
        Me.Ech1_5.Text = "1:5"
        Me.Ech1_5.UseVisualStyleBackColor = True
        '
        'Ech1_10
        '
        Me.Ech1_10.AutoSize = True
        Me.Ech1_10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_10.Location = New System.Drawing.Point(94, 59)
        Me.Ech1_10.Name = "Ech1_10"
        Me.Ech1_10.Size = New System.Drawing.Size(50, 20)
        Me.Ech1_10.TabIndex = 11
        Me.Ech1_10.Text = "1:10"
        Me.Ech1_10.UseVisualStyleBackColor = True
        '
        'Ech1_20
        '
        Me.Ech1_20.AutoSize = True
        Me.Ech1_20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_20.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_20.Location = New System.Drawing.Point(94, 30)
        Me.Ech1_20.Name = "Ech1_20"
        Me.Ech1_20.Size = New System.Drawing.Size(50, 20)
        Me.Ech1_20.TabIndex = 10
        Me.Ech1_20.Text = "1:20"
        Me.Ech1_20.UseVisualStyleBackColor = True
        '
        'Ech1_25
        '
        Me.Ech1_25.AutoSize = True
        Me.Ech1_25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_25.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_25.Location = New System.Drawing.Point(20, 140)
        Me.Ech1_25.Name = "Ech1_25"
        Me.Ech1_25.Size = New System.Drawing.Size(50, 20)
        Me.Ech1_25.TabIndex = 9
        Me.Ech1_25.Text = "1:25"
        Me.Ech1_25.UseVisualStyleBackColor = True
        '
        'Ech1_50
        '
        Me.Ech1_50.AutoSize = True
        Me.Ech1_50.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_50.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_50.Location = New System.Drawing.Point(20, 111)
        Me.Ech1_50.Name = "Ech1_50"
        Me.Ech1_50.Size = New System.Drawing.Size(50, 20)
        Me.Ech1_50.TabIndex = 8
        Me.Ech1_50.Text = "1:50"
        Me.Ech1_50.UseVisualStyleBackColor = True
        '
        'Ech1_100
        '
        Me.Ech1_100.AutoSize = True
        Me.Ech1_100.Checked = True
        Me.Ech1_100.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_100.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_100.Location = New System.Drawing.Point(20, 85)
        Me.Ech1_100.Name = "Ech1_100"
        Me.Ech1_100.Size = New System.Drawing.Size(57, 20)
        Me.Ech1_100.TabIndex = 7
        Me.Ech1_100.TabStop = True
        Me.Ech1_100.Text = "1:100"
        Me.Ech1_100.UseVisualStyleBackColor = True
        '
        'Ech1_200
        '
        Me.Ech1_200.AutoSize = True
        Me.Ech1_200.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_200.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_200.Location = New System.Drawing.Point(20, 59)
        Me.Ech1_200.Name = "Ech1_200"
        Me.Ech1_200.Size = New System.Drawing.Size(57, 20)
        Me.Ech1_200.TabIndex = 6
        Me.Ech1_200.Text = "1:200"
        Me.Ech1_200.UseVisualStyleBackColor = True
        '
        'Ech1_500
        '
        Me.Ech1_500.AutoSize = True
        Me.Ech1_500.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ech1_500.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ech1_500.Location = New System.Drawing.Point(20, 30)
        Me.Ech1_500.Name = "Ech1_500"
        Me.Ech1_500.Size = New System.Drawing.Size(57, 20)
        Me.Ech1_500.TabIndex = 5
        Me.Ech1_500.Text = "1:500"
        Me.Ech1_500.UseVisualStyleBackColor = True
        '
        'MAJ_Niveaux
        '
        Me.MAJ_Niveaux.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MAJ_Niveaux.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAJ_Niveaux.Location = New System.Drawing.Point(151, 69)
        Me.MAJ_Niveaux.Name = "MAJ_Niveaux"
        Me.MAJ_Niveaux.Size = New System.Drawing.Size(93, 45)
        Me.MAJ_Niveaux.TabIndex = 4
        Me.MAJ_Niveaux.Text = "Mise à Jour Niveaux"
        Me.MAJ_Niveaux.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Crimson
        Me.Button3.Location = New System.Drawing.Point(151, 120)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(93, 61)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "SUPPRIMER Liens Niveaux"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Niveaux
        '
        Me.Niveaux.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Niveaux.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Niveaux.Location = New System.Drawing.Point(151, 18)
        Me.Niveaux.Name = "Niveaux"
        Me.Niveaux.Size = New System.Drawing.Size(93, 45)
        Me.Niveaux.TabIndex = 0
        Me.Niveaux.Text = "Niveaux"
        Me.Niveaux.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Location = New System.Drawing.Point(236, 209)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(254, 220)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Notas :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 165)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(194, 39)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Fonctionne avec Blocs :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """Section Fleche 1"", ""Section Fleche A""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "et ""Section Flanc"" > ""Section Txt""."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(108, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Groupe de Liens :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(194, 39)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Fonctionne avec Blocs :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """Section Fleche 1"", ""Section Fleche A""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "et ""Section Flanc"" > ""Section Txt""."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(174, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Liens Repère > Nom de Vue :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(194, 39)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Fonctionne avec Blocs :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """Section Fleche 1"", ""Section Fleche A""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "et ""Section Flanc""." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Flèches de Repères :"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.SectionRapide)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(12, 413)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(212, 67)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Liens > Sections rapides"
        '
        'SectionRapide
        '
        Me.SectionRapide.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SectionRapide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SectionRapide.Location = New System.Drawing.Point(10, 21)
        Me.SectionRapide.Name = "SectionRapide"
        Me.SectionRapide.Size = New System.Drawing.Size(192, 35)
        Me.SectionRapide.TabIndex = 0
        Me.SectionRapide.Text = "Créer sections rapides"
        Me.SectionRapide.UseVisualStyleBackColor = True
        '
        'BD_Liens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 489)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Annuler)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BD_Liens"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mise en Plan : Repères, Liens et Niveaux."
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents MAJ_Groupes As System.Windows.Forms.Button
    Friend WithEvents Plusvoir_Groupes As System.Windows.Forms.Button
    Friend WithEvents Supprimer_Groupes As System.Windows.Forms.Button
    Friend WithEvents Voir_Groupes As System.Windows.Forms.Button
    Friend WithEvents Créer_Groupe As System.Windows.Forms.Button
    Friend WithEvents Annuler As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents MAJ_Liens As System.Windows.Forms.Button
    Friend WithEvents Plusvoir_liens As System.Windows.Forms.Button
    Friend WithEvents Supprimer_liens As System.Windows.Forms.Button
    Friend WithEvents Voir_Liens As System.Windows.Forms.Button
    Friend WithEvents Créer_lien As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OP_Décroissant As System.Windows.Forms.RadioButton
    Friend WithEvents OP_Croissant As System.Windows.Forms.RadioButton
    Friend WithEvents Lancer_Scaff_Fleche As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents MAJ_Niveaux As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Niveaux As System.Windows.Forms.Button
    Friend WithEvents Ech1_500 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_5 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_10 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_20 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_25 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_50 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_100 As System.Windows.Forms.RadioButton
    Friend WithEvents Ech1_200 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Supprimer_UN_lien As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents SectionRapide As System.Windows.Forms.Button

End Class
