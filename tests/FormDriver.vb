Imports System.Reflection

''' <summary>
''' Runs a program part that shows its forms modally on this thread, as a user would meet them:
''' one timer answers every message box (keeping its caption and text), another hands the
''' program's first form to the test's step once. A form still open after 30 s is closed as an error.
''' </summary>
Public Class FormDriver
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Errors As New List(Of Exception)
    Public Answer As DialogResult = DialogResult.OK
    Public Shown As Form

    Public Sub Run(ByVal program As Action, Optional ByVal stepOnForm As Action(Of Form) = Nothing)
        Dim started As Date = Now
        Dim answerer As New Timer With {.Interval = 50}
        Dim actor As New Timer With {.Interval = 200}
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) Errors.Add(e.Exception)
        AddHandler answerer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        Messages.Add(f.Text & ": " & CStr(text.GetValue(f)))
                        f.DialogResult = Answer
                    ElseIf (Now - started).TotalSeconds > 30 Then
                        Errors.Add(New TimeoutException(f.Name & " stayed open"))
                        f.Dispose()
                    End If
                Next
            End Sub
        AddHandler actor.Tick,
            Sub()
                If Shown IsNot Nothing OrElse Application.OpenForms.Count = 0 Then Return
                Shown = Application.OpenForms(0)
                Try
                    If stepOnForm Is Nothing Then Shown.Close() Else stepOnForm(Shown)
                Catch ex As Exception
                    Errors.Add(ex)
                End Try
            End Sub
        AddHandler Application.ThreadException, onError
        answerer.Start()
        actor.Start()
        Try
            program()
        Finally
            answerer.Dispose()
            actor.Dispose()
            RemoveHandler Application.ThreadException, onError
        End Try
    End Sub

    ''' <summary>
    ''' Raises a control's protected event method, e.g. "OnClick" or "OnMouseDown", as a user's
    ''' action would.
    ''' </summary>
    Public Shared Sub Raise(ByVal c As Control, ByVal method As String, Optional ByVal e As EventArgs = Nothing)
        Dim m As MethodInfo = GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(c, New Object() {If(e, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
    End Sub
End Class
