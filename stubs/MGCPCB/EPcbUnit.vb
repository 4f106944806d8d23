' Stand-in for the CAD program's EPcbUnit enumeration (plain sequential values; only the members the parts name).
' Mils, inch, mm and um take the numbers the parts' own unit code selects them by (2 to 5).
Namespace MGCPCB
    Public Enum EPcbUnit
        epcbUnitCurrent = 0
        epcbUnitMils = 2
        epcbUnitInch = 3
        epcbUnitMM = 4
        epcbUnitUM = 5
        epcbUnitCM = 6
        eMetric = 7
        eImperial = 8
        eUnknown = 9
    End Enum
End Namespace
