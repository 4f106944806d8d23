' Stand-in for the mask engine's Masks collection.
Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Class Masks
        Implements IEnumerable
        Private ReadOnly list As New List(Of Mask)

        Public Function Add() As Mask
            Dim m As New Mask()
            list.Add(m)
            Return m
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function

        ' Deletes every mask of the engine.
        Public Sub Delete()
            list.Clear()
        End Sub
        ' 1-based, as the CAD program's collections are.
        Public Function Item(ByVal index As Integer) As Mask
            Return list(index - 1)
        End Function
        Public Sub Remove(ByVal index As Integer)
            list.RemoveAt(index - 1)
        End Sub
    End Class
End Namespace
