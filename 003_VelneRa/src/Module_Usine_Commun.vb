Imports System
Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Xml.Schema
Imports System.Media

Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.EditorInput.Editor
Imports Autodesk.AutoCAD.GraphicsInterface
Imports commonSC


Public Module Module_Usine_Commun

    ''' <summary>
    ''' A single image window shared by every call to Image_poutrelle. Reusing it replaces the
    ''' previous image instead of opening new windows.
    ''' </summary>
    Public BD_info As New Info_Poutre

    ''' <summary>
    ''' These forms are created on first use and kept for the session. Values typed into them
    ''' persist between calls of the same command.
    ''' </summary>
    Private modalFormUsineBois As VelneRa.BD_Usine_Bois
    Private modalFormPoutrelleBois As VelneRa.BD_Usine_Poutrelles_Bois
    Private modalFormPoutrelleAlu As VelneRa.BD_Usine_Poutrelles_Alu
    Private modalFormProfileMetal As VelneRa.BD_Usine_Profil_metal
    Private modalFormEscB As VelneRa.BD_Usine_Esc_Beton

    <CommandMethod("-PARABOIS")> _
    Public Sub AfficherBd_UsineBois()

        ' The form is created lazily, so Remlir_largeur_Hauteur can only fill it after -PARABOIS
        ' has been run once.
        If (modalFormUsineBois Is Nothing) Then
            modalFormUsineBois = New BD_Usine_Bois()
        End If

        Application.ShowModalDialog(modalFormUsineBois)
    End Sub

    <CommandMethod("-PHAL")> _
    Public Sub AfficherBd_PoutrelleAlu()

        If (modalFormPoutrelleAlu Is Nothing) Then
            modalFormPoutrelleAlu = New BD_Usine_Poutrelles_Alu()
        End If

        ' The window title shows which supplier's length list is loaded. The list is rebuilt only
        ' when the title does not match the expected one, meaning on first use or after the
        ' company ID changes.
        Dim pouAluentre As String = "Poutrelle Aluminium TELTARIX - Poutralu"
        Dim pouAlu As String = "Poutrelle Aluminium MILLS - PHAL"
        With modalFormPoutrelleAlu.CBLong
            ' The company ID in the registry decides which fixed list of lengths, in metres, is
            ' offered.
            If Registre.GetKeyValueSC("ID-ENTREPRISE") = "ELMERO-TELTARIX" Then
                If modalFormPoutrelleAlu.Text <> pouAluentre Then
                    modalFormPoutrelleAlu.Text = pouAluentre
                    .Items.Clear()
                    .Items.Add("0.90")
                    .Items.Add("1.20")
                    .Items.Add("1.80")
                    .Items.Add("2.40")
                    .Items.Add("2.50")
                    .Items.Add("2.70")
                    .Items.Add("3.00")
                    .Items.Add("3.60")
                    .Items.Add("3.90")
                    .Items.Add("4.80")
                    .Items.Add("5.20")
                    .Items.Add("5.40")
                    .Items.Add("7.20")
                End If
            Else
                If modalFormPoutrelleAlu.Text <> pouAlu Then
                    modalFormPoutrelleAlu.Text = pouAlu
                    .Items.Clear()
                    .Items.Add("1.30")
                    .Items.Add("1.80")
                    .Items.Add("2.42")
                    .Items.Add("2.60")
                    .Items.Add("3.00")
                    .Items.Add("3.60")
                    .Items.Add("3.90")
                    .Items.Add("4.80")
                    .Items.Add("5.20")
                    .Items.Add("6.00")
                End If
            End If
        End With
        ' The dialog is shown modally, so AutoCAD waits until it is closed.
        Application.ShowModalDialog(modalFormPoutrelleAlu)
    End Sub

    <CommandMethod("-PM20")> _
    Public Sub AfficherBd_PoutrelleBois()

        If (modalFormPoutrelleBois Is Nothing) Then
            modalFormPoutrelleBois = New BD_Usine_Poutrelles_Bois()
        End If

        Application.ShowModalDialog(modalFormPoutrelleBois)
    End Sub

    <CommandMethod("-PROF3D")> _
    Public Sub AfficherBd_Profmetal()

        If (modalFormProfileMetal Is Nothing) Then
            modalFormProfileMetal = New BD_Usine_Profil_metal()
        End If

        Application.ShowModalDialog(modalFormProfileMetal)
    End Sub

    <CommandMethod("-ESC3D")> _
    Public Sub AfficherBd_EscBeton()

        If (modalFormEscB Is Nothing) Then
            modalFormEscB = New BD_Usine_Esc_Beton()
        End If

        Application.ShowModalDialog(modalFormEscB)
    End Sub

    ''' <summary>
    ''' Copies the chosen width, height and type into the wood dialog, then closes whichever form is
    ''' active at that moment. That is expected to be the form the values were picked from.
    ''' </summary>
    Public Sub Remlir_largeur_Hauteur(ByVal L As Object, ByVal H As Object, ByVal Typ As Object)

        modalFormUsineBois.TBLargeur.Text = L
        modalFormUsineBois.TBHauteur.Text = H
        modalFormUsineBois.CBAttribut.Text = Typ
        Form.ActiveForm.Close()
    End Sub

    ''' <summary>
    ''' Checks that two points have been picked and that their length is not zero. When iTestAtt is
    ''' True, it also requires a code if attributes are enabled. It returns False with a message on
    ''' any failure.
    ''' </summary>
    Public Function test_point(ByVal iLLongFinale As Label, ByVal iPt1 As Point3d, ByVal iPt2 As Point3d, ByVal iTestAtt As Boolean, Optional ByVal iCHAttributs As CheckBox = Nothing, Optional ByRef iTBCode As TextBox = Nothing) As Boolean

        ' The Tag holds the length string written by selectionner_2pts. An empty Tag means no
        ' points have been picked yet.
        If iLLongFinale.Tag <> "" Then
            ' The string Tag is compared with 0 by late-bound conversion. For example, "3.6000"
            ' passes and "0.0000" fails.
            If iLLongFinale.Tag > 0 Then 'verification que la longueur ne soit pas nulle
                If iPt1.DistanceTo(iPt2) <> 0 Then 'verification que la longueur ne soit pas nulle

                    ' The empty branch skips the attribute check when iTestAtt is False.
                    ' Otherwise, a checked attributes box with an empty code refuses the input and
                    ' puts focus on the code box.
                    If iTestAtt = False Then

                    ElseIf iCHAttributs.Checked = True And iTBCode.Text = "" Then
                        MsgBox("Vous devez renseigner le Code pour que le bloc soit décompté.", vbInformation, "Renseignement Code")
                        iTBCode.Focus()
                        Return False
                    End If
                    Return True
                End If
            End If
        End If
        ' Reached when the Tag is empty, the length is not positive or the two points coincide.
        MsgBox("Points d'appuis non sélectionnés ou longueur nulle.", vbInformation, "Erreur")
        Return False
    End Function

    Public Sub lancer_command(ByVal iligne_command As String)

        ' The appended carriage return acts as Enter. The command is queued and runs after the
        ' current command returns.
        Application.DocumentManager.MdiActiveDocument.SendStringToExecute(iligne_command & vbCr, False, False, False)
    End Sub

    ''' <summary>
    ''' Asks for two points in the drawing and returns them through ByRef. It then formats their
    ''' distance, stores it in the label's Tag and shows it. Cancelling at either prompt exits with
    ''' the default False.
    ''' </summary>
    Public Function selectionner_2pts(ByRef iPt1 As Point3d, ByRef iPt2 As Point3d, ByRef iCBLong As ComboBox, ByRef iLLongFinale As Label, ByRef iLDistance As Label, ByVal iAddCB As Boolean) As Boolean

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim res As PromptPointResult
        Dim pPtOpts As New PromptPointOptions("")

        ' Prompt for the start point
        pPtOpts.Message = vbLf & "1er Point :"
        res = doc.Editor.GetPoint(pPtOpts)
        iPt1 = res.Value
        If res.Status = PromptStatus.Cancel Then Exit Function

        ' Prompt for the end point
        pPtOpts.Message = vbLf & "2nd point :"
        ' Setting the first point as base point draws a rubber-band line from it while the second
        ' point is picked.
        pPtOpts.UseBasePoint = True
        pPtOpts.BasePoint = iPt1
        res = doc.Editor.GetPoint(pPtOpts)
        iPt2 = res.Value
        If res.Status = PromptStatus.Cancel Then Exit Function

        'affichage de la distance entre les 2 points.
        Dim longue As String = FormatNumber(iPt1.DistanceTo(iPt2), 4)
        If iAddCB = True Then
            ' Each measured length is added once to the list, so picking the same span again does
            ' not create a duplicate.
            If Not iCBLong.Items.Contains(longue) Then iCBLong.Items.Add(longue)
            iCBLong.Text = longue
        End If
        ' This Tag value is what test_point checks later.
        iLLongFinale.Tag = longue
        iLDistance.Text = "Distance :    " & longue & " m"
        Return True
    End Function


    Public Sub verrouiller_objGB(ByRef iGBAttribut As GroupBox, ByVal iCHAttributs As CheckBox, ByRef iLAlert_Attribut As Label)
        Dim obj_gb As Control
        ' Every control in the group except the checkbox itself is shown when the box is checked
        ' and hidden when it is not.
        For Each obj_gb In iGBAttribut.Controls
            If obj_gb.Name <> iCHAttributs.Name Then
                obj_gb.Visible = iCHAttributs.Checked
            End If
        Next
        ' The alert label does the opposite: it is visible only while attributes are off.
        iLAlert_Attribut.Visible = Not iCHAttributs.Checked
    End Sub

    Public Sub Image_poutrelle(ByVal iChem_imag_pout As String)
        With BD_info
            Dim ancienneImage As Image = .BackgroundImage
            ' The file image is copied into a new Bitmap and disposed at End Using. This releases
            ' the file lock while the copy stays on screen.
            Using imgFichier As Image = Image.FromFile(Registre.GetKeyValueSC("Path") & iChem_imag_pout)
                .BackgroundImage = New Bitmap(imgFichier)
            End Using
            ' The previous image is disposed only after it has been replaced, so the form never
            ' points to a disposed image.
            If ancienneImage IsNot Nothing Then ancienneImage.Dispose()
            ' The window is sized to the image's pixel size before it is shown.
            .Height = .BackgroundImage.Height
            .Width = .BackgroundImage.Width
            .Show()
        End With
    End Sub



End Module
