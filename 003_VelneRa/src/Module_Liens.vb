' Adds the AutoCAD command "-liens", which opens a BD_Liens form as a modal dialog.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Forms

Public Module Module_Liens

    <CommandMethod("-liens")> Public Sub AfficherBd()
        Dim frm As New BD_Liens
        ' The command waits here until the form is closed.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)

    End Sub

End Module
