' Stand-in for the CAD program's drawing editor (ProgID MGCPCB.DrawingEditorApplication): a program of its
' own, with its own open, empty drawing as ActiveDocument.
Namespace MGCPCB
    <System.Runtime.InteropServices.ProgId("MGCPCB.DrawingEditorApplication")>
    Public Class DrawingEditorApplication
        Inherits Application
    End Class
End Namespace
