' Stand-in for the CAD program's EPcbCelltype enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbCelltype
        epcbCelltypeAll = 0
        epcbCelltypePackage = 1
        epcbCelltypeDrawing = 2
        epcbCelltypeDrillTable = 3
        epcbCelltypeMechanical = 4
    End Enum
End Namespace
