' A drawing dialog collects a timber section (width and height), a length that is typed or picked
' as two points, an optional overlap added at both ends, and attribute text. It then hides itself
' and sends AutoCAD a Lisp call to USINE_ParaBois. Every edit goes through a validation handler. A
' valid value triggers MAJ_All_BD, which recomputes the total length, then the preview rectangle,
' then the code, designation and weight. A rejected value is replaced by the text saved in
' save_text when the box gained focus. LLongFinale.Tag carries the total length between these
' updates.
Imports Autodesk.AutoCAD.Geometry
Imports System.Drawing.Drawing2D
Imports Autodesk.AutoCAD.ApplicationServices
Imports commonSC
Public Class BD_Usine_Bois

    ''' <summary>
    ''' Holds the last accepted text of whichever box most recently got focus; it is shared by all
    ''' boxes and rewritten on each Enter and each accepted edit.
    ''' </summary>
    Dim save_text As String
    Dim modalFormSectionsBois As BD_Sections_Bois 'Dialog Form 

    ''' <summary>
    ''' These are the two points handed to the selection routine; their coordinates are written into
    ''' the Lisp call.
    ''' </summary>
    Dim Pt1, Pt2 As Point3d

    Public maCI As System.Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
    ''' <summary>
    ''' Clone gives a writable copy, because the culture returned by CurrentCulture cannot have its
    ''' NumberFormat changed directly.
    ''' </summary>
    Public maCIclone As Globalization.CultureInfo = CType(maCI.Clone, Globalization.CultureInfo)

    Private Sub BD_(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'forcer l'affichage des décimaux
        maCIclone.NumberFormat.NumberDecimalSeparator = "."
        ' From here on, IsNumeric, CDbl, FormatNumber and implicit string conversions on this
        ' thread use "." as the decimal separator, so values can go into Lisp text unchanged.
        Threading.Thread.CurrentThread.CurrentCulture = maCIclone

        Icon = New Icon(CStr(Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))
        MAJ_Dim_Visu()
    End Sub

    Private Sub MAJ_All_BD()
        MAJ_Longueur_final()
        MAJ_Dim_Visu()
        MAJ_Attributs()
    End Sub

    Private Sub MAJ_Dim_Visu()
        Try
            ' Ratio scales the larger side to 100 pixels. For example, width 0.2 and height 0.1
            ' give Ratio 500, a 100x50 box placed 25 pixels lower to centre it. Ratio is an
            ' Integer, so the quotient is rounded. A zero side makes the division infinite, the
            ' conversion to Integer throws, and the Catch shows the message.
            If IsNumeric(TBHauteur.Text) And IsNumeric(TBLargeur.Text) Then
                Dim Ratio As Integer   'Echelle du cadre de visualisation pour une section max de 1m20
                If CDbl(TBLargeur.Text) > CDbl(TBHauteur.Text) Then Ratio = 100.0 / TBLargeur.Text _
                            Else Ratio = 100.0 / TBHauteur.Text 'C'est la pratique du ZOOM ajusté...
                PBVisu_Section.Size = New Size(TBLargeur.Text * Ratio, TBHauteur.Text * Ratio)
                ' The Size is converted to a Point, centring the preview in a 100-pixel square
                ' that starts at TBLargeur.Left horizontally and 20 vertically.
                PBVisu_Section.Location = New Size(TBLargeur.Left + ((100 - TBLargeur.Text * Ratio) / 2), 20 + ((100 - TBHauteur.Text * Ratio) / 2))
                ' Also refreshes the attributes, so a change made only to the dimensions, as on
                ' Load, updates code, designation and weight.
                MAJ_Attributs()
            End If
        Catch ex As Exception
            MsgBox("ERREUR : " & ex.Message)
        End Try
    End Sub

    Private Sub MAJ_Attributs()
        Try
            If IsNumeric(LLongFinale.Tag) And IsNumeric(TBHauteur.Text) And IsNumeric(TBLargeur.Text) Then
                TBCode.Text = Mid(CBAttribut.Text, 1, 3) & FormatNumber(LLongFinale.Tag, 2) _
                        & FormatNumber(TBLargeur.Text, 2) & FormatNumber(TBHauteur.Text, 2)
                TBDesignation.Text = CBAttribut.Text & " " & FormatNumber(LLongFinale.Tag, 2) _
                       & " ml. x " & FormatNumber(TBLargeur.Text, 3) & " x " & FormatNumber(TBHauteur.Text, 3)
                ' Length times width times height times 550. For example, 3 × 0.1 × 0.2 × 550 =
                ' 33.
                TBPoids.Text = LLongFinale.Tag * TBLargeur.Text * TBHauteur.Text * 550
            End If
        Catch ex As Exception
            MsgBox("ERREUR : " & ex.Message)
        End Try
    End Sub

    Private Sub MAJ_Longueur_final()
        'MAJ de la longueur totale après avoir rentré longueur de base et de recouvrement
        Try
            ' The whole update is skipped while the Tag is not already numeric, so the Tag must
            ' hold a number before the first recompute.
            If IsNumeric(LLongFinale.Tag) And IsNumeric(CBLong.Text) And IsNumeric(TBLg_recouvrement.Text) Then
                If CHRecouvrement.Checked = True Then
                    ' The overlap is counted twice, once per end. For example, 4 + 2 × 0.5 gives
                    ' "5.0000". The String plus Double is added numerically.
                    LLongFinale.Tag = FormatNumber(CBLong.Text + (2 * TBLg_recouvrement.Text), 4)
                Else
                    LLongFinale.Tag = FormatNumber(CBLong.Text, 4)
                End If
                LLongFinale.Text = "Longueur totale :    " & LLongFinale.Tag & " m"
            End If
        Catch ex As Exception
            MsgBox("ERREUR : " & ex.Message)
        End Try
    End Sub

    'Code pour SELECTION des 2_points
    Private Sub BT_Selec_pts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTSelec_pts.Click
        'commandes won't work if the dialog is topmost and focused
        Me.Hide()
        ' The recompute runs only when the selection routine returns True.
        If Module_Usine_Commun.selectionner_2pts(Pt1, Pt2, CBLong, LLongFinale, LDistance, True) Then MAJ_All_BD()
        Me.Show()
    End Sub

    Private Sub BTRecouvrement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHRecouvrement.CheckedChanged
        TBLg_recouvrement.Enabled = CHRecouvrement.Checked
        MAJ_Longueur_final()
    End Sub

    'Code pour les quelques box modifiables au clavier et controle des données entrées par sécurité
    Private Sub test_textbox(ByRef ITB As TextBox, ByRef ISave_text As String)
        ' The caret position is kept so that it can be restored after the text is rewritten.
        Dim TextPosition = ITB.SelectionStart
        ' Commas become dots, so either separator is accepted while typing.
        Dim T As String = Replace(ITB.Text, ",", ".")
        If ITB.Text = "" Then
            ' An empty box becomes "0". Setting Text raises TextChanged again, and that nested
            ' call takes the numeric branch.
            ITB.Text = "0"
            MAJ_All_BD()
        ElseIf IsNumeric(T) Then
            ISave_text = T
            ITB.Text = T
            ITB.SelectionStart = TextPosition
            MAJ_All_BD()
        Else
            ' Restores the last accepted value and moves the caret back one place, where the
            ' rejected character was typed.
            ITB.Text = ISave_text
            If TextPosition > 0 Then
                ITB.SelectionStart = TextPosition - 1
            End If
        End If
    End Sub

    Private Sub test_combobox(ByRef ICB As ComboBox)
        ' Empty text is accepted without replacement and without comma conversion, unlike
        ' test_textbox.
        If IsNumeric(ICB.Text) Or ICB.Text = "" Then
            MAJ_All_BD()
            save_text = ICB.Text
        Else
            Dim Position As Integer = ICB.SelectionStart - 1
            ICB.Text = save_text
            If Position >= 0 Then ICB.SelectionStart = Position
        End If
    End Sub

    Private Sub BTINV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTINV.Click
        Dim ancienne_Hauteur As String = TBHauteur.Text
        ' Each assignment raises TextChanged, so both boxes are validated and the preview is
        ' recomputed after the swap.
        TBHauteur.Text = TBLargeur.Text
        TBLargeur.Text = ancienne_Hauteur
    End Sub

    Private Sub BTSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTSection.Click
        'commandes won't work if the dialog is topmost and focused
        Using dlgSections As New BD_Sections_Bois
            ' Shown as an AutoCAD modal dialog; Using disposes the form when the dialog closes.
            Application.ShowModalDialog(dlgSections)
        End Using
    End Sub

    Private Sub CHAttributs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHAttributs.CheckedChanged
        verrouiller_objGB(GBAttribut, CHAttributs, LAlert_Attribut)
    End Sub

    Private Sub CBAttribut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBAttribut.SelectedIndexChanged
        MAJ_Attributs()
    End Sub

    'Protection des guillemets et barres obliques inverses dans une chaîne Lisp
    Private Function Texte_Lisp(ByVal T As String) As String
        ' Backslashes are doubled before quotes are escaped, so the backslashes added before
        ' quotes are not doubled again. For example, a"b\ becomes a\"b\\.
        Return Replace(Replace(T, "\", "\\"), Chr(34), "\" & Chr(34))
    End Function

    Private Sub BTCreer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTCreer.Click
        ' Nothing is sent unless test_point accepts the points and the base length is numeric.
        If test_point(LLongFinale, Pt1, Pt2, True, CHAttributs, TBCode) AndAlso IsNumeric(CBLong.Text) Then
            Dim str_Reco As String             'Reco
            ' Lisp string "R" when the overlap is used, otherwise "L"; the diagonal flag below is
            ' "T" or nil.
            If CHRecouvrement.Checked = True Then str_Reco = Chr(34) & "R" & Chr(34) Else str_Reco = Chr(34) & "L" & Chr(34)
            Dim str_Attributs As String             'Attributs
            If CHAttributs.Checked = True Then str_Attributs = Replace(TBCode.Text, ",", ".") Else str_Attributs = ""
            Dim str_Diago As String             'Diago
            If CHDiag.Checked = True Then str_Diago = Chr(34) & "T" & Chr(34) Else str_Diago = "nil"

            ' The dialog is hidden before the command is sent.
            Me.Hide()
            'Envoi de la commande à AutoCAD
            lancer_command("(USINE_ParaBois " & TBLargeur.Text _
                                & " " & TBHauteur.Text _
                                & " " & Replace(Pt1(0), ",", ".") _
                                & " " & Replace(Pt1(1), ",", ".") _
                                & " " & Replace(Pt1(2), ",", ".") _
                                & " " & Replace(Pt2(0), ",", ".") _
                                & " " & Replace(Pt2(1), ",", ".") _
                                & " " & Replace(Pt2(2), ",", ".") _
                                & " " & str_Reco _
                                & " " & CBLong.Text _
                                & " " & TBLg_recouvrement.Text _
                                & " " & Chr(34) & Texte_Lisp(str_Attributs) & Chr(34) _
                                & Chr(34) & Texte_Lisp(Replace(TBDesignation.Text, ",", ".")) & Chr(34) _
                                & " " & Chr(34) & Texte_Lisp(Replace(TBPoids.Text, ",", ".")) & Chr(34) _
                                & " " & Chr(34) & Texte_Lisp(Replace(TBType.Text, ",", ".")) & Chr(34) _
                                & " " & str_Diago & ")")
        End If
    End Sub

    Private Sub BTAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTAnnuler.Click
        ' Hides the dialog without sending any command.
        Me.Hide()
    End Sub

    'Codes relatifs à la sauvegarde du contenu des Texte_box avant modif comme par exemple l'enfoncement des touches
    Private Sub Box_Hauteur_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBHauteur.Enter
        ' Each Enter handler records the value before editing, so a rejected keystroke can be
        ' rolled back to it.
        save_text = TBHauteur.Text
    End Sub

    Private Sub Box_Long__Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBLong.Enter
        save_text = CBLong.Text
    End Sub

    Private Sub CBLargeur_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBLargeur.Enter
        save_text = TBLargeur.Text
    End Sub

    Private Sub TBLg_recouvrement_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBLg_recouvrement.Enter
        save_text = TBLg_recouvrement.Text
    End Sub

    Private Sub TBpoids_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBPoids.Enter
        save_text = TBPoids.Text
    End Sub

    'Chaque événement susceptible de changer les valeurs des TBox est associé à la validation d'entrée de données
    Private Sub TBHauteur_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBHauteur.TextChanged
        ' Each TextChanged passes the box and the shared save_text to the validator, which may
        ' rewrite save_text.
        test_textbox(TBHauteur, save_text)
    End Sub

    Private Sub TBLargeur_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBLargeur.TextChanged
        test_textbox(TBLargeur, save_text)
    End Sub

    Private Sub CBLong_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBLong.TextChanged
        test_combobox(CBLong)
    End Sub

    Private Sub TBLg_recouvrement_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBLg_recouvrement.TextChanged
        test_textbox(TBLg_recouvrement, save_text)
    End Sub

    Private Sub TBpoids_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBPoids.TextChanged
        test_numeric_TB(TBPoids, save_text)
    End Sub
End Class
