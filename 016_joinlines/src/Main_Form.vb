' Joins two selected traces, or two selected user-layer lines, at the point where their end
' segments would cross. On load the form connects, stays hidden, registers a command and reads the
' selection. get_traces or get_userlayergfxs then stores each feature's width and point array in
' shared fields and sets mode. The next mouse click on the command is routed by mode to go_traces
' or go_ulgs. These pick each feature's vertex nearest the click, intersect the segments ending
' there as infinite lines, move both vertices to that point, redraw the features and end the
' command and the application.
Imports MGCPCB

Public Class Main_Form

	'Things for MGC
	Public WithEvents cmd As Command

	Sub Main_FormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
		' Connects behind the licence check, reads the two selected traces (or else user-layer
		' lines) and waits for the click where they should meet.
		proceed = True
		MGCPCB_Connect()
		' pcb_running is set by MGCPCB_Connect; with no running layout the form closes before app
		' or doc are touched.
		If Not pcb_running Then
			Me.Close()
			Exit Sub
		End If
		' The form stays hidden because the user works in the layout window through the registered
		' command.
		Me.Visible = False
		gui = app.Gui
		traces = doc.Traces(EPcbSelectionType.epcbSelectSelected)
		ulgs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected)
		cmd = gui.RegisterCommand("Join Lines")
		' Traces take priority: selected user-layer graphics are used only when no trace is
		' selected.
		If traces.Count > 0 Then get_traces() Else get_userlayergfxs()
	End Sub

	Public Sub get_userlayergfxs()

		' mode 1 makes cmd_OnMouseClk run go_ulgs on the next click.
		mode = 1
		gui = app.Gui
		' Exactly two lines are expected, since the later code works with two geometries and two
		' user layers.
		If ulgs.Count < 2 Then
			MsgBox("You need to select 2 lines first.  Try again.")
			System.Windows.Forms.Application.Exit()
			Me.Close()
		End If
		If ulgs.Count > 2 Then
			MsgBox("You can only join 2 lines with this function. Select 2 lines and try again.")
			System.Windows.Forms.Application.Exit()
			Me.Close()
		End If
		line_1 = Nothing
		line_2 = Nothing
		line_3 = Nothing
		line_4 = Nothing


		Dim i As Integer = 1
		For Each ulg As UserLayerGfx In ulgs
			If i = 1 Then
				geom1 = ulg.Geometry
				w1 = geom1.LineWidth(EPcbUnit.epcbUnitCurrent)
				' PointsArray is indexed (coordinate, vertex): row 0 holds X, row 1 holds Y, and
				' UBound(ptary1, 2) is the last vertex index.
				ptary1 = geom1.PointsArray(EPcbUnit.epcbUnitCurrent)
				Dim featurestart_x As Double = ptary1(0, 0)
				Dim featurestart_y As Double = ptary1(1, 0)
				Dim featureend_x As Double = ptary1(0, 1)
				Dim featureend_y As Double = ptary1(1, 1)
				line_1 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)
				' Only with three or more vertices is the last segment distinct from the first. It
				' is stored reversed, from the last vertex toward the one before it, so for a
				' two-vertex line line_2 stays Nothing.
				If (UBound(ptary1, 2) > 1) Then
					Dim endpoint As Integer = UBound(ptary1, 2)
					featurestart_x = ptary1(0, endpoint)
					featurestart_y = ptary1(1, endpoint)
					featureend_x = ptary1(0, endpoint - 1)
					featureend_y = ptary1(1, endpoint - 1)
					line_2 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)

				End If
			Else
				geom2 = ulg.Geometry
				w2 = geom2.LineWidth(EPcbUnit.epcbUnitCurrent)

				ptary2 = geom2.PointsArray(EPcbUnit.epcbUnitCurrent)
				Dim featurestart_x As Double = ptary2(0, 0)
				Dim featurestart_y As Double = ptary2(1, 0)
				Dim featureend_x As Double = ptary2(0, 1)
				Dim featureend_y As Double = ptary2(1, 1)
				line_3 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)
				If (UBound(ptary2, 2) > 1) Then
					Dim endpoint As Integer = UBound(ptary2, 2)
					featurestart_x = ptary2(0, endpoint)
					featurestart_y = ptary2(1, endpoint)
					featureend_x = ptary2(0, endpoint - 1)
					featureend_y = ptary2(1, endpoint - 1)
					line_4 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)

				End If

			End If
			i = i + 1
		Next

		' Keys 1 and 2 are the first feature's start and end segments, 3 and 4 the second's;
		' absent ends are skipped.
		If Not line_1 Is Nothing Then lines.Add("1", line_1)
		If Not line_2 Is Nothing Then lines.Add("2", line_2)
		If Not line_3 Is Nothing Then lines.Add("3", line_3)
		If Not line_4 Is Nothing Then lines.Add("4", line_4)

		gui.StatusBarText("CLICK NEAR WHERE YOU WANT THE LINES TO JOIN TOGETHER", EPcbStatusField.epcbStatusFieldPrompt)
	End Sub

	Public Sub get_traces()
		mode = 2
		gui = app.Gui
		If traces.Count < 2 Then
			MsgBox("You need to select 2 traces first.  Try again.")
			System.Windows.Forms.Application.Exit()
			Me.Close()
		End If
		If traces.Count > 2 Then
			MsgBox("You can only join 2 traces with this function. Select 2 traces and try again.")
			System.Windows.Forms.Application.Exit()
			Me.Close()
		End If
		line_1 = Nothing
		line_2 = Nothing
		line_3 = Nothing
		line_4 = Nothing



		Dim i As Integer = 1
		For Each the_trace As Trace In traces
			' net and layer are overwritten on every pass, so after the loop they hold the second
			' trace's values, which go_traces uses to redraw it.
			net = the_trace.Net
			layer = the_trace.Layer
			If i = 1 Then
				' net1 and layer1 keep the first trace's net and layer for its redraw.
				net1 = the_trace.Net
				layer1 = the_trace.Layer
				geom1 = the_trace.Geometry
				w1 = geom1.LineWidth(EPcbUnit.epcbUnitCurrent)
				ptary1 = geom1.PointsArray(EPcbUnit.epcbUnitCurrent)
				Dim featurestart_x As Double = ptary1(0, 0)
				Dim featurestart_y As Double = ptary1(1, 0)
				Dim featureend_x As Double = ptary1(0, 1)
				Dim featureend_y As Double = ptary1(1, 1)
				line_1 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)
				If (UBound(ptary1, 2) > 1) Then
					Dim endpoint As Integer = UBound(ptary1, 2)
					featurestart_x = ptary1(0, endpoint)
					featurestart_y = ptary1(1, endpoint)
					featureend_x = ptary1(0, endpoint - 1)
					featureend_y = ptary1(1, endpoint - 1)
					line_2 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)

				End If
			Else
				geom2 = the_trace.Geometry
				w2 = geom2.LineWidth(EPcbUnit.epcbUnitCurrent)

				ptary2 = geom2.PointsArray(EPcbUnit.epcbUnitCurrent)
				Dim featurestart_x As Double = ptary2(0, 0)
				Dim featurestart_y As Double = ptary2(1, 0)
				Dim featureend_x As Double = ptary2(0, 1)
				Dim featureend_y As Double = ptary2(1, 1)
				line_3 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)
				If (UBound(ptary2, 2) > 1) Then
					Dim endpoint As Integer = UBound(ptary2, 2)
					featurestart_x = ptary2(0, endpoint)
					featurestart_y = ptary2(1, endpoint)
					featureend_x = ptary2(0, endpoint - 1)
					featureend_y = ptary2(1, endpoint - 1)
					line_4 = New line(featurestart_x, featurestart_y, featureend_x, featureend_y)

				End If

			End If
			i = i + 1
		Next

		If Not line_1 Is Nothing Then lines.Add("1", line_1)
		If Not line_2 Is Nothing Then lines.Add("2", line_2)
		If Not line_3 Is Nothing Then lines.Add("3", line_3)
		If Not line_4 Is Nothing Then lines.Add("4", line_4)

		gui.StatusBarText("CLICK NEAR WHERE YOU WANT THE TRACES TO JOIN TOGETHER", EPcbStatusField.epcbStatusFieldPrompt)

	End Sub

	Public Sub go_ulgs(x As Double, y As Double)
		Dim trace_objects As New List(Of Integer)
		Dim user_layers As New List(Of UserLayer)

		'get closest point in feature 1
		Dim p1_index As Integer
		Dim p2_index As Integer
		Dim fx1 As Double
		Dim fy1 As Double
		Dim fx2 As Double
		Dim fy2 As Double

		' The start value is far larger than any board distance, so the first vertex replaces it;
		' ties keep the earlier index because the test is strict.
		Dim p1_closest As Double = 1000000000000.0
		Dim p2_closest As Double = 1000000000000.0
		Dim distance As Double
		For i As Integer = 0 To UBound(ptary1, 2)

			fx1 = ptary1(0, i)
			fy1 = ptary1(1, i)

			distance = Math.Abs(get_distance_between_points(x, y, fx1, fy1))

			If (distance < p1_closest) Then
				p1_closest = distance
				p1_index = i
			End If

		Next

		' The second feature is searched on its own, so each feature contributes its own nearest
		' vertex.
		For i As Integer = 0 To UBound(ptary2, 2)
			fx2 = ptary2(0, i)
			fy2 = ptary2(1, i)

			distance = Math.Abs(get_distance_between_points(x, y, fx2, fy2))
			If (distance < p2_closest) Then
				p2_closest = distance
				p2_index = i
			End If

		Next
		' Builds the segment that starts at the nearest vertex: vertex 0 pairs with vertex 1, any
		' other with the vertex before it. Example: points (0,0),(10,0),(20,5) and a click at
		' (19,4) give index 2 and the line from (20,5) to (10,0).
		If p1_index = 0 Then
			fx1 = ptary1(0, 0)
			fy1 = ptary1(1, 0)
			fx2 = ptary1(0, 1)
			fy2 = ptary1(1, 1)
		Else
			fx1 = ptary1(0, p1_index)
			fy1 = ptary1(1, p1_index)
			fx2 = ptary1(0, p1_index - 1)
			fy2 = ptary1(1, p1_index - 1)
		End If
		line_1 = New line(fx1, fy1, fx2, fy2)

		If p2_index = 0 Then
			fx1 = ptary2(0, 0)
			fy1 = ptary2(1, 0)
			fx2 = ptary2(0, 1)
			fy2 = ptary2(1, 1)
		Else
			fx1 = ptary2(0, p2_index)
			fy1 = ptary2(1, p2_index)
			fx2 = ptary2(0, p2_index - 1)
			fy2 = ptary2(1, p2_index - 1)
		End If

		line_2 = New line(fx1, fy1, fx2, fy2)
		'test infinte lines for intersection

		Dim trip = infinite_line_intersection(line_1, line_2)

		If trip.status = "INTERSECTION" Then
			Dim p As pt2
			p = trip.pt

			'IF WE HAVE AN INTERSECTION THEN DO WHATEVER....
			ptary1(0, p1_index) = p.x
			ptary1(1, p1_index) = p.y
			ptary2(0, p2_index) = p.x
			ptary2(1, p2_index) = p.y
			' User layers are read before Delete so the new graphics go back on the originals'
			' layers. Pairing user_layers(0) with ptary1 assumes ulgs enumerates in the same order
			' as in get_userlayergfxs.
			For Each ulg As UserLayerGfx In ulgs
				user_layers.Add(ulg.UserLayer)
			Next

			ulgs.Delete()
			' The point count is UBound + 1 because vertices are zero-based; w1 and w2 keep each
			' line's original width.
			doc.PutUserLayerGfx(user_layers(0), w1, UBound(ptary1, 2) + 1, ptary1, False, Nothing, doc.CurrentUnit)
			doc.PutUserLayerGfx(user_layers(1), w2, UBound(ptary2, 2) + 1, ptary2, False, Nothing, doc.CurrentUnit)


		End If
		' Reached whether or not the lines met, so one click always ends both the command and the
		' program.
		gui.TerminateCommand()
		System.Windows.Forms.Application.Exit()
	End Sub

	Public Sub go_traces(x As Double, y As Double)
		Dim trace_objects As New List(Of Integer)

		'get closest point in feature 1
		Dim p1_index As Integer
		Dim p2_index As Integer
		Dim x1 As Double
		Dim y1 As Double
		Dim x2 As Double
		Dim y2 As Double

		Dim p1_closest As Double = 1000000000000.0
		Dim p2_closest As Double = 1000000000000.0
		Dim distance As Double
		For i As Integer = 0 To UBound(ptary1, 2)

			x1 = ptary1(0, i)
			y1 = ptary1(1, i)

			distance = Math.Abs(get_distance_between_points(x, y, x1, y1))

			If (distance < p1_closest) Then
				p1_closest = distance
				p1_index = i
			End If

		Next

		For i As Integer = 0 To UBound(ptary2, 2)
			x2 = ptary2(0, i)
			y2 = ptary2(1, i)

			distance = Math.Abs(get_distance_between_points(x, y, x2, y2))
			If (distance < p2_closest) Then
				p2_closest = distance
				p2_index = i
			End If

		Next
		If p1_index = 0 Then
			x1 = ptary1(0, 0)
			y1 = ptary1(1, 0)
			x2 = ptary1(0, 1)
			y2 = ptary1(1, 1)
		Else
			x1 = ptary1(0, p1_index)
			y1 = ptary1(1, p1_index)
			x2 = ptary1(0, p1_index - 1)
			y2 = ptary1(1, p1_index - 1)
		End If
		line_1 = New line(x1, y1, x2, y2)

		If p2_index = 0 Then
			x1 = ptary2(0, 0)
			y1 = ptary2(1, 0)
			x2 = ptary2(0, 1)
			y2 = ptary2(1, 1)
		Else
			x1 = ptary2(0, p2_index)
			y1 = ptary2(1, p2_index)
			x2 = ptary2(0, p2_index - 1)
			y2 = ptary2(1, p2_index - 1)
		End If

		line_2 = New line(x1, y1, x2, y2)
		'test infinte lines for intersection

		Dim trip = infinite_line_intersection(line_1, line_2)

		If trip.status = "INTERSECTION" Then
			Dim p As pt2
			p = trip.pt

			'IF WE HAVE AN INTERSECTION THEN DO WHATEVER....
			ptary1(0, p1_index) = p.x
			ptary1(1, p1_index) = p.y
			ptary2(0, p2_index) = p.x
			ptary2(1, p2_index) = p.y

			Try
				' DRC is off for this edit; if TransactionStart returns False, nothing is deleted
				' or drawn.
				If (doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone)) Then
					' Both originals are deleted and redrawn inside one transaction, so a failure
					' part way can be rolled back to the two original traces.
					traces.Delete()
					'draw the first one
					doc.PutTrace(layer1, net1, w1, UBound(ptary1, 2) + 1, ptary1, Nothing, EPcbAnchorType.epcbAnchorNone, doc.CurrentUnit)
					' The second trace is redrawn on the net and layer left by the last loop pass
					' in get_traces.
					doc.PutTrace(layer, net, w2, UBound(ptary2, 2) + 1, ptary2, Nothing, EPcbAnchorType.epcbAnchorNone, doc.CurrentUnit)
					doc.TransactionEnd(True)
				End If
			Catch ex As Exception
				' TransactionEnd(False) discards the deletion and any trace already put.
				doc.TransactionEnd(False) ' if error, undo changes
				MsgBox("Could not join the traces: " & ex.Message)
			End Try


		End If
		gui.TerminateCommand()
		System.Windows.Forms.Application.Exit()
	End Sub
	''' <summary>
	''' Dispatches on the mode set by get_userlayergfxs (1) or get_traces (2), whichever button was
	''' pressed. No return value is assigned, so it returns False.
	''' </summary>
	Function cmd_OnMouseClk(button As EPcbMouseButton, flags As EPcbKeyboardFlags, x As Double, y As Double) As Boolean Handles cmd.OnMouseClk

		If mode = 1 Then
			go_ulgs(x, y)
		End If
		If mode = 2 Then
			go_traces(x, y)
		End If

	End Function


	Sub cmd_onterminate() Handles cmd.OnTerminate
		' The event can arrive off the UI thread. Invoke re-runs this handler on the form's
		' thread, where InvokeRequired is False and nothing further happens.
		If Me.InvokeRequired Then
			Me.Invoke(New MethodInvoker(AddressOf cmd_onterminate))
		End If
	End Sub

End Class
