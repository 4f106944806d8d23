' Stand-in for the CAD program's mask engine library EMaskEngineOversizeType enumeration (plain sequential values; only the members the parts name).
Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Enum EMaskEngineOversizeType
        emeOversizeTypeRound = 0
        emeOversizeTypeSquare = 1
        eMaskEngineOversizeTypeCornerToCorner = 2
    End Enum
End Namespace
