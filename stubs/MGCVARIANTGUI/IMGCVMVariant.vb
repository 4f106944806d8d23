' Stand-in for a Variant Manager variant: its name and description.
Namespace MGCVARIANTGUI
    Public Class IMGCVMVariant
        Public Property Name As String
        Public Property Description As String
    End Class
End Namespace
