''' <summary>
''' Holds masks tied to layers: one mask per net name, or several per layer.
''' </summary>
Public Class net_layer_mask
    Property net_name As String
    Property layer As Integer
    Property mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

End Class
Public Class source_layer_mask
    Property layer As Integer
    Property nets As MGCPCB.Nets
    ''' <summary>
    ''' Each key maps to at most one mask.
    ''' </summary>
    Property masks As Dictionary(Of String, MASKENGINEAUTOMATIONCONTROLLERLib.Mask)
    Property type As layer_type

End Class
