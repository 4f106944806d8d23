' Stand-in for the schematic editor's application object (ProgID ViewDraw.Application). The editor is not
' rebuilt: it holds one in-memory schematic design whose components a caller adds.
Namespace ViewDraw
    Public Class Application
        Public ReadOnly Property Components As New List(Of Component)
        Public Property ActiveDesign As String = "design"
        Private ReadOnly projectData As New ProjectData()
        Public ReadOnly Property Addins As New MGCPCB.Addins()
        Public ReadOnly Property ActiveView As IVdView = New View()

        Public Function GetProjectData() As IProjectData
            Return projectData
        End Function

        Public Function GetActiveDesign() As String
            Return ActiveDesign
        End Function

        ' The design's components whose refdes is like the pattern ("" or "*" for all).
        Public Function DesignComponents(ByVal refdes As String, ByVal design As String, ByVal level As String, ByVal symbolType As String, ByVal expand As Boolean) As Object
            Return Components.FindAll(Function(c) refdes = "" OrElse c.Refdes Like refdes)
        End Function
    End Class
End Namespace
