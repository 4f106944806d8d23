' Stand-in for SolidWorks.Interop.sldworks SketchArc object.
Namespace SolidWorks.Interop.sldworks
    Public Class SketchArc
    End Class
End Namespace
