Namespace App.Core
    ''' <summary>
    ''' The reader of the part's hidden numbers. They are not available here: every read raises an
    ''' error that says so.
    ''' </summary>
    Friend Module IntegerPool
        Friend Function GetValue(ByVal index As Integer) As Integer
            Throw New InvalidOperationException("The part's hidden numbers are not available (IntegerPool " & index & ").")
        End Function
    End Module
End Namespace
