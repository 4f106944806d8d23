' Stand-in for PadstackEditorLib Padstacks object.
Namespace PadstackEditorLib
    Public Class Padstacks
        Implements IEnumerable
        Public ReadOnly List As New List(Of Padstack)
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
    End Class
End Namespace
