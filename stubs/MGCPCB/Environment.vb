' Stand-in for the CAD program's Environment object: the design's project file.
Namespace MGCPCB
    Public Class Environment
        Public Property ProjectFileFullName As String = ""
    End Class
End Namespace
