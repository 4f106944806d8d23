' Answers the part's message boxes while a test runs: each one is noted by caption and closed with
' Answer (or its answer in Answers); a file dialog is dismissed; an input box gets Typed.
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Public Property Answer As DialogResult = DialogResult.Yes
    Public ReadOnly Answers As New Dictionary(Of String, DialogResult)
    Public Property Typed As String = ""
    Private running As Boolean = True
    Private ReadOnly watcher As Threading.Thread
    Private ReadOnly answered As New List(Of Form)

    Public Sub New()
        watcher = New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
        watcher.Start()
    End Sub

    Private Sub Watch()
        While running
            Threading.Thread.Sleep(50)
            Dim forms As Form()
            Try
                forms = Application.OpenForms.Cast(Of Form)().ToArray()
            Catch ex As InvalidOperationException
                Continue While
            End Try
            For Each f In forms
                If f.Tag Is Me OrElse Not f.IsHandleCreated Then Continue For
                If f.GetType().Name = "MessageBoxForm" Then
                    f.Tag = Me
                    f.BeginInvoke(Sub()
                                      Captions.Add(f.Text)
                                      f.DialogResult = If(Answers.ContainsKey(f.Text), Answers(f.Text), Answer)
                                  End Sub)
                ElseIf f.GetType() Is GetType(Form) Then
                    f.Tag = Me
                    f.BeginInvoke(Sub()
                                      Captions.Add(f.Text)
                                      For Each t In f.Controls.OfType(Of TextBox)()
                                          t.Text = Typed
                                      Next
                                      f.DialogResult = DialogResult.OK
                                  End Sub)
                ElseIf f.GetType().Name = "DialogForm" Then
                    f.Tag = Me
                    f.BeginInvoke(Sub()
                                      Captions.Add(f.Text)
                                      f.DialogResult = DialogResult.Cancel
                                  End Sub)
                End If
                If f.Tag Is Me Then answered.Add(f)
            Next
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        running = False
        watcher.Join()
        ' The answered boxes stay owned by the form that was active; they are torn down here, not by
        ' the finalizer once the test domain is going.
        For Each f In answered
            f.Dispose()
        Next
    End Sub
End Class
