Imports System.Reflection
Imports Microsoft.Win32
Imports AcadRunner
Imports AcadStandIn

''' <summary>
''' Runs VelneRa's commands the way the runner does after its licence check: the add-in's runtime
''' files installed once (003_VelneRa/files/install.sh) with the registry values Path and PathBIB,
''' then one command per call, its prompts and dialogs answered by the given lines.
''' </summary>
Public Module Hote
    Public ReadOnly VelneRa As Assembly = GetType(Global.VelneRa.ACR_NOEMI).Assembly
    Public Const Cle As String = "Software\Scaff'CAD\SC10"
    Private ReadOnly dossier As String = Installer()
    Private journal As New StringWriter

    Private Function Installer() As String
        Dim racine As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(racine, "003_VelneRa"))
            racine = Path.GetDirectoryName(racine.TrimEnd("/"c))
        Loop
        Dim dest As String = Path.Combine(Path.GetTempPath(), "VelneRa.Tests-" & Process.GetCurrentProcess().Id)
        Using p = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(racine, "003_VelneRa/files/install.sh") & """ """ & dest & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using
        ' commonSC reads Path from the local machine first, where the installer writes it too.
        For Each ruche In {Registry.CurrentUser, Registry.LocalMachine}
            Try
                Using k = ruche.CreateSubKey(Cle)
                    k.SetValue("Path", dest & "/Path/")
                    k.SetValue("PathBIB", dest & "/PathBIB/")
                End Using
            Catch ex As Exception
            End Try
        Next
        Return dest
    End Function

    Public ReadOnly Property Dossier_installation As String
        Get
            Return dossier
        End Get
    End Property

    ''' <summary>Runs one command on a new drawing; returns the LISP strings it sent.</summary>
    Public Function Lancer(commande As String, ParamArray lignes() As String) As List(Of String)
        Session.Reset(Nothing)
        journal = New StringWriter
        Session.Out = journal
        Host.Run(VelneRa, commande, New StringReader(String.Join(vbLf, lignes)))
        Return Session.Sent.Select(Function(s) s.TrimEnd(vbCr(0))).ToList()
    End Function

    ''' <summary>What the host printed during the last command (prompts, windows, "show" lines).</summary>
    Public ReadOnly Property Journal_hote As String
        Get
            Return journal.ToString()
        End Get
    End Property

    Public Function Valeur(nom As String, Optional sousCle As String = "") As String
        Using k = Registry.CurrentUser.OpenSubKey(Cle & sousCle)
            Return If(k Is Nothing, Nothing, CStr(k.GetValue(nom)))
        End Using
    End Function

    ''' <summary>A structure type never used before: its settings key (NOEMI_ACR or NOEMI_ENT) is removed.</summary>
    Public Sub Nouvelle_structure(typ As String)
        Registry.CurrentUser.DeleteSubKeyTree(Cle & "\NOEMI_" & typ, False)
    End Sub

    Public Sub Ecrire(nom As String, valeur As String, Optional sousCle As String = "")
        Using k = Registry.CurrentUser.CreateSubKey(Cle & sousCle)
            If valeur Is Nothing Then k.DeleteValue(nom, False) Else k.SetValue(nom, valeur)
        End Using
    End Sub
End Module
