' Stand-in for the CAD program's mask engine library EMaskEngineUnit enumeration (plain sequential values; only the members the parts name).
Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Enum EMaskEngineUnit
        emeUnitCurrent = 0
        emeUnitMils = 1
        emeUnitInch = 2
        emeUnitMM = 3
        emeUnitUM = 4
        eMaskEngineUnitPcbNative = 5
    End Enum
End Namespace
