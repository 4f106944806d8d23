' Stand-in for MGCVARIANTGUI VMFXEData object.
Namespace MGCVARIANTGUI
    Public Class VMFXEData
        ' The variants to write for Fablink, and those written so far; Execute answers 1 when it wrote some.
        Public ReadOnly List As New List(Of IMGCVMVariant)
        Public ReadOnly Written As New List(Of String)
        Public Sub ClearList()
            List.Clear()
        End Sub
        Public Sub Add(ByVal [variant] As IMGCVMVariant)
            List.Add([variant])
        End Sub
        Public Function Execute() As Integer
            If List.Count = 0 Then Return 0
            Written.AddRange(List.Select(Function(v) v.Name))
            Return 1
        End Function
    End Class
End Namespace
