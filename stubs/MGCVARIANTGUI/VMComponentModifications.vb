' Stand-in for MGCVARIANTGUI VMComponentModifications object.
Namespace MGCVARIANTGUI
    Public Class VMComponentModifications
        Inherits List(Of VMComponentModification)
        Public Sub New(ByVal items As IEnumerable(Of VMComponentModification))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
