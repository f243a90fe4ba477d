Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' Each command keeps its dialog in a field and builds it once, so rerunning the command reopens
''' the same form with its earlier entries.
''' </summary>
Public Class Module_Teltarix
    Dim modalFormCrabescale_acier As BD_CrabEscal_Cht
    Dim modalFormCrabescalu As BD_CrabEscal_Alu
    Dim modalFormaccechtacier As BD_Acces_cht_acier


    <Autodesk.AutoCAD.Runtime.CommandMethod("-crabescal_cht")>
    Public Sub AfficherBd_Crabescalier()
        If modalFormCrabescale_acier Is Nothing Then ' => si le formulaire est inconnu modalFormote
            modalFormCrabescale_acier = New BD_CrabEscal_Cht ' la portée est pour l'application
        End If

        ' Blocks until the dialog closes; a closed modal form is hidden, not disposed, so it can
        ' be shown again.
        Application.ShowModalDialog(modalFormCrabescale_acier) 'affiche le formulaire
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("-crabescalu")>
    Public Sub AfficherBd_Crabescalu()
        If modalFormCrabescalu Is Nothing Then ' => si le formulaire est inconnu modalFormote
            modalFormCrabescalu = New BD_CrabEscal_Alu ' la portée est pour l'application
        End If

        Application.ShowModalDialog(modalFormCrabescalu) 'affiche le formulaire
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("-accechtacier")>
    Public Sub AfficherBd_accechtacier()
        If modalFormaccechtacier Is Nothing Then ' => si le formulaire est inconnu modalFormote
            modalFormaccechtacier = New BD_Acces_cht_acier ' la portée est pour l'application
        End If

        Application.ShowModalDialog(modalFormaccechtacier) 'affiche le formulaire
    End Sub
End Class
