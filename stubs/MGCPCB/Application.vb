' Stand-in for the PCB CAD program's application object (ProgID MGCPCB.Application; the subclass
' ExpeditionPCBApplication answers MGCPCB.ExpeditionPCBApplication). The CAD program itself is not
' rebuilt: started, it holds one open, empty, in-memory design as ActiveDocument.
Namespace MGCPCB
    Public Class Application
        Public Property ActiveDocument As Document
        Public Property Gui As Gui

        Public Sub New()
            ActiveDocument = New Document()
            Gui = New Gui()
        End Sub
    End Class
End Namespace
