Imports System.IO
Imports System.IO.Compression

Imports ICSharpCode.SharpZipLib.Zip

Imports Microsoft.Win32

Imports commonSC.ShellLink.VB

''' <summary>
''' Compares the first line of a server version file with a local one, unpacks downloaded archives
''' and rebuilds the shortcuts. Server paths depend on Commun.test_SCAFF. A shared failure flag
''' stops further reads after the first error.
''' </summary>
Public Class MAJ
    ''' <summary>
    ''' Once set it stays True for the process, so every later read_version returns an empty string
    ''' and test_version reports no update.
    ''' </summary>
    Private Shared NoConnection As Boolean

#Region "Fonctions liées au Téléchargement / Décompression / Test version"

    Public Shared Function test_version_BIBE() As Boolean
        ' Runs the same check as test_version_BIBM, with a different type name passed to
        ' test_version_BIB.
        Return test_version_BIB("TELTARIX")
    End Function

    Public Shared Function test_version_BIBM() As Boolean
        Return test_version_BIB("MILLS")
    End Function

    Public Shared Function test_version_BIB(ByVal iNomType As String) As Boolean
        '-------------------------------------------------------------------------------
        'Retourne VRAI  : si une nouvelle version de la BIB_SCAFF existe sur le serveur
        '                 indépendament de la source (http ou webdav)
        '-------------------------------------------------------------------------------
        Dim rep_version_serveur As String
        Dim rep_version_local As String

        ' The library version is always read over http, whatever the account. The local copy sits
        ' in a per-type folder under the PathBIB registry value: MILLS gives ...Bibliothèque
        ' BE-MILLS\version.txt.
        rep_version_serveur = GetCheminBIBServeur(iNomType) & Commun.NomFichierVersion
        rep_version_local = Registre.GetKeyValueLMSC("PathBIB") & "Bibliothèque BE-" & iNomType & "\" & Commun.NomFichierVersion
        Return test_version(rep_version_serveur, rep_version_local)
    End Function

    Public Shared Function test_version_Outils() As Boolean
        '-------------------------------------------------------------------------------
        'Retourne VRAI  : si une nouvelle version de ScaffCAD existe sur le serveur
        '                 indépendament de la source (http ou webdav)
        '-------------------------------------------------------------------------------

        Dim rep_version_serveur As String
        Dim rep_version_local As String

        rep_version_serveur = GetCheminOutilsServeur() & Commun.NomFichierVersion
        ' The local version file lies directly in the install folder taken from the Path registry
        ' value. That value needs a trailing separator for this concatenation.
        rep_version_local = Registre.GetKeyValueLMSC("Path") & Commun.NomFichierVersion
        Return test_version(rep_version_serveur, rep_version_local)
    End Function

    Public Shared Function test_version(ByVal iCheminVersionServeur As String, ByVal iCheminVersionLocal As String) As Boolean
        Dim version_serveur As String
        Dim version_local As String

        version_serveur = read_version(iCheminVersionServeur)
        version_local = read_version(iCheminVersionLocal)

        ' Server 2.1 against local 2.0 gives True, and a missing local file (empty string) also
        ' gives True. An empty server reply, including after NoConnection is set, gives False. The
        ' comparison is plain text, so 2.10 against 2.1 counts as different.
        If version_serveur = version_local Or version_serveur = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function read_version(ByVal iChemin As String) As String
        Dim result As String = ""
        Dim sr As StreamReader = Nothing
        Dim wc As System.Net.WebClient = Nothing

        If NoConnection Then 'Après un echec de connection on arrete d'essayer de se connecter
            Return result
        End If

        Try
            ' The first four characters pick the reader. http addresses go through WebClient with
            ' backslashes turned into slashes; anything else, such as the share path, is read as a
            ' file. A path shorter than four characters throws and sets NoConnection.
            If iChemin.Substring(0, 4) = "http" Then
                wc = New System.Net.WebClient
                Dim flux As Stream = wc.OpenRead(iChemin.Replace("\", "/"))
                sr = New StreamReader(flux)
                ' Only the first line counts as the version.
                Dim res As String = sr.ReadLine
                wc.Dispose()
                wc = Nothing
                sr.Close()
                sr = Nothing
                flux.Close()
                flux = Nothing
                result = res

            Else
                ' A missing file gives an empty string without setting NoConnection.
                If System.IO.File.Exists(iChemin) = True Then
                    sr = New StreamReader(iChemin)
                    result = sr.ReadLine
                    sr.Close()
                End If
            End If
        Catch ex As Exception
            ' Any failure, local or remote, blocks every later read in this process.
            NoConnection = True
        Finally
            If sr IsNot Nothing Then sr.Close()
            If wc IsNot Nothing Then wc.Dispose()
        End Try

        Return result
    End Function

    Public Shared Function GetCheminOutilsServeur() As String
        ' Uses the same split as Commun.isConnected. The share path ends with a backslash and is
        ' read as a file; the web path ends with a slash.
        If Commun.test_SCAFF() Then
            Return Commun.Chemin_scaff & "_maj_" & Commun.MyVersion & "\"
        Else
            Return Commun.Chemin_http & "_maj_" & Commun.MyVersion & "/"
        End If
    End Function

    Public Shared Function GetCheminBIBServeur(ByVal iNomType As String) As String
        Return Commun.Chemin_http & "_maj_" & "BIB-" & iNomType & "/"
    End Function
#End Region

#Region "Fonctions de décompression"

    ''' <summary>
    ''' Extracts every entry beside the archive, stamps each extracted file with iLastModified, then
    ''' deletes the archive. There is no Catch, so an exception leaves the archive in place and
    ''' propagates after Finally closes the streams.
    ''' </summary>
    Public Shared Sub decompresserFichierZIP(ByVal iFichierSource As String, ByVal iLastModified As Date)
        'Decompression du fichier contenu dans le chemin connu et destiné au repertoire indiqué.
        Dim s As ZipInputStream = Nothing
        Dim streamWriter As FileStream = Nothing
        Try
            s = New ZipInputStream(System.IO.File.OpenRead(iFichierSource))
            Dim entry As ZipEntry
            Dim newFile As String
            ' The trailing separator makes the prefix test below match only paths inside the
            ' folder, not a sibling folder whose name starts the same way.
            Dim repertoireCible As String = Path.GetFullPath(IO.Path.GetDirectoryName(iFichierSource) & "\")

            entry = s.GetNextEntry()
            Do While Not entry Is Nothing
                Dim size As Integer = 4096
                ' VB array bounds are inclusive, so data holds 4097 bytes. Reads request at most
                ' size bytes.
                Dim data(size) As Byte

                newFile = IO.Path.GetDirectoryName(iFichierSource) & "\" & entry.Name
                ' Entries whose resolved path, after any .. segments, leaves the archive's folder
                ' are skipped without being written.
                If Not Path.GetFullPath(newFile).StartsWith(repertoireCible, StringComparison.OrdinalIgnoreCase) Then
                    entry = s.GetNextEntry()
                    Continue Do
                End If
                If entry.IsDirectory Then
                    Directory.CreateDirectory(newFile)
                    entry = s.GetNextEntry()
                    Continue Do
                End If
                ' Parent folders are created here because an archive may list files without
                ' separate directory entries.
                Directory.CreateDirectory(Path.GetDirectoryName(newFile))

                size = s.Read(data, 0, size) 'On relit dans le fichier ZIP la première entité

                streamWriter = New FileStream(newFile, FileMode.Create) 'Création du nouvel objet StreamWriter pour écrire le fichier
                Do While size > 0
                    streamWriter.Write(data, 0, size)
                    size = s.Read(data, 0, size)
                Loop

                entry = s.GetNextEntry()

                streamWriter.Close()
                ' The timestamp is set after Close so that the final flush of the file cannot
                ' change it.
                System.IO.File.SetLastWriteTimeUtc(newFile, iLastModified)
            Loop
            s.Close()

            System.IO.File.Delete(iFichierSource) 'Suppression du fichier ZIP
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Close()
            If s IsNot Nothing Then s.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the file as a single gzip stream and writes its decompressed content to the same path
    ''' without .msi. The result is stamped with iLastModified and the source is deleted. As in the
    ''' ZIP variant there is no Catch.
    ''' </summary>
    Public Shared Sub decompresserFichierMSI(ByVal iFichierSource As String, ByVal iLastModified As Date)
        Dim i As Integer
        Dim decompressedBytes As Byte()
        Dim decompression As FileStream = Nothing
        Dim stream As FileStream = Nothing
        Dim gZip As GZipStream = Nothing

        Dim nomFichier As String
        Dim lostCharNumberArray As Byte()
        Dim sourceWithoutMSI As String
        Dim length As Integer

        Try
            decompression = New FileStream(iFichierSource, FileMode.Open)
            gZip = New GZipStream(decompression, CompressionMode.Decompress)

            lostCharNumberArray = New [Byte](3) {}
            ' The gzip trailer ends with the uncompressed size modulo 2^32 in four little-endian
            ' bytes. It is read first, then the position is reset so GZipStream starts at the
            ' header.
            decompression.Position = CInt(decompression.Length - 4)
            decompression.Read(lostCharNumberArray, 0, 4)
            decompression.Position = 0

            length = BitConverter.ToInt32(lostCharNumberArray, 0)
            ' The bound length+100 gives length+101 bytes, leaving room for a final 100-byte read
            ' request starting at offset length.
            decompressedBytes = New [Byte](length + 100) {}

            i = 0
            While True
                Dim bytesRead As Integer = gZip.Read(decompressedBytes, i, 100)

                If bytesRead = 0 Then
                    Exit While
                End If
                i += bytesRead
            End While

            nomFichier = iFichierSource.Substring(iFichierSource.LastIndexOf("\") + 1)
            nomFichier = nomFichier.Substring(0, nomFichier.Length - 4)
            ' Replace removes every ".msi" occurrence and is case sensitive: C:\x\plan.dwg.msi
            ' becomes C:\x\plan.dwg.
            sourceWithoutMSI = iFichierSource.Replace(".msi", "")

            stream = New FileStream(sourceWithoutMSI, FileMode.Create)
            ' Only length bytes are written, the size taken from the trailer.
            stream.Write(decompressedBytes, 0, length)
            stream.Flush()
            stream.Close()

            gZip.Close()
            System.IO.File.SetLastWriteTimeUtc(sourceWithoutMSI, iLastModified)

            System.IO.File.Delete(iFichierSource) 'Suppression du fichier GZ
        Finally
            If stream IsNot Nothing Then stream.Close()
            If gZip IsNot Nothing Then gZip.Close()
            If decompression IsNot Nothing Then decompression.Close()
        End Try

    End Sub

#End Region

#Region "Fonctions de mise à jour physique"

    ''' <summary>
    ''' Rebuilds the Start menu folder named from the last two characters of MyVersion (SC16 gives
    ''' Scaff'CAD16). Its content is deleted and the shortcuts are created again from the install
    ''' path in the registry. A desktop shortcut to the CheminACAD registry value is added too. Any
    ''' error ends the rebuild and goes to the error report, which is written only for SCAFF
    ''' accounts.
    ''' </summary>
    Public Shared Sub MAJ_raccourci()
        Dim chemin_install As String
        Dim Lien As String
        Dim nom_menu As String

        Try
            nom_menu = "Scaff'CAD" & Microsoft.VisualBasic.Right(Commun.MyVersion, 2)
            Lien = "C:\Documents and Settings\All Users\Menu Démarrer\Programmes\" & nom_menu & "\"

            chemin_install = Registre.GetKeyValueLMSC("Path")

            ' supprimer_fichier empties the folder but keeps it, so old shortcuts are gone before
            ' the new ones are created.
            If Directory.Exists(Lien) Then Commun.supprimer_fichier(Lien)

            ' TELTARIX

            create_shortcut(Lien & "TELTARIX\Page d'accueil de NOEMI+ (note de calcul).lnk", "http://www.partner-one.example/index2.php?goto=calcul", chemin_install & "Ico\ie.ico")
            create_shortcut(Lien & "TELTARIX\Page d'accueil de www.partner-one.example.lnk", "http://www.partner-one.example", chemin_install & "Ico\ie.ico")

            ' MILLS

            create_shortcut(Lien & "MILLS\Page d'accueil de NOEMI+ (note de calcul).lnk", "http://www.partner-two.example/fr/noemie.html", chemin_install & "Ico\ie.ico")
            create_shortcut(Lien & "MILLS\Page d'accueil de www.partner-two.example.lnk", "http://www.partner-two.example", chemin_install & "Ico\ie.ico")

            ' COMMUN
            create_shortcut(Lien & "Activation de votre licence.lnk", chemin_install & Commun.NomProcessParam & ".exe", chemin_install & "Ico\lock.ico", "\register")
            create_shortcut(Lien & "Modifier-Réparer-Désinstaller Scaff'CAD.lnk", chemin_install & Commun.NomProcessParam & ".exe")
            create_shortcut(Lien & "Support de cours Scaff'CAD.lnk", chemin_install & "Documents\Support\Support SCAFF 07.pdf")

            ' The forum link is added only where test_SCAFF succeeds.
            If Commun.test_SCAFF Then create_shortcut(Lien & "Forum SCAFF.lnk", "http://forum", chemin_install & "Ico\ie.ico")

            create_shortcut(Lien & "Scaff'CAD" & Microsoft.VisualBasic.Right(Commun.MyVersion, 2) & ".lnk", CStr(Registre.GetKeyValueSC("CheminACAD")), chemin_install & "Ico\S'C.ico")
            create_shortcut(Lien & "Informations licence.lnk", chemin_install & Commun.NomProcessParam & ".exe", chemin_install & "Ico\info.ico", "\info")

            ' ON MET UN RACCOURCI SUR LE BUREAU
            create_shortcut(Commun.Dir_Bureau & nom_menu & ".lnk", CStr(Registre.GetKeyValueSC("CheminACAD")), chemin_install & "\Ico\S'C.ico")


        Catch ex As Exception
            Commun.ecrire_rapport_erreur("ERREUR : " & ex.Message, "Erreur dans le module 'thread_creer_menu_demarrer'")
        End Try
    End Sub

    ''' <summary>
    ''' Creates the shortcut's folder first, including missing parents, then sets target, arguments
    ''' and icon and saves. Empty strings are the defaults for icon and arguments.
    ''' </summary>
    Public Shared Sub create_shortcut(ByVal iLink As String, ByVal iPath As String, Optional ByVal iIconPath As String = "", Optional ByVal iArg As String = "")
        If Not Directory.Exists(Path.GetDirectoryName(iLink)) Then Directory.CreateDirectory(Path.GetDirectoryName(iLink))

        Dim link As New ShellShortcut(iLink)
        With link
            .Path = iPath
            .Arguments = iArg
            .IconPath = iIconPath
            .Save()
        End With
        link = Nothing
    End Sub

#End Region
End Class
