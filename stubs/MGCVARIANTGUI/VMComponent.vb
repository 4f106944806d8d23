' Stand-in for the Variant Manager's VMComponent: a component by reference designator.
Namespace MGCVARIANTGUI
    Public Class VMComponent
        Public Property Name As String
    End Class
End Namespace
