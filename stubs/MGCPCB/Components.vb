' Stand-in for the CAD program's Components collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Components
        Inherits DesignObjects(Of Component)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Component))
            MyBase.New(items)
        End Sub

        ' Selects (or unselects) every member.
        Public WriteOnly Property Selected As Boolean
            Set(ByVal value As Boolean)
                For Each o As DesignObject In List
                    o.Selected = value
                Next
            End Set
        End Property

        Public WriteOnly Property Highlighted As Boolean
            Set(ByVal value As Boolean)
                For Each c As Component In List
                    c.Highlighted = value
                Next
            End Set
        End Property

        Public Sub Add(ByVal item As Component)
            List.Add(item)
        End Sub
    End Class
End Namespace
