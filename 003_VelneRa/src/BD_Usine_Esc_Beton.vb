' Collects the parameters of a concrete staircase in a dialog, picks its two support points in the
' active AutoCAD drawing, and sends them as one Lisp call to Prog_esc3d. The form hides itself
' during each editor prompt and shows again afterwards. Sel_Points stores the picked points in the
' shared fields Pt1 and Pt2. BTSelec_pts_Click copies validated points into the Tag of LHz and
' Happ, and OK_Button_Click reads them back from there. Combo box entries are normalised to
' dot-decimal text by test_ComboBox.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports commonSC

Public Class BD_Usine_Esc_Beton
  ''' <summary>
  ''' Text of a combo box as it was when it gained focus, restored by test_ComboBox when an entry is
  ''' not numeric.
  ''' </summary>
  Dim save_text As String
  Dim Pt1, Pt2 As Point3d
  Dim lgAppuis, htAppuis As Single
#Region "Var française"
  Public maCI, maCIclone As System.Globalization.CultureInfo
  ''' <summary>
  ''' The thread culture is switched before InitializeComponent so that designer values such as
  ''' "1.00" parse with a dot when their TextChanged handlers run test_ComboBox.
  ''' </summary>
  Sub New()
    'Définir la culture pour FR
    maCI = System.Globalization.CultureInfo.CurrentCulture
    maCIclone = maCI.Clone
    'Séparateur décimal "." avant InitializeComponent, dont les valeurs "1.00"... passent par test_ComboBox
    maCIclone.NumberFormat.NumberDecimalSeparator = "."
    'Affectation des paramètres à la culture du Thread
    System.Threading.Thread.CurrentThread.CurrentCulture = maCIclone
    InitializeComponent()
  End Sub
#End Region

  Private Sub BD_Usine_Esc_Beton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Both the icon and the picture are loaded from the folder stored under the registry value
    ' "Path".
    Me.Icon = New Icon(CStr(Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))

    Me.PicEsc.Image = New System.Drawing.Bitmap(CStr(Registre.GetKeyValueSC("Path") & "Ico\Esc_Bat.JPG")) 'affecter l'image dans la picturebox

  End Sub

#Region "Sélection des points + calcul longueurs"
  Private Sub BTSelec_pts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTSelec_pts.Click
    Sel_Points()
    Dim Pt1_2D As New Point3d(Pt1.X, Pt1.Y, 0.0)
    Dim Pt2_2D As New Point3d(Pt2.X, Pt2.Y, 0.0)
    ' Rejects a cancelled pick, since Sel_Points then sets Pt2 = Pt1 and the Z values match. Also
    ' rejects points with equal heights or the same plan position, as the stair needs both a rise
    ' and a run.
    If Pt1.Z = Pt2.Z Or Pt1_2D = Pt2_2D Then
      MsgBox("Erreur ou Points à la même hauteur - Refaire sélection.")
    Else
      LHz.Tag = Pt1
      Happ.Tag = Pt2
      ' Example: Pt1 (0,0,0) and Pt2 (3,4,1.5) give a plan length of 5 and a height of 1.5. Tag(2)
      ' is the Z coordinate of the stored point.
      lgAppuis = FormatNumber(Pt1_2D.DistanceTo(Pt2_2D), 2)
      htAppuis = FormatNumber(Math.Abs(Happ.Tag(2) - LHz.Tag(2)), 2)
      LHz.Text = "Longueur Horizontale :  " & lgAppuis & " m."
      Happ.Text = "Hauteur entre appuis :  " & htAppuis & " m."
      maj_htmarche_giron()
    End If
    Me.Show()
  End Sub
  Private Sub CBnbhtMarche_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBnbhtMarche.TextChanged
    test_ComboBox(CBnbhtMarche, 6, True)
  End Sub
  Private Sub CB_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBepdalle.Enter, CBepGC.Enter, CBhGC.Enter, CBLarg.Enter
    ' Saved on entry so a bad keystroke can be undone back to the last value the field held.
    save_text = sender.text()
  End Sub
  Private Sub CB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBhGC.TextChanged, CBepGC.TextChanged, CBepdalle.TextChanged, CBLarg.TextChanged
    test_ComboBox(sender, save_text, False)
  End Sub
  Private Sub ChGC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChGCG.CheckedChanged, ChGCD.CheckedChanged
    Dim avecGC As Boolean = False
    If Me.ChGCD.Checked Or Me.ChGCG.Checked Then
      avecGC = True
    End If
    Me.CBhGC.Enabled = avecGC
    Me.CBepGC.Enabled = avecGC
    Me.SelEpGC.Enabled = avecGC
    Me.SelHGC.Enabled = avecGC
  End Sub

  Private Sub Sel_Points()
    Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
    Me.Hide()
    Dim PPR As PromptPointResult
    Dim PPO As New PromptPointOptions("")
    '1er Point
    PPO.Message = vbLf & "1er Point :"
    PPR = doc.Editor.GetPoint(PPO)
    Pt1 = PPR.Value
    ' On cancel Pt2 is made equal to Pt1, so callers detect it as zero distance or equal heights.
    If PPR.Status = PromptStatus.Cancel Then Pt2 = Pt1 : Exit Sub
    '2ème Point
    PPO.Message = vbLf & "2nd point :"
    PPO.UseBasePoint = True
    PPO.BasePoint = Pt1
    PPR = doc.Editor.GetPoint(PPO)
    Pt2 = PPR.Value
    If PPR.Status = PromptStatus.Cancel Then Pt2 = Pt1 : Exit Sub
  End Sub
  ''' <summary>
  ''' Commas are turned into dots. Empty text becomes "0", and non-numeric text reverts to
  ''' iSave_text with the caret moved back one place. For the step count the value is rounded to a
  ''' whole number with a floor of 2, so "3,7" becomes 4 and "1" becomes 2.
  ''' </summary>
  Private Sub test_ComboBox(ByRef iCB As ComboBox, ByRef iSave_text As Double, ByVal iTestNbM As Boolean)
    Dim pos As Integer = iCB.SelectionStart
    Dim nText As String = Replace(iCB.Text, ",", ".")

    If iCB.Text = "" Then
      iCB.Text = "0"
    ElseIf IsNumeric(nText) Then
      iSave_text = CDbl(nText)
      iCB.Text = nText
      iCB.SelectionStart = pos
      If iTestNbM And iCB.Name = CBnbhtMarche.Name Then
        iCB.Text = CDbl(FormatNumber(iCB.Text, 0))
        If CDbl(iCB.Text) < 2 Then
          iCB.Text = 2
        End If
      End If
    Else
      iCB.Text = iSave_text
      If pos > 0 Then
        iCB.SelectionStart = pos - 1
      End If
    End If
  End Sub

#End Region

#Region "Sélections différentes largeur, eps et hauteur"
  Private Sub Sel_Larg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sel_Larg.Click
    Sel_Click(Me.CBLarg)
  End Sub
  Private Sub Sel_ep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sel_ep.Click
    Sel_Click(Me.CBepdalle)
  End Sub
  Private Sub SelHGC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelHGC.Click
    Sel_Click(Me.CBhGC)
  End Sub
  Private Sub SelEpGC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelEpGC.Click
    Sel_Click(Me.CBepGC)
  End Sub
  ''' <summary>
  ''' Measures the 3D distance between two picked points and adds it to the combo box as a choice
  ''' with two decimals. A cancelled pick gives zero distance and is refused.
  ''' </summary>
  Private Sub Sel_Click(ByRef iCB As ComboBox)
    Sel_Points()
    If Pt1.DistanceTo(Pt2) = 0 Then
      MsgBox("Distance nulle - Refaire Sélection")
    Else
      iCB.Items.Add(FormatNumber(Pt1.DistanceTo(Pt2), 2))
      iCB.Text = FormatNumber(Pt1.DistanceTo(Pt2), 2)
    End If
    Me.Show()
  End Sub
#End Region

#Region "Procedure sélection calque en fonction de l'objet"
  Private Sub Sel_Calq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sel_Calq.Click
    Me.Hide()
    Dim PPR As PromptEntityOptions = New PromptEntityOptions(vbLf & "Sélectionnez un objet pour récupérer son calque :")
    Dim doc = Core.Application.DocumentManager.MdiActiveDocument
    Dim db = doc.Database
    Dim ed = doc.Editor
    PPR.SetRejectMessage("Vous devez sélectionner un objet." & vbCrLf)
    Dim PER
    PER = ed.GetEntity(PPR)
    Select Case PER.Status
      Case PromptStatus.OK
        ' The transaction only wraps a read of the entity's layer, so disposing it without
        ' committing loses nothing.
        Dim tr = doc.TransactionManager.StartTransaction
        TBCalqAUTRE.Text = PER.ObjectId.GetObject(OpenMode.ForRead).layer
        tr.Dispose()
      Case PromptStatus.Cancel
        Exit Select
      Case PromptStatus.Error
        MsgBox("Sélection non valide.", MsgBoxStyle.Information, "Information sélection.")
        Exit Select
      Case Else
        Exit Select
    End Select
    Me.Show()
  End Sub
  Private Sub TBCalqAUTRE_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBCalqAUTRE.TextChanged
    BoutCalAutre.Checked = True
  End Sub

  Private Sub BoutCalCOUR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoutCalCOUR.CheckedChanged
    ' Filling the text box fires TBCalqAUTRE_TextChanged, which checks BoutCalAutre, so OK takes
    ' the layer from the text box in either case.
    TBCalqAUTRE.Text = Core.Application.GetSystemVariable("CLAYER") 'récupération d'une variable système
  End Sub
#End Region

#Region "Procedure bouton OK et Cancel"
  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    ' LHz keeps its designer caption until a valid pair of points has been picked.
    If Me.LHz.Text <> "Longueur horizontale :" Then
      If CDbl(CBepdalle.Text) > 0 And CDbl(CBepGC.Text) > 0 And CDbl(CBhGC.Text) > 0 And CDbl(CBLarg.Text) > 0 Then
        Pt1 = Me.LHz.Tag
        Pt2 = Me.Happ.Tag
        ' Text arguments are wrapped in double quotes so they reach Lisp as string literals.
        ' passeGC is "O" when either GC side is checked. GCDG is "D" or "G" for one side and "2"
        ' when both sides are checked.
        Dim calq As String = "Bât" : Dim passeGC As String = "N" : Dim GCDG As String = "N"
        If Me.TBCalqAUTRE.Text = "" Then calq = """Bât"""
        If Me.BoutCalBAT.Checked Then
          calq = """Bât"""
        End If
        If Me.BoutCalCOUR.Checked Or Me.BoutCalAutre.Checked Then calq = """" & Me.TBCalqAUTRE.Text & """"
        If Me.ChGCD.Checked Or Me.ChGCG.Checked Then passeGC = """O"""
        If Me.ChGCD.Checked Then GCDG = """D"""
        If Me.ChGCG.Checked Then GCDG = """G"""
        If Me.ChGCD.Checked And Me.ChGCG.Checked Then GCDG = """2"""

        ' Coordinates have commas replaced by dots so Lisp reads them as reals. The argument order
        ' is: the two points, slab thickness, step count, width, layer, GC flags, GC height and GC
        ' thickness.
        lancer_command("(Prog_esc3d " _
                       & Replace(Pt1.X, ",", ".") & " " & Replace(Pt1.Y, ",", ".") & " " & Replace(Pt1.Z, ",", ".") & " " _
                       & Replace(Pt2.X, ",", ".") & " " & Replace(Pt2.Y, ",", ".") & " " & Replace(Pt2.Z, ",", ".") & " " _
                        & Me.CBepdalle.Text & " " & Me.CBnbhtMarche.Text & " " & Me.CBLarg.Text & " " & calq & " " & passeGC & " " & GCDG & " " & Me.CBhGC.Text & " " & Me.CBepGC.Text & ")")
        ' The form is hidden rather than closed, so the same instance can be shown again.
        Me.Hide()
      Else
        MsgBox("Valeur nulle non valable.", MsgBoxStyle.Information, "Erreur valeur.")
      End If
    Else
      MsgBox("Pas de point sélectionné", MsgBoxStyle.Information, "Erreur sélection.")
    End If
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.Close()
  End Sub
#End Region

  Private Sub CBnbhtMarche_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBnbhtMarche.SelectedIndexChanged
    ' Changing the step count recalculates through maj_htmarche_giron, which is also called after
    ' the support points are picked.
    maj_htmarche_giron()
  End Sub


End Class
