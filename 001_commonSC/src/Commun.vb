Imports System.Net.NetworkInformation

Public Class Commun
    ''' <summary>
    ''' Appended after "_maj_" to name the update folder on both the share and the web server (e.g.
    ''' "_maj_SC16"). MAJ also takes its last two characters for the Start menu folder and shortcut
    ''' name.
    ''' </summary>
    Public Shared ReadOnly MyVersion As String = "SC16"
    Public Shared ReadOnly MyKey As String = "Software\Scaff'CAD\SC10"
    Public Shared ReadOnly NomProcessACAD As String = "acad"
    Public Shared ReadOnly NomProcessParam As String = "Param ScaffCAD"
    Public Shared ReadOnly NomACADVLX As String = "acad"
    Public Shared ReadOnly NomGabarit As String = "Gabarit 3D SCAFF'CAD.dwt"
    Public Shared ReadOnly Dir_Bureau As String = "C:\Documents and Settings\All Users\Bureau\"

    Public Shared ReadOnly Chemin_scaff As String = "\\fileserver.example\DFSDomaine\Utilisateurs\SCAFFCAD\"
    ''' <summary>
    ''' Read from the application configuration key Chemin_http. If() falls back to the built-in
    ''' address only when the key is absent (Nothing), so an empty setting value is kept as it is.
    ''' </summary>
    Public Shared ReadOnly Chemin_http As String = If(System.Configuration.ConfigurationManager.AppSettings("Chemin_http"), "http://noemi.vendor.example/ScaffCAD/")
    Public Shared ReadOnly Chemin_http_noemi As String = "http://www.partner-two.example/download/noemi.zip"
    Public Shared ReadOnly Chemin_http_noemiEE As String = "http://noemi.vendor-net.example/noemi/install/NOEMI%20ENT%20INSTALL.zip"

    Public Shared ReadOnly NomFichierVersion As String = "version.txt"
    Public Shared ReadOnly CheminMAJ As String = "UpdateSC\"
    Public Shared ReadOnly NomFichierMAJ As String = "majSC.exe"
    Public Shared ReadOnly NomFichierMAJZIP As String = "majSC.zip"
    Public Shared ReadOnly ManifestFile As String = "majSC.xml"

    ''' <summary>
    ''' Network folder where ecrire_rapport_erreur appends one error file per Windows user name.
    ''' </summary>
    Public Shared ReadOnly Dir_Suivi As String = "\\suivi.example\Biblio3D\Suivi MAJ\"
    Public Shared ReadOnly FichSuiviServeur As String = "sc_temp.txt"
    Public Shared ReadOnly FichAtt = "noemi_temp.csv"

    Public Shared ReadOnly CheminFichierMnr As String = "Barre d'outils\Menu10.mnr"

    ''' <summary>
    ''' Marked as flags so values combine bitwise: LAN together with PROXY gives 6. Bit 8 has no
    ''' named member.
    ''' </summary>
    <Flags()> _
    Public Enum InternetConnectionState As Integer

        ''' <summary>
        ''' Local system uses a modem to connect to the Internet.
        ''' </summary>
        INTERNET_CONNECTION_MODEM = 1

        ''' <summary>
        ''' Local system uses a LAN to connect to the Internet.
        ''' </summary>
        INTERNET_CONNECTION_LAN = 2

        ''' <summary>
        ''' Local system uses a proxy server to connect to the Internet.
        ''' </summary>
        INTERNET_CONNECTION_PROXY = 4

        ''' <summary>
        ''' Local system has RAS installed.
        ''' </summary>
        INTERNET_RAS_INSTALLED = 16

        ''' <summary>
        ''' Local system is in offline mode.
        ''' </summary>
        INTERNET_CONNECTION_OFFLINE = 32

        ''' <summary>
        ''' Local system has a valid connection to the Internet, but it might or might not be currently connected.
        ''' </summary>
        INTERNET_CONNECTION_CONFIGURED = 64
    End Enum

    Public Shared Function isConnected() As Boolean

        Dim chemin_site_MAJ As String
        Dim result As Boolean = False


        If My.Computer.Network.IsAvailable = True Then
            ' Si connection au réseau disponible ...
            If Microsoft.VisualBasic.Left(System.Security.Principal.WindowsIdentity.GetCurrent.Name, 5) = "SCAFF" Then
                ' On lit sur Scaff'CAD seulement si identifié dans le domaine SCAFF
                chemin_site_MAJ = Chemin_scaff & "_maj_" & MyVersion & "\" ' ... on défini le chemin du serveur Scaff'Cad
            Else
                ' Si non, on vérifie simplement l'accés au site web.
                chemin_site_MAJ = Chemin_http & "_maj_" & MyVersion & "/" ' ... on défini le chemin du serveur Noemi
            End If
        End If

        ' Test du fichier contenant le numero de version :
        Try
            Dim version_site As String = Nothing

            Dim right As New Net.WebClient
            ' WebClient is given either the share path or the http address. Only whether the
            ' content is non-empty is tested, not the version it holds.
            version_site = right.DownloadString(chemin_site_MAJ & NomFichierVersion)
            result = Not String.IsNullOrEmpty(version_site)
        Catch
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Appends an error report to the user's file in Dir_Suivi, but only where test_SCAFF succeeds;
    ''' elsewhere the call does nothing. Because test_SCAFF downloads the version file, each report
    ''' costs one network round trip. Write failures are swallowed, so logging an error never raises
    ''' to the caller.
    ''' </summary>
    Public Shared Sub ecrire_rapport_erreur(ByVal iMsg1 As String, ByVal iMsg2 As String)

        If test_SCAFF() Then

            Dim swr As System.IO.StreamWriter = Nothing
            Try      'on enregistre le rapport d'erreur dans le répertoire suivi de l'atelier des scaffs

                Dim fichier As String = Dir_Suivi & System.Environment.UserName & " - Erreur.txt"

                'si le fichier de rapport n'existe pas encore ... 
                If System.IO.File.Exists(fichier) = False _
                Then : swr = New System.IO.StreamWriter(fichier)
                    swr.WriteLine()
                    swr.WriteLine("***  Rapport d'erreur du poste de '" & System.Environment.UserName & "'  ***")
                Else : swr = System.IO.File.AppendText(fichier)
                End If

                swr.WriteLine()
                swr.WriteLine()
                ' DateTime.Today carries only the date, so reports from the same day share the
                ' same heading text.
                ecrire_menu("Message d'erreur du " & DateTime.Today, swr)
                ' Empty messages are skipped, so a report may contain just the heading.
                If iMsg1 <> "" Then : ecrire_ligne_tab("Message : ", iMsg1, swr) : End If
                If iMsg2 <> "" Then : ecrire_ligne_tab("Message : ", iMsg2, swr) : End If

                swr.Close()
                ' Setting the writer to Nothing after closing stops the Finally block from closing
                ' it a second time. If an exception occurs, Finally closes the half-written file
                ' instead.
                swr = Nothing

            Catch

            Finally
                If swr IsNot Nothing Then swr.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Frames a heading between two dashed separator lines padded with blank lines. The caller owns
    ''' the writer and closes it.
    ''' </summary>
    Public Shared Sub ecrire_menu(ByVal iMenu As String, ByVal iSwr As System.IO.StreamWriter)
        iSwr.WriteLine()
        iSwr.WriteLine("-----------------------------------------------------------------------")
        iSwr.WriteLine()
        iSwr.WriteLine(iMenu)
        iSwr.WriteLine()
        iSwr.WriteLine("-----------------------------------------------------------------------")
        iSwr.WriteLine()
    End Sub

    ''' <summary>
    ''' Writes a label and a value on one line, separated by a tab.
    ''' </summary>
    Public Shared Sub ecrire_ligne_tab(ByVal iTexte1 As String, ByVal iTexte2 As String, ByVal ISwr As System.IO.StreamWriter)
        ISwr.WriteLine(iTexte1 & vbTab & iTexte2)
    End Sub

    ''' <summary>
    ''' True only when all three hold: the network is available, isConnected succeeds, and the
    ''' account name starts with SCAFF. The same account test inside isConnected has already chosen
    ''' the share for such accounts.
    ''' </summary>
    Public Shared Function test_SCAFF() As Boolean
        Dim result As Boolean = False

        If My.Computer.Network.IsAvailable = True Then
            If isConnected() = True Then
                If Microsoft.VisualBasic.Left(System.Security.Principal.WindowsIdentity.GetCurrent.Name, 5) = "SCAFF" Then result = True
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Works depth first: each subdirectory is emptied by the recursive call before
    ''' Directory.Delete, which needs an empty folder. The folder passed in is kept; only its
    ''' content goes. An exception ends the current level and is shown in a message box, then the
    ''' calling level carries on with its next step.
    ''' </summary>
    Public Shared Sub supprimer_fichier(ByVal iRepertoire As String)

        'fonction récursive de suppression des fichiers.

        Try
            Dim Dir_Liste As Collections.ObjectModel.ReadOnlyCollection(Of String)
            Dim Fich_Liste As Collections.ObjectModel.ReadOnlyCollection(Of String)

            Dir_Liste = My.Computer.FileSystem.GetDirectories(iRepertoire)
            If Dir_Liste.Count > 0 Then
                For i As Int16 = 0 To Dir_Liste.Count - 1
                    supprimer_fichier(Dir_Liste(i))
                    System.IO.Directory.Delete(Dir_Liste(i))
                Next i
            End If

            Fich_Liste = My.Computer.FileSystem.GetFiles(iRepertoire)
            For j As Int16 = 0 To Fich_Liste.Count - 1
                System.IO.File.Delete(Fich_Liste(j))
            Next

        Catch exp As Exception
            MsgBox("ERREUR : " & exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Shows a critical message box that joins the context text iTxt, the support contact lines and
    ''' the technical message msg.
    ''' </summary>
    Public Shared Sub Erreur(ByVal iTxt As String, ByVal msg As String)
        MsgBox(iTxt & vbLf & "Veuillez contacter notre support technique : " & vbNewLine & "Tél: 01 23 45 67 89" & vbNewLine & _
                    "Mail: scaffcad@vendor.example" & vbNewLine & vbNewLine & _
                    "ERREUR: " & msg, MsgBoxStyle.Critical, "ERREUR")
    End Sub

End Class

''' <summary>
''' Wraps a web service proxy to read and edit one NOEMI_ADMIN table. OpenConnexion sets the table,
''' a Get call loads rows into data_set and nb_ligne, NewRow and SetLastRow edit the loaded table
''' locally, and Update sends the dataset back. A new successful query replaces data_set, dropping
''' rows not yet saved.
''' </summary>
Public Class Connection_base_donnee
    Private c As commonSC.MyWebServiceSC.ConnexionSC


    Private data_set As New System.Data.DataSet
    Private nb_ligne As Integer
    Private data_set_id_free As New System.Data.DataSet
    ''' <summary>
    ''' Cached next identifier; 0 means it has not yet been read from the database.
    ''' </summary>
    Private id_free As Integer
    Private table As String
    ''' <summary>
    ''' Last query text. Update sends it along with the dataset, so it has to describe the rows
    ''' being saved.
    ''' </summary>
    Private requete As String
    Public Nom_Table As String
    ''' <summary>
    ''' Becomes True when NewRow adds a row; Update then sets it from the service result.
    ''' </summary>
    Public Not_Saved As Boolean = False

#Region " méthode de connection "
    ''' <summary>
    ''' Table names get the T_ prefix. The service proxy is created once and reused by later calls,
    ''' even for another table.
    ''' </summary>
    Public Sub OpenConnexion(ByVal iNomTable As String)
        Try
            Nom_Table = iNomTable
            table = "T_" & iNomTable
            If c Is Nothing Then
                c = New commonSC.MyWebServiceSC.ConnexionSC
            End If
        Catch ex As Exception
            Commun.Erreur("Une erreur s'est produite lors de l'ouverture de la connexion.", ex.Message)
        End Try

    End Sub

    Public Function GetDGLike(ByVal iChamp As String, ByVal iValeur As String, Optional ByVal nom_base As String = "temp") As System.Data.DataTable
        ' Only single quotes in the value are doubled, so the value stays inside the SQL literal:
        ' l'axe becomes LIKE '%l''axe%'. iChamp and the table name are concatenated as written.
        Dim tmp As System.Data.DataSet = GetRequete("SELECT * FROM NOEMI_ADMIN." & table & " WHERE " & iChamp & " LIKE '%" & Replace(iValeur, "'", "''") & "%'", nom_base)
        ' On a failed query the previous data_set is kept but the row count drops to 0, so Connect
        ' reports no result.
        If tmp Is Nothing Then
            nb_ligne = 0
            Return Nothing
        End If
        data_set = tmp
        ' Rows are looked up by nom_base, the table name passed to the service.
        nb_ligne = data_set.Tables(nom_base).Rows.Count
        Return data_set.Tables(nom_base)
    End Function

    Public Function GetDGEqual(ByVal iChamp As String, ByVal iValeur As String, Optional ByVal nom_base As String = "temp") As System.Data.DataTable
        data_set = GetRequete("SELECT * FROM NOEMI_ADMIN." & table & " WHERE " & iChamp & " = '" & Replace(iValeur, "'", "''") & "'", nom_base)
        nb_ligne = data_set.Tables(nom_base).Rows.Count
        Return data_set.Tables(nom_base)
    End Function

    Public Function GetRequete(ByVal iRequete As String, Optional ByVal nom_base As String = "temp") As System.Data.DataSet
        Try
            requete = iRequete
            ' Service errors are shown to the user and turn into Nothing, which callers receive as
            ' the result.
            Dim tmp As System.Data.DataSet = c.GetDataSet(requete, nom_base)

            Return tmp
        Catch exp As Exception
            Commun.Erreur("Une erreur s'est produite lors de la connexion.", exp.Message)
            Return Nothing
        End Try

    End Function

    Public Function GetQuery(ByVal nom As String, Optional ByVal nom_base As String = "temp", Optional ByVal i As Integer = 0) As String
        ' Reads one column of row i from the last loaded table as text; a database null gives an
        ' empty string.
        Return data_set.Tables(nom_base).Rows(i).Item(nom).ToString
    End Function

    Public Function GetNbRows() As Integer
        Return nb_ligne
    End Function

    ''' <summary>
    ''' Returns MAX(iChamp)+1 from the table, or 1 when the table is empty and MAX is null. The
    ''' value is cached: with MAX = 41 the first call returns 42 and NewRow raises the cache to 43.
    ''' Consecutive new rows therefore get 42, 43 and so on without another query, until Clear
    ''' resets the cache to 0.
    ''' </summary>
    Public Function GetFree_ID(ByVal iChamp As String, Optional ByVal nom_base As String = "temp")
        If id_free = 0 Then
            data_set_id_free = GetRequete("SELECT MAX(" & iChamp & ")AS Expr1 FROM NOEMI_ADMIN." & table, nom_base)
            If data_set_id_free.Tables(nom_base).Rows(0).Item("Expr1").ToString = "" Then
                id_free = 1
            Else
                id_free = data_set_id_free.Tables(nom_base).Rows(0).Item("Expr1") + 1
            End If

        End If
        Return id_free
    End Function

    ''' <summary>
    ''' Adds a row to the loaded table holding only a fresh identifier in iChamp; the database is
    ''' not touched until Update. nb_ligne grows so that SetLastRow targets this row.
    ''' </summary>
    Public Sub NewRow(ByVal iChamp As String, Optional ByVal nom_base As String = "temp")
        Dim dr As System.Data.DataRow
        dr = data_set.Tables(nom_base).NewRow
        dr.Item(iChamp) = GetFree_ID(iChamp)
        data_set.Tables(nom_base).Rows.Add(dr)
        Not_Saved = True
        id_free += 1
        nb_ligne += 1
    End Sub

    Public Sub SetLastRow(ByVal iChamp As String, ByVal iValeur As String, Optional ByVal nom_base As String = "temp")
        ' Uses nb_ligne - 1 as the index of the last row, which holds only while nb_ligne matches
        ' the table's row count. The query text is then rebuilt to select on the field just set,
        ' and Update sends it to the service.
        data_set.Tables(nom_base).Rows(nb_ligne - 1).Item(iChamp) = iValeur
        requete = "SELECT * FROM NOEMI_ADMIN." & table & " WHERE " & iChamp & " = '" & Replace(iValeur, "'", "''") & "'"
    End Sub

    Public Sub Update(Optional ByVal nom_base As String = "temp")
        'valide les changements

        Try
            ' A True result from UpdateSQL is treated as failure: Not_Saved stays set and a
            ' message box is shown. An exception shows two message boxes.
            Not_Saved = c.UpdateSQL(requete, data_set, nom_base)

            If Not_Saved Then
                MsgBox("ERREUR lors de l'enregistrement.", MsgBoxStyle.Critical, Nom_Table)
            End If

        Catch exp As Exception
            MsgBox("ERREUR : " & exp.Message, MsgBoxStyle.Critical, Nom_Table)
            Commun.Erreur("Une erreur s'est produite lors de la mise à jour des données.", exp.Message)
        End Try



    End Sub

    Public Sub Clear()
        'initialise l'objet 
        data_set.Clear()
        ' Resetting the cache forces the next GetFree_ID to query MAX again.
        id_free = 0
        nb_ligne = 0
    End Sub

    Public Function Connect() As Boolean
        'retourne VRAI si un résultat a été trouvé pendant la requette
        Dim result As Boolean = True
        ' Only nb_ligne is checked, so the result reflects the latest Get, NewRow or Clear rather
        ' than the service link.
        If nb_ligne = 0 Then
            result = False
        End If

        Return result

    End Function

#End Region

End Class
