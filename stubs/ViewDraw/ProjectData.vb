' Stand-in for the schematic editor's project data: the root block of a design is named after the design.
Namespace ViewDraw
    Public Class ProjectData
        Implements IProjectData

        ' The open project's folder.
        Public Property ProjectPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "project")

        Public Function GetProjectPath() As String Implements IProjectData.GetProjectPath
            Return ProjectPath
        End Function

        ' The open project's file, and the front-end snapshot the project is set to.
        Public Property ProjectFilePath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "project", "project.prj")
        Public Property FrontEndSnapshot As String

        Public Function GetProjectFilePath() As String
            Return ProjectFilePath
        End Function

        Public Sub SetFrontEndSnapshot(ByVal snapshot As String)
            FrontEndSnapshot = snapshot
        End Sub

        Public Function GetiCDBDesignRootBlock(ByVal design As String) As String Implements IProjectData.GetiCDBDesignRootBlock
            Return design
        End Function
    End Class
End Namespace
