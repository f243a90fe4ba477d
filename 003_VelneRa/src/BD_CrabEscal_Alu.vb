' A dialog that collects the settings for an aluminium stair and hands them to a LISP routine
' named Prog_crabescalu through lancer_command. Clicking the picture turns it a quarter turn and
' rotates the four PtI option buttons around it. PtI_1's position records whether the picture is
' in its designer orientation, and OK reads it to choose the X or Y direction. OK first checks
' that the height is even, then hides the form, asks for an insertion point, and builds the call
' text.
#Region " IMPORTS "

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports commonSC


#End Region

Public Class BD_CrabEscal_Alu

    ''' <summary>
    ''' Passed to test_numeric_CB on every height edit, and kept between edits because it is a
    ''' field.
    ''' </summary>
    Dim save_text As String

#Region " Module Titre : CrabEscal Chantier Alu "



    Private Sub BD_CrabEscal_Alu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The icon path is the registry "Path" value plus a relative file name.
        Me.Icon = New Icon(CStr(Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))


        ' The GIF is loaded only if the designer left the picture box empty.
        If Pic_Escalu.Image Is Nothing Then
            Pic_Escalu.Image = New Bitmap(CStr(Registre.GetKeyValueSC("Path") & "Ico\CrabEscalAlu.gif"))
        End If


    End Sub

    Private Sub Pic_Escalu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pic_Escalu.Click

        ' Holds PtI_1's spot before the swaps overwrite it, so the last button in the cycle
        ' receives it.
        Dim TabLocation = PtI_1.Location

        ' RotateFlip changes the bitmap in place, so Refresh is needed to repaint it. From the
        ' designer position the picture turns a quarter; otherwise it turns back with the buttons.
        Pic_Escalu.Image.RotateFlip(If(PtI_1.Location.X = 14 And PtI_1.Location.Y = 220, RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate270FlipNone))
        Pic_Escalu.Refresh()


        ' From (14,220) each button takes its successor's place; otherwise each takes its
        ' predecessor's, so a second click restores the layout.
        If PtI_1.Location.X = 14 And PtI_1.Location.Y = 220 Then
            PtI_1.Location = PtI_2.Location
            PtI_2.Location = PtI_3.Location
            PtI_3.Location = PtI_4.Location
            PtI_4.Location = TabLocation
        Else
            PtI_1.Location = PtI_4.Location
            PtI_4.Location = PtI_3.Location
            PtI_3.Location = PtI_2.Location
            PtI_2.Location = TabLocation
        End If



    End Sub

    Private Sub Label_Nota_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_Nota.Click

        ' Shows the clicked label's own tooltip text in a message box.
        MsgBox(ToolTip1.GetToolTip(sender), MsgBoxStyle.Information, "Message")

    End Sub


    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click

        'Controle Hauteur multiple de 2
        Dim DemiHauteur, DemiHauteurArrondie As Double
        Dim txt As String

        DemiHauteur = CDbl(CB_Hauteur.Text) / 2
        ' For example, height 6 gives 3, which equals its rounded value; height 5 gives 2.5, which
        ' does not, so it is rejected and reset to 2.
        DemiHauteurArrondie = CDbl(Format(DemiHauteur, 0))

        If DemiHauteur <> DemiHauteurArrondie Then
            txt = MsgBox("Impossible : La hauteur doit être un entier paire ! ")
            CB_Hauteur.Text = 2
            Exit Sub
        End If

        '=> On masque la boite de dialogue
        Me.Hide()

        Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

        'on demande le point d'insertion
        Dim ppr As PromptPointResult
        Dim ppo As New PromptPointOptions("")

        ppo.Message = ControlChars.Lf & "Point d'Insertion : "
        ppr = acDoc.Editor.GetPoint(ppo)

        Dim Pt_I As Point3d = ppr.Value

        ' Only Cancel stops here; any other status goes on to build the command.
        If ppr.Status = PromptStatus.Cancel Then
            Exit Sub
        End If

        Dim cote, sens, fonction As String

        ' The double quotes make these string literals inside the LISP expression.
        If RB_DF.Checked Then cote = Chr(34) & "DF" & Chr(34) Else cote = Chr(34) & "Base" & Chr(34)

        If PtI_1.Location.X = 14 And PtI_1.Location.Y = 220 Then
            sens = Chr(34) & "X" & Chr(34)
        Else
            sens = Chr(34) & "Y" & Chr(34)
        End If

        ' "a" applies when PtI_1 is checked; each later match overrides it.
        fonction = Chr(34) & "a" & Chr(34)
        If PtI_2.Checked Then fonction = Chr(34) & "b" & Chr(34)
        If PtI_3.Checked Then fonction = Chr(34) & "d" & Chr(34)
        If PtI_4.Checked Then fonction = Chr(34) & "c" & Chr(34)

        ' Yields text such as (Prog_crabescalu 6 10.5 20 0 "DF" "X" "a"); commas become dots so
        ' comma-decimal cultures still give valid numbers.
        Dim FonctionStr As String = "(Prog_crabescalu " & CB_Hauteur.Text & " " & Replace(CStr(Pt_I(0)), ",", ".") & " " & Replace(CStr(Pt_I(1)), ",", ".") & " " & Replace(CStr(Pt_I(2)), ",", ".") & " " & cote & " " & sens & " " & fonction & ")"

        lancer_command(FonctionStr)


    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        'Ferme la boite de dialogue
        Me.Close()

    End Sub

    Private Sub CB_Hauteur_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Hauteur.TextChanged
        'number text box control
        test_numeric_CB(sender, save_text)
    End Sub
#End Region

End Class
