' A Windows Forms dialog inside AutoCAD whose buttons each hide the form and queue a Lisp
' expression or command name on the active drawing. Every button goes through lancer_command,
' which appends a carriage return so AutoCAD runs the text as if it were typed. The bulk-delete
' buttons ask for OK/Cancel confirmation first and send their command only on OK. The levels
' button turns the checked scale option into a numeric factor for sel-niv.
Imports Autodesk.AutoCAD.ApplicationServices

Public Class BD_Liens

    ''' <summary>
    ''' Hides the form so it does not cover the drawing, then queues the string; vbCr ends the
    ''' input. The false arguments leave document activation alone and do not echo the string.
    ''' </summary>
    Private Sub lancer_command(ByVal iligne_command As String)
        Me.Hide()
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(iligne_command + vbCr, False, False, False)
    End Sub
    Private Sub Lancer_Scaff_Fleche_Click(sender As System.Object, e As System.EventArgs) Handles Lancer_Scaff_Fleche.Click
        ' Defaults to "c" and switches to "d" for descending; Chr(34) wraps the letter in double
        ' quotes so Lisp receives a string, e.g. (Scaff_Fleche "d").
        Dim ichoix As String = "c"
        If OP_Décroissant.Checked = True Then ichoix = "d"
        lancer_command("(Scaff_Fleche " + Chr(34) + ichoix + Chr(34) + ")")
    End Sub

    Private Sub Créer_lien_Click(sender As System.Object, e As System.EventArgs) Handles Créer_lien.Click
        lancer_command("(Scaff-Lien-volee)")
    End Sub


    Private Sub Voir_Liens_Click(sender As System.Object, e As System.EventArgs) Handles Voir_Liens.Click
        lancer_command("(Scaff_Voir_Liens)")
    End Sub

    Private Sub Plusvoir_liens_Click(sender As System.Object, e As System.EventArgs) Handles Plusvoir_liens.Click
        lancer_command("(Scaff_supp-Vue-lien)")
    End Sub

    Private Sub MAJ_Liens_Click(sender As System.Object, e As System.EventArgs) Handles MAJ_Liens.Click
        lancer_command("(Scaff_MAJ_Liens)")
    End Sub

    Private Sub Supprimer_liens_Click(sender As System.Object, e As System.EventArgs) Handles Supprimer_liens.Click
        Dim Msg As String = "Etes-vous sûr de vouloir supprimer TOUS les Liens ?"
        ' DefaultButton2 makes Cancel the default, so pressing Enter does not delete anything.
        Dim Style As String = MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2
        Dim Titre As String = "Suppression de TOUS les Liens !"

        ' The form is hidden before the confirmation box and stays hidden whether the user
        ' confirms or cancels.
        Me.Hide()
        Dim RC As MsgBoxResult = MsgBox(Msg, Style, Titre)
        If RC = MsgBoxResult.Ok Then
            lancer_command("(Scaff_supp-lien)")
        End If
    End Sub

    Private Sub Créer_Groupe_Click(sender As System.Object, e As System.EventArgs) Handles Créer_Groupe.Click
        lancer_command("(Lier-Groupe)")
    End Sub

    Private Sub Voir_Groupes_Click(sender As System.Object, e As System.EventArgs) Handles Voir_Groupes.Click
        lancer_command("(Scaff_Voir_LiensG)")
    End Sub

    Private Sub MAJ_Groupes_Click(sender As System.Object, e As System.EventArgs) Handles MAJ_Groupes.Click
        lancer_command("(Scaff_MAJ_G-Liens)")
    End Sub

    Private Sub Plusvoir_Groupes_Click(sender As System.Object, e As System.EventArgs) Handles Plusvoir_Groupes.Click
        lancer_command("(Scaff_supp-Vue-lienG)")
    End Sub

    Private Sub Supprimer_Groupes_Click(sender As System.Object, e As System.EventArgs) Handles Supprimer_Groupes.Click
        Dim Msg As String = "Etes-vous sûr de vouloir supprimer TOUS les Groupes ?"
        ' Same confirmation pattern as for links, with Cancel as the default button.
        Dim Style As String = MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2
        Dim Titre As String = "Suppression de TOUS les Groupes !"

        Me.Hide()
        Dim RC As MsgBoxResult = MsgBox(Msg, Style, Titre)
        If RC = MsgBoxResult.Ok Then
            lancer_command("(Scaff_supp-G-lien)")
        End If
    End Sub

    Private Sub Annuler_Click(sender As System.Object, e As System.EventArgs) Handles Annuler.Click
        Me.Hide()
    End Sub

    Private Sub Niveaux_Click(sender As System.Object, e As System.EventArgs) Handles Niveaux.Click
        ' Stays 1 if no scale is checked. Otherwise the factor is 100 divided by the scale
        ' denominator, e.g. 1:500 gives 0.2 and 1:20 gives 5. The first checked option in the
        ' chain wins.
        Dim ech1_nbr As Single = 1
        If Ech1_500.Checked = True Then ech1_nbr = 0.2 _
                Else If Ech1_200.Checked = True Then ech1_nbr = 0.5 _
                Else If Ech1_100.Checked = True Then ech1_nbr = 1 _
                Else If Ech1_50.Checked = True Then ech1_nbr = 2 _
                Else If Ech1_25.Checked = True Then ech1_nbr = 4 _
                Else If Ech1_20.Checked = True Then ech1_nbr = 5 _
                Else If Ech1_10.Checked = True Then ech1_nbr = 10 _
                Else If Ech1_5.Checked = True Then ech1_nbr = 20 _
                Else If Ech1_1.Checked = True Then ech1_nbr = 100
        ' InvariantCulture forces a decimal point even under a French locale, giving e.g.
        ' "(sel-niv 0.2)(majniv)". Both expressions are sent in one string and run in that order.
        lancer_command("(sel-niv " & ech1_nbr.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")(majniv)")
    End Sub

    Private Sub MAJ_Niveaux_Click(sender As System.Object, e As System.EventArgs) Handles MAJ_Niveaux.Click
        lancer_command("(majniv)")
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim Msg As String = "Etes-vous sûr de vouloir supprimer TOUS les Liens des Niveaux ?"
        Dim Style As String = MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2
        Dim Titre As String = "Suppression de TOUS les Liens de Niveaux !"

        Me.Hide()
        Dim RC As MsgBoxResult = MsgBox(Msg, Style, Titre)
        If RC = MsgBoxResult.Ok Then
            ' Sent as a bare command name, not as a parenthesised Lisp call.
            lancer_command("sup-niv")
        End If
    End Sub

    Private Sub BD_Liens_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' "Path" is read from the registry and joined directly to "Ico\S'C.ico" with no separator
        ' added, so the stored path must end with one.
        Me.Icon = New System.Drawing.Icon(CStr(commonSC.Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))
    End Sub


    Private Sub Supprimer_UN_lien_Click(sender As System.Object, e As System.EventArgs) Handles Supprimer_UN_lien.Click
        ' LienS and SCR are sent as command names, not wrapped in parentheses.
        lancer_command("LienS")
    End Sub


    Private Sub SectionRapide_Click(sender As System.Object, e As System.EventArgs) Handles SectionRapide.Click
        lancer_command("SCR")
    End Sub
End Class
