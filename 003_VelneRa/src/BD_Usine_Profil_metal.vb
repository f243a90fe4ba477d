' Dialog running inside AutoCAD that collects the parameters of a steel beam (profile section, two
' picked points, length, optional overlap, attribute and text flags) and sends them to the drawing
' as a Lisp call to Prog_PROF3D. On load it forces "." as the thread's decimal separator, so every
' later IsNumeric, CDbl and FormatNumber call reads and writes dotted numbers. Point picking fills
' Pt1 and Pt2 along with the length field. Edits to the length and overlap fields are checked
' against save_text, and accepted values go through MAJ_Longueur_final, which keeps the total
' length in LLongFinale.Tag. The radio buttons refill the section list, and BTCreer_Click turns
' the current state into the command string.
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput

Public Class BD_Usine_Profil_metal
#Disable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
#Disable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
    ''' <summary>
    ''' Last accepted text of whichever field last got focus; it is written back when a new edit is
    ''' not numeric. The length combo and the overlap box share it, so it is reseeded by their Enter
    ''' handlers before any edit is checked.
    ''' </summary>
    Dim save_text As String

    'Form partagées
    Dim modalFormSectionsBois As BD_Sections_Bois

    'Variables partagées
    Dim Pt1 As Point3d
    Dim Pt2 As Point3d
#Enable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
#Enable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
    ''' <summary>
    ''' CultureInfo.CurrentCulture is read-only, so a writable clone is needed before its
    ''' NumberFormat can be changed in BD_Load.
    ''' </summary>
    Public maCI As System.Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture 'use current culture settings and clone it
    Public maCIclone As System.Globalization.CultureInfo = CType(maCI.Clone(), System.Globalization.CultureInfo)

#Disable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
#Disable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
    Private Sub BD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With "." as the decimal separator, "2.5" parses as 2.5, which matches the dots that
        ' test_textbox puts in place of commas.
        maCIclone.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture = maCIclone

        'Icon
        Me.Icon = New Icon(CStr(commonSC.Registre.GetKeyValueSC("Path") & "Ico\" & "S'C.ico"))
        Me.Pic_poutre_metal.Image = New Bitmap(CStr(commonSC.Registre.GetKeyValueSC("Path") & "Ico\Poutre_Metal.JPG"))
    End Sub

    ''' <summary>
    ''' Total length is the base length plus twice the overlap when overlap is checked, otherwise
    ''' the base length alone, kept to 4 decimals. For example 6 and 0.25 give 6.5000. The Tag must
    ''' already hold a number, or the label is left as it is. Any exception is reported in a message
    ''' box and not rethrown.
    ''' </summary>
    Private Sub MAJ_Longueur_final()
        Try
            If IsNumeric(Me.LLongFinale.Tag) And IsNumeric(CBlong.Text) And IsNumeric(Me.TBLg_recouvrement.Text) Then
                If Me.CHRecouvrement.Checked = True Then
                    ' The overlap is added twice, so 6 + 2 × 0.25 = 6.5.
                    Me.LLongFinale.Tag = FormatNumber(CDbl(CBlong.Text) + 2 * CDbl(Me.TBLg_recouvrement.Text), 4)
                Else
                    Me.LLongFinale.Tag = FormatNumber(CBlong.Text, 4)
                End If
                ' The Tag keeps the bare number for later use, while the Text adds the label
                ' wording and the metre unit.
                Me.LLongFinale.Text = "Longueur totale :    " & Me.LLongFinale.Tag & " m"
            End If
        Catch ex As System.Exception
            MsgBox("ERREUR : " & ex.Message)
        End Try
    End Sub

    Private Sub BT_Selec_pts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTSelec_pts.Click
        ' The form is hidden so the user can pick in the drawing, and it is shown again whatever
        ' the result. The total is recomputed only when selection returns True.
        Me.Hide()
        If Module_Usine_Commun.selectionner_2pts(Pt1, Pt2, CBlong, LLongFinale, LDistance, True) = True Then Call MAJ_Longueur_final()
        Me.Show()
    End Sub

    Private Sub BTRecouvrement_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHRecouvrement.CheckedChanged
        ' The overlap box can be edited only while overlap is on, and the total changes at once in
        ' either state.
        Me.TBLg_recouvrement.Enabled = CHRecouvrement.Checked
        MAJ_Longueur_final()
    End Sub

    ''' <summary>
    ''' Validates a text box on each change. Commas become dots. An empty box becomes "0", and
    ''' assigning that text raises TextChanged again. Numeric text is saved and the caret restored.
    ''' Other text is replaced by the last saved value, with the caret moved back one place. For
    ''' example, typing "x" into "1.5" restores "1.5".
    ''' </summary>
    Private Sub test_textbox(ByRef iTB As TextBox, ByRef iSave_text As String)
        Dim iPos As Integer
        Dim IChaine As String

        iPos = iTB.SelectionStart
        IChaine = Replace(iTB.Text, ",", ".")
        If iTB.Text = "" Then 'le textbox est vide
            iTB.Text = "0"
        Else

            If IsNumeric(IChaine) Then 'le textbox est numeric
                iSave_text = IChaine
                iTB.Text = IChaine
                iTB.SelectionStart = iPos
                MAJ_Longueur_final()
            Else 'le textbox n'est pas numeric
                iTB.Text = iSave_text
                If iPos > 0 Then iTB.SelectionStart = iPos - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same idea for the length combo, but an empty text is accepted and commas are not converted.
    ''' A rejected character is undone by restoring save_text with the caret one place back, never
    ''' below 0.
    ''' </summary>
    Private Sub test_combobox(ByRef iCB As ComboBox)
        If IsNumeric(iCB.Text) Or iCB.Text = "" Then 'le textbox est numeric
            MAJ_Longueur_final()
            save_text = iCB.Text
        Else 'le textbox n'est pas numeric
            Dim iPos As Integer
            iPos = iCB.SelectionStart - 1
            iCB.Text = save_text
            If iPos >= 0 Then iCB.SelectionStart = iPos
        End If
    End Sub

    Private Sub BTSection_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim newDiag As New BD_Sections_Bois
        ' Opened through AutoCAD's Application.ShowModalDialog, so the form stays modal to the
        ' AutoCAD window.
        Application.ShowModalDialog(newDiag)
    End Sub

    Private Sub CHAttributs_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHAttributs.CheckedChanged
        Call verrouiller_objGB(GBAttribut, CHAttributs, LAlert_Attribut)
    End Sub


    Private Sub CBAttribut_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

	''' <summary>
	''' Builds a Lisp expression such as (Prog_PROF3D "HEA100" 0 0 0 6 0 0 "L" 6 0 nil "OK") and
	''' passes it to lancer_command. Doubled quotes in the VB literals produce quoted Lisp strings,
	''' and nil or "OK" carry the checkbox states.
	''' </summary>
	Private Sub BTCreer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTCreer.Click
        Dim i_att, i_txt, i_recouv As String

        ' Nothing is sent unless test_point accepts the points and the length is numeric. The
        ' overlap box is not rechecked here because test_textbox keeps it numeric or "0".
        If test_point(LLongFinale, Pt1, Pt2, False, CHAttributs, Nothing) = False Then Exit Sub
        If IsNumeric(Me.CBlong.Text) = False Then Exit Sub
        ' "L" is sent without overlap and "R" with it. The overlap value is always passed as the
        ' next argument, so the argument count stays fixed.
        i_recouv = """L"""
        If Me.CHRecouvrement.Checked Then i_recouv = """R"""

        If Me.CHAttributs.Checked = False Then
            i_att = "nil"
        Else
            i_att = """OK"""
        End If
        If Me.CHTxt.Checked = False Then
            i_txt = "nil"
        Else
            i_txt = """OK"""
        End If

        Me.Hide()
        ' Coordinates are turned into text and any remaining comma is replaced, so Lisp always
        ' receives dotted numbers.
        Call lancer_command("(Prog_PROF3D  """ & Me.CB_SectionProf.Text & """  " & Replace(Pt1.Coordinate(0), ",", ".") & " " _
                            & Replace(Pt1.Coordinate(1), ",", ".") & " " & Replace(Pt1.Coordinate(2), ",", ".") & " " _
                            & Replace(Pt2.Coordinate(0), ",", ".") & " " & Replace(Pt2.Coordinate(1), ",", ".") & " " _
                            & Replace(Pt2.Coordinate(2), ",", ".") & " " _
                            & i_recouv & " " & Me.CBlong.Text & " " & Me.TBLg_recouvrement.Text & "  " & i_att & "  " _
                            & " " & i_txt & ")")

	End Sub

    Private Sub BTAnnuler_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTAnnuler.Click
        ' Hidden rather than closed, so this instance keeps its points and field values.
        Me.Hide()
    End Sub

    Private Sub Box_Long__Enter(ByVal sender As Object, ByVal e As EventArgs) Handles CBlong.Enter
        ' Seeds save_text with the value in place before editing, giving test_combobox something
        ' to restore.
        save_text = Me.CBlong.Text
    End Sub

    Private Sub TBLg_recouvrement_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBLg_recouvrement.Enter
        ' Same seeding for the overlap box, as both fields share save_text.
        save_text = Me.TBLg_recouvrement.Text
    End Sub

    Private Sub TBLg_recouvrement_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBLg_recouvrement.TextChanged
        Call test_textbox(TBLg_recouvrement, save_text)
    End Sub

    ''' <summary>
    ''' Checked is not tested, so this runs when the button is unchecked as well as checked. Each
    ''' family handler clears the list and refills it.
    ''' </summary>
    Private Sub OP_HEA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OP_HEA.CheckedChanged
        With CB_SectionProf.Items
            .Clear()
            .Add("HEA100")
            .Add("HEA120")
            .Add("HEA140")
            .Add("HEA160")
            .Add("HEA180")
            .Add("HEA200")
            .Add("HEA220")
            .Add("HEA240")
            .Add("HEA260")
            .Add("HEA280")
            .Add("HEA300")
            .Add("HEA320")
            .Add("HEA340")
            .Add("HEA360")
            .Add("HEA400")
            .Add("HEA450")
            .Add("HEA500")
            .Add("HEA550")
            .Add("HEA600")
            .Add("HEA650")
            .Add("HEA700")
            .Add("HEA800")
            .Add("HEA900")
            .Add("HEA1000")
        End With
        ' Selecting the first item fills CB_SectionProf.Text, so BTCreer_Click gets a section name
        ' once any family has been chosen.
        CB_SectionProf.SelectedItem = CB_SectionProf.Items(0)
    End Sub

    Private Sub OP_HEB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OP_HEB.CheckedChanged
        With CB_SectionProf.Items
            .Clear()
            .Add("HEB100")
            .Add("HEB120")
            .Add("HEB140")
            .Add("HEB160")
            .Add("HEB180")
            .Add("HEB200")
            .Add("HEB220")
            .Add("HEB240")
            .Add("HEB260")
            .Add("HEB280")
            .Add("HEB300")
            .Add("HEB320")
            .Add("HEB340")
            .Add("HEB360")
            .Add("HEB400")
            .Add("HEB450")
            .Add("HEB500")
            .Add("HEB550")
            .Add("HEB600")
            .Add("HEB650")
            .Add("HEB700")
            .Add("HEB800")
            .Add("HEB900")
            .Add("HEB1000")
        End With
        CB_SectionProf.SelectedItem = CB_SectionProf.Items(0)
    End Sub

    ''' <summary>
    ''' IPE sizes follow the same pattern: refill the list, then select the first entry.
    ''' </summary>
    Private Sub Op_IPE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Op_IPE.CheckedChanged
        With CB_SectionProf.Items
            .Clear()
            .Add("IPE80")
            .Add("IPE100")
            .Add("IPE120")
            .Add("IPE140")
            .Add("IPE160")
            .Add("IPE180")
            .Add("IPE200")
            .Add("IPE220")
            .Add("IPE240")
            .Add("IPE270")
            .Add("IPE300")
            .Add("IPE330")
            .Add("IPE360")
            .Add("IPE400")
            .Add("IPE450")
            .Add("IPE500")
            .Add("IPE550")
            .Add("IPE600")
        End With
        CB_SectionProf.SelectedItem = CB_SectionProf.Items(0)
    End Sub

    Private Sub OP_IPEA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OP_IPEA.CheckedChanged
        With CB_SectionProf.Items
            .Clear()
            .Add("IPEA80")
            .Add("IPEA100")
            .Add("IPEA120")
            .Add("IPEA140")
            .Add("IPEA160")
            .Add("IPEA180")
            .Add("IPEA200")
            .Add("IPEA220")
            .Add("IPEA240")
            .Add("IPEA270")
            .Add("IPEA300")
            .Add("IPEA330")
            .Add("IPEA360")
            .Add("IPEA400")
            .Add("IPEA450")
            .Add("IPEA500")
            .Add("IPEA550")
            .Add("IPEA600")
        End With
        CB_SectionProf.SelectedItem = CB_SectionProf.Items(0)
    End Sub

    ''' <summary>
    ''' The IPN list adds 380 and stops at 550. Selection again falls on the first entry.
    ''' </summary>
    Private Sub OP_IPN_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OP_IPN.CheckedChanged
        With CB_SectionProf.Items
            .Clear()
            .Add("IPN80")
            .Add("IPN100")
            .Add("IPN120")
            .Add("IPN140")
            .Add("IPN160")
            .Add("IPN180")
            .Add("IPN200")
            .Add("IPN220")
            .Add("IPN240")
            .Add("IPN260")
            .Add("IPN280")
            .Add("IPN300")
            .Add("IPN320")
            .Add("IPN340")
            .Add("IPN360")
            .Add("IPN380")
            .Add("IPN400")
            .Add("IPN450")
            .Add("IPN500")
            .Add("IPN550")
        End With
        CB_SectionProf.SelectedItem = CB_SectionProf.Items(0)
    End Sub

    Private Sub OP_UPE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OP_UPE.CheckedChanged
        With CB_SectionProf.Items
            .Clear()
            .Add("UPE80")
            .Add("UPE100")
            .Add("UPE120")
            .Add("UPE140")
            .Add("UPE160")
            .Add("UPE180")
            .Add("UPE200")
            .Add("UPE220")
            .Add("UPE240")
            .Add("UPE270")
            .Add("UPE300")
            .Add("UPE330")
            .Add("UPE360")
            .Add("UPE400")
        End With
        CB_SectionProf.SelectedItem = CB_SectionProf.Items(0)
    End Sub
    ''' <summary>
    ''' The UPN list includes 350 and 380 and ends at 400, and the first entry is preselected.
    ''' </summary>
    Private Sub OP_UPN_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OP_UPN.CheckedChanged
        With CB_SectionProf.Items
            .Clear()
            .Add("UPN80")
            .Add("UPN100")
            .Add("UPN120")
            .Add("UPN140")
            .Add("UPN160")
            .Add("UPN180")
            .Add("UPN200")
            .Add("UPN220")
            .Add("UPN240")
            .Add("UPN260")
            .Add("UPN280")
            .Add("UPN300")
            .Add("UPN320")
            .Add("UPN350")
            .Add("UPN380")
            .Add("UPN400")
        End With
        CB_SectionProf.SelectedItem = CB_SectionProf.Items(0)
    End Sub

    ''' <summary>
    ''' Each keystroke in the length combo is checked at once, and rejected text is reverted to
    ''' save_text.
    ''' </summary>
    Private Sub CBlong_TextChanged(sender As Object, e As EventArgs) Handles CBlong.TextChanged
        Call test_combobox(CBlong)
        End Sub
End Class
#Enable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
#Enable Warning BC42105 ' La fonction ne renvoie pas une valeur dans tous les chemins d'accès de code.
