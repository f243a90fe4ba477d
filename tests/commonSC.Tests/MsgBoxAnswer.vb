Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the modal message boxes shown while it lives, with the given answer, and keeps their texts.
''' A WinForms timer of the test's thread ticks inside the message box's modal loop.
''' </summary>
Public NotInheritable Class MsgBoxAnswer
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answer As DialogResult
    Private ReadOnly timer As New Timer() With {.Interval = 50}

    Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible Then
                ' Mono's message box keeps its text in this field
                Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(f.Text & " | " & If(text Is Nothing, "", CStr(text.GetValue(f))))
                f.DialogResult = answer
            End If
        Next
    End Sub

    Public ReadOnly Property All As String
        Get
            Return String.Join(vbLf, Messages)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub

End Class
