Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the scripting runtime's file object (no COM here): CreateObject("Scripting.FileSystemObject")
''' in Module_Synchro makes this class. Only what thread_suivi_plan calls: OpenTextFile(path, mode,
''' create, format) with mode 1 (read), 2 (write) or 8 (append), and ReadAll, Write, Close on the
''' file it returns.
''' </summary>
<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public Function OpenTextFile(ByVal FileName As String, Optional ByVal IOMode As Integer = 1, Optional ByVal Create As Boolean = False, Optional ByVal Format As Integer = 0) As TextStream
        ' Format -1 is Unicode; 0 (ASCII) and -2 (system default) use the system's code page.
        Dim encodage As System.Text.Encoding = If(Format = -1, System.Text.Encoding.Unicode, System.Text.Encoding.Default)
        Select Case IOMode
            Case 1
                Return New TextStream(New IO.StreamReader(FileName, encodage))
            Case 8
                Return New TextStream(New IO.StreamWriter(FileName, True, encodage))
            Case Else
                Return New TextStream(New IO.StreamWriter(FileName, False, encodage))
        End Select
    End Function

End Class

Public Class TextStream
    Private ReadOnly lecteur As IO.StreamReader
    Private ReadOnly ecrivain As IO.StreamWriter

    Friend Sub New(ByVal iLecteur As IO.StreamReader)
        lecteur = iLecteur
    End Sub

    Friend Sub New(ByVal iEcrivain As IO.StreamWriter)
        ecrivain = iEcrivain
    End Sub

    Public Function ReadAll() As String
        Return lecteur.ReadToEnd()
    End Function

    Public Sub Write(ByVal Text As String)
        ecrivain.Write(Text)
    End Sub

    Public Sub Close()
        If lecteur IsNot Nothing Then lecteur.Close()
        If ecrivain IsNot Nothing Then ecrivain.Close()
    End Sub
End Class
