' Stand-in for SolidWorks.Interop.sldworks SketchLine object.
Namespace SolidWorks.Interop.sldworks
    Public Class SketchLine
    End Class
End Namespace
