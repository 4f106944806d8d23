' Stand-in for the CAD program's Clearance object.
Namespace MGCPCB
    Public Class Clearance
        ' The design's component-to-component clearance rule, in the document's unit.
        Public Property ComponentToComponent As Double = 25
        ' Its via-to-via clearance rule, in the document's unit.
        Public Property ViaToVia As Double = 8

        Public Function GetClearanceRule(ByVal object1 As Object, ByVal object2 As Object, ByVal layer1 As Integer, ByVal layer2 As Integer, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            If TypeOf object1 Is Component AndAlso TypeOf object2 Is Component Then Return ComponentToComponent
            If TypeOf object1 Is Via AndAlso TypeOf object2 Is Via Then Return ViaToVia
            Throw New System.Runtime.InteropServices.COMException("No clearance rule between these objects.")
        End Function
    End Class
End Namespace
