' Answers the part's message boxes while a test runs: each one is noted by caption and closed with Answer.
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Captions As New List(Of String)
    Public Property Answer As DialogResult = DialogResult.Yes
    ' Answers by caption, where a test wants one box answered otherwise.
    Public ReadOnly Answers As New Dictionary(Of String, DialogResult)
    ' The file a file dialog picks: it is set on the dialog, which then closes with OK.
    Public Property PickFile As String
    Public Property FileDialog As FileDialog
    Private WithEvents ticker As New Timer() With {.Interval = 50}

    Public Sub New()
        ticker.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" Then
                Captions.Add(f.Text)
                f.DialogResult = If(Answers.ContainsKey(f.Text), Answers(f.Text), Answer)
            ElseIf f.Modal AndAlso FileDialog IsNot Nothing AndAlso f.GetType().Name.Contains("FileDialog") Then
                FileDialog.FileName = PickFile
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class
