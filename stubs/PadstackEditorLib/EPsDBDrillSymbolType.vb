' Stand-in for PadstackEditorLib EPsDBDrillSymbolType enumeration (plain sequential values; only the members the parts name).
Namespace PadstackEditorLib
    Public Enum EPsDBDrillSymbolType
        epsdbDrillSymbolChartSymbol = 0
    End Enum
End Namespace
