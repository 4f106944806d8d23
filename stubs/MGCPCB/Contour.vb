' Stand-in for the CAD program's Contour object: a contour (slot or cut) outline.
Namespace MGCPCB
    Public Class Contour
        Inherits DesignObject
        ' The layers the contour cuts through and the hole (name) it is drilled with.
        Public Property StartLayer As Integer
        Public Property EndLayer As Integer
        Public Property Hole As Object
        Public Property UniqueId As String = Guid.NewGuid().ToString()
    End Class
End Namespace
