' Stand-in helper, not a type of the CAD program: the base of the design's collections (Pins, Traces,
' PlaneShapes ...): a 1-based, enumerable list of what the design holds.
Namespace MGCPCB
    Public Class DesignObjects(Of T)
        Implements IEnumerable
        Friend ReadOnly List As New List(Of T)

        Public Sub New()
        End Sub

        Friend Sub New(ByVal items As IEnumerable(Of T))
            List.AddRange(items)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Object) As T
            Get
                Return List(CInt(index) - 1)
            End Get
        End Property

        ' Takes every listed object out of the design.
        Public Sub Delete()
            For Each o In List.OfType(Of DesignObject)().ToList()
                o.Delete()
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function

        ' Selects or deselects every listed object.
        Public WriteOnly Property Selected As Boolean
            Set(ByVal value As Boolean)
                For Each o In List.OfType(Of DesignObject)()
                    o.Selected = value
                Next
            End Set
        End Property
    End Class
End Namespace
