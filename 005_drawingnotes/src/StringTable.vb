''' <summary>
''' The reader of this part's hidden strings. Its table is not among the part's files and is not
''' decoded here, so every string it is asked for raises a plain error instead.
''' </summary>
Friend Class StringTable
    Public Shared Function GetString(ByVal offset As Integer) As String
        Throw New NotSupportedException("The hidden strings of this part are not available.")
    End Function

    Public Shared Function get_text_from_code(ByVal code As Integer) As String
        Throw New NotSupportedException("The hidden strings of this part are not available.")
    End Function
End Class
