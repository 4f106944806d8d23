' Stand-in for MGCVARIANTGUI EVMOperation enumeration (plain sequential values; only the members the parts name).
Namespace MGCVARIANTGUI
    Public Enum EVMOperation
        eVMOperReplace = 0
        eVMOperUnplace = 1
    End Enum
End Namespace
