' Edits one stored structure record: load fills the controls from keys read under Colonne_NOEMI,
' and later edits write keys back through Aff_key. While loading, the shared Change_disabled flag
' is raised so that handlers skip defaulting and writing. Every change to height, footing, packing
' or base mounting reruns Calcul_SortieSR. That routine colours the remainder labels and fills
' Ht_Inf, Ht_Sup and the DepartExt/DepartInt choices. Validation reads the SortieSR colour, then
' builds Lisp list expressions and sends them to the drawing command.
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Math
Imports System.Globalization

Public Class ACR_Dialog
    ' in the class definition for your form 

    ' declare our "decimal separator is a comma" CultureInfo object: 
    Public maCI As CultureInfo = CultureInfo.CurrentCulture  ' copy "user locale" 
    ''' <summary>
    ''' CurrentCulture can be read-only, so the clone is the copy whose decimal separator is changed
    ''' in Load.
    ''' </summary>
    Public maCIclone As CultureInfo = maCI.Clone  ' clone that, so we can change it 

    ''' <summary>
    ''' Holds a control's text as it was when focus entered. Direction and Haut both use it, and
    ''' each overwrites it on entry.
    ''' </summary>
    Dim save_text As String

    Private Sub BAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAnnuler.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Changing the packing choice reruns the remainder simulation.
    ''' </summary>
    Private Sub Cal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cal.SelectedIndexChanged
        Calcul_SortieSR()
    End Sub
    Private Sub B_CompoMontant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_CompoMontant.Click
        Dim CompoMontant As New Composition
        Application.ShowModalDialog(CompoMontant)
    End Sub
    ''' <summary>
    ''' Saves the text on entry so that the numeric test in TextChanged has the previous value to
    ''' compare against or restore.
    ''' </summary>
    Private Sub Direction_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Direction.Enter
        save_text = Direction.Text
    End Sub
    Private Sub Direction_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Direction.TextChanged
        Commun.test_numeric_CB(Direction, save_text)
    End Sub
    ''' <summary>
    ''' The DP buttons pick a packing index and force base mounting index 0 (Embase). The resulting
    ''' SelectedIndexChanged events recompute the simulation.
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
    ''' The Base buttons pick a packing index and move only from Embase to Poteau (index 1), so any
    ''' other mounting already chosen is kept.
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
    Private Sub GC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GC.SelectedIndexChanged
        Calcul_SortieSR()
    End Sub
    Private Sub MontEmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MontEmb.SelectedIndexChanged
        Calcul_SortieSR()
    End Sub
    Private Sub DMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMM.Click
        Dim ACR_OM As New ACR_OrdreM
        Application.ShowModalDialog(ACR_OM)
    End Sub
    ''' <summary>
    ''' A footing index above 0 forces no packing and Poteau mounting, and locks both lists. Index 0
    ''' unlocks them. During load the handler does nothing, so Load sets Emb only after clearing the
    ''' flag.
    ''' </summary>
    Private Sub Emb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Emb.SelectedIndexChanged
        If Change_disabled Then Exit Sub
        If Emb.SelectedIndex > 0 Then
            Cal.SelectedIndex = 0
            Cal.Enabled = False
            MontEmb.SelectedIndex = 1
            MontEmb.Enabled = False
        Else
            Cal.Enabled = True
            MontEmb.Enabled = True
        End If
        Calcul_SortieSR()
    End Sub
    ''' <summary>
    ''' Moise1m is offered only with Planch index 1. Any other choice also unchecks it, so a stale
    ''' True is never sent.
    ''' </summary>
    Private Sub Planch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Planch.SelectedIndexChanged
        If Planch.SelectedIndex = 1 Then
            Moise1m.Enabled = True
        Else
            Moise1m.Enabled = False
            Moise1m.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Builds the full parameter set and launches the drawing. Each setq must run before the final
    ''' command, because vAUF only names the variables val1, val2, val3, valM, valA and valD.
    ''' </summary>
    Private Sub Valid_trac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Valid_trac.Click
        Dim nbr_str As String
        Dim OM As String
        Dim i As Integer
        Dim acceeUS As String
        Dim diagoUS As String
        Dim vAUF As String
        Dim param1 As String
        Dim param2 As String
        Dim param3 As String

        Me.Hide()

        ' The dark red colour is set only by MAJ_SortieSR for the selected option whose remainder
        ' is too large. It is used here as the "impossible height" flag.
        If SortieSR.ForeColor = Color.FromArgb(160, 0, 0) Then
            If Emb.SelectedIndex = 0 Then
                MsgBox("Hauteur impossible :" & ControlChars.Cr & _
                             "Modifier la hauteur, le calage ou l'embase" & ControlChars.Cr & _
                             "pour obtenir une hauteur possible." & ControlChars.Cr & _
                             "      (Voir Simulation des sorties du VP)", _
                             MsgBoxStyle.Critical, "Hauteur impossible")
                Me.Show()
                Exit Sub
            Else
                ' With a non-zero footing index the user chooses between the lower and upper
                ' heights. The colour is checked again after the dialog closes, and the form
                ' reopens if the height is still impossible.
                Champ_Haut = Haut
                Dim Choix_ht As New ACAD_Choix_Hauteur
                Choix_ht.L_Ht1.Text = Ht_Inf.Text
                Choix_ht.L_Ht2.Text = Ht_Sup.Text
                Application.ShowModalDialog(Choix_ht)

                If SortieSR.ForeColor = Color.FromArgb(160, 0, 0) Then
                    Me.Show()
                    Exit Sub
                End If
            End If
        End If

        ' Runs before the per-mesh keys OM, OA and OD are read below.
        Calcul_LR()

        OM = "(list"
        acceeUS = OM
        diagoUS = OM

        'recuperation des maille et creation ç la volée des variables de Studio
        For i = 1 To M1.Value + M2.Value + M3.Value + M4.Value + M5.Value + M6.Value
            ' Loops once per mesh, where the total mesh count is M1 to M6 added together. For
            ' example, M1=2 and M3=1 give keys OM1 to OM3. An empty OA or OD value becomes a Lisp
            ' nil so that the three lists stay the same length.
            OM = OM & " " & Recup_str(Colonne_NOEMI, "OM" & i)
            nbr_str = Recup_str(Colonne_NOEMI, "OA" & i)
            If nbr_str = "" Then
                acceeUS = acceeUS & " nil"
            Else
                acceeUS = acceeUS & " " & nbr_str
            End If
            nbr_str = Recup_str(Colonne_NOEMI, "OD" & i)
            If nbr_str = "" Then
                diagoUS = diagoUS & " nil"
            Else
                diagoUS = diagoUS & " " & nbr_str
            End If
        Next

        'ajout de la valeur pour la DincrustM1
        OM = add_Val_acad("(list ", "OrdreM", OM & ")")
        acceeUS = add_Val_acad("(list ", "OrdreA", acceeUS & ")")
        diagoUS = add_Val_acad("(list ", "OrdreD", diagoUS & ")")

        ' Each setq string is sent separately, so these variables exist before
        ' dessiner_structure_ACR reads them.
        lancer_command("(setq valM " & OM & "))")
        lancer_command("(setq valA " & acceeUS & "))")
        lancer_command("(setq valD " & diagoUS & "))")

        '-Sous Liste 1-
        param1 = " (list "
        'ajout des valeurs pour chaque parametre
        param1 = add_Val_acad(param1, "Hauteur", """" & Haut.Text & """")
        ' Each call adds to the open param1 list under a key name. The stored key names match
        ' those that Load reads back.
        param1 = add_Val_acad(param1, "M1", M1.Value)
        param1 = add_Val_acad(param1, "M2", M2.Value)
        param1 = add_Val_acad(param1, "M3", M3.Value)
        param1 = add_Val_acad(param1, "M4", M4.Value)
        param1 = add_Val_acad(param1, "M5", M5.Value)
        param1 = add_Val_acad(param1, "M6", M6.Value)
        param1 = add_Val_acad(param1, "A4", A4.Value)
        param1 = add_Val_acad(param1, "A5", A5.Value)
        param1 = add_Val_acad(param1, "A6", A6.Value)
        lancer_command("(setq val1 " & param1 & "))")
        '--------------------------------------------

        '-Sous Liste 2-
        param2 = " (list "
        'ajout des valeurs pour chaque parametre
        param2 = add_Val_acad(param2, "D1", D1.Value)
        param2 = add_Val_acad(param2, "D2", D2.Value)
        param2 = add_Val_acad(param2, "D3", D3.Value)
        param2 = add_Val_acad(param2, "D4", D4.Value)
        param2 = add_Val_acad(param2, "D5", D5.Value)
        param2 = add_Val_acad(param2, "D6", D6.Value)
        ' Lists go out as their zero-based SelectedIndex values, so the order of items added in
        ' Load is part of the data format.
        param2 = add_Val_acad(param2, "Emb", Emb.SelectedIndex)
        param2 = add_Val_acad(param2, "GC", GC.SelectedIndex)
        param2 = add_Val_acad(param2, "Larg", Larg.SelectedIndex)
        param2 = add_Val_acad(param2, "Planch", Planch.SelectedIndex)
        param2 = add_Val_acad(param2, "Trap", Trap.SelectedIndex)
        param2 = add_Val_acad(param2, "DiagoACR", Diago.SelectedIndex)
        lancer_command("(setq val2 " & param2 & "))")
        '--------------------------------------------

        '-Sous Liste 3-
        param3 = " (list "
        'ajout des valeurs pour chaque parametre
        param3 = add_Val_acad(param3, "GC150", """" & CStr(GC150.Checked) & """")
        param3 = add_Val_acad(param3, "Plinthe", Plinthe.SelectedIndex)
        param3 = add_Val_acad(param3, "Cal", Cal.SelectedIndex)
        param3 = add_Val_acad(param3, "Dir", Direction.Text)
        param3 = add_Val_acad(param3, "DepExtACR", DepartExt.SelectedIndex)
        param3 = add_Val_acad(param3, "DepIntACR", DepartInt.SelectedIndex)
        param3 = add_Val_acad(param3, "Couv", Couv.SelectedIndex)
        param3 = add_Val_acad(param3, "MoiseSol", """" & CStr(MoiseSol.Checked) & """")
        param3 = add_Val_acad(param3, "MontEmb", MontEmb.SelectedIndex)
        param3 = add_Val_acad(param3, "Moise1m", """" & CStr(Moise1m.Checked) & """")
        ' The Ordre value is passed through from storage. Edits to meshes or access counts reset
        ' it to "Non".
        param3 = add_Val_acad(param3, "Ordre", """" & Recup_str(Colonne_NOEMI, "Ordre") & """")

        lancer_command("(setq val3 " & param3 & "))")
        '--------------------------------------------

        vAUF = "(cons '" & Colonne_NOEMI & " (list (append val1 val2 val3 valM valA valD)))"

        Me.Hide()

        '----------------------------------------
        'lancement de la commande pour tracer l'echafaudage
        '----------------------------------------
        lancer_command("(dessiner_structure_ACR " & vAUF & ")")

    End Sub
    ''' <summary>
    ''' Selects the whole displayed number on entry so that typing replaces it. Sender is
    ''' late-bound, so every listed control must expose Select and Value.
    ''' </summary>
    Private Sub Control_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles M1.Enter, M2.Enter, _
    M3.Enter, M4.Enter, M5.Enter, M6.Enter, A1.Enter, A2.Enter, A3.Enter, A5.Enter, A6.Enter, A4.Enter, D2.Enter, _
    D3.Enter, D4.Enter, D5.Enter, D6.Enter, D1.Enter

        sender.Select(0, sender.Value.ToString.Length)
    End Sub
    ''' <summary>
    ''' M1 to M3 have only a diagonal count linked to them. M4 to M6 also have an access count.
    ''' </summary>
    Private Sub M1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.ValueChanged
        Modif_M_D(M1, D1)
    End Sub
    Private Sub M2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2.ValueChanged
        Modif_M_D(M2, D2)
    End Sub
    Private Sub M3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3.ValueChanged
        Modif_M_D(M3, D3)
    End Sub
    Private Sub M4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4.ValueChanged
        Modif_M_A_D(M4, A4, D4)
    End Sub
    Private Sub M5_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M5.ValueChanged
        Modif_M_A_D(M5, A5, D5)
    End Sub
    Private Sub M6_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M6.ValueChanged
        Modif_M_A_D(M6, A6, D6)
    End Sub
    ''' <summary>
    ''' The diagonal count is capped at the mesh count. Lowering Maximum below the current value
    ''' pulls Value down with it, which raises Diago_ValueChanged.
    ''' </summary>
    Private Sub Modif_M_D(ByVal M As NumericUpDown, ByVal D As NumericUpDown)
        D.Maximum = CInt(M.Value)
        If D.Maximum = 0 Then
            D.Enabled = False
        Else : D.Enabled = True
        End If
        Modifier_L_H_S()

        ' During load the stored D value is kept rather than replaced by the default below.
        If Change_disabled Then Exit Sub

        ' Defaults the diagonals to about a third of the meshes. For example, M=7 gives
        ' Int(1+6/3)=3, M=5 gives Int(2.33)=2, and M=0 gives Int(0.67)=0.
        D.Value = Int(1 + (D.Maximum - 1) / 3)

        Aff_key(Colonne_NOEMI, M.Name, M.Value)
        Aff_key(Colonne_NOEMI, D.Name, D.Value)
        Aff_key(Colonne_NOEMI, "Ordre", "Non")
        Test_AjDeg()
    End Sub
    ''' <summary>
    ''' Same rule for access counts. A.Value is stored only after Modif_M_D, and only outside
    ''' loading.
    ''' </summary>
    Private Sub Modif_M_A_D(ByVal M As NumericUpDown, ByVal A As NumericUpDown, ByVal D As NumericUpDown)

        A.Maximum = CInt(M.Value)
        If A.Maximum = 0 Then
            A.Enabled = False
        Else : A.Enabled = True
        End If

        Modif_M_D(M, D)
        If Change_disabled Then Exit Sub
        Aff_key(Colonne_NOEMI, A.Name, A.Value)
    End Sub
    ''' <summary>
    ''' Recomputes the width, height and area labels. The Valid_trac button is enabled only while
    ''' the width is positive.
    ''' </summary>
    Private Sub Modifier_L_H_S()
        Dim largeur As Single
        Dim hauteurV As Single

        ' Each mesh count is weighted by its width in metres. For example, M1=2 and M3=1 give
        ' 2×0.65+1.5=2.8 m.
        largeur = (0.65 * M1.Value) + (1 * M2.Value) + (1.5 * M3.Value) + (2 * M4.Value) + (2.5 * M5.Value) + (3 * M6.Value)
        ' CSng uses the thread culture, which Load sets to "." decimals. An empty height leaves
        ' hauteurV at 0.
        If Haut.Text <> "" Then hauteurV = CSng(Haut.Text)

        LE.Text = largeur & " m"
        HE.Text = Math.Round(hauteurV, 2) & " m"
        SE.Text = Math.Round(largeur * hauteurV, 2) & " m²"

        ' The total figures add 1 m to the width and 2 m to the height. For example, 2.8 m by 4 m
        ' becomes 3.8 m by 6 m.
        LT.Text = largeur + 1 & " m"
        HT.Text = Math.Round(hauteurV, 2) + 2 & " m"
        ST.Text = Math.Round((largeur + 1) * (hauteurV + 2), 2) & " m²"

        If largeur > 0 Then Valid_trac.Enabled = True Else Valid_trac.Enabled = False
    End Sub
    ''' <summary>
    ''' Trap is offered only when some access count from A3 to A6 is above zero.
    ''' </summary>
    Private Sub Test_AjDeg()
        If A3.Value + A4.Value + A5.Value + A6.Value > 0 Then
            Trap.Enabled = True
        Else
            Trap.Enabled = False
        End If
        Test_Ord_Plan()
    End Sub
    Private Sub Test_Ord_Plan()
        If Change_disabled Then Exit Sub
        Aff_key(Colonne_NOEMI, "Ordre", "Non")
    End Sub
    ''' <summary>
    ''' Shared by A3 to A6. It stores the value under the control's name. The handler has no
    ''' Change_disabled check, so changes made during load are written too.
    ''' </summary>
    Private Sub Acces_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles A3.ValueChanged, A4.ValueChanged, A5.ValueChanged, A6.ValueChanged

        Aff_key(Colonne_NOEMI, sender.name, sender.Value)
        Test_AjDeg()
    End Sub
    ''' <summary>
    ''' D1 to D6 store their values under their own names, including values changed by a Maximum
    ''' clamp.
    ''' </summary>
    Private Sub Diago_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles D1.ValueChanged, D2.ValueChanged, D3.ValueChanged, _
          D4.ValueChanged, D5.ValueChanged, D6.ValueChanged

        Aff_key(Colonne_NOEMI, sender.name, sender.Value)
    End Sub
    ''' <summary>
    ''' Saves the entry text before any edit, for test_numeric_TB to use.
    ''' </summary>
    Private Sub Haut_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Haut.Enter
        save_text = Haut.Text
        test_numeric_TB(Haut, save_text)
    End Sub
    ''' <summary>
    ''' Each height edit updates the area labels and then the remainder simulation.
    ''' </summary>
    Private Sub Haut_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Haut.TextChanged
        test_numeric_TB(Haut, save_text)
        Modifier_L_H_S()
        Calcul_SortieSR()
    End Sub
    ''' <summary>
    ''' Setting the thread culture first makes every CSng and CType on "." decimals behave the same
    ''' whatever the user's locale is.
    ''' </summary>
    Private Sub ACR_Dialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' make the current thread use that CultureInfo object: 
        maCIclone.NumberFormat.NumberDecimalSeparator = "."
        Threading.Thread.CurrentThread.CurrentCulture = maCIclone
        ' Publishes this form instance through a shared variable.
        myFormNOEMI_ACR = Me

        Me.DMM.Text = "Définir structure" & Chr(13) & Chr(10) & "Maille/Maille"
        ' Items must stay in this order. Stored values, the Lisp output and the code's comparisons
        ' all use these indexes.
        Larg.Items.Add("0 m 65") '0
        Larg.Items.Add("1 m 00") '1
        Larg.Items.Add("1 m 50") '2
        Larg.Items.Add("2 m 00") '3
        Larg.Items.Add("2 m 50") '4
        Larg.Items.Add("3 m 00") '5
        Emb.Items.Add("Vérin de pied") '0
        Emb.Items.Add("Galet avec embase") '1

        MontEmb.Items.Add("Embase") '0
        MontEmb.Items.Add("Poteau") '1
        DepartExt.Items.Add("Pot. 0m50") '0
        DepartExt.Items.Add("Pot. 1m00") '1
        DepartExt.Items.Add("Pot. 1m50") '2
        DepartExt.Items.Add("Pot. 2m00") '3
        DepartExt.Items.Add("Pot. 3m00") '4
        DepartInt.Items.Add("Pot. 0m50") '0
        DepartInt.Items.Add("Pot. 1m00") '1
        DepartInt.Items.Add("Pot. 1m50") '2
        DepartInt.Items.Add("Pot. 2m00") '3
        DepartInt.Items.Add("Pot. 3m00") '4
        Cal.Items.Add("Aucun") '0
        Cal.Items.Add("Contre-plaqué") '1
        Cal.Items.Add("Madrier") '2
        Cal.Items.Add("Camarteau") '3
        Trap.Items.Add("Cadre à trappe") '0
        Trap.Items.Add("Plancher à trappe") '1
        Diago.Items.Add("Ext")          '0
        Diago.Items.Add("Ext/Int")      '1
        Diago.Items.Add("Ext/Latéral")  '2
        Diago.Items.Add("Ext/Int/Latéral")    '3
        GC.Items.Add("GC Ext") '0
        GC.Items.Add("GC Ext/Int") '1
        Plinthe.Items.Add("Plinthe Bois") '0
        Plinthe.Items.Add("Plinthe Acier") '1
        Planch.Items.Add("Plancher à tous niveaux") '0
        Planch.Items.Add("Plancher haut") '1
        Couv.Items.Add("Aucun")
        Couv.Items.Add("1m50")
        Couv.Items.Add("2m00")
        ' Direction is an editable combo, so its Text, not an index, is stored and sent.
        Direction.Items.Add("0")
        Direction.Items.Add("45")
        Direction.Items.Add("90")
        Direction.Items.Add("135")
        Direction.Items.Add("180")
        Direction.Items.Add("225")
        Direction.Items.Add("270")
        Direction.Items.Add("315")

        'réactivation des parametres de la structure
        Change_disabled = True

        ' Mesh counts load before A and D because their maxima come from M. A stored D loaded
        ' first would be clamped to the old maximum.
        M1.Value = Recup_str(Colonne_NOEMI, "M1")
        M2.Value = Recup_str(Colonne_NOEMI, "M2")
        M3.Value = Recup_str(Colonne_NOEMI, "M3")
        M4.Value = Recup_str(Colonne_NOEMI, "M4")
        M5.Value = Recup_str(Colonne_NOEMI, "M5")
        M6.Value = Recup_str(Colonne_NOEMI, "M6")

        Change_disabled = False

        ' A1 to A3 are always disabled and zeroed. Only A4 to A6 carry stored values.
        A1.Enabled = False
        A2.Enabled = False
        A3.Enabled = False

        'desactivation des parametres de la structure
        Change_disabled = True

        A1.Value = 0
        A2.Value = 0
        A3.Value = 0
        A4.Value = Recup_str(Colonne_NOEMI, "A4")
        A5.Value = Recup_str(Colonne_NOEMI, "A5")
        A6.Value = Recup_str(Colonne_NOEMI, "A6")
        D1.Value = Recup_str(Colonne_NOEMI, "D1")
        D2.Value = Recup_str(Colonne_NOEMI, "D2")
        D3.Value = Recup_str(Colonne_NOEMI, "D3")
        D4.Value = Recup_str(Colonne_NOEMI, "D4")
        D5.Value = Recup_str(Colonne_NOEMI, "D5")
        D6.Value = Recup_str(Colonne_NOEMI, "D6")

        Larg.SelectedIndex = Recup_val(Colonne_NOEMI, "Larg")
        MontEmb.SelectedIndex = Recup_val(Colonne_NOEMI, "MontEmb")
        Cal.SelectedIndex = Recup_val(Colonne_NOEMI, "Cal")
        Planch.SelectedIndex = Recup_val(Colonne_NOEMI, "Planch")
        GC150.Checked = Recup_bool(Colonne_NOEMI, "GC150")
        GC.SelectedIndex = Recup_val(Colonne_NOEMI, "GC")

        'reactivation des parametres de la structure
        Change_disabled = False

        ' Emb is set after the flag is cleared, so its handler runs and applies the locks on
        ' packing and mounting.
        Emb.SelectedIndex = Recup_val(Colonne_NOEMI, "Emb")
        ' Setting Haut raises TextChanged, which refreshes the area labels and runs the simulation
        ' with the lists already filled in.
        Haut.Text = Recup_str(Colonne_NOEMI, "Hauteur")
        Trap.SelectedIndex = Recup_val(Colonne_NOEMI, "Trap")
        Diago.SelectedIndex = Recup_val(Colonne_NOEMI, "DiagoACR")
        MoiseSol.Checked = Recup_bool(Colonne_NOEMI, "MoiseSol")
        Moise1m.Checked = Recup_bool(Colonne_NOEMI, "Moise1m")
        Direction.Text = Recup_val(Colonne_NOEMI, "Dir")
        DepartExt.SelectedIndex = Recup_val(Colonne_NOEMI, "DepExtACR")
        DepartInt.SelectedIndex = Recup_val(Colonne_NOEMI, "DepIntACR")
        Plinthe.SelectedIndex = Recup_val(Colonne_NOEMI, "Plinthe")
        Couv.SelectedIndex = Recup_val(Colonne_NOEMI, "Couv")

        ' If A4 to A6 all stay zero, no ValueChanged fires to run Test_AjDeg, so Trap is disabled
        ' here.
        If A4.Value + A5.Value + A6.Value = 0 Then Trap.Enabled = False
    End Sub
    ''' <summary>
    ''' Works out the part of the height left over after the footing, the packing and the base
    ''' mounting. The ten buttons are then labelled, one for each mounting and packing combination,
    ''' alongside SortieSR.
    ''' </summary>
    Private Sub Calcul_SortieSR()
        Dim emb_height As Single
        Dim Cal_height As Single
        Dim height As Single
        Dim x As Integer

        If Haut.Text = "" Then Exit Sub
        ' Skips the calculation while a decimal such as "4." is still being typed.
        If Microsoft.VisualBasic.Right(Haut.Text, 1) = "." Then Exit Sub
        ' Choose is 1-based, so each index is shifted by one. Embase uses val_emb and Poteau uses
        ' val_pot. Packing index 0 adds no thickness.
        emb_height = Choose(MontEmb.SelectedIndex + 1, val_emb, val_pot)
        Cal_height = Choose(Cal.SelectedIndex + 1, 0, ep_CP, ep_Madrier, ep_Camarteau)
        height = CType(Haut.Text, Single)

        ' Codes 0 to 3 mean Embase with packings 0 to 3, and codes 10 to 13 mean Poteau.
        ' MAJ_SortieSR uses the code to spot the label that matches the current choices.
        If MontEmb.SelectedIndex = 0 Then x = 0 Else x = 10

        ' SortieSR always matches, because it is given the current code. It is therefore the label
        ' that Valid_trac's colour test reads.
        MAJ_SortieSR(x + Cal.SelectedIndex, SortieSR, height - emb_height - Cal_height)
        MAJ_SortieSR(0, DPAuc, height - val_emb)
        MAJ_SortieSR(1, DPCP, height - val_emb - ep_CP)
        MAJ_SortieSR(2, DPMad, height - val_emb - ep_Madrier)
        MAJ_SortieSR(3, DPCam, height - val_emb - ep_Camarteau)

        MAJ_SortieSR(10, BaseAuc, height - val_pot)
        MAJ_SortieSR(11, BaseCP, height - val_pot - ep_CP)
        MAJ_SortieSR(12, BaseMad, height - val_pot - ep_Madrier)
        MAJ_SortieSR(13, BaseCam, height - val_pot - ep_Camarteau)

    End Sub
    ''' <summary>
    ''' Turns a height into its remainder below the half-metre and shows it in cm. It colours the
    ''' label red if the remainder is too large, or green otherwise. For the selected combination it
    ''' also fills in the alternative heights and the departure choices.
    ''' </summary>
    Private Sub MAJ_SortieSR(ByVal iTest As Integer, ByVal iLabel As Label, ByVal iHauteur As Single)
        Dim height_lisse_sol As Single
        Select Case Emb.SelectedIndex
            ' Footing 0 allows up to 36 cm after removing 0.038 m. Footing 1 removes 0.42 m and
            ' allows 0 cm, so any remainder turns that label red.
            Case 0
                height_lisse_sol = 36
                iHauteur = iHauteur - 0.008 - 0.03
            Case 1
                height_lisse_sol = 0
                iHauteur = iHauteur - 0.42
            Case Else
                height_lisse_sol = 0
        End Select
        Dim affichage As Single
        Dim test As Integer
        Dim go As Boolean

        ' The part after the decimal point, reduced modulo 0.5 m. For example, 5.438 minus 0.038
        ' gives 5.4, then 0.4, then 40 cm, which is red against 36. A value of 5.5 reduces to 0
        ' cm.
        affichage = Math.Round(iHauteur - Int(iHauteur), 5)

        While affichage >= 0.5
            affichage = affichage - 0.5
        End While

        affichage = 100 * Math.Round(affichage, 4)

        iLabel.Text = affichage & " cm"

        If affichage > height_lisse_sol Then : iLabel.ForeColor = Color.Red
        Else : iLabel.ForeColor = Color.FromArgb(30, 130, 30)
        End If

        If MontEmb.SelectedIndex = 0 Then test = 0 Else test = 10
        ' Only the label whose code matches the current mounting and packing goes through this
        ' branch. Its colour becomes dark red or black so that Valid_trac can tell it apart.
        If iTest = test + Cal.SelectedIndex Then
            Dim texteHaut As String
            texteHaut = Haut.Text
            ' Ht_Inf removes the remainder. For footing 0, Ht_Sup adds up to the 36 cm limit.
            ' Above 25 cm the pair moves up instead. For example, Haut 10 with 40 cm gives Ht_Inf
            ' 9.96 and Ht_Sup 10.1.
            Ht_Inf.Text = Math.Round(CType(texteHaut, Double) - affichage / 100, 3)
            If Emb.SelectedIndex = 0 Then
                Ht_Sup.Text = Math.Round(CType(texteHaut, Double) + ((height_lisse_sol - affichage) / 100), 3)
                If affichage > 25 Then
                    Ht_Inf.Text = Ht_Sup.Text
                    Ht_Sup.Text = Math.Round(CType(texteHaut, Double) - affichage / 100 + 0.5, 3)
                End If
                go = True
            Else
                Ht_Sup.Text = Math.Round(CType(texteHaut, Double) - affichage / 100 + 0.5, 3)
                go = False
            End If
            ' The simulation frame and all its child controls are enabled only for footing 0.
            Label_SortieSR.Enabled = go
            SortieSR.Enabled = go
            Frame_Simulation.Enabled = go

            For Each ctrl As Control In Frame_Simulation.Controls
                ctrl.Enabled = go
            Next ctrl

            If iLabel.ForeColor = Color.Red Then
                iLabel.ForeColor = Color.FromArgb(160, 0, 0)
            Else : iLabel.ForeColor = Color.Black
            End If

            'Valeur en temps réel de la sortie du vérin de pied (SR)
            If iLabel.Name = "SortieSR" Then
                Dim valeur As Single
                Dim fraction As Single
                Dim test_frac As Boolean
                ' Takes the height level without its remainder (plus 0.5 m for Poteau), reduced
                ' modulo 2 m. This picks the post pair. For example, 7.0 gives fraction 1.0, which
                ' sets Ext index 3 and Int index 1.
                valeur = iHauteur - affichage / 100
                If MontEmb.SelectedIndex = 1 Then valeur = valeur + 0.5
                fraction = valeur - 2 * Int(valeur / 2)
                test_frac = fraction >= 0.26F AndAlso fraction <= 0.75F
                If test_frac Then
                    DepartExt.SelectedIndex = 2
                    DepartInt.SelectedIndex = 0
                Else
                    test_frac = fraction >= 0.76F AndAlso fraction <= 1.25F
                    If test_frac Then
                        DepartExt.SelectedIndex = 3
                        DepartInt.SelectedIndex = 1
                    Else
                        test_frac = fraction >= 1.26F AndAlso fraction <= 1.75F
                        If test_frac Then
                            DepartExt.SelectedIndex = 0
                            DepartInt.SelectedIndex = 2
                        Else
                            DepartExt.SelectedIndex = 4
                            DepartInt.SelectedIndex = 3
                        End If
                    End If
                End If
                ' With GC index 1, the inner departure copies the outer one.
                If GC.SelectedIndex = 1 Then
                    DepartInt.SelectedIndex = DepartExt.SelectedIndex
                End If
            End If
        End If

    End Sub

End Class
