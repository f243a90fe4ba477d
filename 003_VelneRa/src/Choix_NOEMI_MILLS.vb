' A dialog whose checkbox and option-button choices are written to the registry whenever the form
' is deactivated and read back on load, so they persist between sessions. The NOEMI and Excel
' buttons first call fermer_boite, which sends a command for each checked option and then unchecks
' and disables CBselec. The selec button re-enables CBselec before sending its own command.
Imports commonSC
Public Class Choix_NOEMI_MILLS

    Private Sub CB_noemi3D_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CB_noemi3D.Click
        fermer_boite()
        lancer_NOEMI("MILLS", "3D", CHStockage.Checked)
    End Sub

    Private Sub CBExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CBExcel.Click
        Me.Hide()
        fermer_boite()
        lancer_Excel("MILLS", CHStockage.Checked)
    End Sub


    Private Sub OPNoInv_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        CBselec.Checked = False
    End Sub

    Private Sub selec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles selec.Click
        OPNoInv.Checked = False

        ' The flag is passed with its quotes: "O" by default, "N" when OPNoVerr is checked, giving
        ' (Selec-bloc-dec"N").
        Dim strOPNOverr As String = """O"""
        If (OPNoVerr.Checked = True) Then strOPNOverr = """N"""
        CBselec.Checked = True
        CBselec.Enabled = True

        Me.Hide()
        lancer_command("(Selec-bloc-dec" & strOPNOverr & ")")

    End Sub

    Private Sub Choix_NOEMI_MILLS_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Deactivate
        'Enregistre les réglages.
        Registre.SetKeyValueSC("DEC_Stockage", CStr(CHStockage.Checked), Microsoft.Win32.RegistryValueKind.String)
        Registre.SetKeyValueSC("DEC_Clou", CStr(CBClous.Checked), Microsoft.Win32.RegistryValueKind.String)
        ' The three option buttons are stored as one code: 1 for OBCh, 2 for OBBl, 3 for OBVEF, 0
        ' for none. Load decodes the same mapping.
        Dim VARCheville As Integer
        If OBCh.Checked = True Then
            VARCheville = 1
        ElseIf OBBl.Checked = True Then
            VARCheville = 2
        ElseIf OBVEF.Checked = True Then
            VARCheville = 3
        Else
            VARCheville = 0
        End If
        Registre.SetKeyValueSC("DEC_ChevilleMI", CStr(VARCheville), Microsoft.Win32.RegistryValueKind.String)
    End Sub


    Private Sub Choix_NOEMI_MILLS_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CHStockage.Checked = CBool(Registre.GetKeyValueSC("DEC_Stockage"))
        CBClous.Checked = CBool(Registre.GetKeyValueSC("DEC_Clou"))
        Dim VARCheville As Object = Registre.GetKeyValueSC("DEC_ChevilleMI")
        ' Any stored value other than 1, 2 or 3 selects OBAuc.
        If VARCheville = 1 Then
            OBCh.Checked = True
        ElseIf VARCheville = 2 Then
            OBBl.Checked = True
        ElseIf VARCheville = 3 Then
            OBVEF.Checked = True
        Else
            OBAuc.Checked = True
        End If
        Me.Icon = New System.Drawing.Icon(CStr(Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))
    End Sub

    Private Sub fermer_boite()
        ' The two checks are independent, so both commands can be sent, the invisible one first.
        If OPNoInv.Checked = True Then
            lancer_command("(ssdel-ent-Freezeandinvisible-in-lst-sel)")
        End If
        If OPNoVerr.Checked = True Then
            lancer_command("(ssdel-ent-Lock-in-lst-sel)")
        End If
        ' Change_disabled is raised only while CBselec is reset, then lowered again.
        Change_disabled = True
        CBselec.Checked = False
        CBselec.Enabled = False
        Change_disabled = False
    End Sub

End Class
