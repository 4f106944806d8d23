' Stand-in for the Variant Manager's document: the design's variants, kept in memory.
Namespace MGCVARIANTGUI
    Public Class VMDocument
        Private ReadOnly list As New List(Of IMGCVMVariant)

        Public Function Variants() As IMGCVMVariants
            Return New IMGCVMVariants(list)
        End Function

        Public Function FindVariant(ByVal name As String) As IMGCVMVariant
            Return list.Find(Function(v) v.Name = name)
        End Function

        Public Sub DeleteVariant(ByVal [variant] As IMGCVMVariant)
            list.Remove([variant])
        End Sub

        Public Function PutVariant(ByVal name As String, ByVal description As String, ByVal comment As String, Optional ByVal based As Object = Nothing) As IMGCVMVariant
            Dim v As New IMGCVMVariant() With {.Name = name, .Description = description}
            list.Add(v)
            Return v
        End Function
        ' The modifications each variant makes to components (unplace, replace).
        Public ReadOnly Modifications As New List(Of VMComponentModification)
        Public Function Components(ByVal variantName As String) As VMComponents
            Return New VMComponents(Modifications.Where(Function(m) m.variant.Name = variantName).Select(Function(m) m.Component))
        End Function
        Public Function ComponentModifications(ByVal variantName As String) As VMComponentModifications
            Return New VMComponentModifications(Modifications.Where(Function(m) m.variant.Name = variantName))
        End Function
    End Class
End Namespace
