' Stand-in for the Variant Manager's VMComponents collection.
Namespace MGCVARIANTGUI
    Public Class VMComponents
        Inherits List(Of VMComponent)
        Public Sub New(ByVal items As IEnumerable(Of VMComponent))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
