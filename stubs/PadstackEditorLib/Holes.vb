' Stand-in for PadstackEditorLib Holes object.
Namespace PadstackEditorLib
    Public Class Holes
        Implements IEnumerable
        Friend ReadOnly List As New List(Of Hole)
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
    End Class
End Namespace
