' Stand-in for the CAD program's Pins collection: a 1-based list of what the design holds.
Namespace MGCPCB
    Public Class Pins
        Inherits DesignObjects(Of Pin)
        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of Pin))
            MyBase.New(items)
        End Sub

        ' A pin by its position in the list, or by its name (Nothing when no pin has it).
        Default Public Shadows ReadOnly Property Item(ByVal index As Object) As Pin
            Get
                If TypeOf index Is String Then Return List.FirstOrDefault(Function(p) p.Name = CStr(index))
                Return List(CInt(index) - 1)
            End Get
        End Property
        ' Selects (or unselects) every member.
        Public WriteOnly Property Selected As Boolean
            Set(ByVal value As Boolean)
                For Each o As DesignObject In List
                    o.Selected = value
                Next
            End Set
        End Property
    End Class
End Namespace
