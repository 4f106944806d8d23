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

#End Region

    End Class
End Namespace
