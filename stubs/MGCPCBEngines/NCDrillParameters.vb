' Stand-in for the NC drill engine's output parameters.
Namespace MGCPCBEngines
    Public Class NCDrillParameters
        Public Property SweepAxis As EEnginesNCDrillSweepAxis
        Public Property OutputFileExtension As String = ".ncd"
        Public ReadOnly FileHeader As New List(Of String)
        Public ReadOnly FileNotes As New List(Of String)
        Private wireWrap As Double

        Public Property WireWrapOffset(Optional ByVal unit As EEnginesUnit = EEnginesUnit.eengUnitCurrent) As Double
            Get
                Return wireWrap
            End Get
            Set(ByVal value As Double)
                wireWrap = value
            End Set
        End Property

        Public Sub ClearFileHeader()
            FileHeader.Clear()
        End Sub

        Public Sub ClearFileNotes()
            FileNotes.Clear()
        End Sub
    End Class
End Namespace
