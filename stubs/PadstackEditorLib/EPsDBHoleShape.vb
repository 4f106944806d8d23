' Stand-in for PadstackEditorLib EPsDBHoleShape enumeration (plain sequential values; only the members the parts name).
Namespace PadstackEditorLib
    Public Enum EPsDBHoleShape
        epsdbHoleShapeAll = 0
    End Enum
End Namespace
