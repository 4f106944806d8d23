' Stand-in for CellEditorAddinLib ECellDBPackageGroup enumeration (plain sequential values; only the members the parts name).
Namespace CellEditorAddinLib
    Public Enum ECellDBPackageGroup
        ecelldbPackageGroupAll = 0
    End Enum
End Namespace
