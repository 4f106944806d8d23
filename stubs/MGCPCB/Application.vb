' Stand-in for the PCB CAD program's application object (ProgID MGCPCB.Application; the subclass
' ExpeditionPCBApplication answers MGCPCB.ExpeditionPCBApplication). The CAD program itself is not
' rebuilt: started, it holds one open, empty, in-memory design as ActiveDocument.
Namespace MGCPCB
    Public Class Application
        Public Property ActiveDocument As Document
        Public Property Gui As Gui
        Public ReadOnly Property Addins As New Addins()

        Public Sub New()
            ActiveDocument = New Document()
            Gui = New Gui()
            Gui.App = Me
        End Sub

        Public ReadOnly Property Utility As New Utility()

        ' Keeps the program running while the automation client holds it; nothing to do here.
        Public Function UnlockServer(Optional ByVal unlock As Boolean = True) As Boolean
            Return True
        End Function
        Public Function LockServer(Optional ByVal lock As Boolean = True) As Boolean
            Return True
        End Function

        ' Opens the design at path as the active document.
        Public Function OpenDocument(ByVal path As String) As Document
            ActiveDocument = New Document() With {.FullName = path}
            Return ActiveDocument
        End Function
    End Class
End Namespace
