Namespace App.Core
    ''' <summary>
    ''' The reader of the part's hidden strings. They are not available here: every read raises an
    ''' error that says so.
    ''' </summary>
    Friend Module StringPool
        Friend Function GetValue(ByVal index As Integer) As String
            Throw New InvalidOperationException("The part's hidden strings are not available (StringPool " & index & ").")
        End Function
    End Module
End Namespace
