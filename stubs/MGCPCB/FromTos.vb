' Stand-in for the CAD program's FromTos collection: a 1-based list of netlines.
Namespace MGCPCB
    Public Class FromTos
        Inherits DesignObjects(Of FromTo)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of FromTo))
            MyBase.New(items)
        End Sub

        ' Takes the netline at the 1-based index out of this list.
        Public Sub Remove(ByVal index As Integer)
            List.RemoveAt(index - 1)
        End Sub
    End Class
End Namespace
