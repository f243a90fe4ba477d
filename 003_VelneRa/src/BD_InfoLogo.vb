''' <summary>
''' Help on the title block logo, opened by the B_AideLogo button of BD_Cartouche.
''' </summary>
Public Class BD_InfoLogo
    Inherits System.Windows.Forms.Form

    Friend WithEvents L_Info As New Label
    Friend WithEvents B_Ok As New Button

    Public Sub New()
        Me.Name = "BD_InfoLogo"
        Me.Text = "Logo du cartouche"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 150)
        L_Info.Name = "L_Info"
        L_Info.SetBounds(12, 12, 336, 90)
        L_Info.Text = "Logo par défaut : le logo de l'entreprise est inséré dans le cartouche." & vbCrLf & vbCrLf &
                      "Autre logo : choisissez l'image avec le bouton ""Parcourir"" ; elle est insérée à la place du logo par défaut."
        B_Ok.Name = "B_Ok"
        B_Ok.Text = "OK"
        B_Ok.SetBounds(130, 110, 100, 28)
        ' A click closes the dialog with OK when it is shown through ShowDialog, so no Click
        ' handler is needed.
        B_Ok.DialogResult = DialogResult.OK
        Me.Controls.AddRange(New Control() {L_Info, B_Ok})
        ' Enter also triggers B_Ok and closes the dialog. No CancelButton is set, so Escape does
        ' not.
        Me.AcceptButton = B_Ok
    End Sub

End Class
