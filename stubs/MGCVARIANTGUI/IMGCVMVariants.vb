' Stand-in for the Variant Manager's variant list.
Namespace MGCVARIANTGUI
    Public Class IMGCVMVariants
        Inherits List(Of IMGCVMVariant)

        Public Sub New(ByVal items As IEnumerable(Of IMGCVMVariant))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
