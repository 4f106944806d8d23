' Stand-in for MGCVARIANTGUI VMComponentModification object.
Namespace MGCVARIANTGUI
    Public Class VMComponentModification
        Public Property Operation As EVMOperation
        Public Property [variant] As IMGCVMVariant
        Public Property Component As VMComponent
        Public Property NewPartNumber As String
    End Class
End Namespace
