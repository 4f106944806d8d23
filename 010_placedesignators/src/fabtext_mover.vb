''' <summary>
''' Moves and resizes each listed fabrication text, in list order, inside a single document
''' transaction.
''' </summary>
Public Class fabtext_mover
	Private list As List(Of fabtext_move_item)

	Public Sub New(inputlist As List(Of fabtext_move_item))
		list = inputlist
	End Sub

	Public Sub move()
		Dim ftxt As MGCPCB.FabricationLayerText

		' When the transaction fails to start, no text is changed.
		If Automation_Module.doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

			For Each item As fabtext_move_item In list
				ftxt = item.ftxt
				' Coordinates and sizes are all read in the current unit.
				ftxt.Move(item.x, item.y, MGCPCB.EPcbUnit.epcbUnitCurrent)
				ftxt.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = item.ht
				ftxt.Format.Width(MGCPCB.EPcbUnit.epcbUnitCurrent) = item.w
			Next

			Automation_Module.doc.TransactionEnd(True)
		End If

	End Sub


End Class
