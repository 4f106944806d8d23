' Stand-in for the Variant Manager add-in's control: it hands on the variant application.
Namespace MGCVARIANTGUI
    Public Class AddinControl
        Public ReadOnly Property VariantGUIApplication As New Application()
    End Class
End Namespace
