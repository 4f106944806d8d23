' Stand-in for the CAD program's IMGCPCBPin interface: the coordinates the parts read through it.
Namespace MGCPCB
    Public Interface IMGCPCBPin
        ReadOnly Property PositionX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        ReadOnly Property PositionY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
        Function Pads(Optional ByVal layer As Integer = 0, Optional ByVal padstackOnly As Boolean = False) As Pads
        Property CurrentPadstack As Padstack
        ReadOnly Property OriginalPadstack As Padstack
    End Interface
End Namespace
