Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' Chooser of the saved structures, shown by Lancer_Structure when the type's "_Structures" value
''' lists them (column numbers separated by ";"). The chosen column becomes Colonne_NOEMI and the
''' type's dialog opens on it, as it does on column 1 when nothing is saved.
''' </summary>
Public Class ACAD_Choix_Struct
    Inherits System.Windows.Forms.Form

    Friend WithEvents LB_Structures As New ListBox
    Friend WithEvents B_Ok As New Button
    Friend WithEvents B_Annuler As New Button

    Public Sub New()
        Me.Name = "ACAD_Choix_Struct"
        Me.Text = "Choix de la structure"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(240, 230)
        LB_Structures.Name = "LB_Structures"
        LB_Structures.SetBounds(10, 10, 220, 170)
        B_Ok.Name = "B_Ok"
        B_Ok.Text = "OK"
        B_Ok.SetBounds(10, 190, 105, 28)
        B_Annuler.Name = "B_Annuler"
        B_Annuler.Text = "Annuler"
        B_Annuler.SetBounds(125, 190, 105, 28)
        Me.Controls.AddRange(New Control() {LB_Structures, B_Ok, B_Annuler})
        Me.AcceptButton = B_Ok
        Me.CancelButton = B_Annuler
    End Sub

    Private Sub ACAD_Choix_Struct_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each col As String In Split(Recup_str("", "_Structures"), ";")
            If Trim(col) <> "" Then LB_Structures.Items.Add(Trim(col))
        Next
        If LB_Structures.Items.Count > 0 Then LB_Structures.SelectedIndex = 0
    End Sub

    Private Sub B_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Ok.Click, LB_Structures.DoubleClick
        If LB_Structures.SelectedIndex < 0 Then Exit Sub
        Colonne_NOEMI = CInt(LB_Structures.SelectedItem)
        Me.Close()
        Select Case Typ_NOEMI
            Case "ENT"
                Application.ShowModalDialog(New ENT_Dialog)
            Case "ACR"
                Application.ShowModalDialog(New ACR_Dialog)
        End Select
    End Sub

    Private Sub B_Annuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_Annuler.Click
        Me.Close()
    End Sub

End Class
