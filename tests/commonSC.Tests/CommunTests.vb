Imports commonSC

' Network test (Commun.isConnected against the update site stand-in) and error report.
Public Class CommunTests
    Inherits CommonSCTest

    <Fact>
    Public Sub NetworkTestAndErrorReport()
        TestEnv.NewInstall()
        TestEnv.SiteFile("_maj_SC16/version.txt", "16.2.0")
        Assert.True(Commun.isConnected())
        File.Delete(Path.Combine(TestEnv.Site, "www", "_maj_SC16", "version.txt"))
        Assert.False(Commun.isConnected())
        TestEnv.SiteFile("_maj_SC16/version.txt", "16.2.0")

        ' this user is not in the SCAFF domain: no error report in the follow-up folder
        Assert.False(Commun.test_SCAFF())
        Commun.ecrire_rapport_erreur("message 1", "message 2")
        Assert.False(File.Exists(Commun.Dir_Suivi & Environment.UserName & " - Erreur.txt"))
    End Sub

End Class
