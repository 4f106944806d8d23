' Stand-in for the CAD program's EPcbSide enumeration (only the members the parts name). Top and bottom
' take the numbers the parts' own code compares sides with (1 top, 512 bottom); the rest are plain.
Namespace MGCPCB
    Public Enum EPcbSide
        epcbSideTop = 1
        epcbSideBottom = 512
        epcbSideTopOrBottom = 2
    End Enum
End Namespace
