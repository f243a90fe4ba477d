Imports System.Diagnostics
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Microsoft.Win32

' The LISP functions of commonSC13.fonctionACAD, called as the host calls them (the runner's Host.Run),
' on an install as the installer leaves it (TI, Path). Each answers a ResultBuffer of one text value.
Public Class FonctionACADTests

    Private Shared ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "commonSC13fonctionACAD.Tests-" & Process.GetCurrentProcess().Id)
    Private Shared ReadOnly AddIn As Assembly = GetType(commonSC13.fonctionACAD.fonctionACAD).Assembly

    <DllImport("libdl.so.2")>
    Private Shared Function dlopen(ByVal file As String, ByVal mode As Integer) As IntPtr
    End Function

    Shared Sub New()
        ' commonSC finds its kernel32 stand-in (libkernel32.so, built beside this assembly) by name once it is loaded.
        If Environment.OSVersion.Platform = PlatformID.Unix Then dlopen(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libkernel32.so"), &H102)
    End Sub

    Public Sub New()
        ' What the installer leaves, and what Windows sets: the Temp variable, the user's application data folder.
        CultureInfo.CurrentCulture = New CultureInfo("fr-FR")
        Directory.CreateDirectory(Path.Combine(Work, "Temp"))
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\" + commonSC.Commun.MyVersion + ".sys") ' no install date yet
        Environment.SetEnvironmentVariable("Temp", Path.Combine(Work, "Temp"))
        Registry.CurrentUser.DeleteSubKeyTree(commonSC.Commun.MyKey, False)
        Try
            Registry.LocalMachine.DeleteSubKeyTree(commonSC.Commun.MyKey, False) ' commonSC copies TI and Serial there
        Catch ex As Exception
        End Try
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(commonSC.Commun.MyKey)
        key.SetValue("TI", "Ok")
        key.SetValue("Path", Work & Path.DirectorySeparatorChar)
        key.Close()
    End Sub

    ''' <summary>Runs the LISP function as the host does; the input answers its message boxes.</summary>
    Private Shared Function Lisp(ByVal name As String, Optional ByVal input As String = "") As String
        AcadStandIn.Session.Reset(New StringReader(input))
        Dim result As ResultBuffer = DirectCast(AcadRunner.Host.Run(AddIn, name, New StringReader(input)), ResultBuffer)
        Dim values As TypedValue() = result.AsArray()
        Assert.Single(values)
        Assert.Equal(CInt(Autodesk.AutoCAD.Runtime.LispDataType.Text), values(0).TypeCode)
        Return CStr(values(0).Value)
    End Function

    <Fact>
    Public Sub TestLicenceAnswersTheLicenceCheckAsText()
        ' a demo install within its thirty days: the check shows the days left and passes
        Assert.Equal("True", Lisp("TestLicence", "answer OK"))
    End Sub

    <Fact>
    Public Sub TestLicenceRefusedOnAnIncompleteInstall()
        Registry.CurrentUser.OpenSubKey(commonSC.Commun.MyKey, True).DeleteValue("TI")
        Assert.Equal("False", Lisp("TestLicence", "answer OK"))
    End Sub

    <Fact>
    Public Sub TestLicenceSkippedWhileTheParameterToolRuns()
        ' the install is incomplete, yet a running process of the parameter tool's name lets the call pass
        Registry.CurrentUser.OpenSubKey(commonSC.Commun.MyKey, True).DeleteValue("TI")
        Dim tool As String = Path.Combine(Work, commonSC.Commun.NomProcessParam)
        File.Copy("/bin/sleep", tool, True)
        Using p As Process = Process.Start(tool, "60")
            Try
                Assert.Equal("True", Lisp("TestLicence"))
            Finally
                p.Kill()
                p.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RegKeySCAnswersTheRegistryKey()
        Assert.Equal("Software\Scaff'CAD\SC10", Lisp("RegKeySC"))
    End Sub

    <Theory>
    <InlineData("get_cheminCSV", "cheminCSV", "noemi_temp.csv")>
    <InlineData("get_cheminSC", "cheminSC", "sc_temp.txt")>
    Public Sub CheminAnswersTheTempFileWithSlashesAndStoresIt(ByVal fonction As String, ByVal valeur As String, ByVal fichier As String)
        Dim temp As String = Path.Combine(Work, "Temp")
        Assert.Equal(temp.Replace("\", "/") & "/" & fichier, Lisp(fonction))
        ' the registry keeps the path as built, with its backslash
        Assert.Equal(temp & "\" & fichier, commonSC.Registre.GetKeyValueSC(valeur))
    End Sub

End Class
