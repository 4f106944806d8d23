' Stand-in for PadstackEditorLib EPsDBHoleType enumeration (plain sequential values; only the members the parts name).
Namespace PadstackEditorLib
    Public Enum EPsDBHoleType
        epsdbHoleTypeAll = 0
    End Enum
End Namespace
