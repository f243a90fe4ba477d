Imports System.Windows.Forms
Imports commonSC
Imports Microsoft.Win32

' The licence check TestLicence.test_licence, as the LISP function TestLicence calls it, on an install
' as the installer (TI, Path) and the registration program (Serial, Register) leave it.
Public Class LicenceTests
    Inherits CommonSCTest

    Private Const RealSerial As String = "1601-010101-2418" ' a well-formed serial of version 16

    <Fact>
    Public Sub DemoSerialWithinItsThirtyDays()
        TestEnv.NewInstall()
        Using box As New MsgBoxAnswer()
            Assert.True(TestLicence.test_licence())
            Assert.Contains("Version de démonstration : Il vous reste 30 jour(s)", box.All)
        End Using
        Assert.True(File.Exists(TestEnv.TdiFile))
    End Sub

    <Fact>
    Public Sub DemoSerialPastItsThirtyDays()
        TestEnv.NewInstall("Serial", "0000-000000-0000")
        ' installed 31 days ago: the install-date file as test_TDI writes it
        Dim d As Date = Date.Today.AddDays(-31)
        File.WriteAllText(TestEnv.TdiFile, CLng("&H" & (d.Year - 100) & d.ToString("MMdd")) & vbCrLf)
        Using box As New MsgBoxAnswer()
            Assert.False(TestLicence.test_licence())
            Assert.Contains("La version de démonstration de Scaff'CAD a expirée.", box.All)
        End Using
    End Sub

    <Fact>
    Public Sub MalformedSerialIsRefused()
        TestEnv.NewInstall("Serial", "1601-010101-0000")
        Using box As New MsgBoxAnswer()
            Assert.False(TestLicence.test_licence())
            Assert.Contains("Votre N° de série de Scaff'CAD n'est pas valide.", box.All)
        End Using
    End Sub

    <Fact>
    Public Sub RegisteredSerialRefusedByTheOnlineCheck()
        TestEnv.NewInstall("Serial", RealSerial, "MAJAuto", "1")
        TestEnv.SiteFile("_maj_SC16/version.txt", "16.2.0")
        ' the registration program's part: the register code of this serial on this machine
        Assert.True(TestLicence.test_Serial())
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(Commun.MyKey)
            key.SetValue("Register", TestLicence.get_Register())
        End Using
        ' in the test host, whose .config holds the licence server's URL
        Dim output As String = TestEnv.RunInHost("test_licence")
        Assert.Contains("Votre licence Scaff'CAD n'est plus valide.", output)
        Assert.EndsWith("RESULT False", output.Trim())
    End Sub

    <Fact>
    Public Sub UnregisteredSerialWithinThirtyDaysOffersTheRegistration()
        TestEnv.NewInstall("Serial", RealSerial, "Register", "1-2-3")
        Using box As New MsgBoxAnswer(DialogResult.No)
            Assert.True(TestLicence.test_licence())
            Assert.Contains("Il vous reste 30 jour(s) pour enregistrer votre licence Scaff'CAD.", box.All)
        End Using
    End Sub

    <Fact>
    Public Sub IncompleteInstallIsRefused()
        TestEnv.NewInstall()
        Registry.LocalMachine.OpenSubKey(Commun.MyKey, True).DeleteValue("TI")
        Using box As New MsgBoxAnswer()
            Assert.False(TestLicence.test_licence())
            Assert.Contains("Erreur 001 : Installation incomplète.", box.All)
        End Using
    End Sub

End Class
