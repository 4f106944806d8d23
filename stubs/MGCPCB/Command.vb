' Stand-in for the CAD program's Command object: an interactive command registered through
' Gui.RegisterCommand. The program raises its events as the user works the mouse in the design
' window; here the Mouse*/Terminate methods stand in for that user.
Namespace MGCPCB
    Public Class Command
        Public Event OnMouseDown(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double)
        Public Event OnMouseMove(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double)
        Public Event OnMouseClk(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double)
        Public Event OnMouseDrag(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Public Event OnMouseEndDrag(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Public Event OnTerminate()

        Public ReadOnly Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        ' The user presses the left button at (x1, y1), drags to (x2, y2) and lets go.
        Public Sub MouseDragWindow(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            RaiseEvent OnMouseDown(EPcbMouseButton.epcbMouseButtonLeft, EPcbKeyboardFlags.epcbKeyboardNone, x1, y1)
            RaiseEvent OnMouseDrag(EPcbMouseButton.epcbMouseButtonLeft, EPcbKeyboardFlags.epcbKeyboardNone, x1, y1, x2, y2)
            RaiseEvent OnMouseEndDrag(EPcbMouseButton.epcbMouseButtonLeft, EPcbKeyboardFlags.epcbKeyboardNone, x1, y1, x2, y2)
        End Sub

        ' The user moves the mouse to (x, y), or clicks there.
        Public Sub MouseMove(ByVal x As Double, ByVal y As Double)
            RaiseEvent OnMouseMove(EPcbMouseButton.epcbMouseButtonLeft, EPcbKeyboardFlags.epcbKeyboardNone, x, y)
        End Sub

        Public Sub MouseClick(ByVal x As Double, ByVal y As Double)
            RaiseEvent OnMouseClk(EPcbMouseButton.epcbMouseButtonLeft, EPcbKeyboardFlags.epcbKeyboardNone, x, y)
        End Sub

        ' The command ends (the user leaves it, or Gui.TerminateCommand is called).
        Public Sub Terminate()
            RaiseEvent OnTerminate()
        End Sub
    End Class
End Namespace
