' Stand-in for the constraint manager's versioned ProgID CES.Application.1, the version that the CAD
' program's CurVer in stubs/registry names. It is the same application object; Mono's CreateObject
' matches a ProgId attribute whole, so the versioned name needs a class of its own.
Namespace Ces
    <System.Runtime.InteropServices.ProgId("CES.Application.1")>
    Public Class VersionedApplication
        Inherits Application
    End Class
End Namespace
