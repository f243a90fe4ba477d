' Form that gathers a width (0.70 or 1.00), a post count (8 or 10), a direction from four marker
' buttons and a height. It then asks for an insertion point and sends all of these as one
' Lisp-style expression to lancer_command. Load forces a dot decimal separator on the thread, so
' typed heights parse and values print in the form the expression needs. MAJ_Pic_CRABESCAL keeps
' the preview picture in step with the radio buttons and the marker layout, and Pic_Esc_Click
' turns the markers and the picture together. The height box offers two heights around an even
' base, and the remainder htr it computes is reused by the OK handler, which stays disabled until
' a height above 2.28 is typed.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports commonSC
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Public Class BD_CrabEscal_Cht

  ''' <summary>
  ''' Suffix appended to each offered height, and stripped again in OK_Button_Click before the value
  ''' is converted back.
  ''' </summary>
  Const unite As String = " m."
  Private save_text As String
  ''' <summary>
  ''' Remainder of the typed height above its even base, set in TB_HtEsc_TextChanged and sent as-is
  ''' in the command; OK is only enabled once it has been set.
  ''' </summary>
  Private htr As Double
  Public maCI As System.Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
  ''' <summary>
  ''' A clone is taken because CurrentCulture may be read-only; only the copy's decimal separator is
  ''' changed.
  ''' </summary>
  Public maCIclone As Globalization.CultureInfo = CType(maCI.Clone, Globalization.CultureInfo)

  Private Sub BD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    maCIclone.NumberFormat.NumberDecimalSeparator = "."
    ' From here on, CDbl and number-to-text conversions on this thread use ".", so "5.35" parses
    ' and heights print with a dot.
    System.Threading.Thread.CurrentThread.CurrentCulture = maCIclone

    Me.Icon = New Icon(CStr(Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))
    MAJ_Pic_CRABESCAL()
  End Sub
  '======================================================================================================================
  'FONCTIONS DU FORMULAIRE
  '======================================================================================================================
  Private Sub MAJ_Pic_CRABESCAL()
    If RB_Larg100.Checked Then
      If RB_8Poteaux.Checked Then
        Pic_Esc.Image = New Bitmap(CStr(Registre.GetKeyValueSC("Path") & "Ico\CrabEscalAcier100_8POT.gif"))
      Else
        Pic_Esc.Image = New Bitmap(CStr(Registre.GetKeyValueSC("Path") & "Ico\CrabEscalAcier100_10POT.gif"))
      End If
    End If

    If RB_Larg070.Checked Then
      ' A 0.70 m width allows only 8 posts. Checked before the picture is loaded: the change
      ' handler runs this routine again, and the picture loaded after it is turned here once.
      RB_8Poteaux.Checked = True
      Pic_Esc.Image = New Bitmap(CStr(Registre.GetKeyValueSC("Path") & "Ico\CrabEscalAcier070.gif"))
      RB_10poteaux.Enabled = False
    Else
      RB_10poteaux.Enabled = True
    End If

    ' An X of 340 marks the turned marker layout set by Pic_Esc_Click; a freshly loaded picture is
    ' upright, so it is turned to match.
    If PtI_1.Location.X = 340 Then
      Pic_Esc.Image.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
    End If
  End Sub

  ''' <summary>
  ''' Only these two buttons are handled: a width or post-count change fires on one of them
  ''' whichever button of the pair ends up checked.
  ''' </summary>
  Private Sub RB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_8Poteaux.CheckedChanged, RB_Larg070.CheckedChanged
    MAJ_Pic_CRABESCAL()
  End Sub

  Private Sub Pic_Esc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pic_Esc.Click
    Dim pos_PtI_1 As Object = PtI_1.Location
    ' An X of 20 means the starting layout, so each marker takes the next one's place; otherwise
    ' they shift back, and clicks toggle between the two layouts.
    If PtI_1.Location.X = 20 Then
      PtI_1.Location = PtI_2.Location
      PtI_2.Location = PtI_3.Location
      PtI_3.Location = PtI_4.Location
      PtI_4.Location = pos_PtI_1
    Else
      PtI_1.Location = PtI_4.Location
      PtI_4.Location = PtI_3.Location
      PtI_3.Location = PtI_2.Location
      PtI_2.Location = pos_PtI_1
    End If
    ' The markers are now either turned (PtI_1's X is 340) or back at the start: the picture follows.
    Pic_Esc.Image.RotateFlip(If(PtI_1.Location.X = 340, System.Drawing.RotateFlipType.Rotate90FlipNone, System.Drawing.RotateFlipType.Rotate270FlipNone))
    Pic_Esc.Refresh()
  End Sub

  '======================================================================================================================
  'CONTROLE SUR LES ZONES  inputBox
  '======================================================================================================================
  Private Sub TB_HtEsc_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_HtEsc.Enter
    ' Kept so that Commun.test_numeric_TB receives the text held before editing started.
    save_text = sender.Text
  End Sub
  Private Sub TB_HtEsc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_HtEsc.TextChanged
    Commun.test_numeric_TB(TB_HtEsc, save_text)

    ' OrElse keeps CDbl from running on an empty box; heights up to 2.28 offer no choice and keep
    ' OK disabled.
    If TB_HtEsc.Text = "" OrElse CDbl(TB_HtEsc.Text) <= 2.28 Then
      RB_Htmini.Visible = False
      RB_HtMaxi.Visible = False

      RB_Htmini.Text = ""
      RB_HtMaxi.Text = ""

      OK_Button.Enabled = False
    Else
      OK_Button.Enabled = True

      Dim base As Double
      ' base is the largest even whole number not above the height: 5.35 gives Int(2.675) = 2, so
      ' base is 4 and htr is about 1.35.
      base = 2 * Int(CDbl(TB_HtEsc.Text) / 2)
      htr = CDbl(TB_HtEsc.Text) - base

      Dim htmi As Double
      Dim htma As Double

      ' Cases are tried in order, so 0.289 itself falls in the first. A height of 6.0 gives htr 0
      ' and options 5.8 and 6.289 m. An htr of 1.35 reaches Case Else, where Int(6.75) = 6 gives
      ' 1.2 and 1.4, offering 5.2 and 5.4 m.
      Select Case htr
        Case 0 To 0.289
          htmi = -0.2
          htma = 0.289
        Case 0.289 To 0.4
          htmi = 0.289
          htma = 0.4
        Case 1.8 To 2.0
          htmi = 1.8
          htma = 2.289
        Case Else
          htmi = Int(htr * 10 / 2) * 2 / 10
          htma = htmi + 0.2
      End Select

      RB_Htmini.Visible = True
      RB_HtMaxi.Visible = True

      RB_Htmini.Text = base + htmi & unite
      RB_HtMaxi.Text = base + htma & unite

      ' When the remainder already equals the upper bound, only the typed height is offered.
      If htr = htma Then
        RB_HtMaxi.Visible = False
        RB_Htmini.Text = TB_HtEsc.Text & unite
        RB_HtMaxi.Text = ""
      End If
    End If
  End Sub
  '======================================================================================================================
  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.Hide()

    Dim doc As Document = acApp.DocumentManager.MdiActiveDocument
    Dim ed As Editor = doc.Editor
    Dim PtR As Autodesk.AutoCAD.Geometry.Point3d
    Dim PtRres As PromptPointResult
    Dim PP2 As New PromptPointOptions("")

    PP2.Message = vbLf & "Point d'Insertion : "
    PtRres = ed.GetPoint(PP2)
    PtR = PtRres.Value
    ' On cancel the form stays hidden and nothing is sent.
    If PtRres.Status = PromptStatus.Cancel Then Exit Sub

    Dim pi_escal_dernier As String
    Dim pi_esc_dernier As Double
    If RB_Htmini.Checked Then
      ' Chr(34) quotes turn these into string arguments; numeric arguments stay unquoted.
      pi_escal_dernier = Chr(34) & "1" & Chr(34)
      ' Text such as "5.2 m." loses its suffix and is converted to Double under the dot culture.
      pi_esc_dernier = Replace(RB_Htmini.Text, unite, "")
    Else
      pi_escal_dernier = Chr(34) & "2" & Chr(34)
      pi_esc_dernier = Replace(RB_HtMaxi.Text, unite, "")
    End If

    Dim pi_esc_lig As Single
    If RB_Larg070.Checked Then
      pi_esc_lig = 0.7
    Else
      pi_esc_lig = 1.0
    End If

    Dim pi_Ang As String
    ' "X" is used only when PtI_1 sits at (20, 340); any other layout gives "Y".
    If PtI_1.Location.X = 20 And PtI_1.Location.Y = 340 Then
      pi_Ang = Chr(34) & "X" & Chr(34)
    Else
      pi_Ang = Chr(34) & "Y" & Chr(34)
    End If

    Dim Nb_poteaux As String
    If RB_8Poteaux.Checked Then
      Nb_poteaux = Chr(34) & "8" & Chr(34)
    Else
      Nb_poteaux = Chr(34) & "10" & Chr(34)
    End If


    Dim pi_sens As String
    pi_sens = Chr(34) & "a" & Chr(34)
    ' Later checks win, so with one marker checked the direction is a, b, d or c for PtI_1 to
    ' PtI_4.
    If PtI_2.Checked Then pi_sens = Chr(34) & "b" & Chr(34)
    If PtI_3.Checked Then pi_sens = Chr(34) & "d" & Chr(34)
    If PtI_4.Checked Then pi_sens = Chr(34) & "c" & Chr(34)

    ' Arguments are positional: point X, Y and Z, typed height, htr, the "1"/"2" choice flag,
    ' width, axis, direction, chosen height and post count. Commas are replaced so that a comma
    ' decimal separator cannot split a number into two arguments.
    lancer_command("(Prog_crabescal_cht " & Replace(PtR.Coordinate(0), ",", ".") & " " & Replace(PtR.Coordinate(1), ",", ".") & " " & Replace(PtR.Coordinate(2), ",", ".") & " " &
                    TB_HtEsc.Text & " " & htr & " " & pi_escal_dernier & " " & pi_esc_lig & " " & pi_Ang & " " & pi_sens & " " & Replace(pi_esc_dernier, ",", ".") & " " & Nb_poteaux & ")")
  End Sub

  '----------------------------------------------------------------------
  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.Close()
  End Sub
  '----------------------------------------------------------------------
  Private Sub Label_Nota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Nota.Click
    ' Shows the clicked label's tooltip text in a message box.
    MsgBox(Me.ToolTip1.GetToolTip(CType(sender, Control)), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Message")
  End Sub
End Class
