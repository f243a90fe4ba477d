' Reads, writes and deletes named registry values under a given subkey, replacing any missing or
' empty value with an entry from a built-in defaults table. Plain reads use the current-user hive.
' The machine-level read prefers the local-machine hive and, when that hive lacks the value, takes
' the current-user value and copies it into the local-machine hive. Every method reassigns one
' shared key field before using it. The wrappers at the end run the same operations on the subkey
' Commun.MyKey.
Imports Microsoft.Win32

Public Class Registre

    ''' <summary>
    ''' Holds whichever key the last call opened or created; no method relies on an earlier call's
    ''' value.
    ''' </summary>
    Private Shared key As RegistryKey

#Region "commun"

    ''' <summary>
    ''' Returns an Object. A missing subkey makes OpenSubKey return Nothing, so GetValue throws and
    ''' the catch returns the default; for example, a missing "Insert-X" yields "1".
    ''' </summary>
    Public Shared Function GetKeyValue(ByVal DirName As String, ByVal name As String)
        Try
            key = Registry.CurrentUser.OpenSubKey(DirName) 'ouvre la clé en lecture
            'test si la valeur n'est pas renseignée et lui donne la valeur par défaut
            If CStr(key.GetValue(name)) = "" Then
                GetKeyValue = GetStringDefault(name)
            Else
                GetKeyValue = key.GetValue(name) 'si elle existe on la lit
            End If
        Catch ex As Exception
            GetKeyValue = GetStringDefault(name)
        End Try
    End Function

    ''' <summary>
    ''' Order: local-machine value first, then the current-user value (copied to the machine hive),
    ''' then the default.
    ''' </summary>
    Public Shared Function GetKeyValueLM(ByVal DirName As String, ByVal name As String)

        Try
            key = Registry.LocalMachine.OpenSubKey(DirName) 'ouvre la clé en lecture
            'test si la clé n'existe pas en LocalMachine on prend Utilisateur
            If key Is Nothing Then
                key = Registry.CurrentUser.OpenSubKey(DirName)
            ElseIf CStr(key.GetValue(name)) = "" Then
                key = Registry.CurrentUser.OpenSubKey(DirName)
                ' When both hives are empty, the default is returned and nothing is written.
                If CStr(key.GetValue(name)) = "" Then
                    GetKeyValueLM = GetStringDefault(name)

                    Exit Function

                End If
            Else
                GetKeyValueLM = key.GetValue(name) 'si elle existe on la lit

                Exit Function

            End If
            'on sauvegarde en registre de machine la valeur actuelle du registre utilisateur
            SetKeyValueLM(DirName, name, key.GetValue(name), key.GetValueKind(name))
            GetKeyValueLM = key.GetValue(name)

        Catch ex As Exception
            GetKeyValueLM = GetStringDefault(name)
        End Try
    End Function

    Public Shared Sub SetKeyValue(ByVal DirName As String, ByVal name As String, ByVal value As String, ByVal typ As RegistryValueKind)
        Try
            ' CreateSubKey makes the subkey if absent; any failure leaves the value unwritten
            ' without notice.
            key = Registry.CurrentUser.CreateSubKey(DirName)
            ' Unknown takes the kind from the value, as .NET does (Mono refuses it).
            If typ = RegistryValueKind.Unknown Then key.SetValue(name, value) Else key.SetValue(name, value, typ)
        Catch

        End Try
    End Sub

    Public Shared Sub SetKeyValueLM(ByVal DirName As String, ByVal name As String, ByVal value As String, ByVal typ As RegistryValueKind)
        Try
            ' Without write access to the machine hive this throws, and the value is silently not
            ' stored.
            key = Registry.LocalMachine.CreateSubKey(DirName)
            key.SetValue(name, value, typ)
        Catch

        End Try
    End Sub

    Public Shared Sub DelKey(ByVal DirName As String, ByVal name As String)

        Try
            ' Deleting a value that does not exist throws, and the catch ignores it.
            key = Registry.CurrentUser.CreateSubKey(DirName)
            key.DeleteValue(name)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Unknown names give "". Integer cases are converted to text by the String return type, so 80
    ''' becomes "80".
    ''' </summary>
    Public Shared Function GetStringDefault(ByVal strValueName As String) As String
        Select Case strValueName
            Case "Insert-X", "Insert-Y", "Insert-Z"
                Return "1"
            Case "Txt-Poutre", "Txt-Tube"
                Return "0.15"
            Case "ProfSectionAvant", "ProfSectionArriere"
                Return "0.2"
            Case "Serial"
                Return "0000-000000-0000"
            Case "MAJAuto"
                Return "0"
            Case "Rot"
                Return "FALSE"
            Case "RotAng"
                Return 0
            Case "MirX"
                Return "FALSE"
            Case "MirY"
                Return "FALSE"
            Case "MirZ"
                Return "FALSE"
            Case "InserMult"
                Return "FALSE"
            Case "Apercu"
                Return "TRUE"
            Case "AfficherOption"
                Return "TRUE"
            Case "CSC_MAJBlocImb"
                Return "FALSE"
            Case "DEC_Stockage"
                Return "TRUE"
            Case "DEC_Clou"
                Return "FALSE"
            Case "DEC_GoupilleEE"
                Return 0
            Case "DEC_ChevilleMI"
                Return 0
            Case "BIB_larg_col_Nom"
                Return 80
            Case "BIB_larg_col_Code"
                Return 60
            Case "BIB_larg_col_Designation"
                Return 110
            Case "BIB_larg_col_Poids"
                Return 40
            Case "BIB_larg_col_Type"
                Return 70
            Case "BIB_larg_col_Chemin"
                Return 250
            Case Else
                Return ""
        End Select
    End Function

#End Region

#Region "commun scaffcad"

    ''' <summary>
    ''' Each wrapper forwards to its general method with Commun.MyKey as the subkey, so fallback and
    ''' error behaviour are unchanged.
    ''' </summary>
    Public Shared Function GetKeyValueSC(ByVal name As String)
        Return GetKeyValue(Commun.MyKey, name)
    End Function

    Public Shared Function GetKeyValueLMSC(ByVal name As String)
        Return GetKeyValueLM(Commun.MyKey, name)
    End Function

    Public Shared Sub SetKeyValueSC(ByVal name As String, ByVal value As String, ByVal typ As RegistryValueKind)
        SetKeyValue(Commun.MyKey, name, value, typ)
    End Sub

    Public Shared Sub SetKeyValueLMSC(ByVal name As String, ByVal value As String, ByVal typ As RegistryValueKind)
        SetKeyValueLM(Commun.MyKey, name, value, typ)
    End Sub

    Public Shared Sub DelKeySC(ByVal name As String)

        DelKey(Commun.MyKey, name)
    End Sub

#End Region

End Class
