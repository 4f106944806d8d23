' Stand-in for the CAD program's padstack library's Pad object: a named pad of the padstack database.
Namespace PadstackEditorLib
    Public Class Pad
        Friend Owner As Pads
        Public Property Name As String

        ' Takes the pad out of the padstack database.
        Public Sub Delete()
            Owner.List.Remove(Me)
        End Sub
    End Class
End Namespace
