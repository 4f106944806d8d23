' Stand-in for the schematic editor's project-data interface.
Namespace ViewDraw
    Public Interface IProjectData
        Function GetiCDBDesignRootBlock(ByVal design As String) As String
        Function GetProjectPath() As String
    End Interface
End Namespace
