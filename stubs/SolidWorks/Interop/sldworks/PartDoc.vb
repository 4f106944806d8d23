' Stand-in for SolidWorks.Interop.sldworks PartDoc object.
Namespace SolidWorks.Interop.sldworks
    Public Class PartDoc
    End Class
End Namespace
