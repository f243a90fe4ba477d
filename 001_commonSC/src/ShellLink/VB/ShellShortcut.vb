' ShellShortcut: the shortcut writer MAJ.create_shortcut calls (New(linkPath), Path, Arguments, IconPath, Save).
' Its Windows original (IShellLink / IPersistFile over COM) is not in the repository and there is no COM here:
' it writes the shortcut as a freedesktop.org desktop entry, at the path it is given.

Imports System.IO
Imports System.Text

Namespace ShellLink.VB

    Public Class ShellShortcut

        Private m_sPath As String

        Public Property Path As String = ""
        Public Property Arguments As String = ""
        Public Property IconPath As String = ""

        Public Sub New(ByVal linkPath As String)
            m_sPath = linkPath
        End Sub

        Public Sub Save()
            Dim cible As String = Path.Replace("\", "/")
            Dim sb As New StringBuilder()

            sb.AppendLine("[Desktop Entry]")
            sb.AppendLine("Name=" & IO.Path.GetFileNameWithoutExtension(m_sPath))
            If cible.StartsWith("http:", StringComparison.OrdinalIgnoreCase) Or cible.StartsWith("https:", StringComparison.OrdinalIgnoreCase) _
               Or Not cible.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
                ' Page web ou document : ouvert par l'application associée
                sb.AppendLine("Type=Link")
                sb.AppendLine("URL=" & cible)
            Else
                ' Programme .NET : lancé par mono
                sb.AppendLine("Type=Application")
                sb.AppendLine("Exec=mono """ & cible & """" & If(Arguments = "", "", " " & Arguments.Replace("\", "\\")))
            End If
            If IconPath <> "" Then sb.AppendLine("Icon=" & IconPath.Replace("\", "/"))

            File.WriteAllText(m_sPath, sb.ToString())
        End Sub

    End Class

End Namespace
