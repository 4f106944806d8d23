' Stand-in for the CAD program's EPcbTextAttr enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCB
    Public Enum EPcbTextAttr
        epcbTextAttrNone = 0
    End Enum
End Namespace
