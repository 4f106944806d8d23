''' <summary>
''' Pairs one fabrication-layer text with its target position, height and width.
''' </summary>
Public Class fabtext_move_item
	Public Property x As Double
	Public Property y As Double
	Public Property ht As Double
	Public Property w As Double
	Public Property ftxt As MGCPCB.FabricationLayerText


End Class
