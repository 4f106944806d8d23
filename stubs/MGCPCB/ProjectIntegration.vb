' Stand-in for the CAD program's project integration object: the project file the design belongs to.
Namespace MGCPCB
    Public Class ProjectIntegration
        Public Property ProjectFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "design", "design.prj")
    End Class
End Namespace
