' Defines the exception type raised for support errors in Core.
Imports drawing_notes
Namespace Global.Core
Friend Class SupportException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
End Namespace
