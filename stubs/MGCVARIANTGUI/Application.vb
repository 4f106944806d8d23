' Stand-in for the Variant Manager's application: one in-memory variant document; Save counts the saves.
Namespace MGCVARIANTGUI
    Public Class Application
        Public ReadOnly Property VMDocument As New VMDocument()
        Public Property SaveCount As Integer

        Public Sub Save()
            SaveCount += 1
        End Sub
        ' The variant shown in the layout, and the Fablink variant data writer.
        Public Property CurrentView As IMGCVMVariant
        Public ReadOnly Property FXEData As New VMFXEData()
        Public Sub ReConnectHost()
        End Sub
        Public Sub GenerateVariantView(ByVal [variant] As IMGCVMVariant)
            CurrentView = [variant]
        End Sub
    End Class
End Namespace
