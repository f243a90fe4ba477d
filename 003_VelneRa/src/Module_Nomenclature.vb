Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' The title block and parts list dialogs (their menu was on the LISP side), and the parts list
''' launchers the parts list dialogs call: each hands the choice to the LISP side, which counts the
''' selected blocks, as the filter and selection buttons of those dialogs do.
''' </summary>
Public Module Module_Nomenclature

    <CommandMethod("-cartouche")> Public Sub AfficherBd_Cartouche()
        Application.ShowModalDialog(New BD_Cartouche)
    End Sub

    <CommandMethod("-nomenclaturee")> Public Sub AfficherBd_NomenclatureTELTARIX()
        Application.ShowModalDialog(New Choix_NOEMI_TELTARIX)
    End Sub

    <CommandMethod("-nomenclaturem")> Public Sub AfficherBd_NomenclatureMILLS()
        Application.ShowModalDialog(New Choix_NOEMI_MILLS)
    End Sub

    ''' <summary>
    ''' soc is "EE" or "MILLS", mode "3D"; stockage asks for the storage parts too. For example
    ''' ("EE", "3D", True) sends (lancer_NOEMI "EE" "3D" T).
    ''' </summary>
    Public Sub lancer_NOEMI(ByVal soc As String, ByVal mode As String, ByVal stockage As Boolean)
        lancer_command("(lancer_NOEMI """ & soc & """ """ & mode & """ " & If(stockage, "T", "nil") & ")")
    End Sub

    Public Sub lancer_Excel(ByVal soc As String, ByVal stockage As Boolean)
        lancer_command("(lancer_Excel """ & soc & """ " & If(stockage, "T", "nil") & ")")
    End Sub

End Module
