' Registers an AutoCAD command that shows the Img_Start splash window. It labels the window with
' the host AutoCAD release, the last characters of the add-in version and the Windows user name,
' then fades it in, fills its progress bar and disposes it. All timing uses Thread.Sleep on the
' calling thread, so AutoCAD is blocked for about two seconds.
Imports Autodesk.AutoCAD.Runtime
Imports System.Threading

Module Module_Info
    <CommandMethod("Start_Img_ScaffCAD")> _
    Public Sub Info()
        Dim img_Start_CMD As New Img_Start
        Dim Opacity As Double = 0
        Dim Count As Double = 0

        ' Major and Minor are joined with a dot, so major 20 and minor 1 give "20.1"; any pair not
        ' listed falls back to plain "AUTOCAD".
        Select Case Autodesk.AutoCAD.ApplicationServices.Core.Application.Version.Major & "." & Autodesk.AutoCAD.ApplicationServices.Core.Application.Version.Minor

            Case "20.1" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2016")
            Case "20.0" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2015")
            Case "19.1" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2014")
            Case "19.0" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2013")
            Case "18.2" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2012")
            Case "18.1" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2011")
            Case "18.0" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2010")
            Case "17.2" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2009")
            Case "17.1" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2008")
            Case "17.0" : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD 2007")
            Case Else : img_Start_CMD.Txt_Version_Autocad.Text = ("AUTOCAD")
        End Select

        ' Only the last two characters of commonSC.Commun.MyVersion are shown.
        img_Start_CMD.Txt_Version.Text = "Version " & Microsoft.VisualBasic.Right(commonSC.Commun.MyVersion, 2)
        img_Start_CMD.Utilisateur.Text = "Nom d'utilisateur: " & Environment.UserName

        img_Start_CMD.Update()
        ' Starting at opacity 0 lets the window appear invisible and then fade in.
        img_Start_CMD.Opacity = 0
        img_Start_CMD.Show()
        ' The loops below sleep on this thread, so these Refresh calls paint the controls now
        ' rather than waiting for normal repaint messages.
        img_Start_CMD.ProgressBar.Refresh()
        img_Start_CMD.Refresh()
        img_Start_CMD.Txt_Version.Refresh()
        img_Start_CMD.Txt_Version_Autocad.Refresh()
        img_Start_CMD.Utilisateur.Refresh()
        ' progressbar        
        While Opacity < 1
            img_Start_CMD.Opacity = Opacity
            Thread.Sleep(15)
            Opacity = Opacity + 0.02
        End While
        ' Count is assigned before it is incremented, so the bar reaches exactly 100 after 101
        ' passes, about 1 s.
        While img_Start_CMD.ProgressBar.Value < 100
            img_Start_CMD.ProgressBar.Value = Count
            Thread.Sleep(10)
            Count += 1
        End While
        Thread.Sleep(500)
        img_Start_CMD.Dispose()

    End Sub

End Module
