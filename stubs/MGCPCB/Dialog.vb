' Stand-in for the CAD program's Dialog object.
Namespace MGCPCB
    Public Class Dialog
        Public Property Caption As String
        Friend Owner As Gui
        Public ReadOnly Property IsValid As Boolean = True
        Public Function FindButton(ByVal name As String) As Button
            Return New Button() With {.Name = name, .Owner = Me}
        End Function
    End Class
End Namespace
