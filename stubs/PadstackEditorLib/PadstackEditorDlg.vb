' Stand-in for PadstackEditorLib PadstackEditorDlg object.
Namespace PadstackEditorLib
    Public Class PadstackEditorDlg
        ' Saves the open padstack database; the stand-in keeps it in memory.
        Public Sub SaveActiveDatabase()
        End Sub
        Public ReadOnly Property ActiveDatabase As New PadstackDB()
        Public Sub Quit()
        End Sub
    End Class
End Namespace
