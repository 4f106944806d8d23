' Stand-in for Word's OLEFormat of an inline shape: the control it holds (a check box with a value).
Namespace Microsoft.Office.Interop.Word
    Public Class OLEFormat
        Public ReadOnly Property [Object] As New CheckBoxControl()
    End Class
End Namespace
