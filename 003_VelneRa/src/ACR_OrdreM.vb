' Walks through the bays of a span one at a time. For each bay the user picks one of six lengths,
' access, diagonal and beam options, and the bays are drawn as a row of picture boxes M1, M2… with
' number labels LB and length labels LL. Each bay's choices are stored under the keys OM, OA and
' OD plus the bay number through Aff_key and read back with Recup_val or Recup_str. Counters on
' the main form's GBLong group (M, A and D per length) go up or down as bays are added, removed or
' changed. MSuiv_Click and MPrec_Click step forward and back, Aj_Dess replays stored bays at load,
' and Dess_M draws the current slot; when the row would pass Long_Max_Img, a Coupure marker is
' shown and slot contents after it are shifted left. The shared Change_disabled flag must be set
' around programmatic check changes so the CheckedChanged handlers do not adjust the counters a
' second time.
Imports commonSC
Imports System.DirectoryServices
Imports Autodesk.AutoCAD.Runtime
Public Class ACR_OrdreM

    ''' <summary>
    ''' Indexed 1 to 6 in the same order as the width table Choose(k, 16, 16, 20, 27, 34, 40), so
    ''' MyLM.Item(k) is the length option whose drawn width is the k-th entry.
    ''' </summary>
    Dim MyLM As New Collection  'liste des pointeurs sur les controles Nb membrures
    Dim Long_Sel As Integer     'Longueur de la travée
    ''' <summary>
    ''' Index of the slot (M, LB, LL controls) showing the current bay; once a cutoff has shifted
    ''' slots it no longer equals the bay number held in NbM.
    ''' </summary>
    Dim M_Sel As Integer        'N° de la maille => LB(i)
    ''' <summary>
    ''' Left pixel of the slot being drawn. Each step adds the previous width minus 1, so
    ''' neighbouring images overlap by one pixel; for example, from 6, a 20-pixel slot moves it to
    ''' 25.
    ''' </summary>
    Dim OriX As Integer         'Origine du dessin de la maille
    ''' <summary>
    ''' Reset and counted in MPrec_Click as the number of hidden bays brought back into view when
    ''' stepping back past a cutoff.
    ''' </summary>
    Dim Nb_Masq As Single        'Nb de mailles recouvertes par une coupure
    Dim Num_Deg As Single        'N° de la première maille d'un ordre d'une travée
    Dim Nb_Deg As Single         'Nb de maille d'un ordre
    ''' <summary>
    ''' MyDM, MyA and MyD are filled in Load from the main form's GBLong M, A and D controls and are
    ''' indexed 1 to 6 by length.
    ''' </summary>
    Dim MyDM As New Collection  'liste des pointeurs sur les controles D de la fenêtre maille
    Dim MyA As New Collection   'liste des pointeurs sur les controles A de la fenêtre maille
    Dim MyD As New Collection   'liste des pointeurs sur les controles D de la fenêtre longueur
    ''' <summary>
    ''' Set in Load to the form width minus 10; a slot whose right edge would pass it triggers the
    ''' cutoff handling.
    ''' </summary>
    Dim Long_Max_Img As Integer 'Longueur maximum affichable pour le dessin des mailles

    Private Sub fr_Change()
    End Sub

    ''' <summary>
    ''' Makes Nb the current length and redraws the bay. The guard is released before Dess_M because
    ''' Dess_M returns at once while it is set. All four access and diagonal buttons are re-enabled
    ''' so Verif_Ac, called from Dess_M, can restrict them again.
    ''' </summary>
    Private Sub Longueur_Change(ByVal Nb As Integer)
        If Change_disabled = True Then Exit Sub

        Change_disabled = True

        Long_Sel = Nb

        ' Accès & Diago
        SsAc.Enabled = True
        AvAc.Enabled = True
        SsDg.Enabled = True
        AvDg.Enabled = True

        Verif_Di(Nb)
        Change_disabled = False
        fr_Change()

        ' Calcul & dessin nouveau maille
        Dess_M()

    End Sub
    ''' <summary>
    ''' Restricts the access options from the length index and the beam option. With PAuc unchecked
    ''' or an index below 4, only SsAc is allowed and it is checked (case 1); otherwise both stay
    ''' open (case 3). Dess_M calls this with Change_disabled set, so forcing SsAc does not reach
    ''' AvAc_CheckedChanged; the A counter for an index above 3 is therefore lowered here directly.
    ''' </summary>
    Private Sub Verif_Ac(ByVal Nb As Single)
        Dim Cas As Integer

        ' Identification du cas 
        If PAuc.Checked = False Or Nb < 4 Then
            Cas = 1 ' aucune poutre ou bien longueur trop petite
            If AvAc.Checked = True And Nb > 3 Then
                MyA.Item(Nb).value = MyA.Item(Nb).value - 1
                ' Redimensionner les mailles de cette rangée
            End If
        Else
            Cas = 3 ' Poutre présente
        End If

        ' BAn can only be clicked while PAuc is checked.
        If PAuc.Checked = False Then
            BAn.Enabled = False
        Else
            BAn.Enabled = True
        End If

        Select Case Cas
            Case 1
                SsAc.Enabled = True
                AvAc.Enabled = False
                SsAc.Checked = True

            Case 2
                SsAc.Enabled = False
                AvAc.Enabled = True
                AvAc.Checked = True
            Case 3
                SsAc.Enabled = True
                AvAc.Enabled = True
        End Select
    End Sub
    Public Sub Verif_Di(ByVal Nb As Single)
    End Sub
    ''' <summary>
    ''' Advances to the next stored bay during Load. It raises NbM, moves OriX past the previous
    ''' slot and steps M_Sel; if the new bay's stored width would pass Long_Max_Img, it runs the
    ''' same cutoff shifting as MSuiv_Click. Counters are not touched, since Load only replays what
    ''' is already stored.
    ''' </summary>
    Private Sub Aj_Dess()
        ' Ajout d'un ordre avec l'ajout d'une maille
        NbM.Text = NbM.Text + 1
        '  recalcul l'origine
        OriX = OriX + Choose(Long_Sel, 16, 16, 20, 27, 34, 40) - 1
        '  attribuer le no de la maille au LB
        M_Sel = M_Sel + 1

        '  cas d'une coupure
        Dim F_Select As Integer
        Dim i As Integer
        ' Stored codes above 6 are reduced to a length index by dividing by 10 twice. For example,
        ' 501 becomes 50 after the Integer assignment, then Int(5.0) = 5; 30 becomes 3 in one
        ' step.
        F_Select = Recup_val(Colonne_NOEMI, "OM" & (NbM.Text))
        Dim F_Select_Base As Integer = F_Select
        If F_Select > 6 Then F_Select = F_Select / 10
        If F_Select > 6 Then F_Select = Int(F_Select / 10)
        Dim OrdreCoupures As Integer = 0
        Dim NumMailleOrdreMax As Integer

        ' Each pass makes room for one more slot: M_Sel steps back so the new bay reuses the last
        ' slot once the contents have been shifted.
        Do While OriX + Choose(F_Select, 16, 16, 20, 27, 34, 40) > Long_Max_Img ' on est dans une coupure
            M_Sel = M_Sel - 1 ' redevenir sur la maille précédente

            ' Finds the first slot whose Left passes 80 pixels; the cutoff marker goes right after
            ' it, and drawing resumes behind the marker.
            For i = 1 To 18
                If Me.Controls("M" & i).Left > 80 Then Exit For
            Next i
            Coupure.Left = Me.Controls("M" & i).Left + Me.Controls("M" & i).Width
            Coupure.Visible = True
            OriX = Coupure.Left + Coupure.Width

            ' Starting at the slot numbered one past the bay shown in slot i, every visible slot
            ' takes the width, image and labels of its right neighbour and is laid out again from
            ' the marker onward. This drops one bay from view just after the cutoff.
            NumMailleOrdreMax = Me.Controls("LB" & i).Text + 1
            Do While Me.Controls("M" & NumMailleOrdreMax).Visible
                Dim Mail As PictureBox = Me.Controls("M" & NumMailleOrdreMax)
                Dim Mail_ap As PictureBox = Me.Controls("M" & NumMailleOrdreMax + 1)
                Dim LB As Label = Me.Controls("LB" & NumMailleOrdreMax)
                Dim LB_ap As Label = Me.Controls("LB" & NumMailleOrdreMax + 1)
                Dim LL As Label = Me.Controls("LL" & NumMailleOrdreMax)
                Dim LL_ap As Label = Me.Controls("LL" & NumMailleOrdreMax + 1)

                Mail.Left = OriX
                LB.Left = OriX
                LL.Left = OriX
                Mail.Width = Mail_ap.Width
                LB.Width = LB_ap.Width
                LL.Width = LL_ap.Width
                Mail.Image = Mail_ap.Image
                LB.Text = LB_ap.Text
                LL.Text = LL_ap.Text
                OriX = OriX + Mail.Width - 1
                NumMailleOrdreMax += 1
            Loop
            OrdreCoupures += 1
            ' After the copy loop OriX sits one slot too far, so the last visible slot's width
            ' minus 1 is taken back; the next pass or Dess_M draws there.
            OriX = OriX - (Me.Controls("M" & NumMailleOrdreMax - 1).Width - 1)
        Loop
        ' When more than one pass was needed, the leftover slots on the right are hidden and OriX
        ' is pulled back by their widths; a single pass hides nothing here.
        For i = 2 To OrdreCoupures
            Me.Controls("M" & M_Sel - 1 + i).Visible = False
            Me.Controls("LB" & M_Sel - 1 + i).Visible = False
            Me.Controls("LL" & M_Sel - 1 + i).Visible = False
            OriX = OriX - (Me.Controls("M" & M_Sel - 1 + i).Width - 1)
        Next i
        MPrec.Enabled = True

    End Sub
    ''' <summary>
    ''' Draws the bay in slot M_Sel at OriX. It sizes the slot from the checked length, picks the
    ''' image from the access, diagonal and beam options, shows the bay number in red and the
    ''' previous one in black, and writes the number and length texts. It returns at once while
    ''' Change_disabled is set and sets the flag itself around Verif_Ac.
    ''' </summary>
    Private Sub Dess_M()
        If Change_disabled = True Then Exit Sub

        Change_disabled = True

        ' affichage de la maille référencée
        ' Récupération de la longueur sélectionnée
        ' ----------------------------------------
        Dim i As Integer
        ' Gives the first checked length index; if none is checked, the loop leaves i at 7.
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then
                Exit For
            End If
        Next i
        Verif_Ac(i)
        Change_disabled = False

        ' Affectation de l'origine
        ' --------------------------
        Dim MPic As PictureBox
        MPic = Me.Controls("M" & M_Sel)
        MPic.Left = OriX
        Me.Controls("LB" & M_Sel).Left = OriX
        Me.Controls("LL" & M_Sel).Left = OriX


        MPic.Visible = True
        Me.Controls("LL" & M_Sel).Visible = True
        Me.Controls("LB" & M_Sel).Visible = True

        ' Only the current bay's number is red, so the previous slot's label is reset to black.
        Me.Controls("LB" & M_Sel).ForeColor = Color.FromArgb(255, 0, 0) ' Le noir-> rouge
        If Not M_Sel = 1 Then
            Me.Controls("LB" & M_Sel - 1).ForeColor = Color.FromArgb(0, 0, 0) ' Le rouge -> noir
        End If

        ' Affectation de la longueur
        ' --------------------------
        Dim LongS As Integer
        ' Scans all six options, so LongS ends on the last checked index.
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then
                LongS = i
            End If
        Next i

        Dim Long1 As Integer
        ' Pixel widths for indexes 1 to 6; the LL text at the end shows the matching labels ".65"
        ' to "3".
        Long1 = Choose(LongS, 16, 16, 20, 27, 34, 40)

        MPic.Width = Long1
        Me.Controls("LB" & M_Sel).Width = Long1
        Me.Controls("LL" & M_Sel).Width = Long1

        ' Builds a three-digit case key. The units digit is 1 without access or 2 with it, the
        ' tens digit is 1 without diagonal or 2 with it, and the hundreds digit is 1 when PAuc is
        ' checked or 2 otherwise. For example, SsAc, AvDg and PAuc give 1 + 20 + 100 = 121.
        If SsAc.Checked = True Then
            i = 1
        Else
            i = 2
        End If
        If SsDg.Checked = True Then
            i = i + 10
        Else
            i = i + 20
        End If
        If PAuc.Checked = True Then
            i = i + 100
        Else
            i = i + 200
        End If
        Dim ficPict As String
        Select Case i
            Case 111  ' Sans Accès, sans Diago, sans pouture
                ficPict = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
            Case 112  ' Sans Accès, Avec Diago, sans pouture
                ficPict = Registre.GetKeyValueSC("Path") & "Ico\MAASD.bmp"
            Case 121  ' Avec Accès, Sans Diago, sans pouture
                ficPict = Registre.GetKeyValueSC("Path") & "Ico\MSAAD.bmp"
            Case 122  ' Avec Accès, Avec Diago, sans pouture
                ficPict = Registre.GetKeyValueSC("Path") & "Ico\MAAAD.bmp"
            ' For a beam, the image depends on whether the previous bay's stored code is above 6.
            ' Beam keys with access, 212 and 222, fall to the Case Else image.
            Case 211, 221 ' poutre sans accès ni d'diago
                If Recup_val(Colonne_NOEMI, "OM" & (NbM.Text - 1)) > 6 Then
                    ficPict = Registre.GetKeyValueSC("Path") & "Ico\FRAN2.bmp"
                Else
                    ficPict = Registre.GetKeyValueSC("Path") & "Ico\FRAN1.bmp"
                End If
            Case Else
                ficPict = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
        End Select
        ' A new Bitmap is loaded from the Path value returned by Registre.GetKeyValueSC each time
        ' the bay is redrawn.
        MPic.Image = New Bitmap(ficPict)
        MPic.BringToFront()

        Me.Controls("LB" & M_Sel).Text = NbM.Text
        Me.Controls("LL" & M_Sel).Text = Choose(LongS, ".65", "1", "1.5", "2", "2.5", "3")
    End Sub

    ''' <summary>
    ''' Collects references to the length options and the main form's counters, then either replays
    ''' the stored bays or seeds a first one. The number of bays to replay is the sum of the main
    ''' form's M1 to M6 values.
    ''' </summary>
    Private Sub ACR_OrdreM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Long_Max_Img = Me.Width - 10

        ' Collecter les sources de refereence
        ' -------------------------------------
        Dim i As Integer
        For i = 1 To 6
            MyLM.Add(FLong.Controls("L" & i))
            MyDM.Add(myFormNOEMI_ACR.GBLong.Controls("M" & i))
            MyA.Add(myFormNOEMI_ACR.GBLong.Controls("A" & i))
            MyD.Add(myFormNOEMI_ACR.GBLong.Controls("D" & i))
        Next i

        Dim NbAc As Integer
        With myFormNOEMI_ACR
            NbAc = .M1.Value + .M2.Value + .M3.Value + .M4.Value + .M5.Value + .M6.Value
        End With

        ' Drawing starts in slot 1, 6 pixels from the left edge.
        M_Sel = 1
        OriX = 6

        ' These defaults are set under the guard so they do not reach the CheckedChanged handlers.
        Change_disabled = True
        PAuc.Checked = True
        PAcier.Enabled = False
        PAlu.Enabled = False
        Cont.Enabled = False
        Change_disabled = False

        Dim Long1 As Integer
        Dim Long2 As Integer
        Long2 = 0
        If NbAc > 0 Then
            ' When the stored Ordre key reads "Non", ACR_NOEMI.Calcul_LR runs before the OM keys
            ' are read; affecter_ordre_maille sets this key to "Oui".
            If Recup_str(Colonne_NOEMI, "Ordre") = "Non" Then
                ACR_NOEMI.Calcul_LR()
            End If
            For i = 1 To NbAc
                Long1 = Recup_str(Colonne_NOEMI, "OM" & i)
                Dim LongL As Integer = Long1
                If Long1 > 6 Then Long1 = Long1 / 10
                If Long1 > 6 Then Long1 = Int(Long1 / 10)

                ' Checks are applied with the guard on so replaying stored bays does not raise the
                ' counters again. The raw code picks the beam option; for example, 502 checks
                ' PAcier and 40 checks Cont.
                Change_disabled = True
                MyLM.Item(Long1).checked = True
                Select Case LongL
                    Case 501
                        PAlu.Checked = True
                    Case 502
                        PAcier.Checked = True
                    Case 30, 40, 50
                        Cont.Checked = True
                    Case Else
                        PAuc.Checked = True
                End Select

                If Recup_str(Colonne_NOEMI, "OA" & i) = "" Then SsAc.Checked = True Else AvAc.Checked = True
                If Recup_str(Colonne_NOEMI, "OD" & i) = "" Then SsDg.Checked = True Else AvDg.Checked = True


                Change_disabled = False

                ' The first bay is drawn in slot 1 at the initial origin; each later bay first
                ' advances the slot and origin through Aj_Dess.
                If Not i = 1 Then
                    Aj_Dess()
                End If
                Long_Sel = Long1
                Dess_M()
            Next i
            ' NbM ends on the last bay, so the dialog opens on it.
            NbM.Text = NbAc
        Else
            ' OM1 is left holding "5" after these three writes.
            Aff_key(Colonne_NOEMI, "OM1", "5")
            Aff_key(Colonne_NOEMI, "OM1", "")
            Aff_key(Colonne_NOEMI, "OM1", "5")
            ' With the guard off, checking L5 passes through Longueur_CheckedChanged and
            ' Sup_Maille, so the M counter for length 5 rises. Checking AvDg, if it changes, then
            ' raises the D counter through AvDg_CheckedChanged.
            Long_Sel = 5
            MyLM.Item(Long_Sel).checked = True
            SsAc.Checked = True ' Pour forcer le développement des l'accès et 
            AvDg.Checked = True ' la diago => en même temps que la longueur
        End If
    End Sub

    ''' <summary>
    ''' Moves a bay's counts between length rows when an option's check changes. When Nb becomes
    ''' checked, M rises, then A (with access and index above 3) and D (with diagonal); when Nb is
    ''' unchecked, the same counters fall in reverse order. D is saved before M changes and written
    ''' back, so changing M leaves D as it was. Setting checks under Change_disabled skips all of
    ''' this.
    ''' </summary>
    Private Sub Sup_Maille(ByVal Nb As Single)
        If Change_disabled = True Then Exit Sub
        Dim T As Integer
        If MyLM.Item(Nb).checked = True Then
            T = MyD.Item(Nb).value
            MyDM.Item(Nb).value = MyDM.Item(Nb).value + 1
            MyD.Item(Nb).value = T
            If AvAc.Checked = True And Nb > 3 Then
                MyA.Item(Nb).value = MyA.Item(Nb).value + 1
            End If
            If AvDg.Checked = True Then MyD.Item(Nb).value = MyD.Item(Nb).value + 1
        Else
            If AvAc.Checked = True And Nb > 3 Then
                MyA.Item(Nb).value = MyA.Item(Nb).value - 1
            End If
            If AvDg.Checked = True Then MyD.Item(Nb).value = MyD.Item(Nb).value - 1
            T = MyD.Item(Nb).value
            MyDM.Item(Nb).value = MyDM.Item(Nb).value - 1
            MyD.Item(Nb).value = T
        End If
    End Sub
    ''' <summary>
    ''' Steps back one bay. It stores the current bay's choices and removes its counts, then either
    ''' hides its slot or, when a cutoff is shown, restores bays hidden behind it. Finally it
    ''' reloads the previous bay's options from storage and redraws it through Longueur_Change.
    ''' </summary>
    Private Sub MPrec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MPrec.Click
        Dim i As Integer
        Dim F_Select As Integer
        Dim Delta_Deg As Integer

        ' Sauvegarder la maille précédente
        ' --------------------------------
        F_Select = Long_Sel
        ' The bay being left is saved before its counts are removed, so stepping forward again
        ' finds its choices.
        Aff_key(Colonne_NOEMI, "OM" & NbM.Text, code_maille(NbM.Text, F_Select))

        If AvAc.Checked = True Then
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, "")
        End If
        If AvDg.Checked = True Then
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, "")
        End If
        ' Effacer la maille
        ' -------------------
        If AvAc.Checked = True Then
            ' Counters are lowered in the reverse of the order MSuiv_Click raises them: A and D
            ' first, then M with D preserved.
            MyA.Item(Long_Sel).value = MyA.Item(Long_Sel).value - 1
        End If
        If AvDg.Checked = True Then
            MyD.Item(Long_Sel).value = MyD.Item(Long_Sel).value - 1
        End If

        Dim T As Integer
        T = MyD.Item(Long_Sel).value
        MyDM.Item(Long_Sel).value = MyDM.Item(Long_Sel).value - 1
        MyD.Item(Long_Sel).value = T

        ' Design des numéros
        ' --------------------
        NbM.Text = NbM.Text - 1
        ' At bay 1 there is nothing earlier to go back to, so MPrec is disabled.
        If NbM.Text = 1 Then
            MPrec.Enabled = False
        End If
        If Coupure.Visible = False Then
            Me.Controls("M" & M_Sel).Visible = False
            Me.Controls("LL" & M_Sel).Visible = False
            Me.Controls("LB" & M_Sel).Visible = False
            M_Sel = M_Sel - 1
            Me.Controls("LB" & M_Sel).ForeColor = Color.FromArgb(255, 0, 0)
            ' Recadrer l'origine - Revenir en arrière
            OriX = OriX - (Me.Controls("M" & M_Sel).Width - 1)

        Else
            ' Cas d'une coupure
            i = 1
            ' Walks the number labels until two neighbours are not consecutive; the increment
            ' after the loop leaves i on the first slot after the cutoff.
            Do While Me.Controls("LB" & i + 1).Text - Me.Controls("LB" & i).Text = 1
                i = i + 1
            Loop
            i = i + 1
            ' Adds the widths of the bays numbered from i up to the one before slot i's number, to
            ' test whether the hidden bays would fit again without the marker.
            Dim NewOri As Integer = OriX - Coupure.Width - 2
            For Delta_Deg = i To Me.Controls("LB" & i).Text - 1
                F_Select = Recup_val(Colonne_NOEMI, "OM" & Delta_Deg)
                If F_Select > 6 Then F_Select = F_Select / 10
                If F_Select > 6 Then F_Select = Int(F_Select / 10)
                NewOri += Choose(F_Select, 16, 16, 20, 27, 34, 40)
            Next Delta_Deg
            ' Cas où on reste en vue de ces mailles
            If NewOri <= Long_Max_Img Then
                ' When they fit, the marker is hidden and OriX is pulled back by its width.
                Coupure.Visible = False
                OriX = OriX - Coupure.Width - 1
            End If

            ' Vérifier si la nouvelle maille tient sur l'écran ou pas
            '   1 => Si onn recule on revient à la maille précédente
            '   0 => On recule sur les mailles qui suivent
            ' -last update : 17/06/09
            F_Select = Recup_val(Colonne_NOEMI, "OM" & Me.Controls("LB" & i).Text)
            If F_Select > 6 Then F_Select = F_Select / 10
            If F_Select > 6 Then F_Select = Int(F_Select / 10)
            ' NewOri is reused here for the width of the bay shown in slot i, the first one after
            ' the cutoff.
            NewOri = Choose(F_Select, 16, 16, 20, 27, 34, 40)

            ' If that width still passes the limit, only the current slot is hidden and the
            ' previous number turns red, as in the case without a cutoff.
            If OriX + NewOri > Long_Max_Img Then
                Me.Controls("M" & M_Sel).Visible = False
                Me.Controls("LL" & M_Sel).Visible = False
                Me.Controls("LB" & M_Sel).Visible = False
                Me.Controls("LB" & M_Sel - 1).ForeColor = Color.FromArgb(255, 0, 0)
                OriX = OriX - (Me.Controls("M" & M_Sel).Width - 1)
                M_Sel = M_Sel - 1
            Else
                ' Otherwise, Nb_Masq counts how many hidden bays, taken backwards from two before
                ' slot i's number, still fit; each one reveals an extra slot and moves M_Sel one
                ' to the right.
                Dim Delta_F As Integer = OriX + NewOri
                ' Retapper la largeur de l'image
                F_Select = Recup_val(Colonne_NOEMI, "OM" & Me.Controls("LB" & i).Text - 2)
                If F_Select > 6 Then F_Select = F_Select / 10
                If F_Select > 6 Then F_Select = Int(F_Select / 10)
                Delta_F = Delta_F + Choose(F_Select, 16, 16, 20, 27, 34, 40)
                Nb_Masq = 0
                While Delta_F <= Long_Max_Img
                    Nb_Masq = Nb_Masq + 1
                    NewOri = NewOri + Choose(F_Select, 16, 16, 20, 27, 34, 40)
                    Me.Controls("M" & M_Sel + 1).Visible = True
                    Me.Controls("LL" & M_Sel + 1).Visible = True
                    Me.Controls("LB" & M_Sel + 1).Visible = True

                    F_Select = Recup_val(Colonne_NOEMI, "OM" & (Me.Controls("LB" & i).Text - 2 - (Nb_Masq)))
                    If F_Select > 6 Then F_Select = F_Select / 10
                    If F_Select > 6 Then F_Select = Int(F_Select / 10)
                    Delta_F = Delta_F + Choose(F_Select, 16, 16, 20, 27, 34, 40)
                    Me.Controls("LB" & M_Sel).ForeColor = Color.FromArgb(0, 0, 0)
                    M_Sel = M_Sel + 1
                End While
                OriX = OriX - Nb_Masq
                Delta_F = OriX + NewOri - 1

                Dim CopySrc As Integer
                Dim CopyDest As Integer
                Dim MPicODest As PictureBox
                Dim MPicOSrc As PictureBox

                ' Shifts slot contents right by Nb_Masq + 1 places, walking from M_Sel leftwards,
                ' and lays each slot out to the left of the previous from Delta_F so the row stays
                ' contiguous.
                For F_Select = 0 To M_Sel - i - Nb_Masq - 1
                    CopySrc = M_Sel - F_Select
                    CopyDest = CopySrc - (Nb_Masq + 1)
                    Delta_F = Delta_F - (Me.Controls("M" & CopyDest).Width - 1)
                    ' Retoucher l'image
                    Me.Controls("M" & CopySrc).Width = Me.Controls("M" & CopyDest).Width
                    Me.Controls("LB" & CopySrc).Width = Me.Controls("LB" & CopyDest).Width
                    Me.Controls("LL" & CopySrc).Width = Me.Controls("LL" & CopyDest).Width
                    MPicODest = Me.Controls("M" & CopySrc)
                    MPicOSrc = Me.Controls("M" & CopyDest)
                    MPicODest.Image = MPicOSrc.Image
                    Me.Controls("LB" & CopySrc).Text = Me.Controls("LB" & CopyDest).Text
                    Me.Controls("LL" & CopySrc).Text = Me.Controls("LL" & CopyDest).Text
                    Me.Controls("M" & CopySrc).Left = Delta_F
                    Me.Controls("LB" & CopySrc).Left = Delta_F
                    Me.Controls("LL" & CopySrc).Left = Delta_F
                Next F_Select

                Dim Long2 As Integer

                ' Refills the freed slots from storage with the bays just before the first shifted
                ' one. Each is set to its table width, placed left of the previous slot, and given
                ' labels and an image rebuilt from the OM, OA and OD keys.
                For Delta_Deg = 0 To Nb_Masq
                    CopyDest = i + Nb_Masq + 1
                    CopySrc = CopyDest - 1 - Delta_Deg

                    Long2 = Me.Controls("LB" & CopyDest).Text - 1 - Delta_Deg
                    F_Select = Recup_val(Colonne_NOEMI, "OM" & Long2)
                    If F_Select > 6 Then F_Select = F_Select / 10
                    If F_Select > 6 Then F_Select = Int(F_Select / 10)
                    Dim Img_Long As Integer = Choose(F_Select, 16, 16, 20, 27, 34, 40)

                    ' Retoucher l'image
                    Me.Controls("M" & CopySrc).Width = Img_Long
                    Me.Controls("LB" & CopySrc).Width = Img_Long
                    Me.Controls("LL" & CopySrc).Width = Img_Long
                    Delta_F = Delta_F - (Img_Long - 1)
                    Me.Controls("M" & CopySrc).Left = Delta_F
                    Me.Controls("LB" & CopySrc).Left = Delta_F
                    Me.Controls("LL" & CopySrc).Left = Delta_F
                    Me.Controls("LB" & CopySrc).Text = Long2
                    Me.Controls("LL" & CopySrc).Text = Choose(F_Select, ".65", "1", "1.5", "2", "2.5", "3")

                    If Recup_str(Colonne_NOEMI, "OA" & Long2) = "" Then F_Select = 1 Else F_Select = 2
                    If Recup_str(Colonne_NOEMI, "OD" & Long2) = "" Then F_Select = F_Select + 10 Else F_Select = F_Select + 20

                    ' Hundreds are 1 for a stored value below 7, and 2 for a beam. They become 3
                    ' when the previous bay's stored value is above 6.
                    If Recup_str(Colonne_NOEMI, "OM" & Long2) < 7 Then  ' Test poutre
                        F_Select = F_Select + 100  ' toujours définit selon la 
                    Else
                        F_Select = F_Select + 200
                        If Recup_val(Colonne_NOEMI, "OM" & Long2 - 1) > 6 Then F_Select = F_Select + 100
                    End If

                    Dim CheminImage As String

                    Select Case F_Select
                        Case 111  ' Sans Accès, sans Diago, sans pouture
                            CheminImage = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
                        Case 112  ' Sans Accès, Avec Diago, sans pouture
                            CheminImage = Registre.GetKeyValueSC("Path") & "Ico\MAASD.bmp"
                        Case 121  ' Avec Accès, Sans Diago, sans pouture
                            CheminImage = Registre.GetKeyValueSC("Path") & "Ico\MSAAD.bmp"
                        Case 122  ' Avec Accès, Avec Diago, sans pouture
                            CheminImage = Registre.GetKeyValueSC("Path") & "Ico\MAAAD.bmp"
                        Case 211, 221  ' poutre sans accès ni d'diago
                            CheminImage = Registre.GetKeyValueSC("Path") & "Ico\FRAN1.bmp"
                        Case 311, 321  ' poutre sans accès ni d'diago
                            CheminImage = Registre.GetKeyValueSC("Path") & "Ico\FRAN2.bmp"
                        Case Else
                            CheminImage = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
                    End Select
                    MPicODest = Me.Controls("M" & CopySrc)
                    MPicODest.Image = New Bitmap(CheminImage)
                    MPicODest.BringToFront()
                Next Delta_Deg

            End If
            ' maj origine 
            OriX = Me.Controls("M" & M_Sel).Left

        End If


        ' All length options are re-enabled before the previous bay's length is checked.
        For i = 1 To 6
            MyLM.Item(i).Enabled = True
        Next i

        ' Verifier s'il y a une maille précédente
        ' -----------------------------------------
        F_Select = Recup_str(Colonne_NOEMI, "OM" & NbM.Text)
        ' The previous bay's options are restored under the guard without counting them again,
        ' since they were counted when that bay was created.
        Change_disabled = True
        PAuc.Checked = True
        If F_Select > 6 Then F_Select = F_Select / 10
        If F_Select > 6 Then F_Select = Int(F_Select / 10)
        MyLM.Item(F_Select).Enabled = True
        MyLM.Item(F_Select).checked = True
        If Recup_str(Colonne_NOEMI, "OA" & NbM.Text) = "" Then
            SsAc.Enabled = True
            SsAc.Checked = True
        Else
            AvAc.Enabled = True
            AvAc.Checked = True
        End If
        If Recup_str(Colonne_NOEMI, "OD" & NbM.Text) = "" Then
            SsDg.Enabled = True
            SsDg.Checked = True
        Else
            AvDg.Enabled = True
            AvDg.Checked = True
        End If
        Change_disabled = False


        ' Redraws the bay in slot M_Sel with the restored options.
        Longueur_Change(F_Select)
    End Sub
    ''' <summary>
    ''' Saves the current bay and opens the next one. A stored code is reused if present; otherwise
    ''' the bay is seeded with the current length and no access or diagonal. The cutoff shifting
    ''' runs when the bay would not fit, then its counts are added and it is drawn.
    ''' </summary>
    Private Sub MSuiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSuiv.Click
        Dim i As Integer
        Dim F_Select As Integer

        'Sauvegarder la maille courante
        affecter_ordre_maille(Long_Sel)

        ' Créer nouvelle maille
        '----------------------
        F_Select = Long_Sel
        Change_disabled = True
        NbM.Text = NbM.Text + 1
        M_Sel = M_Sel + 1

        F_Select = Recup_val(Colonne_NOEMI, "OM" & (NbM.Text))

        ' A stored value of 0 is treated as a new bay, which takes the current length and empty OA
        ' and OD keys.
        If F_Select = 0 Then
            F_Select = Long_Sel

            Aff_key(Colonne_NOEMI, "OM" & NbM.Text, F_Select)
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, "")
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, "")
        ElseIf F_Select > 6 Then
            ' Codes above 6 pick the beam option: 501 checks PAlu, 502 checks PAcier, and any
            ' other code checks Cont.
            Select Case F_Select
                Case 501 : PAlu.Checked = True
                Case 502 : PAcier.Checked = True
                Case Else : Cont.Checked = True
            End Select
        End If

        If Recup_str(Colonne_NOEMI, "OA" & NbM.Text) <> "" Then
            AvAc.Checked = True
        Else
            SsAc.Checked = True
        End If
        If Recup_str(Colonne_NOEMI, "OD" & NbM.Text) <> "" Then
            AvDg.Checked = True
        Else
            SsDg.Checked = True
        End If
        Change_disabled = False

        ' Recadrer l'orgine
        ' -------------------
        OriX = OriX + Choose(Long_Sel, 16, 16, 20, 27, 34, 40) - 1
        Dim F_Select_Base As Integer = F_Select
        ' OriX has already moved past the previous bay; the reduced index of the new bay decides
        ' below whether a cutoff is needed.
        If F_Select > 6 Then F_Select = F_Select / 10
        If F_Select > 6 Then F_Select = Int(F_Select / 10)
        Nb_Masq = 0
        ' Gestion des coupures 
        Dim OrdreCoupures As Integer = 0
        Dim MPicSrc As PictureBox
        Dim MPicDest As PictureBox

        ' Same shifting as Aj_Dess, except that on later passes the slot right after M_Sel is
        ' hidden inside the loop.
        Do While OriX + Choose(F_Select, 16, 16, 20, 27, 34, 40) > Long_Max_Img ' on est dans une coupure
            M_Sel = M_Sel - 1 ' redevenir sur la maille précédente

            ' Calcul de la longueur (X) de l'origine de la coupure
            ' objectif retrouver la bonne origine du dessin
            '---------------------------------------------------

            For i = 1 To 18
                If Me.Controls("M" & i).Left > 80 Then Exit For
            Next i
            Coupure.Left = Me.Controls("M" & i).Left + Me.Controls("M" & i).Width
            Coupure.Visible = True
            OriX = Coupure.Left + Coupure.Width

            ' Déplacement des mailles d'un ordre ou de plusieurs ordres 
            ' à partir de la coupure
            '---------------------------------------------------------

            Dim No_mail2 As Integer
            No_mail2 = Me.Controls("LB" & i).Text + 1

            If OrdreCoupures > 0 Then
                Me.Controls("M" & M_Sel + 1).Visible = False
                Me.Controls("LB" & M_Sel + 1).Visible = False
                Me.Controls("LL" & M_Sel + 1).Visible = False
            End If
            Do While Me.Controls("M" & No_mail2).Visible
                Me.Controls("M" & No_mail2).Left = OriX
                Me.Controls("LB" & No_mail2).Left = OriX
                Me.Controls("LL" & No_mail2).Left = OriX
                Me.Controls("M" & No_mail2).Width = Me.Controls("M" & No_mail2 + 1).Width
                Me.Controls("LB" & No_mail2).Width = Me.Controls("LB" & No_mail2 + 1).Width
                Me.Controls("LL" & No_mail2).Width = Me.Controls("LL" & No_mail2 + 1).Width
                MPicDest = Me.Controls("M" & No_mail2)
                MPicSrc = Me.Controls("M" & No_mail2 + 1)
                MPicDest.Image = MPicSrc.Image
                Me.Controls("LB" & No_mail2).Text = Me.Controls("LB" & No_mail2 + 1).Text
                Me.Controls("LL" & No_mail2).Text = Me.Controls("LL" & No_mail2 + 1).Text
                OriX = OriX + Me.Controls("M" & No_mail2).Width - 1
                No_mail2 = No_mail2 + 1
            Loop
            OrdreCoupures = OrdreCoupures + 1
            OriX = OriX - (Me.Controls("M" & No_mail2 - 1).Width - 1)

        Loop
        MPrec.Enabled = True
        Change_disabled = True
        ' Checked under the guard so Sup_Maille does not count the bay; the counts are added
        ' explicitly just below.
        MyLM.Item(F_Select).checked = True
        Change_disabled = False

        Dim Xcopy As Integer
        ' Raises M for this length while keeping D, then A with access and D with diagonal,
        ' mirroring what MPrec_Click removes.
        Xcopy = MyD.Item(F_Select).value
        MyDM.Item(F_Select).value = MyDM.Item(F_Select).value + 1
        MyD.Item(F_Select).value = Xcopy
        If AvAc.Checked = True Then MyA.Item(F_Select).value = MyA.Item(F_Select).value + 1
        If AvDg.Checked = True Then MyD.Item(F_Select).value = Xcopy + 1
        Longueur_Change(F_Select)

    End Sub
    ''' <summary>
    ''' Stores the bay shown in NbM. OM gets code_maille of the bay number and the given length, and
    ''' OA and OD get Long_Sel when access or diagonal is on, or an empty value otherwise. Ordre is
    ''' set to "Oui" so Load skips ACR_NOEMI.Calcul_LR next time.
    ''' </summary>
    Private Sub affecter_ordre_maille(ByVal iMailleN As Integer)
        Aff_key(Colonne_NOEMI, "OM" & NbM.Text, code_maille(NbM.Text, iMailleN))
        If AvAc.Checked = True Then
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, "")
        End If
        If AvDg.Checked = True Then
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, "")
        End If
        Aff_key(Colonne_NOEMI, "Ordre", "Oui")

    End Sub
    Private Sub Longueur_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            L1.CheckedChanged, L2.CheckedChanged, L3.CheckedChanged, L4.CheckedChanged, L5.CheckedChanged, L6.CheckedChanged
        ' The index comes from the sender's name; for example, "L4" becomes "4" and is converted
        ' to the Single parameter.
        Sup_Maille(Replace(sender.name, "L", ""))
    End Sub
    Private Sub Longueur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            L1.Click, L2.Click, L3.Click, L4.Click, L5.Click, L6.Click
        ' Click, unlike CheckedChanged, redraws the bay with the picked length.
        Longueur_Change(Replace(sender.name, "L", ""))
    End Sub
    ''' <summary>
    ''' SsAc and SsDg share this handler with their counterparts, so either choice redraws the bay.
    ''' </summary>
    Private Sub AcDg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SsAc.Click, AvAc.Click, SsDg.Click, AvDg.Click
        ' Changer le dessin de la maille
        Dess_M()
    End Sub

    ''' <summary>
    ''' Only length indexes above 3 carry an A count, matching the Nb &gt; 3 tests in Sup_Maille and
    ''' Verif_Ac; the first checked length option is used.
    ''' </summary>
    Private Sub AvAc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AvAc.CheckedChanged
        'Redimensionner la longueur des mailles sur la rangée sélectionnée
        If Change_disabled = True Then Exit Sub
        ' Réupérer la longueur selectionnée
        Dim i As Integer
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then Exit For
        Next i

        If i > 3 Then
            If AvAc.Checked = True Then
                MyA.Item(i).Value = MyA.Item(i).Value + 1
            Else
                MyA.Item(i).Value = MyA.Item(i).Value - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' The D count for the first checked length follows every change of AvDg, with no length
    ''' threshold.
    ''' </summary>
    Private Sub AvDg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AvDg.CheckedChanged
        If Change_disabled = True Then Exit Sub
        Dim i As Integer
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then Exit For
        Next i

        If AvDg.Checked = True Then
            MyD.Item(i).Value = MyD.Item(i).Value + 1
        Else
            MyD.Item(i).Value = MyD.Item(i).Value - 1
        End If

    End Sub

    ''' <summary>
    ''' Saves the current bay before closing, so its choices are stored even without stepping
    ''' forward.
    ''' </summary>
    Private Sub BAn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAn.Click
        'Sauvegarder la maille courante
        affecter_ordre_maille(Long_Sel)

        Me.Close()
    End Sub
End Class
