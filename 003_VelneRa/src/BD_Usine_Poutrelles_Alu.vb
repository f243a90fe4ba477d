' Dialog for generating an aluminium beam in AutoCAD from two picked points. The chosen length is
' either the measured distance or a standard length from CBLong, with an optional overlap added at
' both ends. Pt1, Pt2 and lg are shared between the selection, the length update and the create
' handler, and LLongFinale.Tag carries the computed total as a dot-separated number. Points must
' be picked before BTCreer is used, since creation only runs when test_point accepts them. Every
' action is sent to the drawing as a LISP expression through lancer_command.
Imports Autodesk.AutoCAD.Geometry
Imports commonSC

Public Class BD_Usine_Poutrelles_Alu

#Region " Declaration  "

    'test des box
    Dim save_text As String
    ''' <summary>
    ''' Same role as save_text, but for Box_lg.
    ''' </summary>
    Dim save_text_lg As String

    'declare a new CultureInfo, using the same culture
    Public maCI As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture, _
        maCIclone As System.Globalization.CultureInfo = CType(maCI.Clone(), System.Globalization.CultureInfo)


    ''' <summary>
    ''' Points picked by BTSelec_pts and reused unchanged when the beam is created.
    ''' </summary>
    Dim Pt1 As Point3d
    Dim Pt2 As Point3d
    ''' <summary>
    ''' Length of the beam body without the overlap, set either from the measured length or from the
    ''' standard length.
    ''' </summary>
    Dim lg As Double
#End Region

#Region " INITIALISATION "

    Private Sub BD_(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------------------ taquet pour probleme de virgule décimale---------------
        maCIclone.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture = maCIclone
        '-------------------------------------------------------------------------------

        Me.Icon = New System.Drawing.Icon(CStr(Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))

        ' The registry company ID only selects which form name is set.
        If Registre.GetKeyValueSC("ID-ENTREPRISE") = "SCAFF-TELTARIX" Then
            Me.Name = "Poutrelle Aluminium TELTARIX - Poutralu"
        Else
            Me.Name = "Poutrelle Aluminium NORVEX - PHAL"

        End If

        Pic_poutrelleAlu.Image = New System.Drawing.Bitmap(CStr(Registre.GetKeyValueSC("Path") & "Ico\Poutrelle_Alu.jpg"))

    End Sub

    Private Sub BD_Usine_Poutrelles_Alu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' BD_info is hidden together with this form so it does not stay open on its own.
        BD_info.Hide()
    End Sub

    ''' <summary>
    ''' Hides the forms before control passes to the drawing; only BTSelec_pts shows this form again
    ''' afterwards.
    ''' </summary>
    Private Sub hide_all()
        BD_info.Hide()
        Me.Hide()
    End Sub

#End Region

#Region " SELECTION 2 POINTS "

    Private Sub BTSelec_pts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTSelec_pts.Click

        hide_all()

        If selectionner_2pts(Pt1, Pt2, CBLong, LLongFinale, LDistance, False) Then
            Dim k As Integer
            Dim long_inf As String = ""
            ' Walks CBLong from the last item to the first and keeps the smallest item that is not
            ' below the measured length, assuming ascending order. With items 3, 4, 5, 6 and a
            ' measured length of 4.2, it keeps 6, then 5, and stops at 4, so 5 is chosen.
            For k = 1 To CBLong.Items.Count
                If CDbl(CBLong.Items(CBLong.Items.Count - k)) < CDbl(FormatNumber(LLongFinale.Tag, 2)) Then
                    Exit For
                End If
                long_inf = CBLong.Items(CBLong.Items.Count - k)
            Next

            Box_lg.Text = LLongFinale.Tag
            ' If even the last item is shorter than the measured length, the loop exits at once
            ' and the last item is used.
            If long_inf = "" Then
                CBLong.Text = CBLong.Items(CBLong.Items.Count - 1)
            Else
                CBLong.Text = long_inf
            End If
            CBLong.Tag = CBLong.Text
            MAJ_Longueur_final()
        End If

        Me.Show()
    End Sub

#End Region

#Region " MAJ "

    Private Sub MAJ_Longueur_final()
        Try
            ' Nothing is recomputed while any input is non-numeric, so the previous total stays
            ' displayed.
            If IsNumeric(LLongFinale.Tag) And IsNumeric(CBLong.Text) And IsNumeric(TBLg_recouvrement.Text) And IsNumeric(Box_lg.Text) Then

                If Check_lgpout_st.Checked Then
                    If CHLg_Centree.Checked Then
                        ' Centering splits the difference over both ends: a standard length of 6
                        ' and a measured length of 5.4 give an overlap of 0.3. Writing this text
                        ' also raises TBLg_recouvrement_TextChanged, which recomputes again.
                        TBLg_recouvrement.Text = (CBLong.Text - Box_lg.Text) / 2
                    End If
                    lg = CBLong.Text
                Else
                    lg = Box_lg.Text
                End If

                If CHRecouvrement.Checked Then
                    ' The overlap is added at both ends: lg 5 with an overlap of 0.25 gives
                    ' 5.5000.
                    LLongFinale.Tag = FormatNumber(lg + 2 * TBLg_recouvrement.Text, 4)

                Else
                    LLongFinale.Tag = FormatNumber(lg, 4)

                End If

                LLongFinale.Text = "Longueur totale :    " & LLongFinale.Tag & " m"

            End If

        Catch ex As Exception
            MsgBox("ERREUR : " & ex.Message)
        End Try

    End Sub

    Private Sub test_textbox(ByRef iTB As TextBox, ByRef iSave_text As String)

        ' The caret is saved because rewriting Text moves it.
        Dim iselectionstart As Integer = iTB.SelectionStart
        'remplace les , par des .
        Dim sTexte As String = Replace(iTB.Text, ",", ".")

        ' si TB vide on met 0
        If iTB.Text = "" Then
            ' Setting "0" raises TextChanged again, so the next pass goes through the numeric
            ' branch.
            iTB.Text = "0"
            'si TB non vide et numerique
        ElseIf IsNumeric(sTexte) Then
            iSave_text = sTexte
            iTB.Text = sTexte
            iTB.SelectionStart = iselectionstart
            MAJ_Longueur_final()
            'si c'est une etourderie on retourne à la valeur precedente
        Else
            iTB.Text = iSave_text
            If iselectionstart > 0 Then
                ' Steps the caret back one place, on the assumption that the rejected character
                ' was just typed.
                iTB.SelectionStart = iselectionstart - 1
            End If

        End If

    End Sub

    Private Sub Boutton_modifier_impression_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Boutton_modifier_impression.Click
        hide_all()

        Dim Couleur As String = "nil"
        ' nil or the quoted "O" is passed as the colour flag.
        If Bouton_impression_couleur.Checked Then Couleur = Chr(34) & "O" & Chr(34)

        lancer_command("(Coul-PHAL  " & Couleur & ")")

    End Sub

#End Region

#Region " CREER "

    Private Sub BTCreer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTCreer.Click
        If test_point(LLongFinale, Pt1, Pt2, False, Nothing, Nothing) Then


            If Check_lg.Checked Then
                lg = Box_lg.Text
            End If
            ' Applied after Check_lg, so the standard length wins if both boxes are checked.
            If Check_lgpout_st.Checked Then
                lg = CBLong.Text
            End If
            Dim Couleur As String = "nil"
            If Bouton_impression_couleur.Checked Then Couleur = Chr(34) & "O" & Chr(34)

            Dim Pos_recouvre As String = Chr(34) & "L" & Chr(34)

            ' Defaults to "L"; "R" for overlap is tested last, so it overrides "C" for centered.
            If CHLg_Centree.Checked Then Pos_recouvre = Chr(34) & "C" & Chr(34)
            If CHRecouvrement.Checked Then Pos_recouvre = Chr(34) & "R" & Chr(34)


            Dim [Resume] As String = "nil"
            If Check_Texte_désignation.Checked Then [Resume] = Chr(34) & "O" & Chr(34)

            Dim nb_crapaud As String = "nil"
            ' When Choix_Crapauds is unchecked, the count stays nil.
            If Choix_Crapauds.Checked Then nb_crapaud = CB_Crapaud.Text

            hide_all()
            ' Commas in the coordinates are turned into dots so that LISP reads them as decimals.
            ' The argument order is two points, overlap position, length, overlap, designation
            ' flag, colour flag and count.
            lancer_command("(USINE_PHAL " & Replace(Pt1.Coordinate(0), ",", ".") & " " & Replace(Pt1.Coordinate(1), ",", ".") & " " & Replace(Pt1.Coordinate(2), ",", ".") & " " & _
            Replace(Pt2.Coordinate(0), ",", ".") & " " & Replace(Pt2.Coordinate(1), ",", ".") & " " & Replace(Pt2.Coordinate(2), ",", ".") & " " & _
            Pos_recouvre & " " & lg & " " & TBLg_recouvrement.Text & " " & [Resume] & " " & Couleur & " " & nb_crapaud & ")")

        End If


    End Sub

#End Region

#Region " RECOUVREMENT "

    Private Sub TBLg_recouvrement_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBLg_recouvrement.TextChanged
        ' test_textbox already calls MAJ_Longueur_final on valid input, so the total is computed
        ' twice here.
        test_textbox(sender, save_text)
        MAJ_Longueur_final()

    End Sub


    Private Sub BTAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTAnnuler.Click
        hide_all()

    End Sub

    Private Sub CHRecouvrement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHRecouvrement.CheckedChanged
        TBLg_recouvrement.Enabled = CHRecouvrement.Checked
        MAJ_Longueur_final()

    End Sub

    Private Sub Box_lg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Box_lg.TextChanged
        ' Box_lg keeps its own saved value in save_text_lg.
        test_textbox(sender, save_text_lg)

    End Sub

    Private Sub Check_lg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_lg.CheckedChanged

        ' The two boxes mirror each other. Each handler sets the other box, and the exchange stops
        ' once the values match. The overlap option is only available in measured-length mode.
        Check_lgpout_st.Checked = Not Check_lg.Checked
        CHRecouvrement.Enabled = Check_lg.Checked
        MAJ_Longueur_final()

    End Sub

    Private Sub check_lgpout_st_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_lgpout_st.CheckedChanged

        Check_lg.Checked = Not Check_lgpout_st.Checked

        MAJ_Longueur_final()


    End Sub

#End Region

#Region " INSERTION LEGENDE "

    Private Sub Boutton_insertion_legende_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Boutton_insertion_legende.Click
        hide_all()
        lancer_command("(IPHALL)")
    End Sub

#End Region

#Region " CRAPAUD "

    Private Sub CB_Crapauds_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Choix_Crapauds.CheckedChanged
        If Choix_Crapauds.Checked = False Then CB_Crapaud.Enabled = False
        ' Enabling the count resets it to 2.
        If Choix_Crapauds.Checked = True Then CB_Crapaud.Enabled = True : CB_Crapaud.Text = 2
    End Sub

#End Region

#Region " IMAGE "

    Private Sub Label_Nota_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_Nota.Click
        Image_poutrelle("Ico\Poutrelle_Alu_Caracteristique.gif")


    End Sub

#End Region


End Class
