''' <summary>
''' A dialog shown inside AutoCAD that edits one stored structure record (keyed by Colonne_NOEMI),
''' previews its size and checks whether its base adjustment fits, then draws it. Load fills every
''' list, then restores saved values through Recup_str, Recup_val and Recup_bool while the shared
''' change_disabled flag makes change handlers skip defaulting and storage. Afterwards each spinner,
''' list or height edit writes back through Aff_key and reruns Modifier_L_H_S (length, height,
''' surface) and Calcul_SortieSR, which colours eight simulation labels and proposes Ht_Inf/Ht_Sup
''' heights. Valid_trac refuses or lets the user re-pick a height flagged dark red. It then sends
''' several setq commands building LISP lists and finally calls dessiner_structure_ENT with them.
''' </summary>
Public Class ENT_Dialog

    ''' <summary>
    ''' Text of Direction or Haut taken when that field is entered and handed with the field to the
    ''' Commun numeric test on every change; one variable serves both fields, so it holds whichever
    ''' was entered last.
    ''' </summary>
    Private save_text As String
    Public maCI As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
    ''' <summary>
    ''' A writable copy of the current culture; Load sets its decimal separator to "." and makes it
    ''' the thread culture, so the implicit text/number conversions of Haut and the values sent to
    ''' AutoCAD use a dot.
    ''' </summary>
    Public maCIclone As System.Globalization.CultureInfo = maCI.Clone()

    Private Sub BAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAnnuler.Click
        Me.Close()
    End Sub

    Private Sub Cal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cal.SelectedIndexChanged
        Calcul_SortieSR()
    End Sub

    ''' <summary>
    ''' Opens the Composition dialog modally through AutoCAD's own modal call, which blocks until it
    ''' closes.
    ''' </summary>
    Private Sub B_CompoMontant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_CompoMontant.Click
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(New Composition())
    End Sub

    Private Sub Direction_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Direction.Enter
        save_text = Direction.Text
    End Sub

    Private Sub Direction_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Direction.TextChanged
        Commun.test_numeric_CB(Direction, save_text)
    End Sub

    ''' <summary>
    ''' The four DP labels are the "départ façade" rows of the simulation: each picks its shim type
    ''' (Cal 0 to 3) and forces MontEmb to 0; both index changes rerun Calcul_SortieSR through their
    ''' handlers.
    ''' </summary>
    Private Sub DPAuc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DPAuc.Click
        Cal.SelectedIndex = 0
        MontEmb.SelectedIndex = 0
    End Sub

    Private Sub DPCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DPCP.Click
        Cal.SelectedIndex = 1
        MontEmb.SelectedIndex = 0
    End Sub

    Private Sub DPMad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DPMad.Click
        Cal.SelectedIndex = 2
        MontEmb.SelectedIndex = 0
    End Sub

    Private Sub DPCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DPCam.Click
        Cal.SelectedIndex = 3
        MontEmb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The Base labels pick the shim type but only move MontEmb from 0 to 1, leaving 2 (Montant)
    ''' alone, because base and upright starts share rows 10 to 13 of the simulation.
    ''' </summary>
    Private Sub BaseAuc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseAuc.Click
        Cal.SelectedIndex = 0
        If MontEmb.SelectedIndex = 0 Then MontEmb.SelectedIndex = 1
    End Sub

    Private Sub BaseCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseCP.Click
        Cal.SelectedIndex = 1
        If MontEmb.SelectedIndex = 0 Then MontEmb.SelectedIndex = 1
    End Sub

    Private Sub BaseMad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseMad.Click
        Cal.SelectedIndex = 2
        If MontEmb.SelectedIndex = 0 Then MontEmb.SelectedIndex = 1
    End Sub


    Private Sub BaseCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BaseCam.Click
        Cal.SelectedIndex = 3
        If MontEmb.SelectedIndex = 0 Then MontEmb.SelectedIndex = 1
    End Sub

    Private Sub Etrier_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Etrier.CheckedChanged
        Calcul_SortieSR()
    End Sub

    Private Sub GC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GC.SelectedIndexChanged
        Calcul_SortieSR()
    End Sub

    Private Sub MontEmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MontEmb.SelectedIndexChanged
        Calcul_SortieSR()
    End Sub

    Private Sub DMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMM.Click
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(New ENT_OrdreM)
    End Sub

    Private Sub Emb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Emb.SelectedIndexChanged
        ' Load sets Emb while change_disabled is True, so there this handler leaves Cal and the
        ' simulation untouched.
        If change_disabled Then Exit Sub
        ' Indices 6 and 7 are the two roulette items added in Load; for them no shim is allowed,
        ' so Cal is reset to "Aucun" and locked.
        If Emb.SelectedIndex > 5 Then
            Cal.SelectedIndex = 0
            Cal.Enabled = False
        Else
            Cal.Enabled = True
        End If
        Calcul_SortieSR()
    End Sub

    Private Sub Planch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Planch.SelectedIndexChanged
        ' Moise1m is only offered for index 1 ("Plancher haut"); otherwise it is also unchecked,
        ' so Valid_trac never sends True for a hidden option.
        If Planch.SelectedIndex = 1 Then
            Moise1m.Enabled = True
        Else
            Moise1m.Enabled = False
            Moise1m.Checked = False
        End If
    End Sub

    Private Sub Valid_trac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Valid_trac.Click
        Me.Hide()

        ' Dark red (160,0,0) is set only by MAJ_SortieSR on the row matching the current choices
        ' when its exit exceeds the limit, so this colour means the chosen height is out of range.
        If SortieSR.ForeColor = Color.FromArgb(160, 0, 0) Then
            ' With Emb 0 the height is rejected outright and the dialog reappears without drawing.
            If Emb.SelectedIndex = 0 Then
                MsgBox("Hauteur impossible :" & Chr(13) & "Modifier la hauteur, le calage ou l'embase" & Chr(13) & "pour obtenir une hauteur possible." & Chr(13) & _
                "      (Voir Simulation des sorties du SR)", vbCritical, "Hauteur impossible")
                Me.Show()
                Exit Sub
            End If
            ' Otherwise the user is offered the lower and upper heights from Ht_Inf and Ht_Sup;
            ' the colour is tested again after the chooser closes, and if it is still dark red the
            ' dialog reappears and nothing is drawn.
            Commun.Champ_Haut = Haut
            Dim ATCHauteur As New ACAD_Choix_Hauteur
            ATCHauteur.L_Ht1.Text = Ht_Inf.Text
            ATCHauteur.L_Ht2.Text = Ht_Sup.Text
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(ATCHauteur)
            If SortieSR.ForeColor = Color.FromArgb(160, 0, 0) Then
                Me.Show()
                Exit Sub
            End If
        End If

        ENT_NOEMI.Calcul_MR()

        Dim Val3 As String
        ' Mise à jour valeur OrdreM
        Val3 = "(list"
        Dim Val31 As String = Val3, Val32 As String = Val3, k As Integer, Val33 As String, Val34 As String
        ' Loops once per mesh, k from 1 to the total of M1 to M6, e.g. M1=2 and M3=1 give k =
        ' 1..3. OM values go in as read; empty OA or OD entries become nil, so all three lists
        ' have the same length.
        For k = 1 To M1.Value + M2.Value + M3.Value + M4.Value + M5.Value + M6.Value
            Val3 = Val3 & " " & Recup_str(Colonne_NOEMI, "OM" & k)
            Val33 = Recup_str(Colonne_NOEMI, "OA" & k)
            If Val33 = "" Then
                Val31 = Val31 & " nil"
            Else
                Val31 = Val31 & " " & Val33
            End If
            Val34 = Recup_str(Colonne_NOEMI, "OD" & k)
            If Val34 = "" Then
                Val32 = Val32 & " nil"
            Else
                Val32 = Val32 & " " & Val34
            End If
        Next
        Val3 = add_Val_acad("(list ", "OrdreM", Val3 & ")")
        Val31 = add_Val_acad("(list ", "OrdreA", Val31 & ")")
        Val32 = add_Val_acad("(list ", "OrdreD", Val32 & ")")
        ' Each setq string adds one closing parenthesis beyond its own, balancing the "(list "
        ' prefix given to add_Val_acad; valM, valA and valD must exist before the final draw
        ' command uses them.
        lancer_command("(setq valM " & Val3 & "))")
        lancer_command("(setq valA " & Val31 & "))")
        lancer_command("(setq valD " & Val32 & "))")

        Dim Val1 As String, Val2 As String

        '----------
        ' REMARQUE : on utilise la fonction add_Val_acad au lieu de add_Val
        '----------
        Val1 = " (list "
        ' Hauteur is wrapped in double quotes so LISP gets it as a string; numeric spinner values
        ' and list indices go in bare.
        Val1 = add_Val_acad(Val1, "Hauteur", """" & Haut.Text & """")
        Val1 = add_Val_acad(Val1, "M1", M1.Value)
        Val1 = add_Val_acad(Val1, "M2", M2.Value)
        Val1 = add_Val_acad(Val1, "M3", M3.Value)
        Val1 = add_Val_acad(Val1, "M4", M4.Value)
        Val1 = add_Val_acad(Val1, "M5", M5.Value)
        Val1 = add_Val_acad(Val1, "M6", M6.Value)
        Val1 = add_Val_acad(Val1, "A3", A3.Value)
        Val1 = add_Val_acad(Val1, "A4", A4.Value)
        Val1 = add_Val_acad(Val1, "A5", A5.Value)
        Val1 = add_Val_acad(Val1, "A6", A6.Value)

        ' The settings are split over val1, val2 and val3, each sent as its own setq, and appended
        ' back together in the final command.
        lancer_command("(setq val1 " & Val1 & "))")

        Val1 = " (list "
        Val1 = add_Val_acad(Val1, "D1", D1.Value)
        Val1 = add_Val_acad(Val1, "D2", D2.Value)
        Val1 = add_Val_acad(Val1, "D3", D3.Value)
        Val1 = add_Val_acad(Val1, "D4", D4.Value)
        Val1 = add_Val_acad(Val1, "D5", D5.Value)
        Val1 = add_Val_acad(Val1, "D6", D6.Value)
        Val1 = add_Val_acad(Val1, "Emb", Emb.SelectedIndex)
        Val1 = add_Val_acad(Val1, "MontEmb", MontEmb.SelectedIndex)
        Val1 = add_Val_acad(Val1, "GC", GC.SelectedIndex)
        Val1 = add_Val_acad(Val1, "Larg", Larg.SelectedIndex)
        Val1 = add_Val_acad(Val1, "Planch", Planch.SelectedIndex)
        Val1 = add_Val_acad(Val1, "Trap", Trap.SelectedIndex)
        Val1 = add_Val_acad(Val1, "Diago", Diago.SelectedIndex)
        Val1 = add_Val_acad(Val1, "FlDiago", FlDiago.SelectedIndex)

        lancer_command("(setq val2 " & Val1 & "))")

        Val2 = " (list "
        ' Checkbox states are quoted, so LISP receives the strings "True" or "False" rather than
        ' symbols.
        Val2 = add_Val_acad(Val2, "GC150", """" & GC150.Checked & """")
        Val2 = add_Val_acad(Val2, "MoiseSol", """" & MoiseSol.Checked & """")
        Val2 = add_Val_acad(Val2, "Moise1m", """" & Moise1m.Checked & """")
        Val2 = add_Val_acad(Val2, "Cal", Cal.SelectedIndex)
        Val2 = add_Val_acad(Val2, "Dir", Direction.Text)
        Val2 = add_Val_acad(Val2, "Etrier", """" & Etrier.Checked & """")
        Val2 = add_Val_acad(Val2, "DepExtENT", DepartExt.SelectedIndex)
        Val2 = add_Val_acad(Val2, "DepIntENT", DepartInt.SelectedIndex)
        Val2 = add_Val_acad(Val2, "FinExt", FinitionExt.SelectedIndex)
        Val2 = add_Val_acad(Val2, "FinInt", FinitionInt.SelectedIndex)
        Val2 = add_Val_acad(Val2, "Couv", Couv.SelectedIndex)
        ' The Ordre entry is read back from the store; Modif_M_D and Test_Ord_Plan set it to "Non"
        ' whenever the mesh layout changes.
        Val2 = add_Val_acad(Val2, "Ordre", """" & Recup_str(Colonne_NOEMI, "Ordre") & """")

        lancer_command("(setq val3 " & Val2 & "))")

        ' Conses the quoted Colonne_NOEMI symbol onto one list appending the six variables set
        ' above, so all six setq calls must run first.
        Dim value = "(cons '" & Colonne_NOEMI & " (list (append val1 val2 val3 valM valA valD)))"

        Me.Hide()

        ' The draw command is sent last, after the dialog is hidden.
        lancer_command("(dessiner_structure_ENT " & value & ")")


    End Sub

    Private Sub Control_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        M1.Enter, _
        M2.Enter, _
        M3.Enter, _
        M4.Enter, _
        M5.Enter, _
        M6.Enter, _
        A1.Enter, _
        A2.Enter, _
        A3.Enter, _
        A4.Enter, _
        A5.Enter, _
        A6.Enter, _
        D1.Enter, _
        D2.Enter, _
        D3.Enter, _
        D4.Enter, _
        D5.Enter, _
        D6.Enter
        ' Selects the whole number when a spinner gains focus so typing replaces it; sender is
        ' late-bound, so Select and Value are resolved at run time.
        sender.Select(0, sender.Value.ToString.Length)
    End Sub

    Private Sub M1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles M1.ValueChanged
        ' M1 and M2 have no access spinner (A1 and A2 are disabled in Load), so only the diagonal
        ' count is tied to them.
        Modif_M_D(M1, D1)
    End Sub

    Private Sub M2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles M2.ValueChanged
        Modif_M_D(M2, D2)
    End Sub

    Private Sub M3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles M3.ValueChanged
        Modif_M_A_D(M3, A3, D3)
    End Sub

    Private Sub M4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles M4.ValueChanged
        Modif_M_A_D(M4, A4, D4)
    End Sub

    Private Sub M5_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles M5.ValueChanged
        Modif_M_A_D(M5, A5, D5)
    End Sub

    Private Sub M6_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles M6.ValueChanged
        Modif_M_A_D(M6, A6, D6)
    End Sub


    ''' <summary>
    ''' Ties D to M: D can never exceed the mesh count and is disabled at zero. Lowering Maximum
    ''' below D's value makes the control clamp D, which fires Diago_ValueChanged even while
    ''' loading.
    ''' </summary>
    Private Sub Modif_M_D(ByVal M As NumericUpDown, ByVal D As NumericUpDown)
        D.Maximum = CInt(M.Value)
        If D.Maximum = 0 Then
            D.Enabled = False
        Else
            D.Enabled = True
        End If
        ' Totals are refreshed before the change_disabled test, so they are correct after Load as
        ' well.
        Modifier_L_H_S()
        If change_disabled Then Exit Sub
        ' Default diagonal count is Int(1 + (max-1)/3): M=7 gives 3, M=1 gives 1, M=0 gives
        ' Int(0.67) = 0. Setting D also stores it through Diago_ValueChanged.
        D.Value = Int(1 + (D.Maximum - 1) / 3)
        Aff_key(Colonne_NOEMI, M.Name, M.Value)
        Aff_key(Colonne_NOEMI, D.Name, D.Value)
        Aff_key(Colonne_NOEMI, "Ordre", "Non")
        Test_AjDeg()
    End Sub

    Private Sub Modif_M_A_D(ByVal M As NumericUpDown, ByVal A As NumericUpDown, ByVal D As NumericUpDown)
        ' Same rule for access spinners: at most one per mesh, disabled at zero. Modif_M_D then
        ' handles D and Test_AjDeg, and A is stored last.
        A.Maximum = CInt(M.Value)
        If A.Maximum = 0 Then
            A.Enabled = False
        Else
            A.Enabled = True
        End If
        Modif_M_D(M, D)
        If change_disabled Then Exit Sub
        Aff_key(Colonne_NOEMI, A.Name, A.Value)
    End Sub

    Private Sub Modifier_L_H_S()

        Dim longueur As Single, hauteur As Single

        ' Meshes are weighted by their widths from the Larg list (0.7, 1, 1.5, 2, 2.5, 3 m); e.g.
        ' M1=2 and M3=1 give 1.4 + 1.5 = 2.9 m.
        longueur = 0.7 * M1.Value + M2.Value + 1.5 * M3.Value + 2 * M4.Value + 2.5 * M5.Value + 3 * M6.Value

        ' An empty height counts as 0; other text is converted with the dot culture set in Load.
        If Not Haut.Text = "" Then hauteur = Haut.Text

        LE.Text = longueur & " m"
        HE.Text = Math.Round(hauteur, 2) & " m"
        SE.Text = Math.Round(longueur * hauteur, 2) & " m²"
        ' Overall dimensions add 1 m to the length and 2 m to the height: 2.9 m by 3 m gives 3.9 ×
        ' 5 = 19.5 m².
        LT.Text = longueur + 1 & " m"
        HT.Text = Math.Round(hauteur, 2) + 2 & " m"
        ST.Text = Math.Round((longueur + 1) * (hauteur + 2), 2) & " m²"

        ' Drawing is only possible once at least one mesh exists.
        If longueur > 0 Then
            Valid_trac.Enabled = True
        Else
            Valid_trac.Enabled = False
        End If

    End Sub

    Private Sub Test_AjDeg()
        ' Trap is only offered when at least one access exists in M3 to M6.
        If A3.Value + A4.Value + A5.Value + A6.Value > 0 Then
            Trap.Enabled = True
        Else
            Trap.Enabled = False
        End If
        Dim nombre_maille, i, numi As Integer
        nombre_maille = M1.Value + M2.Value + M3.Value + M4.Value + M5.Value + M6.Value

        ' Modification des items de FlDiago
        numi = FlDiago.Items.Count
        ' FlDiago must hold the items 0 to n+1 (n+2 entries) for n meshes. Missing values are
        ' appended from the current count, e.g. 1 item and n=3 adds 1 to 4.
        For i = numi To (nombre_maille + 1)
            FlDiago.Items.Add(i)
        Next
        ' s'il y avait des items en plus avant, il faut les retirer
        If numi > nombre_maille + 2 Then
            For i = (nombre_maille + 3) To numi
                FlDiago.Items.RemoveAt(nombre_maille + 2)
            Next
            If FlDiago.SelectedIndex = -1 Then
                FlDiago.SelectedIndex = FlDiago.Items.Count - 1
            End If
        End If

        ' With a single mesh index 2, the last item, is forced.
        If nombre_maille = 1 Then
            FlDiago.SelectedIndex = 2
        End If


        ' Fewer than three items means no meshes, so the list is disabled.
        If FlDiago.Items.Count < 3 Then
            FlDiago.Enabled = False
        Else
            FlDiago.Enabled = True
        End If

        Test_Ord_Plan()

    End Sub

    Private Sub Test_Ord_Plan()
        If change_disabled Then Exit Sub
        Aff_key(Colonne_NOEMI, "Ordre", "Non")
    End Sub

    Private Sub Acces_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles A3.ValueChanged, A4.ValueChanged, A5.ValueChanged, A6.ValueChanged
        ' Stores the access count under the spinner's own name, then recomputes Trap and FlDiago.
        Aff_key(Colonne_NOEMI, sender.name, sender.Value)
        Test_AjDeg()
    End Sub


    Private Sub Diago_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        D1.ValueChanged, D2.ValueChanged, D3.ValueChanged, D4.ValueChanged, D5.ValueChanged, D6.ValueChanged
        ' Each diagonal spinner stores its value under its own name on every change, including
        ' clamps caused by a new Maximum.
        Aff_key(Colonne_NOEMI, sender.name, sender.Value)
    End Sub

    Private Sub Haut_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Haut.Enter
        save_text = Haut.Text
    End Sub

    Private Sub Haut_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Haut.TextChanged
        ' Checks the typed text against the value saved on Enter, then refreshes totals and the
        ' simulation.
        Commun.test_numeric_TB(Haut, save_text)
        Modifier_L_H_S()
        Calcul_SortieSR()
    End Sub

    Private Sub ENT_Dialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must run before any stored value is converted, so later text/number conversions in this
        ' dialog use a dot.
        maCIclone.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture = maCIclone

        myFormNOEMI_ENT = Me

        ' A CR/LF pair puts the button caption on two lines.
        DMM.Text = "Définir structure" & Chr(13) & Chr(10) & "Maille/Maille"

        ' Item order matters: list indices, not texts, are stored and sent to AutoCAD.
        Larg.Items.Add("0 m 70")
        Larg.Items.Add("1 m 00")
        Larg.Items.Add("1 m 50")
        Larg.Items.Add("2 m 00")
        Larg.Items.Add("2 m 50")
        Larg.Items.Add("3 m 00")

        Emb.Items.Add("SR Platine Fixe")
        Emb.Items.Add("SR COUPE")
        Emb.Items.Add("Socle Réglable (SR)")
        Emb.Items.Add("SR Inclinable")
        Emb.Items.Add("SR Inclinable COUPE")
        Emb.Items.Add("Semelle Galva")
        Emb.Items.Add("Roulette 250x60x700Kg")
        Emb.Items.Add("Roulette 250x65x2000Kg")

        MontEmb.Items.Add("Départ façade")
        MontEmb.Items.Add("Base")
        MontEmb.Items.Add("Montant")


        DepartExt.Items.Add("Base")
        DepartExt.Items.Add("M 1m00        :  Montant 1m00")
        DepartExt.Items.Add("M 2m00        :  Montant 2m00")
        DepartExt.Items.Add("M 3m00        :  Montant 3m00")

        FinitionExt.Items.Add("MC     :  Montant")
        FinitionExt.Items.Add("E27    :  Embout de 27")

        DepartInt.Items.Add("Base")
        DepartInt.Items.Add("M 1m00        :  Montant 1m00")
        DepartInt.Items.Add("M 2m00        :  Montant 2m00")
        DepartInt.Items.Add("M 3m00        :  Montant 3m00")

        FinitionInt.Items.Add("MC     :  Montant")
        FinitionInt.Items.Add("E27    :  Embout de 27")


        Cal.Items.Add("Aucun")
        Cal.Items.Add("Contre-plaqué")
        Cal.Items.Add("Madrier")
        Cal.Items.Add("Camarteau")

        Trap.Items.Add("Panatrap")
        Trap.Items.Add("Trappe")

        Diago.Items.Add("Ext")
        Diago.Items.Add("Ext/Int")


        ' A first item 0 gives FlDiago a count of 1 before Test_AjDeg builds the rest.
        FlDiago.Items.Add(0) ' au départ pour éviter erreur

        GC.Items.Add("GC Ext")
        GC.Items.Add("GC Ext/Int")

        Planch.Items.Add("Plancher à tous niveaux")
        Planch.Items.Add("Plancher haut")

        Couv.Items.Add("Aucun")
        Couv.Items.Add("1m50")
        Couv.Items.Add("2m00")

        Direction.Items.Add("0")
        Direction.Items.Add("45")
        Direction.Items.Add("90")
        Direction.Items.Add("135")
        Direction.Items.Add("180")
        Direction.Items.Add("225")
        Direction.Items.Add("270")
        Direction.Items.Add("315")


        ' Meshes are loaded with change_disabled set, so Modif_M_D only sets maxima and totals and
        ' does not reset D or write keys.
        change_disabled = True

        ' Mise  à jour valeurs Mailles
        M1.Value = Recup_str(Colonne_NOEMI, "M1")
        M2.Value = Recup_str(Colonne_NOEMI, "M2")
        M3.Value = Recup_str(Colonne_NOEMI, "M3")
        M4.Value = Recup_str(Colonne_NOEMI, "M4")
        M5.Value = Recup_str(Colonne_NOEMI, "M5")
        M6.Value = Recup_str(Colonne_NOEMI, "M6")

        change_disabled = False

        ' Mise à jour Valeurs accès
        A1.Enabled = False
        A2.Enabled = False
        change_disabled = True
        ' Access and diagonal values are restored after the meshes, whose handlers have already
        ' raised their Maximum; loaded earlier, they would be clamped to zero.
        A1.Value = 0
        A2.Value = 0
        A3.Value = Recup_str(Colonne_NOEMI, "A3")
        A4.Value = Recup_str(Colonne_NOEMI, "A4")
        A5.Value = Recup_str(Colonne_NOEMI, "A5")
        A6.Value = Recup_str(Colonne_NOEMI, "A6")
        ' Mise à jour Valeurs diagonales
        D1.Value = Recup_str(Colonne_NOEMI, "D1")
        D2.Value = Recup_str(Colonne_NOEMI, "D2")
        D3.Value = Recup_str(Colonne_NOEMI, "D3")
        D4.Value = Recup_str(Colonne_NOEMI, "D4")
        D5.Value = Recup_str(Colonne_NOEMI, "D5")
        D6.Value = Recup_str(Colonne_NOEMI, "D6")

        ' Mise à jour des valeurs stockées dans SymbolTable
        Larg.SelectedIndex = Recup_val(Colonne_NOEMI, "Larg")
        MontEmb.SelectedIndex = Recup_val(Colonne_NOEMI, "MontEmb")
        Cal.SelectedIndex = Recup_val(Colonne_NOEMI, "Cal")
        Planch.SelectedIndex = Recup_val(Colonne_NOEMI, "Planch")
        Haut.Text = Recup_str(Colonne_NOEMI, "Hauteur")
        GC150.Checked = Recup_bool(Colonne_NOEMI, "GC150")
        GC.SelectedIndex = Recup_val(Colonne_NOEMI, "GC")

        ' Mettre apres Planch
        Emb.SelectedIndex = Recup_val(Colonne_NOEMI, "Emb")
        ' FlDiago's items are rebuilt for the loaded meshes before its saved index is restored
        ' below.
        Test_AjDeg()
        ' From here on, restored selections fire their handlers normally, e.g. Cal and MontEmb
        ' rerun the simulation.
        change_disabled = False

        Trap.SelectedIndex = Recup_val(Colonne_NOEMI, "Trap")
        Diago.SelectedIndex = Recup_val(Colonne_NOEMI, "Diago")
        FlDiago.SelectedIndex = Recup_val(Colonne_NOEMI, "FlDiago")
        MoiseSol.Checked = Recup_bool(Colonne_NOEMI, "MoiseSol")
        Moise1m.Checked = Recup_bool(Colonne_NOEMI, "Moise1m")
        Direction.Text = Recup_val(Colonne_NOEMI, "Dir")
        ' The two options are restored as a pair: either Etrier or Dessus_Planch is checked.
        If Recup_bool(Colonne_NOEMI, "Etrier") Then
            Etrier.Checked = True
        Else
            Dessus_Planch.Checked = True
        End If
        ' Restored after the simulation may have proposed start uprights, so the saved choice wins
        ' when the dialog opens.
        DepartExt.SelectedIndex = Recup_val(Colonne_NOEMI, "DepExtENT")
        DepartInt.SelectedIndex = Recup_val(Colonne_NOEMI, "DepIntENT")

        FinitionExt.SelectedIndex = Recup_val(Colonne_NOEMI, "FinExt")
        FinitionInt.SelectedIndex = Recup_val(Colonne_NOEMI, "FinInt")

        Couv.SelectedIndex = Recup_val(Colonne_NOEMI, "Couv")


        If A3.Value + A4.Value + A5.Value + A6.Value = 0 Then
            Trap.Enabled = False
        End If

    End Sub

    Private Sub Calcul_SortieSR()
        ' Skipped while the height is empty or ends with a dot, i.e. a decimal still being typed.
        If Haut.Text = "" Then Exit Sub
        If Microsoft.VisualBasic.Right(Haut.Text, 1) = "." Then Exit Sub

        Dim emb_height As Single, Cal_height As Single, hauteur As Single, i As Integer

        ' Choose is 1-based. emb_height is 0.085 m for a façade start and 0.25 m for a base or upright
        ' start; Cal_height is the shim thickness.
        emb_height = Choose(MontEmb.SelectedIndex + 1, val_DP, val_base, val_base)
        Cal_height = Choose(Cal.SelectedIndex + 1, 0, ep_CP, ep_Madrier, ep_Camarteau)
        hauteur = Haut.Text

        ' When Dessus_Planch is checked, the height is reduced by a fixed 0.01915 for every row.
        If Dessus_Planch.Checked Then hauteur = hauteur - 0.01915

        ' Row code is 0 to 3 for a façade start and 10 to 13 otherwise, plus the shim index; it
        ' matches the codes given to the labels below.
        If MontEmb.SelectedIndex = 0 Then
            i = 0
        Else
            i = 10
        End If

        ' SortieSR uses the current choices. The eight labels then cover every start/shim pair,
        ' and the one whose code matches repeats the same height, so both rows show the same exit.
        MAJ_SortieSR(i + Cal.SelectedIndex, SortieSR, hauteur - emb_height - Cal_height)
        ' Les valeurs commentées sont affectées à iTest lors de la simulation lorsque l'utilisateur clique sur un label de la liste
        MAJ_SortieSR(0, DPAuc, hauteur - val_DP)
        MAJ_SortieSR(1, DPCP, hauteur - val_DP - ep_CP)
        MAJ_SortieSR(2, DPMad, hauteur - val_DP - ep_Madrier)
        MAJ_SortieSR(3, DPCam, hauteur - val_DP - ep_Camarteau)
        MAJ_SortieSR(10, BaseAuc, hauteur - val_base)
        MAJ_SortieSR(11, BaseCP, hauteur - val_base - ep_CP)
        MAJ_SortieSR(12, BaseMad, hauteur - val_base - ep_Madrier)
        MAJ_SortieSR(13, BaseCam, hauteur - val_base - ep_Camarteau)

    End Sub

    ''' <summary>
    ''' Each Emb index has a limit Val in cm and a fixed deduction from the available height;
    ''' indices 5 to 7 have a limit of 0, so any remainder exceeds it.
    ''' </summary>
    Private Sub MAJ_SortieSR(ByVal iTest As Integer, ByVal iLabel As Label, ByVal iHauteur As Single)

        ' iTest : variable pour savoir quoi analyser 
        ' iLabel : Label iTest correspond à analyser 
        ' iHauteur : Hauteur disponible 

        Dim Val As Single, Hmax As Single, Status As Boolean, i As Integer

        Select Case Emb.SelectedIndex
            Case 0
                Val = 26
                iHauteur = iHauteur - 0.056 - 0.03
            Case 1
                Val = 20
                iHauteur = iHauteur - 0.056 - 0.03
            Case 2
                Val = 34.8
                iHauteur = iHauteur - 0.008 - 0.03
            Case 3
                Val = 31.6
                iHauteur = iHauteur - 0.058 - 0.03
            Case 4
                Val = 10
                iHauteur = iHauteur - 0.058 - 0.03
            Case 5
                Val = 0
                iHauteur = iHauteur - 0.015
            Case 6
                Val = 0
                iHauteur = iHauteur - 0.28
            Case 7
                Val = 0
                iHauteur = iHauteur - 0.356

            Case Else
                Val = 0
        End Select

        ' The exit is the height's fractional part reduced modulo 0.5 m, in cm: 3.37 gives 0.37,
        ' Emb 0's limit of 26 is exceeded, red; 3.62 gives 0.12, so 12 cm, green.
        Hmax = Math.Round(iHauteur - Int(iHauteur), 5)
        Do While Hmax >= 0.5
            Hmax = Hmax - 0.5
        Loop
        Hmax = 100 * Math.Round(Hmax, 4)

        iLabel.Text = Hmax & " cm"

        If Hmax > Val Then
            iLabel.ForeColor = Color.Red
        Else
            iLabel.ForeColor = Color.FromArgb(30, 130, 30)
        End If

        ' On fixe i pour avoir la même CB dans la comparaison même pour un départ de base
        If MontEmb.SelectedIndex = 0 Then
            i = 0
        Else
            i = 10
        End If

        ' Only the row matching the current choices updates the proposed heights, enables or
        ' disables the simulation, and is recoloured.
        If iTest = i + Cal.SelectedIndex Then
            Dim texteHaut As String = Haut.Text
            ' Ht_Inf lowers the height until the exit is 0. For Emb below 5, Ht_Sup raises it
            ' until the exit equals the limit. E.g. height 3.40, exit 30 and limit 34.8 give 3.10
            ' and 3.448; since 30 > 25, they become 3.448 and 3.40 - 0.30 + 0.5 = 3.60.
            Ht_Inf.Text = Math.Round(texteHaut - Hmax / 100, 3)
            If Emb.SelectedIndex < 5 Then
                Ht_Sup.Text = Math.Round(texteHaut + (Val - Hmax) / 100, 3)
                If Hmax > 25 Then
                    Ht_Inf.Text = Ht_Sup.Text
                    Ht_Sup.Text = Math.Round(texteHaut - Hmax / 100 + 0.5, 3)
                End If
                Status = True
            Else
                ' For Semelle and roulette bases (index 5 and above), only the step levels are
                ' proposed and the simulation frame is disabled.
                Ht_Sup.Text = Math.Round(texteHaut - Hmax / 100 + 0.5, 3)
                Status = False
            End If

            Label_SortieSR.Enabled = Status
            SortieSR.Enabled = Status
            Frame_Simulation.Enabled = Status

            For Each Ctrl As Control In Frame_Simulation.Controls
                Ctrl.Enabled = Status
            Next
            ' The matching row is turned dark red or black, distinct from the plain red and green
            ' of the other rows; Valid_trac tests exactly this dark red.
            If iLabel.ForeColor = Color.Red Then
                iLabel.ForeColor = Color.FromArgb(160, 0, 0)
            Else
                iLabel.ForeColor = Color.Black
            End If
            If iLabel.Name = "SortieSR" Then ' Pour attribuer la bonne valeur de départ au socle réglable inclinable
                Dim valeur As Single, fraction As Single
                ' valeur is iHauteur minus its remainder, a multiple of 0.5 m, so fraction is in
                ' practice 0, 0.5, 1 or 1.5. E.g. 3.0 gives 1.0, exterior index 2 and interior
                ' index 1. With MontEmb 2 half a metre is added first.
                valeur = iHauteur - Hmax / 100
                If MontEmb.SelectedIndex = 2 Then ' On a utilisé la hauteur corresp. à la base pr le mont à 50
                    valeur = valeur + 0.5
                End If
                ' fraction is valeur modulo 2 m, and its band picks the exterior and interior start
                ' uprights. Values below 0.26, above 1.75 or between bands take the last branch.
                fraction = valeur - 2 * Int(valeur / 2)
                If fraction >= 0.26F And fraction <= 0.75F Then
                    DepartExt.SelectedIndex = 2
                    DepartInt.SelectedIndex = 0
                ElseIf fraction >= 0.76F And fraction <= 1.25F Then
                    DepartExt.SelectedIndex = 2
                    DepartInt.SelectedIndex = 1
                ElseIf fraction >= 1.26F And fraction <= 1.75F Then
                    DepartExt.SelectedIndex = 0
                    DepartInt.SelectedIndex = 2
                Else
                    DepartExt.SelectedIndex = 3
                    DepartInt.SelectedIndex = 2
                End If
                ' With GC index 1 ("GC Ext/Int") the interior start copies the exterior one.
                If GC.SelectedIndex = 1 Then
                    DepartInt.SelectedIndex = DepartExt.SelectedIndex
                End If
            End If
        End If

    End Sub


End Class
