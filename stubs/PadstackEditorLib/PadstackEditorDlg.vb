' Stand-in for PadstackEditorLib PadstackEditorDlg object.
Namespace PadstackEditorLib
    <System.Runtime.InteropServices.ProgId("MGCPCBLibraries.PadstackEditorDlg")>
    Public Class PadstackEditorDlg
        ' Holds the editor open for its caller until UnlockServer; nothing to do here.
        Public Sub LockServer()
        End Sub
        Public Sub UnlockServer()
        End Sub
        ' Saves the open padstack database; the stand-in keeps it in memory.
        Public Sub SaveActiveDatabase()
        End Sub
        Public ReadOnly Property ActiveDatabase As New PadstackDB()
        Public Sub Quit()
        End Sub
    End Class
End Namespace
