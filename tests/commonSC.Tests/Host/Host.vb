Imports System.Windows.Forms

''' <summary>
''' Runs one commonSC job as its host calls it (test_licence: the LISP function TestLicence), answers the message
''' boxes it shows (No to questions) and prints them, then the result.
''' </summary>
Module Host

    Sub Main(ByVal args() As String)
        Dim result As Object = Nothing
        Using box As New MsgBoxAnswer(DialogResult.No)
            Select Case args(0)
                Case "test_licence"
                    result = commonSC.TestLicence.test_licence()
            End Select
            For Each m As String In box.Messages
                Console.WriteLine("MSG " & m.Replace(vbCr, " ").Replace(vbLf, " "))
            Next
        End Using
        Console.WriteLine("RESULT " & CStr(result))
    End Sub

End Module
