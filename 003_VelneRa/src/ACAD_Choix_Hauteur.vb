''' <summary>
''' Lets the user pick one of two height labels, hides the dialog, and copies the chosen label's
''' text into the Haut box of the form that Commun.Typ_NOEMI selects.
''' </summary>
Public Class ACAD_Choix_Hauteur

    Private Sub BAnnuler_Click(sender As System.Object, e As System.EventArgs) Handles BAnnuler.Click
        Me.Hide()

    End Sub

    Private Sub L_Ht1_Click(sender As System.Object, e As System.EventArgs) Handles L_Ht1.Click
        Me.Hide()
        ' Any Typ_NOEMI other than "ENT" or "ACR" leaves both forms unchanged, though the dialog
        ' is still hidden.
        Select Case Commun.Typ_NOEMI
            Case Is = "ENT"
                Commun.myFormNOEMI_ENT.Haut.Text = L_Ht1.Text
            Case Is = "ACR"
                Commun.myFormNOEMI_ACR.Haut.Text = L_Ht1.Text
        End Select

    End Sub

    Private Sub L_Ht2_Click(sender As System.Object, e As System.EventArgs) Handles L_Ht2.Click
        Me.Hide()
        Select Case Commun.Typ_NOEMI
            Case Is = "ENT"
                Commun.myFormNOEMI_ENT.Haut.Text = L_Ht2.Text
            Case Is = "ACR"
                Commun.myFormNOEMI_ACR.Haut.Text = L_Ht2.Text
        End Select


    End Sub
End Class
