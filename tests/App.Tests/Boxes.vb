Imports System.Reflection

''' <summary>
''' Answers the windows that a handler opens while it runs on this thread: each message box is
''' closed and its text kept; each other modal dialog is handed to the next of Dialogs, from the
''' dialog's own message loop, and closed after. A failure there is thrown again by Click.
''' </summary>
Friend Class Boxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public ReadOnly Dialogs As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New List(Of Form)
    Private failure As Exception
    Private WithEvents timer As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If seen.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                seen.Add(f)
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf f.Modal AndAlso f.Visible Then
                seen.Add(f)
                Dim answer As Action(Of Form) = Dialogs.Dequeue()
                Dim dialog As Form = f
                f.BeginInvoke(New MethodInvoker(
                    Sub()
                        Try
                            answer(dialog)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        dialog.Close()
                    End Sub))
            End If
        Next
    End Sub

    ''' <summary>Clicks the named button of the form and returns the message boxes it showed.</summary>
    Public Function Click(f As Form, name As String) As String
        Texts.Clear()
        CType(Find(f, name), Button).PerformClick()
        If failure IsNot Nothing Then Throw failure
        Return String.Join(" | ", Texts)
    End Function

    Public Shared Function Find(f As Form, name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
