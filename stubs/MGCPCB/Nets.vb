' Stand-in for the CAD program's Nets collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Nets
        Inherits DesignObjects(Of Net)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Net))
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
        ' Takes the named net out of this list (not out of the design).
        Public Sub Remove(ByVal index As Object)
            If TypeOf index Is String Then List.RemoveAll(Function(n) n.Name = CStr(index)) Else List.RemoveAt(CInt(index) - 1)
        End Sub
        Public Sub Sort()
            List.Sort(Function(a, b) String.Compare(a.Name, b.Name, StringComparison.Ordinal))
        End Sub
    End Class
End Namespace
