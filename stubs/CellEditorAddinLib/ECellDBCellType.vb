' Stand-in for CellEditorAddinLib ECellDBCellType enumeration (plain sequential values; only the members the parts name).
Namespace CellEditorAddinLib
    Public Enum ECellDBCellType
        ecelldbCellTypeAll = 0
    End Enum
End Namespace
