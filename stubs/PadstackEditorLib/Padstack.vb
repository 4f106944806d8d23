' Stand-in for PadstackEditorLib Padstack object.
Namespace PadstackEditorLib
    Public Class Padstack
        Public Property Name As String
    End Class
End Namespace
