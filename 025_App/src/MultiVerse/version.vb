Namespace MultiVerse
    Public Class version
#Region "Properties"
        Public Property id As String

        Public Property mglaunch_path As String

        ''' <summary>
        ''' Declared Object, like the program paths below, so any value is stored unchecked.
        ''' </summary>
        Public Property name As Object

        Public Property layout_exe As Object

        Public Property dxdesigner_exe As Object

        Public Property fablink_exe As Object

        Public Property drawing_editor_exe As Object

        Public Property viewer_exe As Object

        ' The shortcut targets ShortcutCatalog.ScanShortcutFolders finds for the version: its setup
        ' (and that path with *.exe for the setup's name), launcher, uninstaller, font and bqva.
        Public Property setup1 As Object

        Public Property setup2 As Object

        Public Property multi As Object

        Public Property unins As Object

        Public Property myfont As Object

        Public Property bqva As Object

#End Region

    End Class
End Namespace
