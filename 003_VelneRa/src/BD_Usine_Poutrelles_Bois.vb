' A WinForms dialog for placing a wooden joist between two picked points. Loading forces a dot
' decimal separator on the thread, so numbers turned into text come out with a dot. Point picking
' fills Pt1, Pt2 and the measured length in LLongFinale.Tag. MAJ_Longueur_final turns that length
' and the check boxes into lg and the displayed total. The create button then builds a
' parenthesised expression from the points, lg and the overlap, and passes it to lancer_command.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports System
Imports System.Threading

Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports commonSC


Public Class BD_Usine_Poutrelles_Bois

   ''' <summary>
   ''' Last valid text of Box_lg, restored by test_textbox when an edit is not numeric;
   ''' save_text_recouvrement does the same for TBLg_recouvrement.
   ''' </summary>
   Dim save_text As String
   Dim save_text_recouvrement As String
   Dim Pt1, Pt2 As Point3d
   ''' <summary>
   ''' Working length, written by MAJ_Longueur_final and BTCreer_Click and read when the create
   ''' expression is built.
   ''' </summary>
   Dim lg As Double

   Public maCI As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
   Public maCIclone As System.Globalization.CultureInfo = CType(maCI.Clone, System.Globalization.CultureInfo)

#Region "Click form"
   Private Sub BD_(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
      ' lg is concatenated into the command string without Replace, so this dot separator is what
      ' keeps that number in dot form.
      maCIclone.NumberFormat.NumberDecimalSeparator = "."
      System.Threading.Thread.CurrentThread.CurrentCulture = maCIclone

      Me.Icon = New Icon(CStr(Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))
      Pic_poutrelleBois.Image = New System.Drawing.Bitmap(CStr(Registre.GetKeyValueSC("Path") & "Ico\Poutrelle_Bois20.JPG"))
   End Sub

   Private Sub BD_Usine_Poutrelles_Bois_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
      BD_info.Hide()
   End Sub

   Private Sub hide_all()
      BD_info.Hide()
      Me.Hide()
   End Sub

   Private Sub BTSelec_pts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTSelec_pts.Click

      hide_all()

      ' Whether or not the pick succeeds, the form is shown again at the end of this handler.
      If selectionner_2pts(Pt1, Pt2, CBLong, LLongFinale, LDistance, False) Then

         ' --- Affectation longueur
         Dim i As Integer
         Dim sel As String = ""
         ' Walks the list from its last item backwards, keeping each item not below the measured
         ' length rounded to 2 decimals, and stops at the first item below it. With items 3, 4, 5
         ' and a measure of 4.2, 5 is kept and 4 stops the loop, so sel is 5.
         For i = 1 To CBLong.Items.Count
            If CDbl(CBLong.Items(CBLong.Items.Count - i)) < FormatNumber(LLongFinale.Tag, 2) Then
               Exit For
            End If
            sel = CBLong.Items(CBLong.Items.Count - i)
         Next

         '--- Recuperation longueur
         Box_lg.Text = LLongFinale.Tag

         ' If even the last item is below the measure, nothing was kept and the last item is
         ' selected.
         If sel = "" Then
            CBLong.SelectedItem = CBLong.Items(CBLong.Items.Count - 1)
         Else
            CBLong.SelectedItem = sel
         End If

         MAJ_Longueur_final()

      End If

      Me.Show()

   End Sub

   Private Sub MAJ_Longueur_final()
      Try
         ' If any of the four values is not numeric, nothing is updated and the previous total
         ' stays on screen.
         If IsNumeric(LLongFinale.Tag) And IsNumeric(CBLong.Text) And IsNumeric(TBLg_recouvrement.Text) And IsNumeric(Box_lg.Text) Then

            If Check_lgpout_st.Checked Then
               If CHLg_Centree.Checked Then
                  ' Centred mode splits the surplus of the standard length evenly over both ends:
                  ' standard 5 and measure 4.2 give an overlap of 0.4 per side.
                  TBLg_recouvrement.Text = (CDbl(CBLong.Text) - CDbl(Box_lg.Text)) / 2
               End If
               lg = CDbl(CBLong.Text)
            Else
               lg = CDbl(Box_lg.Text)
            End If

            If CHRecouvrement.Checked Then
               ' The overlap is added at both ends, so 4.2 with 0.3 of overlap gives 4.8.
               LLongFinale.Tag = FormatNumber(lg + 2 * CDbl(TBLg_recouvrement.Text), 4)
            Else
               LLongFinale.Tag = FormatNumber(lg, 4)
            End If

            LLongFinale.Text = "Longueur totale :    " & LLongFinale.Tag & " m"

         End If
      Catch ex As Exception
         MsgBox("ERREUR : " & ex.Message)
      End Try
   End Sub

#End Region

#Region "Longueurs"

   ''' <summary>
   ''' The ByRef save argument lets the caller's field keep the last accepted text between calls.
   ''' </summary>
   Private Sub test_textbox(ByRef iTB As TextBox, ByRef iSave_text As String)
      Dim indice As Integer = iTB.SelectionStart

      Dim virgule2point As String = Replace(iTB.Text, ",", ".")

      ' An empty box is replaced with "0" rather than left blank, so later CDbl calls get a
      ' number.
      If iTB.Text = "" Then
         iTB.Text = "0"
      ElseIf IsNumeric(virgule2point) Then
         iSave_text = virgule2point
         iTB.Text = virgule2point
         iTB.SelectionStart = indice
      Else
         ' A rejected keystroke restores the last accepted text, and the caret moves back one
         ' place to where the typing was.
         iTB.Text = iSave_text
         If indice > 0 Then
            iTB.SelectionStart = indice - 1
         End If
      End If

   End Sub

#End Region

#Region "BTN Actions"

   Private Sub Boutton_modifier_impression_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Boutton_modifier_impression.Click
      Dim iCOL As String

      hide_all()

      If Bouton_impression_couleur.Checked = True Then
         ' The doubled quotes put a quoted "O" into the expression, while the other branch passes
         ' nil.
         iCOL = """O"""
      Else
         iCOL = "nil"
      End If

      lancer_command("(Coul-PM20  " & iCOL & ")")
   End Sub

   Private Sub BTCreer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTCreer.Click

      If test_point(LLongFinale, Pt1, Pt2, False, Nothing, Nothing) Then

         ' Gestion dernier paramétre population automatique
         If Check_lg.Checked Then
            lg = CDbl(Box_lg.Text)
         End If
         ' This test comes second, so when both boxes are checked the standard length wins.
         If Check_lgpout_st.Checked Then
            lg = CDbl(CBLong.Text)
         End If

         Dim iCOL As String
         If Bouton_impression_couleur.Checked = True Then
            iCOL = """O"""
         Else
            iCOL = "nil"
         End If

         ' The position flag is L by default, C when centred, and R when overlap is on, since R is
         ' tested last and overrides C.
         Dim in_posi As String = """L"""
         If CHLg_Centree.Checked Then
            in_posi = """C"""
         End If
         If CHRecouvrement.Checked Then
            in_posi = """R"""
         End If

         'Affichage du texte de designation l/L/o
         Dim itex As String
         If Check_Texte_désignation.Checked Then
            itex = """O"""
         Else
            itex = "nil"
         End If

         hide_all()
         lancer_command("(USINE_PM20 " & Replace(Pt1.X, ",", ".") & " " & Replace(Pt1.Y, ",", ".") & " " & Replace(Pt1.Z, ",", ".") & " " & Replace(Pt2.X, ",", ".") & " " & Replace(Pt2.Y, ",", ".") & " " & Replace(Pt2.Z, ",", ".") & " " & in_posi & " " & lg & " " & TBLg_recouvrement.Text & "  " & itex & " " & iCOL & ")")
      End If
   End Sub

   Private Sub TBLg_recouvrement_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBLg_recouvrement.TextChanged
      test_textbox(TBLg_recouvrement, save_text_recouvrement)
   End Sub

   Private Sub BTAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTAnnuler.Click
      hide_all()
   End Sub

#End Region

#Region "Check Box"

   ''' <summary>
   ''' The overlap box is editable only while overlap is checked.
   ''' </summary>
   Private Sub CHRecouvrement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHRecouvrement.CheckedChanged
      TBLg_recouvrement.Enabled = CHRecouvrement.Checked
      MAJ_Longueur_final()
   End Sub

   Private Sub Box_lg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Box_lg.TextChanged
      test_textbox(Box_lg, save_text)
   End Sub

   Private Sub Check_lg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_lg.CheckedChanged
      ' The two length-mode boxes keep each other opposite, and overlap is enabled only in
      ' free-length mode.
      Check_lgpout_st.Checked = Not Check_lg.Checked
      CHRecouvrement.Enabled = Check_lg.Checked
      MAJ_Longueur_final()
   End Sub

   Private Sub check_lgpout_st_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_lgpout_st.CheckedChanged
      Check_lg.Checked = Not Check_lgpout_st.Checked
      ' Standard length clears overlap, so its total is the catalogue length without additions.
      If Check_lgpout_st.Checked Then CHRecouvrement.Checked = False
      MAJ_Longueur_final()
   End Sub

#End Region

   Private Sub Boutton_insertion_legende_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Boutton_insertion_legende.Click
      hide_all()
      lancer_command("(ipm20l)")
   End Sub

   Private Sub Label_Nota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Nota.Click
      Image_poutrelle("Ico\Poutrelle_Bois20_Caracteristique.gif")
   End Sub

   Private Sub CHLg_Centree_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHLg_Centree.CheckedChanged
      MAJ_Longueur_final()
   End Sub
End Class
