' Stand-in for the CAD program's automation licensing server (ProgID MGCPCBAutomationLicensing.Application).
' It always refuses: GetToken raises an error, so every part's licence check stays in force.
Namespace MGCPCBAutomationLicensing
    Public Class Application
        Public Function GetToken(ByVal key As Integer) As Integer
            Throw New System.Runtime.InteropServices.COMException("No automation licence is available.")
        End Function
    End Class
End Namespace
