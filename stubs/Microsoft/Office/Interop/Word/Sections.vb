' Stand-in for Word's Sections: Add starts a new section.
Namespace Microsoft.Office.Interop.Word
    Public Class Sections
        Inherits List(Of Section)
        Public Overloads Function Add() As Section
            Dim s As New Section()
            MyBase.Add(s)
            Return s
        End Function
    End Class
End Namespace
