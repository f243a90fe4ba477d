''' <summary>
''' The rules the sent strings rest on: how bays, accesses and diagonals are ordered, the base jack
''' extension and the reachable heights, the post composition, the stair step height and going.
''' </summary>
<Collection("host")>
Public Class Regles

    <Fact>
    Public Sub Acces_et_diagonales_repartis_du_premier_au_dernier_module()
        Nouvelle_structure("ACR")
        ' 10 bays of 2.50 m with 4 accesses: modules 1, 4, 7 and 10; the diagonals default to
        ' Int(1 + 9 / 3) = 4, spread the same way.
        Dim envoye = Lancer("Lancer_Structure_ACR", "set M4 0", "set M6 0", "set M5 10", "set A5 4", "pick Emb 0", "set Haut 10.3", "click Valid_trac")
        Assert.Equal("(setq valM (list  (cons 'OrdreM (list 5 5 5 5 5 5 5 5 5 5))))", envoye(0))
        Assert.Equal("(setq valA (list  (cons 'OrdreA (list 5 nil nil 5 nil nil 5 nil nil 5))))", envoye(1))
        Assert.Equal("(setq valD (list  (cons 'OrdreD (list 5 nil nil 5 nil nil 5 nil nil 5))))", envoye(2))
    End Sub

    <Fact>
    Public Sub Facade_les_modules_suivent_l_ordre_des_largeurs()
        Nouvelle_structure("ENT")
        ' 2 bays of width 3 then 1 of width 6: the narrower width comes first; one access and one
        ' diagonal per width land on its first bay.
        Dim envoye = Lancer("Lancer_Structure_ENT", "set M4 0", "set M3 2", "set M6 1", "set A3 1", "pick Emb 1", "set Haut 10.37", "click Valid_trac")
        Assert.Equal("(setq valM (list  (cons 'OrdreM (list 3 3 6))))", envoye(0))
        Assert.Equal("(setq valA (list  (cons 'OrdreA (list 3 nil nil))))", envoye(1))
        Assert.Equal("(setq valD (list  (cons 'OrdreD (list 3 nil 6))))", envoye(2))
        Assert.Contains("(cons 'A3 1)", envoye(3))
    End Sub

    <Fact>
    Public Sub Ordre_maille_par_maille_garde_l_ordre_saisi()
        Nouvelle_structure("ACR")
        Dim envoye = Lancer("Lancer_Structure_ACR", "set M5 0", "set M6 0", "set M4 2", "pick Emb 0", "set Haut 10.3", "click DMM", "click BAn", "click Valid_trac")
        Assert.Equal("Oui", Valeur("1Ordre", "\NOEMI_ACR"))
        Assert.EndsWith("(cons 'Ordre ""Oui"")))", envoye(5))
        ' The order editor's entry is kept: no access on the first bay any more.
        Assert.Equal("(setq valA (list  (cons 'OrdreA (list nil nil))))", envoye(1))
    End Sub

    <Theory>
    <InlineData("ACR")>
    <InlineData("ENT")>
    Public Sub Ordre_maille_par_maille_garde_la_poutre_en_reculant(typ As String)
        Nouvelle_structure(typ)
        ' Bay 2 of 3 is stored with the aluminium beam code 501: stepping back onto it and on again keeps it.
        For Each c In {"M5=3", "Ordre=Oui", "OM1=5", "OM2=501", "OM3=5"}
            Ecrire("1" & c.Split("="c)(0), c.Split("="c)(1), "\NOEMI_" & typ)
        Next
        Lancer("Lancer_Structure_" & typ, "click DMM", "click MPrec", "click MSuiv")
        Assert.DoesNotContain("[runner] click", Journal_hote)
        Assert.Equal("501", Valeur("1OM2", "\NOEMI_" & typ))
    End Sub

    <Fact>
    Public Sub Sortie_du_verin_et_hauteurs_atteignables()
        Nouvelle_structure("ACR")
        ' Base jack with an embase: 10.30 - 0.085 - 0.038 leaves 17.7 cm above the last 0.50 m step,
        ' within 36 cm; the reachable heights are 10.123 and 10.30 + (36 - 17.7) cm.
        ' At 10.423 the extension is 30 cm, over 25: the heights become 10.483 and 10.623.
        Lancer("Lancer_Structure_ACR", "set M4 1", "pick Emb 0", "pick MontEmb 0", "pick Cal 0", "set Haut 10.3",
               "show SortieSR", "show Ht_Inf", "show Ht_Sup", "set Haut 10.423", "show SortieSR", "show Ht_Inf", "show Ht_Sup", "close")
        Dim lignes = Journal_hote.Split(CChar(vbLf)).Where(Function(l) l.Contains(" = ")).ToArray()
        Assert.Equal({"SortieSR = 17.7 cm", "Ht_Inf = 10.123", "Ht_Sup = 10.483", "SortieSR = 30 cm", "Ht_Inf = 10.483", "Ht_Sup = 10.623"}, lignes)
    End Sub

    <Fact>
    Public Sub Composition_des_montants()
        Nouvelle_structure("ENT")
        ' 10.30 m from the facade start: 10.30 - 0.085 - 3.00 + 1.00 = 8.215 m outside, 4 lifts of
        ' 2 m on a 3 m starting post; inside the same on a 2 m post.
        Lancer("Lancer_Structure_ENT", "pick Emb 0", "pick MontEmb 0", "set Haut 10.3", "pick Couv 0", "pick GC 0",
               "pick FinitionExt 0", "pick FinitionInt 0", "click B_CompoMontant", "labels", "close", "close")
        Assert.Contains("labels = Ext. | Int. | 4x200 | 300 | 200 | 4x200", Journal_hote)
    End Sub

    <Fact>
    Public Sub Hauteur_de_marche_et_giron()
        ' 1.20 m of rise and 1.50 m of run: 8 steps give 1.20 / 8 = 0.15 and 1.50 / 7 = 0.21.
        Dim envoye = Lancer("-ESC3D", "click BTSelec_pts", "0,0,0", "1.5,0,1.2", "pick CBnbhtMarche 6", "show L_HtMarche", "show L_Giron", "click OK_Button")
        Assert.Contains("L_HtMarche = 0.15 m.", Journal_hote)
        Assert.Contains("L_Giron = 0.21 m.", Journal_hote)
        Assert.StartsWith("(Prog_esc3d 0 0 0 1.5 0 1.2 0.20 8 ", envoye(0))
    End Sub

End Class
