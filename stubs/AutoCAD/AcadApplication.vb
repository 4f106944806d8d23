' Stand-in for AutoCAD AcadApplication object.
Namespace AutoCAD
    Public Class AcadApplication
    End Class
End Namespace
