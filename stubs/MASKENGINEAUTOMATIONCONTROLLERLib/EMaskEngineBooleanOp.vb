' Stand-in for the CAD program's mask engine library EMaskEngineBooleanOp enumeration (plain sequential values; only the members the parts name).
Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Enum EMaskEngineBooleanOp
        emeBooleanOpOR = 0
        emeBooleanOpSubtract = 1
        eMaskEngineExclusiveOr = 2
    End Enum
End Namespace
