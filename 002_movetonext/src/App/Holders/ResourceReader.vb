Namespace App.Holders
    ''' <summary>
    ''' The reader of HostSession's hidden numbers. They are not available here: every read raises
    ''' an error that says so.
    ''' </summary>
    Friend Module ResourceReader
        Friend Function ReadInt32(ByVal index As Integer) As Integer
            Throw New InvalidOperationException("The part's hidden numbers are not available (ResourceReader " & index & ").")
        End Function
    End Module
End Namespace
