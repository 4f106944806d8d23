' Stand-in for the schematic editor's name-type enumeration (plain sequential values).
Namespace ViewDraw
    Public Enum VdNameType
        ICDB_FULL_PATH_NAME = 0
    End Enum
End Namespace
