' Stand-in for the CAD program's dialog Button: clicking it records the click with the program's commands.
Namespace MGCPCB
    Public Class Button
        Public Property Name As String
        Friend Owner As Dialog
        Public Sub Click()
            Owner.Owner.CommandsRun.Add(Owner.Caption & ": " & Name)
        End Sub
        Public ReadOnly Property IsValid As Boolean = True
    End Class
End Namespace
