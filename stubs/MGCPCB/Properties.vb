' Stand-in for the CAD program's Properties collection: a 1-based list of an object's user properties.
Namespace MGCPCB
    Public Class Properties
        Inherits DesignObjects(Of [Property])
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of [Property]))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
