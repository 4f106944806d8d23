' Stand-in for the CAD program's padstack library's Pads collection.
Namespace PadstackEditorLib
    Public Class Pads
        Implements IEnumerable
        Friend ReadOnly List As New List(Of Pad)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
    End Class
End Namespace
