' Holds the state shared by the NOEMI code: the per-length count arrays, the registry key and the
' current column. Lancer_Structure sets the key from Typ_NOEMI and opens a dialog. Recup_str,
' Recup_val and Recup_bool read value names made of the column prefix plus a key, and fall back to
' per-key defaults. Aff_key writes values back. The test_numeric helpers keep text and combo boxes
' numeric.
Imports System.Math

Imports commonSC.Fonctions
Imports commonSC.Registre
Imports commonSC

Imports Microsoft.Win32
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices

Module Commun
    ''' <summary>
    ''' Every array here is Byte. Calcul_LR indexes them 1 to 6 by length and leaves slot 0 unused,
    ''' so a stored count above 255 overflows on assignment.
    ''' </summary>
    Public M(6), A(6), D(6), FAc(6), FPo(6), FMD(6), FAl(5), FCh(5), Csl(4) As Byte, OrdC(4) As Byte
    Public Csl_Ok(4), OrdFAc(6), OrdFAl(6), OrdFPo(6), OrdFMD(6), OrdFCh(6), Pot_1m, Pot_2m As Byte
    Public Const ep_CP = 0.018, ep_Madrier = 0.07, ep_Camarteau = 0.14, ht_maneton = 0.03
    Public RegkeyNOEMI As String
    Public Typ_NOEMI As String
    Public Data, Champ_Haut As Object
    Public Colonne_NOEMI As Integer
    Public Change_disabled As Boolean

    Public myFormNOEMI_ACR As ACR_Dialog
    Public myFormNOEMI_ENT As ENT_Dialog

    Public Sub Lancer_Structure()

        RegkeyNOEMI = MyKey & "\NOEMI_" & Typ_NOEMI
        ' The _Structures entry is read with an empty column prefix. When it exists, the choice
        ' dialog takes over and Colonne_NOEMI is left as it was.
        If Recup_str("", "_Structures") <> "" Then
            Application.ShowModalDialog(New ACAD_Choix_Struct)
        Else

            Colonne_NOEMI = 1

            Select Case Typ_NOEMI
                Case "ENT"
                    Application.ShowModalDialog(New ENT_Dialog)
                    ' The key is set again after the modal dialog closes, to the same value built
                    ' above.
                    RegkeyNOEMI = MyKey & "\NOEMI_ENT"
                Case "ACR"
                    Application.ShowModalDialog(New ACR_Dialog)
                    RegkeyNOEMI = MyKey & "\NOEMI_ACR"
            End Select

        End If
    End Sub

    Public Function add_Val_acad(iVal_acad As String, iTexte As String, iVal As String)
        ' add_Val_acad("", "H", "10.3") gives " (cons 'H 10.3)", appended to whatever iVal_acad
        ' already holds.
        add_Val_acad = iVal_acad & " (cons '" & iTexte & " " & iVal & ")"
    End Function

    Public Sub test_numeric_TB(ByRef iTB As TextBox, ByRef iSave_text As String)

        ' A comma is accepted as the decimal separator. An empty box is left alone, numeric text
        ' becomes the new saved text, and anything else reverts to the saved text with the caret
        ' stepped back over the rejected character.
        Dim index As Integer : index = iTB.SelectionStart
        Dim new_text As String : new_text = Replace(iTB.Text, ",", ".")

        If iTB.Text = "" Then

        ElseIf IsNumeric(new_text) Then
            iSave_text = new_text
            iTB.Text = new_text
            iTB.SelectionStart = index
        Else
            iTB.Text = iSave_text
            If index > 0 Then iTB.SelectionStart = index - 1
        End If

    End Sub

    ''' <summary>
    ''' This is the ComboBox counterpart of test_numeric_TB, with the same rules.
    ''' </summary>
    Public Sub test_numeric_CB(ByRef iCB As ComboBox, ByRef iSave_text As String)

        Dim index As Integer : index = iCB.SelectionStart
        Dim new_text As String : new_text = Replace(iCB.Text, ",", ".")

        If iCB.Text = "" Then

        ElseIf IsNumeric(new_text) Then
            iSave_text = new_text
            iCB.Text = new_text
            iCB.SelectionStart = index
        Else
            iCB.Text = iSave_text
            If index > 0 Then iCB.SelectionStart = index - 1
        End If

    End Sub

    Public Function Recup_str(iCol As String, iKey As String) As String
        Recup_str = GetKeyValue(RegkeyNOEMI, iCol & iKey)
        ' A stored empty string counts as absent.
        If Recup_str = "" Then Recup_str = Recup_str_defaut(iKey)
    End Function

    Public Function Recup_val(iCol As String, iKey As String) As Integer
        Dim val_s As String
        val_s = Recup_str(iCol, iKey)

        If val_s = "" Then
            ' This is reached only when neither the registry nor Recup_str_defaut has text; for
            ' example, DepExtACR gives 4.
            Recup_val = Recup_val_defaut(iKey)
        Else
            ' The text "nil" counts as 0. CInt rounds 10.3 to 10 and throws on non-numeric text.
            If val_s = "nil" Then val_s = "0"
            Recup_val = CInt(val_s)
        End If
    End Function

    ''' <summary>
    ''' The value stored for bay iMaille by the bay-order editors: its stored beam or crossing code
    ''' (501, 502, 30, 40, 50) while it keeps that length, since those options cannot be changed there;
    ''' else the length index.
    ''' </summary>
    Public Function code_maille(iMaille As String, iMailleN As Integer) As Integer
        Dim Code As Integer = Recup_val(Colonne_NOEMI, "OM" & iMaille)
        Dim LgCode As Integer = Code
        ' Strips code digits: 501 becomes 50.1, is rounded to 50 on assignment, then becomes 5,
        ' while 30 becomes 3. Code 501 with iMailleN 5 returns 501, but with iMailleN 4 it returns
        ' 4.
        If LgCode > 6 Then LgCode = LgCode / 10
        If LgCode > 6 Then LgCode = Int(LgCode / 10)
        If Code > 6 And LgCode = iMailleN Then Return Code
        Return iMailleN
    End Function

    Public Function Recup_bool(iCol As String, iKey As String) As Boolean
        Dim val_s As String
        val_s = Recup_str(iCol, iKey)
        ' French and English words are accepted in any case; anything else gives the key default.
        Select Case UCase(val_s)
            Case "VRAI", "TRUE"
                Recup_bool = True
            Case "FAUX", "FALSE"
                Recup_bool = False
            Case Else
                Recup_bool = Recup_bool_defaut(iKey)
        End Select
    End Function

    Public Sub Aff_key(iCol As String, iKey As String, iVal As String)

        SetKeyValue(RegkeyNOEMI, iCol & iKey, iVal, RegistryValueKind.String)

    End Sub

    Private Function Recup_str_defaut(iKey As String) As String

        Select Case iKey
            ' Counts default to zero, so Calcul_LR creates no bays for lengths never set.
            Case "M1", "M2", "M3", "M4", "M5", "M6"
                Recup_str_defaut = "0"
            Case "A1", "A2", "A3", "A4", "A5", "A6"
                Recup_str_defaut = "0"
            Case "D1", "D2", "D3", "D4", "D5", "D6"
                Recup_str_defaut = "0"
            Case "Hauteur"
                Recup_str_defaut = "10.3"
            Case Else
                Recup_str_defaut = ""
        End Select

    End Function

    Private Function Recup_val_defaut(iKey As String) As Integer

        Select Case iKey
            Case "DepExtACR"
                Recup_val_defaut = 4
            Case "DepIntACR"
                Recup_val_defaut = 3
            Case "DepExtENT"
                Recup_val_defaut = 3
            Case "DepIntENT"
                Recup_val_defaut = 2
            Case "DiagoACR"
                Recup_val_defaut = 2
            Case "Plinthe"
                Recup_val_defaut = 1
            Case Else
                Recup_val_defaut = 0
        End Select

    End Function

    Private Function Recup_bool_defaut(iKey As String) As Boolean

        Select Case iKey
            Case "GC150"
                Recup_bool_defaut = True
            Case "MoiseSol"
                Recup_bool_defaut = True
            Case "Etrier"
                Recup_bool_defaut = True
            Case Else
                Recup_bool_defaut = False
        End Select

    End Function

End Module
