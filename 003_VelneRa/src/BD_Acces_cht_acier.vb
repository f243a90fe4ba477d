''' <summary>
''' Steel site access dialog of the -accechtacier command (Module_Teltarix), which builds it once
''' and shows it modally like the stair tower dialogs beside it.
''' </summary>
Public Class BD_Acces_cht_acier
    Inherits System.Windows.Forms.Form

    Friend WithEvents BAnnuler As New Button

    Public Sub New()
        Me.Name = "BD_Acces_cht_acier"
        Me.Text = "Accès de chantier acier"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(260, 60)
        BAnnuler.Name = "BAnnuler"
        BAnnuler.Text = "Fermer"
        BAnnuler.SetBounds(80, 16, 100, 28)
        Me.Controls.Add(BAnnuler)
        Me.CancelButton = BAnnuler
    End Sub

    Private Sub BD_Acces_cht_acier_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(CStr(GetKeyValueSC("Path") & "Ico\S'C.ico"))
    End Sub

    Private Sub BAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAnnuler.Click
        Me.Close()
    End Sub

End Class
