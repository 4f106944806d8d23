' Stand-in for Microsoft.Office.Interop.Word Documents collection: the documents an application has open.
Namespace Microsoft.Office.Interop.Word
    Public Class Documents
        Inherits List(Of Document)

        Public Function Open(ByVal FileName As Object) As Document
            Dim d As New Document()
            d.Load(CStr(FileName))
            Add(d)
            Return d
        End Function

        ' A new, empty document.
        Public Overloads Function Add() As Document
            Dim d As New Document()
            MyBase.Add(d)
            Return d
        End Function
    End Class
End Namespace
