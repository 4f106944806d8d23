' Stand-in for the CAD program's padstack library's EPsDBPadShape enumeration (plain sequential values; only the members the parts name).
Namespace PadstackEditorLib
    Public Enum EPsDBPadShape
        epsdbPadShapeAll = 0
    End Enum
End Namespace
