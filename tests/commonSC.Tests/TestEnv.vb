Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Microsoft.Win32

''' <summary>
''' What every test shares: the update site and licence server stand-ins, started once on free ports of 127.0.0.1,
''' with the host program's .config (this test assembly's, and the test host's) pointed at them before commonSC
''' first reads it; and an install as the installer and the registration program leave it (registry values, folder).
''' </summary>
Public NotInheritable Class TestEnv

    Public Shared ReadOnly Site As String = Path.Combine(Path.GetTempPath(), "commonSC.Tests-" & Process.GetCurrentProcess().Id)
    Public Shared ReadOnly Install As String = Path.Combine(Site, "install") & Path.DirectorySeparatorChar
    ''' <summary>Root URL of the update site stand-in (stubs/UpdateSC), serving Site\www.</summary>
    Public Shared ReadOnly UpdateUrl As String
    Private Shared ReadOnly standIns As New List(Of Process)

    <DllImport("libdl.so.2")>
    Private Shared Function dlopen(ByVal file As String, ByVal mode As Integer) As IntPtr
    End Function

    Shared Sub New()
        ' xunit runs a shadow copy of commonSC.dll, away from the kernel32 stand-in (libkernel32.so) built beside it:
        ' load it from here first, so that commonSC's dllmap finds it by name.
        If Environment.OSVersion.Platform = PlatformID.Unix Then dlopen(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libkernel32.so"), &H102)
        Directory.CreateDirectory(Path.Combine(Site, "www"))
        ' the stand-ins run as processes that pick their free port and print their URL; they stop when their input
        ' closes. The .config is written before this process reads it (Mono reads it once and never again).
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf StopStandIns
        UpdateUrl = StartStandIn("UpdateSC.exe", """" & Path.Combine(Site, "www") & """")
        Dim licenceUrl As String = StartStandIn("ConnexionSC.exe", "")
        HostConfig(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, UpdateUrl, licenceUrl)
        HostConfig(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "commonSC.TestHost.exe.config"), UpdateUrl, licenceUrl)
    End Sub

    ''' <summary>Starts the above (this method names no commonSC type, so that the JIT starts none before).</summary>
    Public Shared Sub Start()
    End Sub

    Private Shared Function Program(ByVal exe As String, ByVal args As String) As ProcessStartInfo
        exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe)
        Dim mono As Boolean = Environment.OSVersion.Platform = PlatformID.Unix
        Return New ProcessStartInfo(If(mono, "mono", exe), If(mono, """" & exe & """ ", "") & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True,
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
    End Function

    Private Shared Function StartStandIn(ByVal exe As String, ByVal args As String) As String
        Dim p As Process = Process.Start(Program(exe, args))
        standIns.Add(p)
        Return p.StandardOutput.ReadLine()
    End Function

    Private Shared Sub StopStandIns(ByVal sender As Object, ByVal e As EventArgs)
        For Each p As Process In standIns
            p.StandardInput.Close()
            If Not p.WaitForExit(5000) Then p.Kill()
        Next
        Directory.Delete(Site, True)
    End Sub

    ''' <summary>Points a host program's .config at the stand-ins: appSettings Chemin_http and commonSC's ConnexionSC URL.</summary>
    Private Shared Sub HostConfig(ByVal config As String, ByVal updateUrl As String, ByVal licenceUrl As String)
        Dim doc As New XmlDocument()
        doc.Load(config)
        doc.SelectSingleNode("/configuration/appSettings/add[@key='Chemin_http']/@value").Value = updateUrl
        doc.SelectSingleNode("//commonSC.My.MySettings/setting[@name='commonSC_com_welverio_scaffcad2_ConnexionSC']/value").InnerText = licenceUrl
        doc.Save(config)
    End Sub

    ''' <summary>Writes a file of the update site (relative to its root).</summary>
    Public Shared Sub SiteFile(ByVal relative As String, ByVal text As String)
        Dim f As String = Path.Combine(Site, "www", relative)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, text)
    End Sub

    ''' <summary>
    ''' A fresh install: no Scaff'CAD key, no install-date file; then what the installer writes (TI for the machine,
    ''' Path and PathBIB for the user) and the given name/value pairs (user).
    ''' </summary>
    Public Shared Sub NewInstall(ByVal ParamArray values() As String)
        CultureInfo.CurrentCulture = New CultureInfo("fr-FR") ' the host's culture
        Registry.CurrentUser.DeleteSubKeyTree(commonSC.Commun.MyKey, False)
        Registry.LocalMachine.DeleteSubKeyTree(commonSC.Commun.MyKey, False)
        File.Delete(TdiFile)
        If Directory.Exists(Install) Then Directory.Delete(Install, True)
        Directory.CreateDirectory(Install)
        Dim machine As RegistryKey = Registry.LocalMachine.CreateSubKey(commonSC.Commun.MyKey)
        machine.SetValue("TI", "Ok")
        machine.Close() ' Mono writes a key to disk when it is closed: the test host reads it there
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(commonSC.Commun.MyKey)
        key.SetValue("Path", Install)
        key.SetValue("PathBIB", Install)
        For i As Integer = 0 To values.Length - 2 Step 2
            key.SetValue(values(i), values(i + 1))
        Next
        key.Close()
    End Sub

    ''' <summary>The install-date file test_TDI reads and writes.</summary>
    Public Shared ReadOnly Property TdiFile As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\" + commonSC.Commun.MyVersion + ".sys"
        End Get
    End Property

    ''' <summary>
    ''' Runs a job in the test host, a program of its own whose .config commonSC reads as its host's
    ''' (under xunit, Mono reads a library's My.Settings from the entry program's .config, which is not ours).
    ''' Returns what it printed: the message boxes it answered and the job's result.
    ''' </summary>
    Public Shared Function RunInHost(ByVal job As String) As String
        Using p As Process = Process.Start(Program("commonSC.TestHost.exe", job))
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

End Class

''' <summary>
''' Base of the test classes: starts TestEnv before a test runs. Commun reads its settings when its type starts, and
''' Mono starts it as soon as it compiles a method that names it, so this comes first, from the constructor.
''' </summary>
Public MustInherit Class CommonSCTest
    Protected Sub New()
        TestEnv.Start()
    End Sub
End Class
