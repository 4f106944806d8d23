' Stand-in for Word's PageSetup of a section.
Namespace Microsoft.Office.Interop.Word
    Public Class PageSetup
        Public Property LeftMargin As Single
        Public Property RightMargin As Single
    End Class
End Namespace
