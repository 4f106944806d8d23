''' <summary>
''' Groups a layer number with its nets, one mask, a type and a name.
''' </summary>
Public Class output_layer_mask
    Property layer As Integer
    Property nets As MGCPCB.Nets
    Property mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
    Property type As layer_type

    Public name As String


End Class
