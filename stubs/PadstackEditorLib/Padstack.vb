' Stand-in for PadstackEditorLib Padstack object.
Namespace PadstackEditorLib
    Public Class Padstack
        Public Property Name As String
        Public Property Type As EPsDBPadstackType
    End Class
End Namespace
