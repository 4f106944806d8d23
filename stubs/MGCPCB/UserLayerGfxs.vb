' Stand-in for the CAD program's UserLayerGfxs collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class UserLayerGfxs
        Inherits DesignObjects(Of UserLayerGfx)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of UserLayerGfx))
            MyBase.New(items)
        End Sub

        ' Takes every member out of the design.
        Public Sub Delete()
            For Each o As DesignObject In List.ToList()
                o.Delete()
            Next
        End Sub
        ' Adds to or removes from this list (not the design).
        Public Sub Add(ByVal item As UserLayerGfx)
            List.Add(item)
        End Sub
        Public Sub Remove(ByVal index As Object)
            List.RemoveAt(CInt(index) - 1)
        End Sub
    End Class
End Namespace
