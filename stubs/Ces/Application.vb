' Stand-in for the constraint manager's application object (ProgID CES.Application). The constraint
' manager is not rebuilt: the parts only connect to it.
Namespace Ces
    <System.Runtime.InteropServices.ProgId("CES.Application")>
    Public Class Application
    End Class
End Namespace
