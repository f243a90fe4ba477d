Imports System.Net
Imports commonSC
Imports ICSharpCode.SharpZipLib.Zip

' Update check against the update site (stand-in), download and unzip of majSC.zip, shortcuts.
Public Class MajTests
    Inherits CommonSCTest

    <Fact>
    Public Sub VersionTestAgainstTheUpdateSite()
        TestEnv.NewInstall()
        ' The notes line after the version does not stop 16.2.0 from being read as newer than
        ' 16.1.0 at the first assertion.
        TestEnv.SiteFile("_maj_SC16/version.txt", "16.2.0" & vbCrLf & "notes")
        TestEnv.SiteFile("_maj_BIB-TELTARIX/version.txt", "7")
        TestEnv.SiteFile("_maj_BIB-MILLS/version.txt", "4")
        ' NewInstall points Path and PathBIB at Install, which ends with a separator, so plain
        ' concatenation lands inside it.
        File.WriteAllText(Registre.GetKeyValueLMSC("Path") & Commun.NomFichierVersion, "16.1.0")
        Directory.CreateDirectory(Registre.GetKeyValueLMSC("PathBIB") & "Bibliothèque BE-TELTARIX")
        File.WriteAllText(Registre.GetKeyValueLMSC("PathBIB") & "Bibliothèque BE-TELTARIX\" & Commun.NomFichierVersion, "7")

        ' The three checks pair each version.txt on the site with a local version file: Path for
        ' the tools, the BE-TELTARIX folder under PathBIB, and no local file at all for MILLS.
        Assert.True(MAJ.test_version_Outils())  ' 16.2.0 on the site, 16.1.0 here
        Assert.False(MAJ.test_version_BIBE())   ' same version
        Assert.True(MAJ.test_version_BIBM())    ' no local library: the site's one is new
        ' Once the local file holds the site's version, the answer turns False: equal versions
        ' mean no update.
        File.WriteAllText(Registre.GetKeyValueLMSC("Path") & Commun.NomFichierVersion, "16.2.0")
        Assert.False(MAJ.test_version_Outils())
    End Sub

    <Fact>
    Public Sub DownloadAndUnzipTheUpdate()
        TestEnv.NewInstall()
        ' The Using block disposes the ZipOutputStream, which finishes the archive; ToArray below
        ' still reads the closed MemoryStream.
        Dim zip As New MemoryStream()
        Using z As New ZipOutputStream(zip)
            ' The third entry's name climbs one level above the unzip folder.
            For Each entry As String() In {New String() {"majSC.exe", "programme"}, New String() {"majSC.xml", "<maj/>"}, New String() {"../hors.txt", "hors du dossier"}}
                z.PutNextEntry(New ZipEntry(entry(0)))
                Dim data As Byte() = Text.Encoding.UTF8.GetBytes(entry(1))
                z.Write(data, 0, data.Length)
            Next
        End Using
        TestEnv.SiteFile("_maj_SC16/version.txt", "16.2.0")
        Directory.CreateDirectory(Path.Combine(TestEnv.Site, "www", "_maj_SC16", "UpdateSC"))
        File.WriteAllBytes(Path.Combine(TestEnv.Site, "www", "_maj_SC16", "UpdateSC", "majSC.zip"), zip.ToArray())

        ' as VelneRa's lancer_MAJSC downloads it
        Dim local As String = Registre.GetKeyValueSC("Path") & Commun.CheminMAJ & Commun.NomFichierMAJZIP
        Directory.CreateDirectory(Path.GetDirectoryName(local))
        ' The download only succeeds if GetCheminOutilsServeur gives the _maj_SC16 root that the
        ' zip was served under.
        Call New WebClient().DownloadFile(MAJ.GetCheminOutilsServeur() & Commun.CheminMAJ & Commun.NomFichierMAJZIP, local)
        ' A fixed UTC time lets the write-time assertion compare exactly.
        Dim quand As New Date(2020, 5, 4, 3, 2, 1, DateTimeKind.Utc)
        MAJ.decompresserFichierZIP(local, quand)

        Dim dossier As String = Path.GetDirectoryName(local) & "\"
        Assert.Equal("programme", File.ReadAllText(dossier & "majSC.exe"))
        Assert.Equal("<maj/>", File.ReadAllText(dossier & "majSC.xml"))
        Assert.Equal(quand, File.GetLastWriteTimeUtc(dossier & "majSC.exe"))
        Assert.False(File.Exists(local))                              ' the zip is deleted
        ' Site holds both www and install, so the search covers every folder the climbing entry
        ' could reach.
        Assert.Empty(Directory.GetFiles(TestEnv.Site, "*hors.txt", SearchOption.AllDirectories)) ' no entry outside the folder
    End Sub

    <Fact>
    Public Sub UnzipTheUpdateWithASubfolder()
        TestEnv.NewInstall()
        Dim local As String = Registre.GetKeyValueSC("Path") & Commun.CheminMAJ & Commun.NomFichierMAJZIP
        Directory.CreateDirectory(Path.GetDirectoryName(local))
        Using z As New ZipOutputStream(File.Create(local))
            ' A directory entry comes before its file, so the unzip must create Documents rather
            ' than write a file of that name.
            z.PutNextEntry(New ZipEntry("Documents/"))
            z.PutNextEntry(New ZipEntry("Documents/aide.txt"))
            ' Four is the UTF-8 byte length of "aide".
            z.Write(Text.Encoding.UTF8.GetBytes("aide"), 0, 4)
        End Using
        MAJ.decompresserFichierZIP(local, New Date(2020, 5, 4, 3, 2, 1, DateTimeKind.Utc))
        Assert.Equal("aide", File.ReadAllText(Path.GetDirectoryName(local) & "\Documents\aide.txt"))
    End Sub

    <Fact>
    Public Sub ShortcutIsWrittenInItsNewFolder()
        TestEnv.NewInstall()
        ' NewInstall leaves Install empty, so create_shortcut must create the Menu folder itself.
        Dim lien As String = TestEnv.Install & "Menu\Activation de votre licence.lnk"
        MAJ.create_shortcut(lien, TestEnv.Install & "Param ScaffCAD.exe", TestEnv.Install & "Ico\lock.ico", "\register")
        Dim texte As String = File.ReadAllText(lien)
        ' The text holds the quoted program path, then a space and the argument with its backslash
        ' doubled.
        Assert.Contains("Param ScaffCAD.exe"" \\register", texte)
        Assert.Contains("lock.ico", texte)
    End Sub

End Class
