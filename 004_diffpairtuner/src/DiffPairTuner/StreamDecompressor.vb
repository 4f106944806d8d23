Namespace DiffPairTuner

''' <summary>
''' The reader of the part's hidden strings. Neither it nor the resource it reads is in the
''' project, so it only says that the strings are not available.
''' </summary>
Friend Class StreamDecompressor

    Friend Shared Function Decompress(ByVal key As Long, ByVal stream As System.IO.Stream) As Byte()
        Throw New InvalidOperationException("The diff pair tuner's hidden strings are not available.")
    End Function

End Class
End Namespace
