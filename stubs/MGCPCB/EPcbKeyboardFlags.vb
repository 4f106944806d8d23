' Stand-in for the CAD program's EPcbKeyboardFlags enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbKeyboardFlags
        epcbKeyboardNone = 0
        epcbKeyboardShift = 1
        epcbKeyboardCtrl = 2
        epcbKeyboardAlt = 3
    End Enum
End Namespace
