' Stand-in for the CAD program's Property object: a named value put on a design object.
Namespace MGCPCB
    Public Class [Property]
        Public Property Name As String
        Public Property Value As Object
        Friend Owner As DesignObject

        ' Takes the property off its object.
        Public Sub Delete()
            If Owner IsNot Nothing Then Owner.Props.Remove(Name)
        End Sub
    End Class
End Namespace
