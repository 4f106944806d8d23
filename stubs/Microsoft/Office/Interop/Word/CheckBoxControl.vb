' Stand-in for the check box control inside a Word template's inline shape.
Namespace Microsoft.Office.Interop.Word
    Public Class CheckBoxControl
        Public Property Value As Boolean
    End Class
End Namespace
