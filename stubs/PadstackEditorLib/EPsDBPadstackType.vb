' Stand-in for PadstackEditorLib EPsDBPadstackType enumeration (plain sequential values; only the members the parts name).
Namespace PadstackEditorLib
    Public Enum EPsDBPadstackType
        epsdbPadstackTypeAll = 0
        epsdbPadstackTypeVia = 1
    End Enum
End Namespace
