' The part reads its own strings and numbers through these readers, which no file defines. The hidden
' values are not available here: each read raises a plain error, and what hangs on them stops there.
Namespace App.Resources
    Module ResourceStrings
        Public Function GetString(ByVal id As Integer) As String
            Throw New NotSupportedException("The groups part's hidden strings are not available.")
        End Function
    End Module

    Module Constants
        Public Function GetValue(ByVal id As Integer) As Integer
            Throw New NotSupportedException("The groups part's hidden numbers are not available.")
        End Function
        Public Function GetInt(ByVal id As Integer) As Integer
            Return GetValue(id)
        End Function
        Public Function GetInt32(ByVal id As Integer) As Integer
            Return GetValue(id)
        End Function
        Public Function GetDouble(ByVal id As Integer) As Double
            Return GetValue(id)
        End Function
    End Module
End Namespace
