' Runs NOEMI 3D or Excel with the code "EE", or sends a block-selection command, and keeps its
' option states between sessions. Load restores CHStockage, CBClous and the OB radio choice from
' stored values, and Deactivate writes them back. Before either launch, fermer_boite sends cleanup
' commands for the checked options and resets CBselec.
Imports System.Windows.Forms
Imports commonSC
Imports Microsoft.Win32

Public Class Choix_NOEMI_TELTARIX


    Private Sub CB_noemi3D_Click(sender As System.Object, e As System.EventArgs) Handles CB_noemi3D.Click
        fermer_boite()
        lancer_NOEMI("EE", "3D", CHStockage.Checked)
        Exit Sub
    End Sub

    Private Sub CBExcel_Click(sender As System.Object, e As System.EventArgs) Handles CBExcel.Click
        Me.Hide()
        fermer_boite()
        lancer_Excel("EE", CHStockage.Checked)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs on any change of OPNoInv, checking or unchecking.
    ''' </summary>
    Private Sub OPNoInv_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles OPNoInv.CheckedChanged
        CBselec.Checked = False
        Exit Sub
    End Sub

    Private Sub selec_Click(sender As System.Object, e As System.EventArgs) Handles selec.Click
        OPNoInv.Checked = False
        ' The quotes are part of the string, so the command gets a quoted argument. With OPNoVerr
        ' checked, it becomes (Selec-bloc-dec"N").
        Dim verrou As String = """O"""
        If OPNoVerr.Checked Then verrou = """N"""
        CBselec.Checked = True
        CBselec.Enabled = True

        Me.Hide()
        lancer_command("(Selec-bloc-dec" + verrou + ")")
        Exit Sub
    End Sub

    Private Sub Choix_NOEMI_TELTARIX_Deactivate(sender As System.Object, e As System.EventArgs) Handles Me.Deactivate
        ' Booleans are stored as text with CStr, and Load reads them back with CBool.
        SetKeyValueSC("DEC_Stockage", CStr(CHStockage.Checked), RegistryValueKind.String)
        SetKeyValueSC("DEC_Clou", CStr(CBClous.Checked), RegistryValueKind.String)
        Dim VARGoupille As Integer
        ' The first checked option in this order wins. If none is checked, 0 is saved, which Load
        ' maps to OBAuc.
        If OBCh.Checked Then
            VARGoupille = 1
        ElseIf OBBl.Checked Then
            VARGoupille = 2
        ElseIf OBDbBl.Checked Then
            VARGoupille = 3
        ElseIf OBVEF.Checked Then
            VARGoupille = 4
        Else
            VARGoupille = 0
        End If
        SetKeyValueSC("DEC_GoupilleEE", CStr(VARGoupille), RegistryValueKind.String)
        Exit Sub
    End Sub

    Private Sub Choix_NOEMI_TELTARIX_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CHStockage.Checked = CBool(GetKeyValueSC("DEC_Stockage"))
        CBClous.Checked = CBool(GetKeyValueSC("DEC_Clou"))
        ' The value is matched against 1–4, and anything else, 0 included, selects OBAuc.
        Select Case GetKeyValueSC("DEC_GoupilleEE")
            Case 1
                OBCh.Checked = True
            Case 2
                OBBl.Checked = True
            Case 3
                OBDbBl.Checked = True
            Case 4
                OBVEF.Checked = True
            Case Else
                OBAuc.Checked = True
        End Select
        Me.Icon = New System.Drawing.Icon(CStr(GetKeyValueSC("Path") & "Ico\S'C.ico"))
        Exit Sub
    End Sub

    Private Sub fermer_boite()
        If OPNoInv.Checked Then
            lancer_command("(ssdel-ent-Freezeandinvisible-in-lst-sel)")
        End If
        If OPNoVerr.Checked Then
            lancer_command("(ssdel-ent-Lock-in-lst-sel)")
        End If
        ' Change_disabled is raised only while CBselec is reset, then lowered.
        Change_disabled = True
        CBselec.Checked = False
        CBselec.Enabled = False
        Change_disabled = False
        Exit Sub
    End Sub

End Class
