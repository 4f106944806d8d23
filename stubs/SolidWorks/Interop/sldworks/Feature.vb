' Stand-in for SolidWorks.Interop.sldworks Feature object.
Namespace SolidWorks.Interop.sldworks
    Public Class Feature
    End Class
End Namespace
