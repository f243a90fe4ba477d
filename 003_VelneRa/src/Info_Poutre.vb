''' <summary>
''' A form that hides itself when clicked, so the same instance can be shown again later.
''' </summary>
Public Class Info_Poutre

    Private Sub Info_Poutre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Hide()
    End Sub
End Class
