Namespace App.Holders
    ''' <summary>
    ''' The reader of HostSession's hidden strings. They are not available here: every read raises
    ''' an error that says so.
    ''' </summary>
    Friend Module StringResource
        Friend Function ReadString(ByVal index As Integer) As String
            Throw New InvalidOperationException("The part's hidden strings are not available (StringResource " & index & ").")
        End Function
    End Module
End Namespace
