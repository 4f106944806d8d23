' Stand-in for the PCB document licence tool (ProgID pcbvalidate.license). It always refuses: no
' document key is turned into a validation result, so the licence checks that use it stay in force.
Namespace pcbvalidate
    Public Class license
        Public Function ValidateDocumentLicense(ByVal key As Integer) As Integer
            Throw New System.Runtime.InteropServices.COMException("No document licence is available.")
        End Function
    End Class
End Namespace
