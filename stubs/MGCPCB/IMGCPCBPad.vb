' Stand-in for the CAD program's IMGCPCBPad interface.
Namespace MGCPCB
    Public Interface IMGCPCBPad
        ReadOnly Property Layer As Integer
        ReadOnly Property Name As String
        ReadOnly Property Geometries As Geometries
        ReadOnly Property Extrema As Extrema
        Sub AddGeometry(ByVal points As Object, ByVal filled As Boolean, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent)
    End Interface
End Namespace
