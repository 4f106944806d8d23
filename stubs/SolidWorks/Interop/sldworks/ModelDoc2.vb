' Stand-in for SolidWorks.Interop.sldworks ModelDoc2 object.
Namespace SolidWorks.Interop.sldworks
    Public Class ModelDoc2
        ' SolidWorks is not rebuilt: the model's managers are whatever the caller hands in.
        Public Property ActiveView As Object
        Public Property Extension As Object
        Public Property SketchManager As Object
        Public Property FeatureManager As Object
        Private addToDB As Boolean
        Public Sub InsertSketch2(ByVal updateEditRebuild As Boolean)
        End Sub
        Public Function GetAddToDB() As Boolean
            Return addToDB
        End Function
        Public Sub SetAddToDB(ByVal value As Boolean)
            addToDB = value
        End Sub
        Public Sub ClearSelection2(ByVal all As Boolean)
        End Sub
    End Class
End Namespace
