' Lays out a horizontal row of bay pictures for the current column, one slot per stored position,
' and lets the user step forward and back through the positions, choosing a length (L1 to L6),
' access (SsAc/AvAc) and diagonal (SsDg/AvDg) for each. On load, the stored OM, OA and OD keys are
' read back and drawn through Aj_Dess and Dess_M. MSuiv_Click and MPrec_Click write the current
' position with Aff_key, move one position, and adjust the per-length counters on myFormNOEMI_ENT.
' OriX, M_Sel, NbM.Text and the Change_disabled guard are shared by all of these. When the row
' would pass Long_Max_Img, a Coupure marker is shown and the slots after it are shifted left to
' make room.
Imports commonSC

Public Class ENT_OrdreM

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Ajoutez une initialisation après l'appel InitializeComponent()

    End Sub

    ''' <summary>
    ''' Filled in Load with radios L1 to L6 from FLong, so item n matches length index n, which is
    ''' the index used by every Choose width table in this class.
    ''' </summary>
    Dim MyLM As New Collection ' Collection qui va contenir les Long_Sel
    ''' <summary>
    ''' Long_Sel is the length index (1 to 6) of the current position. M_Sel is the slot number of
    ''' the M/LB/LL controls being drawn, which stops matching NbM once the row has been cut.
    ''' </summary>
    Dim Long_Sel, M_Sel As Integer     ' indique la longueur sélectionnée
    ' la maille sélectionnée
    Dim OriX As Integer         ' Origine en X
    Dim Nb_Masq As Single
    Dim Num_Deg As Single    'pour le pb d'affichage des diagonnales lors de la suppression de maille
    Dim Nb_Deg As Single    'Nb_Deg la diago pour l'affichagedu décalage pour le pb d'affichage des diagonnales lors de la suppression de maille
    ''' <summary>
    ''' MyDM, MyA and MyD are filled in Load with the M, A and D controls of GBLong; their Value is
    ''' used as a per-length count, raised when a bay is added and lowered when it is removed.
    ''' </summary>
    Dim MyDM As New Collection
    Dim MyA As New Collection
    Dim MyD As New Collection
    ''' <summary>
    ''' Set in Load to the form width minus 10; a slot whose right edge would pass it triggers the
    ''' cut.
    ''' </summary>
    Dim Long_Max_Img As Integer
    Private Sub fr_Change()
    End Sub
    ''' <summary>
    ''' The guard stops re-entry from events raised while the options are enabled. It is cleared
    ''' again before Dess_M, because Dess_M returns at once while the guard is set.
    ''' </summary>
    Private Sub Longueur_Change(ByVal Nb As Integer)
        If Change_disabled = False Then
            Change_disabled = True
            Long_Sel = Nb
            SsAc.Enabled = True
            AvAc.Enabled = True
            SsDg.Enabled = True
            AvDg.Enabled = True
            Verif_Di(Nb)
            Change_disabled = False
            fr_Change()
            Dess_M()
        End If
    End Sub
    ''' <summary>
    ''' Index 1 or 2, or PAuc unchecked, gives state 1: only SsAc is usable and it is forced on, so
    ''' no access can be chosen. If AvAc was on for an index above 2, its count in MyA is taken back
    ''' first so the total stays in step. Otherwise both choices stay enabled. For example, Nb = 2
    ''' with PAuc checked gives state 1.
    ''' </summary>
    Private Sub Verif_Ac(ByVal Nb As Single)

        Dim Etat As Integer ' 1=> SsAc à true, 2=> AvAc à true, 3 => DG e Ac à true
        'Test des etats
        If PAuc.Checked = False Or Nb < 3 Then
            Etat = 1
            If AvAc.Checked = True And Nb > 2 Then
                MyA(Nb).value = MyA(Nb).value - 1
            End If
        Else
            Etat = 3
        End If
        ' BAn can be used only while PAuc is checked.
        If PAuc.Checked = False Then
            BAn.Enabled = False
        Else
            BAn.Enabled = True
        End If
        Select Case Etat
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
    Sub Verif_Di(ByVal Nb As Single)

    End Sub
    ''' <summary>
    ''' Adds the next stored position to the drawing during Load. OriX is advanced using Long_Sel,
    ''' which at this point still holds the previous position's length, so Load sets Long_Sel only
    ''' after calling this.
    ''' </summary>
    Private Sub Aj_Dess()
        NbM.Text = NbM.Text + 1
        OriX = OriX + Choose(Long_Sel, 16, 16, 20, 27, 34, 40) - 1
        M_Sel = M_Sel + 1
        Dim Nb_Ec As Integer
        Nb_Ec = Recup_val(Colonne_NOEMI, "OM" & NbM.Text)
        Dim NbITM As Integer
        NbITM = Nb_Ec
        ' OM codes above 6 are reduced to an index 1 to 6: the first division rounds when stored
        ' back into the Integer, and the second truncates. For example, 30 gives 3, and 501 gives
        ' 50 and then 5.
        If Nb_Ec > 6 Then Nb_Ec = Nb_Ec / 10
        If Nb_Ec > 6 Then Nb_Ec = Int(Nb_Ec / 10)
        Dim SCou As Integer
        Dim NbDep As Integer
        NbDep = 0
        ' While the new picture would pass the limit, one slot is given back and the Coupure is
        ' placed after the first slot whose Left exceeds 80. Every visible slot after it is moved
        ' one place left by copying width, image and texts from its right neighbour, and the pass
        ' repeats until the new picture fits.
        While OriX + Choose(Nb_Ec, 16, 16, 20, 27, 34, 40) > Long_Max_Img
            M_Sel = M_Sel - 1
            For SCou = 1 To 18
                If Controls("M" & SCou).Left > 80 Then Exit For
            Next
            Coupure.Left = Controls("M" & SCou).Left + Controls("M" & SCou).Width
            Coupure.Visible = True
            OriX = Coupure.Left + Coupure.Width
            Dim i As Integer
            ' Shifting starts at the slot numbered one past the position number shown in the label
            ' just before the cut.
            i = Controls("LB" & SCou).Text + 1
            While Controls("M" & i).Visible
                Dim IMi, IMi_Plus As PictureBox
                Dim LBi, LBi_Plus As Label
                Dim LLi, LLi_Plus As Label
                IMi = Me.Controls("M" & i)
                IMi_Plus = Me.Controls("M" & i + 1)
                LBi = Me.Controls("LB" & i)
                LBi_Plus = Me.Controls("LB" & i + 1)
                LLi = Me.Controls("LL" & i)
                LLi_Plus = Me.Controls("LL" & i + 1)
                IMi.Left = OriX
                LBi.Left = OriX
                LLi.Left = OriX
                IMi.Width = IMi_Plus.Width
                LBi.Width = LBi_Plus.Width
                LLi.Width = LLi_Plus.Width
                IMi.Image = IMi_Plus.Image
                LBi.Text = LBi_Plus.Text
                LLi.Text = LLi_Plus.Text
                OriX = OriX + IMi.Width - 1
                i = i + 1
            End While
            NbDep = NbDep + 1
            ' After the copy loop, OriX has passed the last shifted slot; this pulls it back to
            ' that slot's left edge, where the new picture will be drawn.
            OriX = OriX - (Controls("M" & i - 1).Width - 1)
        End While
        ' With more than one shift, the NbDep minus 1 slots left showing past the new M_Sel are
        ' hidden, and OriX is moved back by their widths.
        For SCou = 2 To NbDep
            Me.Controls("M" & M_Sel - 1 + SCou).Visible = False
            Me.Controls("LB" & M_Sel - 1 + SCou).Visible = False
            Me.Controls("LL" & M_Sel - 1 + SCou).Visible = False
            OriX = OriX - (Me.Controls("M" & M_Sel - 1 + SCou).Width - 1)
        Next
        ' There is now at least one earlier position to return to.
        MPrec.Enabled = True
    End Sub
    ''' <summary>
    ''' Draws the slot M_Sel at OriX for the current choices. It must run with the guard clear; it
    ''' sets the guard itself around Verif_Ac so that option changes made there do not fire the
    ''' counter handlers.
    ''' </summary>
    Private Sub Dess_M()
        If Change_disabled = True Then Exit Sub
        Change_disabled = True
        Dim i As Integer
        ' If no length radio is checked, i leaves the loop as 7.
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then
                Exit For
            End If
        Next
        Verif_Ac(i)
        Change_disabled = False
        Dim IM As PictureBox
        IM = Controls("M" & M_Sel)

        IM.Left = OriX
        Controls("LB" & M_Sel).Left = OriX
        Controls("LL" & M_Sel).Left = OriX
        IM.Visible = True
        Controls("LL" & M_Sel).Visible = True
        Controls("LB" & M_Sel).Visible = True
        ' The current position's number is shown in red, and the one before it goes back to black.
        Controls("LB" & M_Sel).ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
        If M_Sel <> 1 Then Controls("LB" & M_Sel - 1).ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Dim Sel As Integer
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then Sel = i
        Next
        Dim TWi As Integer
        ' The length index picks the slot width. For example, Sel = 3 gives 20 pixels and the text
        ' "1.5" below.
        TWi = Choose(Sel, 16, 16, 20, 27, 34, 40)
        IM.Width = TWi
        Controls("LB" & M_Sel).Width = TWi
        Controls("LL" & M_Sel).Width = TWi
        ' A three-digit code is built. The units digit is 1 without access and 2 with it, the tens
        ' digit is 1 without diagonal and 2 with it, and the hundreds digit is 1 when PAuc is
        ' checked and 2 otherwise. For example, SsAc with AvDg and PAuc gives 1 + 20 + 100 = 121,
        ' which selects MSAAD.bmp.
        If SsAc.Checked = True Then i = 1 Else i = 2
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
        'Est ce que la maille est une porteuse ?
        Dim NOn_P As String
        Select Case i
            Case 111
                NOn_P = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
            Case 112
                NOn_P = Registre.GetKeyValueSC("Path") & "Ico\MAASD.bmp"
            Case 121
                NOn_P = Registre.GetKeyValueSC("Path") & "Ico\MSAAD.bmp"
            Case 122
                NOn_P = Registre.GetKeyValueSC("Path") & "Ico\MAAAD.bmp"
            Case 211, 221        ' Maille est porteuse
                ' A crossing bay uses FRAN2 when the previous bay has a stored code above 6, and
                ' FRAN1 otherwise.
                If Recup_val(Colonne_NOEMI, "OM" & (NbM.Text - 1)) > 6 Then NOn_P = Registre.GetKeyValueSC("Path") & "Ico\FRAN2.bmp" Else NOn_P = Registre.GetKeyValueSC("Path") & "Ico\FRAN1.bmp"
            Case Else
                NOn_P = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
        End Select
        ' Icons are read from the Ico folder under the registry Path value; New Bitmap throws if
        ' the file cannot be opened.
        IM.Image = New Bitmap(NOn_P)
        IM.BringToFront()
        Controls("LB" & M_Sel).Text = NbM.Text
        Controls("LL" & M_Sel).Text = Choose(Sel, ".7", "1", "1.5", "2", "2.5", "3")
    End Sub
    ''' <summary>
    ''' Builds the whole row from stored keys. Slot 1 starts at OriX 6, and each later position is
    ''' added through Aj_Dess and then drawn by Dess_M.
    ''' </summary>
    Private Sub ENT_OrdreM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Long_Max_Img = Me.Width - 10
        Dim i As Integer
        For i = 1 To 6
            MyLM.Add(FLong.Controls("L" & i))
            MyDM.Add(myFormNOEMI_ENT.GBLong.Controls("M" & i))
            MyA.Add(myFormNOEMI_ENT.GBLong.Controls("A" & i))
            MyD.Add(myFormNOEMI_ENT.GBLong.Controls("D" & i))
        Next

        Dim NbM_Conc As Integer
        With myFormNOEMI_ENT
            ' The sum of the six counters on myFormNOEMI_ENT is taken as the number of positions
            ' to show.
            NbM_Conc = CInt(.M1.Value + .M2.Value + .M3.Value + .M4.Value + .M5.Value + .M6.Value)
        End With
        M_Sel = 1
        OriX = 6
        Change_disabled = True
        PAuc.Checked = True
        PAcier.Enabled = False
        PAlu.Enabled = False

        Cont.Enabled = False
        Change_disabled = False
        Dim Pos, Long30 As Integer
        Pos = 0
        Long30 = Pos
        If NbM_Conc > 0 Then
            'Lecture de l'ordre et si nv colonne => définition de l'ordre des mailles
            If Recup_str(Colonne_NOEMI, "Ordre") = "Non" Then ENT_NOEMI.Calcul_MR()
            For i = 1 To NbM_Conc
                Dim typeM As Integer ' Type de la colonne parcours/Maille 20,50..
                Dim Long_Maille As Integer ' Longueur de la maille
                typeM = Recup_str(Colonne_NOEMI, "OM" & i) ' on lit la maille
                Long_Maille = typeM ' on la copie pour la longueur
                If typeM > 6 Then typeM = typeM / 10
                If typeM > 6 Then typeM = Int(typeM / 10)
                ' Affectation des controles
                Change_disabled = True
                MyLM.Item(typeM).checked = True
                ' Codes 501 and 502 select PAlu and PAcier, codes 30, 40 and 50 select Cont, and
                ' any other code selects PAuc.
                Select Case Long_Maille
                    Case 501
                        PAlu.Checked = True
                    Case 502
                        PAcier.Checked = True
                    Case 30, 40, 50
                        Cont.Checked = True
                    Case Else
                        PAuc.Checked = True
                End Select
                If Recup_str(Colonne_NOEMI, "OA" & i) = "" Then
                    SsAc.Checked = True
                Else
                    AvAc.Checked = True
                End If
                If Recup_str(Colonne_NOEMI, "OD" & i) = "" Then
                    SsDg.Checked = True
                Else
                    AvDg.Checked = True
                End If
                Change_disabled = False
                ' The first position needs no Aj_Dess, because slot 1 is already placed at OriX 6.
                If i <> 1 Then Aj_Dess()
                Long_Sel = typeM
                Dess_M()
            Next
            NbM.Text = NbM_Conc
        Else
            ' With no positions, position 1 is stored with code 5, and the length radio 5 is
            ' selected together with SsAc and AvDg.
            Aff_key(Colonne_NOEMI, "OM1", 5)
            Aff_key(Colonne_NOEMI, "OM1", "")
            Aff_key(Colonne_NOEMI, "OM1", 5)
            Long_Sel = 5
            MyLM.Item(Long_Sel).checked = True
            SsAc.Checked = True
            AvDg.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Called from CheckedChanged of the length radios, so it runs twice per change: once for the
    ''' radio being checked, which adds to its counts, and once for the radio being unchecked, which
    ''' removes from its counts. Nb arrives as the radio name without "L".
    ''' </summary>
    Private Sub Sup_Maille(ByVal Nb As Single)
        ' Ajout de la maille existante
        If Change_disabled <> True Then
            Dim Val_tempo As Integer
            If MyLM.Item(Nb).checked = True Then
                ' MyD's value is read before MyDM changes and written back afterwards, so only the
                ' diagonal step below changes it.
                Val_tempo = MyD(Nb).value
                MyDM(Nb).value = MyDM(Nb).value + 1
                MyD(Nb).value = Val_tempo
                ' Access is counted only for index 3 to 6, which matches Verif_Ac.
                If AvAc.Checked = True And Nb > 2 Then
                    MyA(Nb).value = MyA(Nb).value + 1
                End If
                If AvDg.Checked = True Then MyD(Nb).value = MyD(Nb).value + 1
            Else
                If AvAc.Checked = True And Nb > 2 Then
                    MyA(Nb).value = MyA(Nb).value - 1
                End If
                If AvDg.Checked = True Then
                    MyD(Nb).value = MyD(Nb).value - 1
                End If
                Val_tempo = MyD(Nb).value
                MyDM(Nb).value = MyDM(Nb).value - 1
                MyD(Nb).value = Val_tempo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the current position, takes its counts back, and steps back one position. It either
    ''' hides the current slot or rebuilds the row around the cut, then reloads the earlier
    ''' position's options from the stored keys.
    ''' </summary>
    Private Sub MPrec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MPrec.Click
        Dim mLong, i, T As Integer
        mLong = Long_Sel

        Aff_key(Colonne_NOEMI, "OM" & NbM.Text, code_maille(NbM.Text, mLong))
        If AvAc.Checked Then
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, "")
        End If
        If AvDg.Checked Then
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, "")
        End If
        ' The access and diagonal counts for the current length are taken back before the bay
        ' count itself.
        If AvAc.Checked Then MyA(Long_Sel).value = MyA(Long_Sel).value - 1
        If AvDg.Checked Then MyD(Long_Sel).value = MyD(Long_Sel).value - 1

        Dim Val_tempo As Integer
        Val_tempo = MyD(Long_Sel).value
        MyDM(Long_Sel).value = MyDM(Long_Sel).value - 1
        MyD(Long_Sel).value = Val_tempo
        NbM.Text = NbM.Text - 1
        ' Position 1 has no earlier position, so the button is turned off.
        If NbM.Text = 1 Then MPrec.Enabled = False
        ' Without a cut, the current slot is hidden, and OriX moves back by the previous slot's
        ' width minus 1, to its left edge.
        If Coupure.Visible = False Then
            Controls("M" & M_Sel).Visible = False
            Controls("LL" & M_Sel).Visible = False
            Controls("LB" & M_Sel).Visible = False
            M_Sel = M_Sel - 1
            Controls("LB" & M_Sel).ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
            OriX = OriX - (Controls("M" & M_Sel).Width - 1)
        Else
            ' Il y a une coupure => tests
            ' Recherche du début de la Coupure
            Dim SCou As Integer
            ' Walks the labels while consecutive numbers differ by 1; the first gap is the cut.
            ' For example, labels 1, 2, 3, 7 stop the loop at 3, and SCou then becomes 4, the slot
            ' showing 7.
            SCou = 1
            While Controls("LB" & SCou + 1).Text - Controls("LB" & SCou).Text = 1
                SCou = SCou + 1
            End While
            SCou = SCou + 1       ' SCou dernière image de 1ère partie
            Dim OriXD As Integer  ' origine à trouver
            ' Adds the widths of the hidden positions from SCou up to one before the first label
            ' after the cut. If the row would still fit without the marker, the cut is removed.
            OriXD = OriX - Coupure.Width - 2
            For i = SCou To Controls("LB" & SCou).Text - 1
                mLong = Recup_val(Colonne_NOEMI, "OM" & i)   ' on recupere la longueur de la maille
                If mLong > 6 Then mLong = mLong / 10
                If mLong > 6 Then mLong = Int(mLong / 10)
                OriXD = OriXD + Choose(mLong, 16, 16, 20, 27, 34, 40)
            Next
            If OriXD <= Long_Max_Img Then
                Coupure.Visible = False
                OriX = OriX - Coupure.Width - 1
            End If
            mLong = Recup_val(Colonne_NOEMI, "OM" & Controls("LB" & SCou).Text)   ' on recupere la longueur de la maille
            If mLong > 6 Then mLong = mLong / 10
            If mLong > 6 Then mLong = Int(mLong / 10)

            ' Width of the position shown in the first slot after the cut.
            OriXD = Choose(mLong, 16, 16, 20, 27, 34, 40)
            If OriX + OriXD > Long_Max_Img Then ' Cas où la dernière maille avant la coupure est de 30 m
                Controls("M" & M_Sel).Visible = False
                Controls("LL" & M_Sel).Visible = False
                Controls("LB" & M_Sel).Visible = False
                Controls("LB" & M_Sel - 1).ForeColor = System.Drawing.Color.FromArgb(255, 0, 0)
                OriX = OriX - (Controls("M" & M_Sel).Width - 1)
                M_Sel = M_Sel - 1
            Else
                ' enlever les mailles affichées
                Dim NbMNEcCoup As Integer
                ' NbMNEcCoup follows the right edge while earlier hidden positions are brought
                ' back. Each one that still fits shows one more slot, moves the red mark and
                ' raises M_Sel, and Nb_Masq counts them.
                NbMNEcCoup = OriX + OriXD
                mLong = Recup_val(Colonne_NOEMI, "OM" & Controls("LB" & SCou).Text - 2)   ' on recupere la longueur des mailles avant la coupure
                If mLong > 6 Then mLong = mLong / 10
                If mLong > 6 Then mLong = Int(mLong / 10)
                NbMNEcCoup = NbMNEcCoup + Choose(mLong, 16, 16, 20, 27, 34, 40)
                Nb_Masq = 0 ' Nombre de mailles masquées entre la coupure et la fin du plan
                While NbMNEcCoup <= Long_Max_Img
                    Nb_Masq = Nb_Masq + 1
                    OriXD = OriXD + Choose(mLong, 16, 16, 20, 27, 34, 40)
                    Controls("M" & M_Sel + 1).Visible = True
                    Controls("LL" & M_Sel + 1).Visible = True
                    Controls("LB" & M_Sel + 1).Visible = True
                    mLong = Recup_val(Colonne_NOEMI, "OM" & (Controls("LB" & SCou).Text - 2 - Nb_Masq))   ' on recupere la longueur des mailles avant la coupure
                    If mLong > 6 Then mLong = mLong / 10
                    If mLong > 6 Then mLong = Int(mLong / 10)
                    NbMNEcCoup = NbMNEcCoup + Choose(mLong, 16, 16, 20, 27, 34, 40)
                    Controls("LB" & M_Sel).ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
                    M_Sel = M_Sel + 1
                End While
                OriX = OriX - Nb_Masq
                ' Affection de la fin de coupure juste avant la fin du plan
                OriXD = OriX + OriXD - 1
                Dim jC, iC, i1 As Integer
                Dim Mdeb, i4 As Integer
                Dim IM_AR, IM_AV As PictureBox
                Dim IPath As String

                ' Slots after the cut are moved right by Nb_Masq + 1 places, working from M_Sel
                ' downward and laying out right to left from OriXD. Copying the highest slot first
                ' means each source slot is read before it is overwritten.
                For i = 0 To M_Sel - SCou - Nb_Masq - 1
                    iC = M_Sel - i
                    jC = iC - Nb_Masq - 1
                    OriXD = OriXD - (Controls("M" & jC).Width - 1)
                    Controls("M" & iC).Width = Controls("M" & jC).Width
                    Controls("LB" & iC).Width = Controls("LB" & jC).Width
                    Controls("LL" & iC).Width = Controls("LL" & jC).Width
                    IM_AV = Me.Controls("M" & iC)
                    IM_AR = Me.Controls("M" & jC)
                    IM_AV.Image = IM_AR.Image
                    Controls("LB" & iC).Text = Controls("LB" & jC).Text
                    Controls("LL" & iC).Text = Controls("LL" & jC).Text
                    Controls("M" & iC).Left = OriXD
                    Controls("LB" & iC).Left = OriXD
                    Controls("LL" & iC).Left = OriXD
                Next
                'prise en compte de la maille avant la coupure
                For T = 0 To Nb_Masq
                    jC = SCou + Nb_Masq + 1
                    iC = jC - 1 - T
                    i4 = Controls("LB" & jC).Text - 1 - T
                    Dim NBM_Calc As Integer
                    Mdeb = Recup_val(Colonne_NOEMI, "OM" & i4)   ' Lire le N°. de la maille
                    If Mdeb > 6 Then Mdeb = Mdeb / 10
                    If Mdeb > 6 Then Mdeb = Int(Mdeb / 10)
                    NBM_Calc = Choose(Mdeb, 16, 16, 20, 27, 34, 40)
                    Controls("M" & iC).Width = NBM_Calc
                    Controls("LB" & iC).Width = NBM_Calc
                    Controls("LL" & iC).Width = NBM_Calc
                    OriXD = OriXD - (NBM_Calc - 1)
                    Controls("M" & iC).Left = OriXD
                    Controls("LB" & iC).Left = OriXD
                    Controls("LL" & iC).Left = OriXD
                    Controls("LB" & iC).Text = i4
                    Controls("LL" & iC).Text = Choose(Mdeb, ".7", "1", "1.5", "2", "2.5", "3")

                    ' The code is built as in Dess_M, except that the hundreds digit comes from
                    ' the stored OM code rather than from PAuc.
                    If Recup_str(Colonne_NOEMI, "OA" & i4) = "" Then i1 = 1 Else i1 = 2
                    If Recup_str(Colonne_NOEMI, "OD" & i4) = "" Then
                        i1 = i1 + 10
                    Else
                        i1 = i1 + 20
                    End If

                    ' Codes below 7 are plain bays. For a crossing bay, another 100 is added when
                    ' the previous bay's OM code is above 6, which selects FRAN2. For example, a
                    ' crossing bay without access or diagonal whose previous OM is above 6 gives
                    ' 311.
                    If Recup_str(Colonne_NOEMI, "OM" & i4) < 7 Then ' la maille n'est pas une porteuse
                        i1 = i1 + 100
                    Else     ' Maille est porteuse
                        i1 = i1 + 200
                        If Recup_val(Colonne_NOEMI, "OM" & (i4 - 1)) > 6 Then i1 = i1 + 100
                    End If

                    Select Case i1
                        Case 111
                            IPath = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
                        Case 112
                            IPath = Registre.GetKeyValueSC("Path") & "Ico\MAASD.bmp"
                        Case 121
                            IPath = Registre.GetKeyValueSC("Path") & "Ico\MSAAD.bmp"
                        Case 122
                            IPath = Registre.GetKeyValueSC("Path") & "Ico\MAAAD.bmp"
                        Case 211, 221
                            IPath = Registre.GetKeyValueSC("Path") & "Ico\FRAN1.bmp"
                        Case 311, 321
                            IPath = Registre.GetKeyValueSC("Path") & "Ico\FRAN2.bmp"
                        Case Else
                            IPath = Registre.GetKeyValueSC("Path") & "Ico\MSASD.bmp"
                    End Select
                    IM_AV = Me.Controls("M" & iC)
                    IM_AV.Image = New Bitmap(IPath)
                    IM_AV.BringToFront()

                Next
            End If
            ' Drawing resumes at the left edge of the slot that is now current.
            OriX = Me.Controls("M" & M_Sel).Left
        End If


        For i = 1 To 6
            MyLM.Item(i).Enabled = True
        Next i

        ' The earlier position's length and options are restored under the guard; Longueur_Change
        ' then redraws it through Dess_M.
        mLong = Recup_str(Colonne_NOEMI, "OM" & NbM.Text)
        Change_disabled = True
        PAuc.Checked = True

        If mLong > 6 Then mLong = mLong / 10
        If mLong > 6 Then mLong = Int(mLong / 10)
        MyLM.Item(mLong).Enabled = True
        MyLM.Item(mLong).checked = True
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
        Longueur_Change(mLong)
    End Sub

    ''' <summary>
    ''' Saves the current position, moves to the next, and loads its stored choices. A position with
    ''' no stored OM (read as 0) is seeded with the current length and empty OA and OD keys.
    ''' </summary>
    Private Sub MSuiv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSuiv.Click
        affecter_ordre_maille(Long_Sel)
        Dim mLong, i, T As Integer
        mLong = Long_Sel
        Change_disabled = True
        NbM.Text = NbM.Text + 1
        M_Sel = M_Sel + 1
        mLong = Recup_val(Colonne_NOEMI, "OM" & NbM.Text)
        If mLong = 0 Then
            mLong = Long_Sel
            Aff_key(Colonne_NOEMI, "OM" & NbM.Text, mLong)
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, "")
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, "")

        Else
            ' Stored codes above 6 select the matching PAlu, PAcier or Cont radio, using the same
            ' codes as Load.
            If mLong > 6 Then
                Select Case mLong
                    Case 501
                        PAlu.Checked = True
                    Case 502
                        PAcier.Checked = True
                    Case Else ' 30 , 40 , 50 ,
                        Cont.Checked = True
                End Select
            End If
        End If
        If Not (Recup_str(Colonne_NOEMI, "OA" & NbM.Text) = "") Then
            AvAc.Checked = True
        Else
            SsAc.Checked = True
        End If
        If Not (Recup_str(Colonne_NOEMI, "OD" & NbM.Text) = "") Then
            AvDg.Checked = True
        Else
            SsDg.Checked = True
        End If
        Change_disabled = False
        ' OriX moves past the slot just left, using Long_Sel, which still holds that slot's
        ' length.
        OriX = OriX + Choose(Long_Sel, 16, 16, 20, 27, 34, 40) - 1
        i = mLong
        If mLong > 6 Then mLong = mLong / 10
        If mLong > 6 Then mLong = Int(mLong / 10)
        Nb_Masq = 0
        Dim NbITM As Integer
        NbITM = 0
        ' Same cut and shift pass as in Aj_Dess. From the second pass on, the slot just past M_Sel
        ' is hidden first.
        While OriX + Choose(mLong, 16, 16, 20, 27, 34, 40) > Long_Max_Img
            M_Sel = M_Sel - 1
            For T = 1 To 18
                If Controls("M" & T).Left > 80 Then Exit For
            Next
            Coupure.Left = Controls("M" & T).Left + Controls("M" & T).Width
            Coupure.Visible = True
            OriX = Coupure.Left + Coupure.Width
            Dim K As Integer
            K = Controls("LB" & T).Text + 1
            If NbITM > 0 Then
                Controls("M" & M_Sel + 1).Visible = False
                Controls("LB" & M_Sel + 1).Visible = False
                Controls("LL" & M_Sel + 1).Visible = False
            End If
            While Controls("M" & K).Visible
                Controls("M" & K).Left = OriX
                Controls("LB" & K).Left = OriX
                Controls("LL" & K).Left = OriX
                Controls("M" & K).Width = Controls("M" & (K + 1)).Width
                Controls("LB" & K).Width = Controls("LB" & (K + 1)).Width
                Controls("LL" & K).Width = Controls("LL" & (K + 1)).Width
                Dim IMi, IMi_Plus As PictureBox
                IMi = Me.Controls("M" & K)
                IMi_Plus = Me.Controls("M" & K + 1)
                IMi.Image = IMi_Plus.Image
                Controls("LB" & K).Text = Controls("LB" & K + 1).Text
                Controls("LL" & K).Text = Controls("LL" & K + 1).Text
                OriX = OriX + Controls("M" & K).Width - 1
                K = K + 1
            End While
            NbITM = NbITM + 1
            OriX = OriX - (Controls("M" & K - 1).Width - 1)
        End While
        MPrec.Enabled = True
        ' The new length radio is checked under the guard so Sup_Maille does not count it; the
        ' counts are added by hand just below.
        Change_disabled = True
        MyLM.Item(mLong).checked = True
        Change_disabled = False

        ' T holds MyD's value across the MyDM change; with AvDg checked, it is written back plus
        ' 1.
        T = MyD(mLong).value
        MyDM(mLong).value = MyDM(mLong).value + 1
        MyD(mLong).value = T
        If AvAc.Checked = True Then MyA(mLong).value = MyA(mLong).value + 1
        If AvDg.Checked Then MyD.Item(mLong).value = T + 1
        Longueur_Change(mLong)
    End Sub
    ''' <summary>
    ''' Writes the position numbered NbM.Text: its OM code comes from code_maille, and OA and OD
    ''' hold Long_Sel when chosen and are empty otherwise. Setting "Ordre" to "Oui" stops Load from
    ''' calling Calcul_MR again.
    ''' </summary>
    Private Sub affecter_ordre_maille(ByVal iMailleN As Integer)
        Aff_key(Colonne_NOEMI, "OM" & NbM.Text, code_maille(NbM.Text, iMailleN))
        If AvAc.Checked Then
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OA" & NbM.Text, "")
        End If
        If AvDg.Checked Then
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, Long_Sel)
        Else
            Aff_key(Colonne_NOEMI, "OD" & NbM.Text, "")
        End If
        Aff_key(Colonne_NOEMI, "Ordre", "Oui")
    End Sub

    Private Sub Longueur_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles L1.CheckedChanged, L2.CheckedChanged, _
        L3.CheckedChanged, L4.CheckedChanged, L5.CheckedChanged, L6.CheckedChanged
        ' Fires for both the radio that turns off and the one that turns on; the name without "L"
        ' gives the length index.
        Sup_Maille(Replace(sender.name, "L", ""))
    End Sub
    Private Sub Longueur_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L1.Click, L2.Click, L3.Click, _
        L4.Click, L5.Click, L6.Click
        ' A click selects the length and redraws the current slot.
        Longueur_Change(Replace(sender.name, "L", ""))
    End Sub

    Private Sub AcDg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SsAc.Click, AvAc.Click, SsDg.Click, AvDg.Click
        Dess_M()
    End Sub

    ''' <summary>
    ''' Keeps MyA in step with a user toggle of AvAc, counting only index 3 to 6. Programmatic
    ''' changes made under the guard are ignored.
    ''' </summary>
    Private Sub AvAc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AvAc.CheckedChanged
        If Change_disabled = True Then Exit Sub
        Dim i As Integer
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then
                Exit For
            End If
        Next
        If i > 2 Then
            If AvAc.Checked Then
                MyA(i).Value = MyA(i).Value + 1
            Else
                MyA(i).Value = MyA(i).Value - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps MyD in step with a user toggle of AvDg, for any length index.
    ''' </summary>
    Private Sub AvDg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AvDg.CheckedChanged
        If Change_disabled = True Then Exit Sub
        Dim i As Integer
        For i = 1 To 6
            If MyLM.Item(i).checked = True Then
                Exit For
            End If
        Next
        If AvDg.Checked Then
            MyD(i).Value = MyD(i).Value + 1
        Else
            MyD(i).Value = MyD(i).Value - 1
        End If
    End Sub

    ''' <summary>
    ''' Saves the current position before closing.
    ''' </summary>
    Private Sub BAn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BAn.Click
        affecter_ordre_maille(Long_Sel)
        Close()
    End Sub
End Class
