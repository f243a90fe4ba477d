' Collects title-block data for drawings in a form, stores it, and hands work to commands run in
' the active AutoCAD document. On load, RW_Attribut("R") fills the text boxes, radio buttons and
' check boxes from stored keys whose names are the control names with their prefix replaced by
' "CSC". Defaults follow, and when commonSC.Commun.test_SCAFF returns true an Active Directory
' lookup fills an empty address, phone or author field. Both action buttons call RW_Attribut("W")
' first, so the stored keys match the form, and then hide the form and send a command string. The
' client and checker combo boxes are bound to collections in My.Settings, which are changed in
' place and saved at once.
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Windows
Imports System.DirectoryServices

Public Class BD_Cartouche

    ''' <summary>
    ''' The form is hidden before the command is queued. SendStringToExecute runs the string later
    ''' against the active document, and the trailing Chr(13) acts as Enter to submit it. The
    ''' command is not echoed.
    ''' </summary>
    Private Sub lancer_command(ByVal iligne_command As String)
        Me.Hide()
        ' Lancer la commande
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(iligne_command & Chr(13), False, False, False)
    End Sub
    ''' <summary>
    ''' Builds iTextBegin, then each element wrapped in double quotes with a leading space, then
    ''' iTextEnd. For example, ("(f", {"a","b"}, ")") gives (f "a" "b"). The return type is
    ''' undeclared, so the result comes back as Object.
    ''' </summary>
    Private Function concatene_cmd(ByVal iTextBegin As String, ByVal iVal As Array, ByVal iTextEnd As String)
        Dim mystring As Object = iTextBegin
        For Each item As String In iVal
            mystring = mystring & " " & Chr(34) & item & Chr(34)
        Next
        concatene_cmd = mystring & iTextEnd
    End Function
    Private Sub MAJ_Attribut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAJ_Attribut.Click
        ' Saving comes first so the "(maj_CSC)" command works on the values now shown in the form.
        RW_Attribut("W")
        lancer_command("(maj_CSC)")
    End Sub

    ''' <summary>
    ''' "R" loads controls from stored keys and "W" writes them back. Any other value skips most
    ''' blocks, but the plan-type block treats every value other than "R" as a write. CSC_Echelle is
    ''' read in both modes.
    ''' </summary>
    Private Sub RW_Attribut(ByVal iReadWrite As String)
        '*** Définition des variables
        Dim myArrayControl As Object() = {TB_Adresse, TB_TelephoneFax, TB_Client, TB_Chantier, TB_Structure, TB_DessinePar, TB_VerifiePar, TB_DateDessin, TB_DateVerif, TB_NumPlan, TB_IndPlan, TB_Ech_Autre}
        ' Pairs with myArrayRBTest by index, for example RB_LogoDefaut with RB_AutreLogo and
        ' RB_Port with RB_Pays. Only the button in this array is stored.
        Dim myArrayRB As RadioButton() = {RB_LogoDefaut, RB_Deta, RB_Port, RB_Vert, RB_HautBas}
        Dim myArrayRBTest As RadioButton() = {RB_AutreLogo, RB_Simp, RB_Pays, RB_Hori, RB_BasHaut}
        ' Only the name of the checked scale button is stored, under CSC_Echelle.
        Dim myArrayEchelle As RadioButton() = {Ech1_100, Ech1_50, Ech1_20, Ech_sans, Ech_Autre}
        ' Check boxes map to keys the same way, with "CB" replaced by "CSC".
        Dim myArrayCB As CheckBox() = {CB_CadreFeuille, CB_MajNumPage, CB_InsChargeExp, CB_MAJBlocImb}
        Try

            '*** Lire les clés de Registre
            If iReadWrite = "R" Then
                ' The combo boxes are bound before the text loop, so their lists are filled when
                ' the stored text is assigned.
                TB_Client.DataSource = My.Settings.myClientCollection
                TB_VerifiePar.DataSource = My.Settings.myVerifieParCollection
            End If
            For Each myControl As Object In myArrayControl
                If iReadWrite = "R" Then
                    ' myControl is declared as Object, so Text and Name are resolved late. This
                    ' lets TextBox and ComboBox controls share the loop.
                    myControl.Text = commonSC.Registre.GetKeyValueSC(Replace(myControl.Name, "TB", "CSC"))

                ElseIf iReadWrite = "W" Then
                    commonSC.Registre.SetKeyValueSC(Replace(myControl.Name, "TB", "CSC"), myControl.Text, Microsoft.Win32.RegistryValueKind.String)
                End If
            Next

            With My.Settings
                If iReadWrite = "W" Then
                    ' Adds the current combo text to its saved list when it is new.
                    SaveSortBinding(My.Settings.myClientCollection, TB_Client)
                    SaveSortBinding(My.Settings.myVerifieParCollection, TB_VerifiePar)
                End If
            End With

            For index = 0 To UBound(myArrayRB)
                If iReadWrite = "R" Then
                    ' Only a stored value equal to "FALSE" (in any case) checks the partner
                    ' button. An empty or missing value checks the first button, so the first
                    ' button is the default.
                    If UCase(commonSC.Registre.GetKeyValueSC(Replace(myArrayRB(index).Name, "RB", "CSC"))) = "FALSE" Then
                        myArrayRBTest(index).Checked = True
                    Else
                        myArrayRB(index).Checked = True
                    End If
                ElseIf iReadWrite = "W" Then
                    commonSC.Registre.SetKeyValueSC(Replace(myArrayRB(index).Name, "RB", "CSC"), myArrayRB(index).Checked, Microsoft.Win32.RegistryValueKind.Unknown)
                End If
            Next

            ' In read mode a scale button is checked only if its name equals the stored value;
            ' with no match the designer default stays. In write mode the checked button's name is
            ' written; if none is checked, the key is left unchanged.
            Dim mySCAFF_Echelle As String = commonSC.Registre.GetKeyValueSC("CSC_Echelle")
            For Each myEchelle As RadioButton In myArrayEchelle
                If iReadWrite = "R" Then
                    If myEchelle.Name = mySCAFF_Echelle Then
                        myEchelle.Checked = True
                    End If
                ElseIf iReadWrite = "W" Then
                    If myEchelle.Checked = True Then
                        commonSC.Registre.SetKeyValueSC("CSC_Echelle", myEchelle.Name, Microsoft.Win32.RegistryValueKind.String)
                    End If
                End If
            Next

            If iReadWrite = "R" Then
                ' Exact string match: only "PLAN D'EXECUTION" selects execution. Anything else,
                ' including empty, selects the pre-project plan.
                If commonSC.Registre.GetKeyValueSC("CSC_TypePlan") = "PLAN D'EXECUTION" Then
                    RB_Execution.Checked = True
                Else
                    RB_AvantProjet.Checked = True
                End If
            Else
                If RB_AvantProjet.Checked = True Then
                    ' The stored text contains "\P", the MText paragraph break, so it prints on
                    ' two lines.
                    commonSC.Registre.SetKeyValueSC("CSC_TypePlan", "PLAN AVANT PROJET\P(Non valable pour exécution)", Microsoft.Win32.RegistryValueKind.String)
                Else
                    commonSC.Registre.SetKeyValueSC("CSC_TypePlan", "PLAN D'EXECUTION", Microsoft.Win32.RegistryValueKind.String)
                End If
                ' The " daN/m²" suffix added here is stripped by the same literal when the form
                ' loads, so both places must keep it identical.
                commonSC.Registre.SetKeyValueSC("CSC_ChargeExp", CB_ChargeExp.Text & " daN/m²", Microsoft.Win32.RegistryValueKind.String)
            End If

            For Each myCB As CheckBox In myArrayCB
                If iReadWrite = "R" Then
                    If UCase(commonSC.Registre.GetKeyValueSC(Replace(myCB.Name, "CB", "CSC"))) = "FALSE" Then
                        myCB.Checked = False
                    Else
                        myCB.Checked = True
                    End If
                ElseIf iReadWrite = "W" Then
                    commonSC.Registre.SetKeyValueSC(Replace(myCB.Name, "CB", "CSC"), myCB.Checked, Microsoft.Win32.RegistryValueKind.Unknown)

                End If
            Next

        Catch ex As System.Exception
            ' A failure partway through leaves the keys already written changed and the later ones
            ' untouched.
            affiche_msg_error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' When the text is not already in the list, it is inserted before the first entry that
    ''' String.Compare ranks after it; otherwise it is appended. For example, with {"ALPHA","DELTA"}
    ''' and "BRAVO", index 0 compares as greater and index 1 as -1, so "BRAVO" goes to index 1.
    ''' Settings are saved after either insertion.
    ''' </summary>
    Private Sub SaveSortBinding(ByVal iCollection As BindingSource, ByVal iCB As ComboBox)
        If Not iCollection.Contains(iCB.Text) Then
            ' The bound combo's item count is used as the number of entries in the collection.
            For index = 0 To iCB.Items.Count - 1
                If (String.Compare(iCB.Text, iCollection(index)) = -1) Then
                    iCollection.Insert(index, iCB.Text)
                    My.Settings.Save()
                    Exit Sub
                End If
            Next index
            iCollection.Add((iCB.Text))
            My.Settings.Save()
        End If
    End Sub
    Private Sub BD_Cartouche_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RW_Attribut("R")
        ' Loading may leave CB_MajNumPage in its designer state, in which case CheckedChanged does
        ' not fire. The panel state is set explicitly here for that reason.
        P_SensNumPage.Enabled = CB_MajNumPage.Checked

        '*** Format
        For index = 0 To 4
            ' index 0 to 4 gives 4 - index, so the list reads A4, A3, A2, A1, A0.
            CB_Format.Items.Add("A" & 4 - index)
        Next
        ' A missing stored format leaves an empty text, which is replaced by A4.
        CB_Format.Text = commonSC.Registre.GetKeyValueSC("CSC_FormatPapier")
        If CB_Format.Text = "" Then CB_Format.Text = "A4"

        '*** List Déroulante Charge d'exploitation
        Dim myArrayChargeExp As Integer() = {200, 300, 450, 600}
        For Each Value As Integer In myArrayChargeExp
            CB_ChargeExp.Items.Add(Value)
        Next
        '*** Charge d'exploitation
        CB_ChargeExp.Text = Replace(commonSC.Registre.GetKeyValueSC("CSC_ChargeExp"), " daN/m²", "")
        If CB_ChargeExp.Text = "" Then CB_ChargeExp.Text = 200
        '*** Dessiné Aujourd'hui
        If TB_DateDessin.Text = "" Then TB_DateDessin.Text = Today()
        '*** Charge d'exploitation activé
        P_ChargeExp.Enabled = (CB_InsChargeExp.Checked)
        '*** Affiche Logo
        affiche_logo()
        ' The lookup runs only when the check returns true and at least one of address, phone or
        ' author is empty. Any exception is swallowed so the form still opens without a directory.
        If commonSC.Commun.test_SCAFF() Then
            Try
                If TB_Adresse.Text = "" Or TB_TelephoneFax.Text = "" Or TB_DessinePar.Text = "" Then
                    '*** Reconnaissance ActiveDirectory
                    Using domainEntry As New DirectorySearcher("")
                    Dim myAdresse As String = ""
                    Dim myCodePostal As String = ""
                    Dim myVille As String = ""
                    Dim myTel As String = ""
                    Dim myFax As String = ""

                    '*** Recherche de l'adresse
                    domainEntry.Filter = "(&(!(userAccountControl:1.2.840.113556.1.4.803:=2))(objectCategory=user)(cn=" & EchapperFiltreLdap(Environment.UserName) & "))"
                    Using oResults As SearchResultCollection = domainEntry.FindAll
                    For Each oResult As SearchResult In oResults
                        ' Only the first non-null result is used; Exit For stops after it.
                        If Not IsNothing(oResult) Then
                            Dim properties As ResultPropertyCollection = oResult.Properties
                            For Each myKey As String In properties.PropertyNames
                                Select Case myKey
                                    Case "streetaddress"
                                        ' The separators added here make the address read "S - P
                                        ' C" for street S, code P and city C. Missing parts stay
                                        ' empty.
                                        myAdresse = properties(myKey)(0) & " - "
                                    Case "postalcode"
                                        myCodePostal = properties(myKey)(0) & " "
                                    Case "l"
                                        myVille = properties(myKey)(0)
                                    Case "sn"
                                        If TB_DessinePar.Text = "" Then
                                            ' The surname is uppercased and fills the author field
                                            ' only when that field is empty.
                                            TB_DessinePar.Text = UCase(properties(myKey)(0))
                                        End If
                                End Select
                            Next
                            If TB_Adresse.Text = "" Then TB_Adresse.Text = myAdresse & myCodePostal & myVille
                            If TB_TelephoneFax.Text = "" Then
                                ' An unknown postal code leaves both numbers empty, giving "TEL :
                                ' - FAX : ".
                                GetTelephoneFax(myCodePostal, myTel, myFax)
                                TB_TelephoneFax.Text = "TEL : " & myTel & " - FAX : " & myFax
                            End If
                            Exit For
                        End If
                    Next
                    End Using
                    End Using
                End If
            Catch ex As System.Exception
            End Try
        End If
    End Sub
    Private Function EchapperFiltreLdap(ByVal iValeur As String) As String
        ' The backslash is replaced first; otherwise the backslashes added by the later
        ' replacements would be escaped again. For example, "a*b" becomes "a\2ab".
        Return iValeur.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(Chr(0), "\00")
    End Function
    ''' <summary>
    ''' Returns through the ByRef arguments. Spaces are removed so the "P " built during the lookup
    ''' matches a case. Unlisted codes clear both outputs, and two of the codes share the same pair.
    ''' </summary>
    Private Sub GetTelephoneFax(ByVal iCP As String, ByRef iTel As String, ByRef iFax As String)
        iCP = Replace(iCP, " ", "")
        Select Case iCP
            Case "93602"
                iTel = "01.99.00.01.10"
                iFax = "01.99.00.01.20"
            Case "06270"
                iTel = "01.99.00.02.10"
                iFax = "01.99.00.02.20"
            Case "13775"
                iTel = "01.99.00.03.10"
                iFax = "01.99.00.03.20"
            Case "57070"
                iTel = "01.99.00.04.10"
                iFax = "01.99.00.04.20"
            Case "63800"
                iTel = "01.99.00.05.10"
                iFax = "01.99.00.05.20"
            Case "19800"
                iTel = "01.99.00.06.10"
                iFax = "01.99.00.06.20"
            Case "59635"
                iTel = "01.99.00.07.10"
                iFax = "01.99.00.07.20"
            Case "59640"
                iTel = "01.99.00.08.10"
                iFax = "01.99.00.08.20"
            Case "44819"
                iTel = "01.99.00.09.10"
                iFax = "01.99.00.09.20"
            Case "29140"
                iTel = "01.99.00.10.10"
                iFax = "01.99.00.10.20"
            Case "86320"
                iTel = "01.99.00.11.10"
                iFax = "01.99.00.11.20"
            Case "69684"
                iTel = "01.99.00.12.10"
                iFax = "01.99.00.12.20"
            Case "33560"
                iTel = "01.99.00.13.10"
                iFax = "01.99.00.13.20"
            Case "31142"
                iTel = "01.99.00.14.10"
                iFax = "01.99.00.14.20"
            Case "76350"
                iTel = "01.99.00.15.10"
                iFax = "01.99.00.15.20"
            Case "50441"
                iTel = "01.99.00.16.10"
                iFax = "01.99.00.16.20"
            Case "94290"
                iTel = "01.99.00.17.10"
                iFax = "01.99.00.17.20"
            Case "92707"
                iTel = "01.99.00.18.10"
                iFax = "01.99.00.18.20"
            Case "89190"
                iTel = "01.99.00.19.10"
                iFax = "01.99.00.19.20"
            Case "93351"
                iTel = "01.99.00.20.10"
                iFax = "01.99.00.20.20"
            Case "33127"
                iTel = "01.99.00.21.10"
                iFax = "01.99.00.21.20"
            Case "59430"
                iTel = "01.99.00.22.10"
                iFax = "01.99.00.22.20"
            Case "76170"
                iTel = "01.99.00.23.10"
                iFax = "01.99.00.23.20"
            Case "69120"
                iTel = "01.99.00.24.10"
                iFax = "01.99.00.24.20"
            Case "13127"
                iTel = "01.99.00.25.10"
                iFax = "01.99.00.25.20"
            Case "44260"
                iTel = "01.99.00.26.10"
                iFax = "01.99.00.26.20"
            Case "67600"
                iTel = "01.99.00.27.10"
                iFax = "01.99.00.27.20"
            Case "31140"
                iTel = "01.99.00.14.10"
                iFax = "01.99.00.14.20"
            Case Else
                iTel = ""
                iFax = ""
        End Select
    End Sub

    Private Sub Insert_Cartouche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Insert_Cartouche.Click
        RW_Attribut("W")
        ' The paper format is stored only on insertion, not by the update button.
        commonSC.Registre.SetKeyValueSC("CSC_FormatPapier", CB_Format.Text, Microsoft.Win32.RegistryValueKind.String)
        lancer_command("(insert_cartouche)")
    End Sub
    Private Sub TB_Ech_Autre_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_Ech_Autre.TextChanged
        ' Typing a custom scale selects the "other" scale button so the text is used.
        Ech_Autre.Checked = True
    End Sub
    Private Sub CB_CadreFeuille_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_CadreFeuille.CheckedChanged
        ' Without a sheet frame, orientation has no effect, so its panel and preview images are
        ' switched off.
        P_OrienPapier.Enabled = (CB_CadreFeuille.Checked)
        config_imageHV()
    End Sub
    Private Sub CB_MajNumPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_MajNumPage.CheckedChanged
        P_SensNumPage.Enabled = (CB_MajNumPage.Checked)
    End Sub
    Private Sub B_ParcourirLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_ParcourirLogo.Click
        OFDLogo.ShowDialog()
    End Sub
    Private Sub OFDLogo_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OFDLogo.FileOk
        ' The key comes from the button name with "B" replaced: B_ParcourirLogo becomes
        ' CSC_ParcourirLogo. This handler runs only when the user confirms a file.
        commonSC.Registre.SetKeyValueSC(Replace(B_ParcourirLogo.Name, "B", "CSC"), OFDLogo.FileName, Microsoft.Win32.RegistryValueKind.String)
    End Sub
    Private Sub RB_LogoDefaut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_LogoDefaut.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, so choosing RB_AutreLogo also runs this.
        affiche_logo()
    End Sub
    ''' <summary>
    ''' For the default logo, the label is built from the ID-Entreprise key with its prefix removed;
    ''' any value but one accepted name falls back to the other fixed name. The browse button is
    ''' enabled only while RB_AutreLogo is checked, and errors are ignored.
    ''' </summary>
    Private Sub affiche_logo()
        Dim SCAFF_File As String
        Try
            '*** Modification du libellé du logo par défaut
            If RB_LogoDefaut.Checked = True Then
                SCAFF_File = Replace(commonSC.Registre.GetKeyValueSC("ID-Entreprise"), "SCAFF-", "")
                If Not SCAFF_File = "STRUCTIVA" Then SCAFF_File = "ECHAFCO"
                RB_LogoDefaut.Text = "Logo " & SCAFF_File
            Else
                '*** Indication de l'emplacement du nouveau logo
                SCAFF_File = commonSC.Registre.GetKeyValueSC(Replace(B_ParcourirLogo.Name, "B", "CSC"))
            End If

            '*** Activation du bouton "Parcourir"
            B_ParcourirLogo.Enabled = RB_AutreLogo.Checked
        Catch ex As System.Exception
        End Try
    End Sub
    Private Sub B_AideLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_AideLogo.Click
        ' The form is hidden while the modal help dialog is open and shown again after it closes.
        Me.Hide()
        Dim myBD_InfoLogo As New BD_InfoLogo
        myBD_InfoLogo.ShowDialog()
        Me.Show()
    End Sub
    Private Sub CB_InsChargeExp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_InsChargeExp.CheckedChanged
        P_ChargeExp.Enabled = (CB_InsChargeExp.Checked)
    End Sub
    Private Sub RB_Port_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Port.CheckedChanged
        ' Only RB_Port is handled. Because it fires on both check and uncheck, switching to
        ' RB_Pays also refreshes the previews.
        config_imageHV()
    End Sub
    ''' <summary>
    ''' Preview images show only while a sheet frame is on. The V images always follow the H ones.
    ''' </summary>
    Private Sub config_imageHV()
        If CB_CadreFeuille.Checked Then
            PB_PortH.Visible = (RB_Port.Checked)
            PB_PaysH.Visible = (RB_Pays.Checked)
        Else
            PB_PortH.Visible = False
            PB_PaysH.Visible = False
        End If
        PB_PortV.Visible = PB_PortH.Visible
        PB_PaysV.Visible = PB_PaysH.Visible
    End Sub
    Private Sub B_DessineAujourdhui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_DessineAujourdhui.Click
        TB_DateDessin.Text = Today()
    End Sub

    Private Sub B_VerifieAujourdhui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_VerifieAujourdhui.Click
        TB_DateVerif.Text = Today()
    End Sub

    Private Sub RB_Simp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Simp.CheckedChanged
        ' The state is read from RB_Deta, so the handler gives the right result whichever button
        ' changed. The simple mode disables the detail groups and forces vertical orientation.
        Dim myBoolean As Boolean = RB_Deta.Checked
        GB_ChargeExp.Enabled = myBoolean
        GB_InfoClient.Enabled = myBoolean
        P_Dessin.Enabled = myBoolean
        P_TypePlan.Enabled = myBoolean
        GB_OrienCartouche.Enabled = myBoolean
        If Not myBoolean Then RB_Vert.Checked = True
    End Sub
    Private Sub B_LigAdresse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_LigAdresse.Click
        insert_retour_ligne(TB_Adresse)
    End Sub
    Private Sub B_LigTelFax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_LigTelFax.Click
        insert_retour_ligne(TB_TelephoneFax)
    End Sub
    Private Sub B_LigClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_LigClient.Click
        ' Uses the caret position recorded on the last key or click in the combo, not the current
        ' SelectionStart.
        TB_Client.SelectionStart = mySelectStartClient
        insert_retour_ligne(TB_Client)
    End Sub
    ''' <summary>
    ''' Caret position in TB_Client, updated by its KeyUp and MouseClick handlers.
    ''' </summary>
    Private mySelectStartClient As Integer
    Private Sub TB_Client_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TB_Client.KeyUp
        mySelectStartClient = TB_Client.SelectionStart
        If TB_Client.DroppedDown Then
            ' Delete while the list is open removes the binding source's current item, saves, and
            ' reopens the list.
            If e.KeyCode = Keys.Delete Then
                My.Settings.myClientCollection.RemoveCurrent()
                My.Settings.Save()
                TB_Client.DroppedDown = True
            End If
        End If
    End Sub
    Private Sub TB_Client_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TB_Client.MouseClick
        mySelectStartClient = TB_Client.SelectionStart
    End Sub
    Private Sub TB_VerifiePar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TB_VerifiePar.KeyUp
        If TB_VerifiePar.DroppedDown Then
            If e.KeyCode = Keys.Delete Then
                My.Settings.myVerifieParCollection.RemoveCurrent()
                My.Settings.Save()
                TB_VerifiePar.DroppedDown = True
            End If
        End If
    End Sub
    Private Sub B_LigChantier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_LigChantier.Click
        insert_retour_ligne(TB_Chantier)
    End Sub

    Private Sub B_LigStructure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_LigStructure.Click
        insert_retour_ligne(TB_Structure)
    End Sub
    ''' <summary>
    ''' Takes Object so both TextBox and ComboBox work through late binding. It inserts "\P" at the
    ''' caret and moves the caret past it: "AB" with the caret at 1 becomes "A\PB" with the caret at
    ''' 3. Errors are ignored.
    ''' </summary>
    Private Sub insert_retour_ligne(ByVal iTB As Object)
        Try
            Dim set_pos As Integer = iTB.SelectionStart
            iTB.SelectionStart = 0
            iTB.SelectionLength = set_pos
            iTB.Text = CStr(iTB.Text).Insert(set_pos, "\P")
            iTB.Focus()
            iTB.SelectionStart = set_pos + 2
            iTB.SelectionLength = 0
        Catch
        End Try
    End Sub
    Private Sub TB_Client_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_Client.TextChanged
        ' The delete context menu is offered only when the text matches a saved entry.
        If TB_Client.Items.Contains(TB_Client.Text) Then
            TB_Client.ContextMenuStrip = CMSClient
        Else
            TB_Client.ContextMenuStrip = Nothing
        End If
    End Sub
    Private Sub TB_VerifiePar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_VerifiePar.TextChanged
        If TB_VerifiePar.Items.Contains(TB_VerifiePar.Text) Then
            TB_VerifiePar.ContextMenuStrip = CMSVerifiePar
        Else
            TB_VerifiePar.ContextMenuStrip = Nothing
        End If
    End Sub
    Private Sub SupprimerClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupprimerClient.Click
        SupItemCB(My.Settings.myClientCollection, TB_Client)
    End Sub
    Private Sub SupprimerVerifiePar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupprimerVerifiePar.Click
        SupItemCB(My.Settings.myVerifieParCollection, TB_VerifiePar)
    End Sub
    ''' <summary>
    ''' Removes the entry equal to the current text, saves, and clears the box. It does nothing when
    ''' the text is not in the list.
    ''' </summary>
    Private Sub SupItemCB(ByVal icollection As BindingSource, ByVal iCB As ComboBox)
        If iCB.Items.Contains(iCB.Text) Then
            icollection.Remove(iCB.Text)
            My.Settings.Save()
            iCB.Text = ""
        End If
    End Sub


End Class
