' Stand-in for PadstackEditorLib EPsDBUnit enumeration (plain sequential values; only the members the parts name).
Namespace PadstackEditorLib
    Public Enum EPsDBUnit
        epsdbUnitCurrent = 0
    End Enum
End Namespace
