' Stand-in for the CAD program's mask engine library EMaskEngineResolutionUnit enumeration (plain sequential values; only the members the parts name).
Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Enum EMaskEngineResolutionUnit
        emeResolutionUnit1nm = 0
        emeResolutionUnit10nm = 1
    End Enum
End Namespace
