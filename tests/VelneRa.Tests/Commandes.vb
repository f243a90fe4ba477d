Imports System.Windows.Forms
Imports System.Drawing
Imports System.Threading
Imports AcadRunner
Imports AcadStandIn

''' <summary>
''' One test per VelneRa command, run as the host runs it once the licence check has
''' passed: the lines answer the command's dialogs and point prompts; what it sends is checked.
''' </summary>
<Collection("host")>
Public Class Commandes

    <Fact>
    Public Sub Lancer_Structure_ACR_corrige_la_hauteur_puis_trace()
        Nouvelle_structure("ACR")
        ' 10.30 m on a galet is out of reach: ACAD_Choix_Hauteur offers 9.835 and 10.335.
        Dim envoye = Lancer("Lancer_Structure_ACR", "set M5 2", "set A5 1", "pick Emb 1", "set Haut 10.3",
                            "click Valid_trac", "show L_Ht1", "click L_Ht2")
        Assert.Contains("L_Ht1 = 9.835", Journal_hote)
        Assert.Contains("(cons 'Hauteur ""10.335"")", envoye(3))
        Assert.Equal("(dessiner_structure_ACR (cons '1 (list (append val1 val2 val3 valM valA valD))))", envoye.Last())
        Assert.Equal("Non", Valeur("1Ordre", "\NOEMI_ACR"))
        Assert.Equal("5", Valeur("1OM2", "\NOEMI_ACR"))
    End Sub

    <Fact>
    Public Sub ACAD_Choix_Struct_ouvre_la_structure_choisie()
        Nouvelle_structure("ACR")
        Ecrire("_Structures", "1;2", "\NOEMI_ACR")
        Try
            Dim envoye = Lancer("Lancer_Structure_ACR", "pick LB_Structures 1", "click B_Ok", "set M6 1", "pick Emb 0", "set Haut 10.3", "click Valid_trac")
            Assert.Equal("(dessiner_structure_ACR (cons '2 (list (append val1 val2 val3 valM valA valD))))", envoye.Last())
            Assert.Equal("1", Valeur("2M6", "\NOEMI_ACR"))
        Finally
            Nouvelle_structure("ACR")
        End Try
    End Sub

    <Fact>
    Public Sub Lancer_Structure_ENT_corrige_la_hauteur_puis_trace()
        Nouvelle_structure("ENT")
        ' SR COUPE allows 20 cm of extension: 10.38 m leaves 20.9 cm, out of reach.
        Dim envoye = Lancer("Lancer_Structure_ENT", "set M4 3", "set A4 1", "pick Emb 1", "set Haut 10.38",
                            "click Valid_trac", "click L_Ht1")
        Assert.Contains("[dialog] ACAD_Choix_Hauteur", Journal_hote)
        Assert.Contains("(cons 'Hauteur ""10.171"")", envoye(3))
        Assert.Equal("(setq valM (list  (cons 'OrdreM (list 4 4 4))))", envoye(0))
        Assert.Equal("(dessiner_structure_ENT (cons '1 (list (append val1 val2 val3 valM valA valD))))", envoye.Last())
    End Sub

    <Fact>
    Public Sub hauteur_impossible_sur_verin_refusee()
        Nouvelle_structure("ENT")
        ' On the fixed base jack (26 cm) 10.45 m leaves 27.9 cm: refused, nothing drawn.
        Dim envoye = Lancer("Lancer_Structure_ENT", "set M4 2", "pick Emb 0", "set Haut 10.45", "click Valid_trac", "answer OK", "close")
        Assert.Contains("Hauteur impossible", Journal_hote)
        Assert.Empty(envoye)
    End Sub

    <Fact>
    Public Sub lancer_bibe_montre_la_bibliotheque_TELTARIX()
        Dim envoye = Lancer("lancer_bibe", "close")
        Assert.Contains("[palette] Bibliothèque TELTARIX 1.0", Journal_hote)
        Assert.Contains(envoye, Function(s) s.StartsWith("(afficher_thumbnail """) AndAlso s.Contains("BIBTELTARIX.jpg"))
        Lancer("recharger_XMLe", "answer OK")
        Assert.Contains("Mise à jour des blocs terminée avec succès.", Journal_hote)
    End Sub

    <Fact>
    Public Sub lancer_bibm_montre_la_bibliotheque_MILLS()
        Dim arbre = Path.Combine(Dossier_installation, "PathBIB/Bibliothèque BE-MILLS/Biblio/Poteaux")
        Directory.CreateDirectory(arbre)
        File.WriteAllText(Path.Combine(arbre, "poteau.dwg"), "")
        Dim envoye = Lancer("lancer_bibm", "node TV poteau", "click ButtonInserer", "close")
        Assert.Contains("[palette] Bibliothèque MILLS 1.0", Journal_hote)
        Assert.Contains("(lancer_insert_BIB)", envoye)
        Assert.EndsWith("poteau.dwg", Valeur("CheminBloc"))
    End Sub

    <Fact>
    Public Sub Start_Img_ScaffCAD_montre_les_versions()
        ' The splash runs no message loop: its texts are read from another thread while it shows.
        Dim vus As New List(Of String)
        Dim fin As Boolean
        Dim guet As New Thread(Sub()
                                   Do Until fin
                                       Try
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               If f.Name = "Img_Start" Then
                                                   For Each c As Control In f.Controls
                                                       If Not vus.Contains(c.Text) Then vus.Add(c.Text)
                                                   Next
                                               End If
                                           Next
                                       Catch ex As InvalidOperationException
                                           ' The splash changed while it was read: read again.
                                       End Try
                                       Thread.Sleep(20)
                                   Loop
                               End Sub)
        guet.Start()
        Lancer("Start_Img_ScaffCAD")
        fin = True
        guet.Join()
        Assert.Contains("AUTOCAD 2016", vus)
        Assert.Contains("Version 16", vus)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.Name = "Img_Start")
    End Sub

    <Fact>
    Public Sub liens_envoie_la_commande_du_bouton()
        Dim envoye = Lancer("-liens", "check OP_Décroissant on", "click Lancer_Scaff_Fleche")
        Assert.Equal({"(Scaff_Fleche ""d"")"}, envoye)
        ' Deleting every link asks first; Cancel sends nothing.
        envoye = Lancer("-liens", "click Supprimer_liens", "answer Cancel")
        Assert.Empty(envoye)
    End Sub

    <Fact>
    Public Sub test_synchro_hors_ligne_ne_fait_rien()
        Dim plan = Path.Combine(Dossier_installation, "sc_temp.txt")
        File.WriteAllText(plan, "plan")
        Ecrire("cheminSC", plan)
        Dim envoye = Lancer("test_synchro")
        Thread.Sleep(500)
        ' No update site answers (127.0.0.1:1): no update offered, the plan file is kept.
        Assert.Empty(envoye)
        Assert.True(File.Exists(plan))
    End Sub

    <Fact>
    Public Sub crabescal_cht_insere_la_tour_au_point()
        ' 5.10 m: 2 m modules up to 4 m, 1.10 m left; the lower choice (5.00 m) is kept.
        Dim envoye = Lancer("-crabescal_cht", "set TB_HtEsc 5.1", "show RB_Htmini", "show RB_HtMaxi", "click OK_Button", "12.5,4,0")
        Assert.Contains("RB_Htmini = 5 m. (on)", Journal_hote)
        Assert.Contains("RB_HtMaxi = 5.2 m. (off)", Journal_hote)
        Assert.Equal({"(Prog_crabescal_cht 12.5 4 0 5.1 1.1 ""1"" 1 ""X"" ""a"" 5 ""10"")"}, envoye)
    End Sub

    <Fact>
    Public Sub crabescal_l_image_suit_les_points_d_insertion()
        ' Pictures marked in their top left corner: a second click brings the picture back with the points.
        Marquer_images("CrabEscalAcier100_10POT", "CrabEscalAcier070", "CrabEscalAlu")
        Assert.Equal("haut gauche", Coin_marque(Dialogue("-crabescal_cht", "click Pic_Esc", "click Pic_Esc"), "Pic_Esc"))
        Assert.Equal("haut gauche", Coin_marque(Dialogue("-crabescalu", "click Pic_Escalu", "click Pic_Escalu"), "Pic_Escalu"))
        ' Turned with 10 posts, then 0.70 m (8 posts only): the new picture is turned a quarter, once.
        Assert.Equal("haut droite", Coin_marque(Dialogue("-crabescal_cht", "click Pic_Esc", "check RB_Larg070 on"), "Pic_Esc"))
    End Sub

    <Fact>
    Public Sub crabescalu_hauteur_paire_seulement()
        Dim envoye = Lancer("-crabescalu", "set CB_Hauteur 5", "click OK_Button", "answer OK", "show CB_Hauteur", "set CB_Hauteur 6", "click OK_Button", "3,2,1")
        Assert.Contains("CB_Hauteur = 2", Journal_hote)
        Assert.Single(envoye)
        Assert.Equal("(Prog_crabescalu 6 3 2 1 ""Base"" ""X"" ""a"")", envoye(0))
    End Sub

    <Fact>
    Public Sub accechtacier_ouvre_l_acces_acier()
        Dim envoye = Lancer("-accechtacier", "click BAnnuler")
        Assert.Contains("[dialog] BD_Acces_cht_acier ""Accès de chantier acier""", Journal_hote)
        Assert.Empty(envoye)
    End Sub

    <Fact>
    Public Sub PARABOIS_section_standard_et_deux_points()
        Dim envoye = Lancer("-PARABOIS", "click BTSelec_pts", "0,0,0", "4,3,0", "click BTSection", "click Sec_Mad_8x22", "show TBLargeur", "show TBHauteur", "click BTCreer")
        Assert.Contains("1er Point : 0,0,0", Journal_hote)
        Assert.Single(envoye)
        Assert.StartsWith("(USINE_ParaBois ", envoye(0))
        Assert.Contains(" 0 0 0 4 3 0", envoye(0))
    End Sub

    <Fact>
    Public Sub PHAL_longueurs_selon_l_entreprise()
        Ecrire("ID-ENTREPRISE", "ELMERO-TELTARIX")
        Dim envoye = Lancer("-PHAL", "click BTSelec_pts", "0,0,0", "3,0,0", "click BTCreer")
        Assert.Contains("[dialog] BD_Usine_Poutrelles_Alu ""Poutrelle Aluminium TELTARIX - Poutralu""", Journal_hote)
        Assert.Contains(envoye, Function(s) s.StartsWith("(USINE_PHAL 0 0 0 3 0 0 "))
    End Sub

    <Fact>
    Public Sub PM20_poutrelle_bois()
        Dim envoye = Lancer("-PM20", "click BTSelec_pts", "1,1,0", "1,4.9,0", "click BTCreer")
        Assert.Contains(envoye, Function(s) s.StartsWith("(USINE_PM20 1 1 0 1 4.9 0 "))
    End Sub

    <Fact>
    Public Sub PM20_recouvrement_garde_sa_valeur()
        ' A letter in the overlap box brings back the overlap, not the base length typed last.
        Dim envoye = Lancer("-PM20", "click BTSelec_pts", "1,1,0", "1,4.9,0", "check Check_lg on", "check CHRecouvrement on",
                            "set TBLg_recouvrement 0.3", "set Box_lg 4", "set TBLg_recouvrement x", "click BTCreer")
        Assert.Contains(" ""R"" 4 0.3 ", envoye.Single())
    End Sub

    <Fact>
    Public Sub PROF3D_profil_HEA()
        Dim envoye = Lancer("-PROF3D", "check OP_HEA on", "pick CB_SectionProf 0", "show CB_SectionProf", "click BTSelec_pts", "0,0,0", "6,0,0", "click BTCreer")
        Assert.Single(envoye)
        Assert.StartsWith("(Prog_PROF3D  ""HEA", envoye(0))
        Assert.Contains(" 0 0 0 6 0 0 ", envoye(0))
    End Sub

    <Fact>
    Public Sub PROF3D_longueur_vide_rien_envoye()
        ' Sent empty, the base length would leave the command one argument short.
        Dim envoye = Lancer("-PROF3D", "click BTSelec_pts", "0,0,0", "6,0,0", "set CBlong", "click BTCreer", "close")
        Assert.Empty(envoye)
    End Sub

    <Fact>
    Public Sub ESC3D_escalier_entre_deux_appuis()
        ' Six steps chosen: the dialog stays open in the AutoCAD session, with the step count another test left.
        Dim envoye = Lancer("-ESC3D", "click BTSelec_pts", "0,0,0", "1.5,0,1.2", "pick CBnbhtMarche 4", "check ChGCG on", "click OK_Button")
        Assert.Equal({"(Prog_esc3d 0 0 0 1.5 0 1.2 0.20 6 1.00 ""Bât"" ""O"" ""G"" 1.00 0.05)"}, envoye)
    End Sub

    <Fact>
    Public Sub ESC3D_selection_annulee_garde_les_appuis()
        ' Escape at the second point of a new pick: the supports picked before are kept.
        Dim envoye = Lancer("-ESC3D", "click BTSelec_pts", "0,0,0", "1.5,0,1.2", "click BTSelec_pts", "4,4,4", "", "answer OK", "click OK_Button")
        Assert.StartsWith("(Prog_esc3d 0 0 0 1.5 0 1.2 ", envoye.Single())
    End Sub

    <Fact>
    Public Sub cartouche_enregistre_et_met_a_jour()
        Dim envoye = Lancer("-cartouche", "set TB_Client Client A", "set TB_Chantier Chantier B", "click MAJ_Attribut")
        Assert.Equal({"(maj_CSC)"}, envoye)
        Assert.Equal("Client A", Valeur("CSC_Client"))
        Assert.Equal("Chantier B", Valeur("CSC_Chantier"))
    End Sub

    <Fact>
    Public Sub nomenclature_NOEMI_et_Excel()
        Dim envoye = Lancer("-nomenclaturee", "check CHStockage on", "click CB_noemi3D", "close")
        Assert.Equal("(lancer_NOEMI ""EE"" ""3D"" T)", envoye.Last())
        envoye = Lancer("-nomenclaturem", "check CHStockage off", "click CBExcel")
        Assert.Equal("(lancer_Excel ""MILLS"" nil)", envoye.Last())
        Assert.Equal("False", Valeur("DEC_Stockage"))
    End Sub

    ''' <summary>The installed pictures of these names, grey with a black top left corner.</summary>
    Private Sub Marquer_images(ParamArray noms() As String)
        For Each nom In noms
            Using b As New Bitmap(200, 200), g = Graphics.FromImage(b)
                g.Clear(Color.LightGray)
                g.FillRectangle(Brushes.Black, 0, 0, 60, 60)
                For Each f In {"Ico/" & nom & ".gif", "Ico\" & nom & ".gif"}
                    b.Save(Path.Combine(Dossier_installation, "Path", f), Imaging.ImageFormat.Gif)
                Next
            End Using
        Next
    End Sub

    ''' <summary>Runs the command as Lancer does; returns its dialog as the lines left it.</summary>
    Private Function Dialogue(commande As String, ParamArray lignes() As String) As Form
        Dim lecteur As New Lecteur(String.Join(vbLf, lignes))
        Session.Reset(lecteur)
        Session.Out = TextWriter.Null
        Host.Run(VelneRa, commande, lecteur)
        Return lecteur.Vue
    End Function

    ''' <summary>Input lines that note the window each line is read for.</summary>
    Private Class Lecteur
        Inherits StringReader
        Public Vue As Form

        Public Sub New(texte As String)
            MyBase.New(texte)
        End Sub

        Public Overrides Function ReadLine() As String
            Vue = If(Driver.TopForm(), Vue)
            Return MyBase.ReadLine()
        End Function
    End Class

    ''' <summary>The corner where a dialog shows the black mark of its picture.</summary>
    Private Function Coin_marque(f As Form, image As String) As String
        Dim b = CType(CType(f.Controls.Find(image, True)(0), PictureBox).Image, Bitmap)
        Dim noir = Function(x As Integer, y As Integer) b.GetPixel(x, y).R < 128
        If noir(10, 10) Then Return "haut gauche"
        If noir(b.Width - 10, 10) Then Return "haut droite"
        Return If(noir(b.Width - 10, b.Height - 10), "bas droite", "bas gauche")
    End Function

End Class
