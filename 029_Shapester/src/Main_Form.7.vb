' Turns the current selection in the open MGCPCB design into board objects: plane shapes, plane
' obstructs and solder mask clearance graphics, all built from the point array that
' make_shape_from_objects returns. It also adds buried tie-leg overrides to pins. Each builder
' follows the same path: update lbl_status and the cursor, optionally parse
' txt_destination_layers, unhighlight everything and zero area1 and area2. It then gets the points
' and creates the object inside a document transaction with DRC off, rolling back on any
' exception. Form fields doc, app, fixlock, corner_mode, shapes_routing_keepouts, selected_planes
' and bury_pins carry settings between calls. make_plane_on_gnd_pins drives
' make_plane_shape_from_pads once per component by changing the pin selection and active route
' layer before each call.
Option Strict Off
Option Explicit On

Imports LogicNP.CryptoLicensing
Imports System.Math
Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds a buried tie-leg override to each selected pin inside one DRC-free transaction, so
    ''' every change commits together at the end. If TransactionStart returns False nothing is
    ''' changed, but the status label still reports that it is done.
    ''' </summary>
    Public Sub bury_selected_pins()
        Dim oPins As Pins
        Dim oPin As Pin

        lbl_status.Text = "Burying selected pins . . ."
        ' DoEvents lets the label repaint before the COM loop below holds the UI thread.
        System.Windows.Forms.Application.DoEvents()

        oPins = doc.Pins(EPcbSelectionType.epcbSelectSelected)

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
            Dim i As System.Collections.IEnumerator = oPins.GetEnumerator()
            While i.MoveNext()
                oPin = i.Current
                ' For an SMD pin the override is set only on the pin's own layer.
                If oPin.IsSMD() = True Then
                    Try
                        oPin.TieLegType(oPin.Layer) = EPcbTieLegType.epcbTieLegBuried
                    Catch ex As Exception
                        MsgBox("Unable to add Buried thermal override to pin " & oPin.Component.RefDes & "-" & oPin.Name)
                    End Try
                Else
                    ' Other pins get the override on every layer. A 4-layer board means four
                    ' attempts per pin, and each failed layer shows its own message before the
                    ' loop moves on.
                    For l As Integer = 1 To doc.LayerCount
                        Try
                            oPin.TieLegType(l) = EPcbTieLegType.epcbTieLegBuried
                            lbl_status.Text = "Burying pin " & oPin.Component.RefDes & "-" & oPin.Name & " on layer " & l
                            System.Windows.Forms.Application.DoEvents()
                        Catch ex As Exception
                            MsgBox("Unable to add Buried thermal override to pin " & oPin.Component.RefDes & "-" & oPin.Name & " on layer " & l)
                        End Try
                    Next
                End If
            End While
            ' Commits with True even if some pins or layers failed; the catches above never roll
            ' back, so whatever succeeded is kept.
            doc.TransactionEnd(True)
        End If

        lbl_status.Text = "Done burying pins. "
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Re-marks each selected pin as selected and runs GUI command 33672 through ProcessCommand,
    ''' once per pin. No transaction or status update wraps these calls.
    ''' </summary>
    Public Sub unbury_selected_pins()

        Dim oPins As Pins
        Dim oPin As Pin
        oPins = doc.Pins(EPcbSelectionType.epcbSelectSelected)
        For Each oPin In oPins
            oPin.Selected = True
            app.Gui.ProcessCommand(33672, True)
        Next
    End Sub


    ''' <summary>
    ''' Builds a plane shape on the net of the selected objects from the outline
    ''' make_shape_from_objects returns. When chk_use_layers is checked, one shape is made per layer
    ''' in txt_destination_layers. Otherwise one shape goes on the first selected SMD pin's layer,
    ''' falling back to the active route layer. Any exception or invalid geometry rolls back the
    ''' open transaction and exits through bad_messages.
    ''' </summary>
    Public Sub make_plane_shape_from_pads()
        'Makes pad shapes as plane shapes.
        Dim list_of_poly_points As Object
        Dim good_points_count As Integer
        Dim plane_layer As Integer
        Dim plane_shape_net As Net
        Dim plane_shape As PlaneShape
        Dim selected_plane As PlaneShape
        Dim conductive_area As ConductiveArea
        Dim via As Via
        Dim error_message As String
        Dim list_of_dest_layers As List(Of String)
        Dim list_of_integer_dest_layers As List(Of Integer)
        Dim geom As Geometry
        Dim pin_set As Pins
        Dim item As Pin

        lbl_status.Text = "Working on Make Plane Shape . . ."
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        If chk_use_layers.Checked = True Then
            list_of_dest_layers = parse_destination_layer_string(txt_destination_layers.Text)
            ' parse_destination_layer_string signals an error with "bad_input" in element 0 and
            ' the detail in element 1. Otherwise each element is a layer number string, so a
            ' result of {"2","5"} becomes the integer layers 2 and 5 below.
            If list_of_dest_layers(0) = "bad_input" Then
                MsgBox("Bad destination layer input: " & list_of_dest_layers(1))
                Exit Sub
            End If
            list_of_integer_dest_layers = New List(Of Integer)
            For dl_index = 0 To list_of_dest_layers.Count - 1
                list_of_integer_dest_layers.Add(CInt(list_of_dest_layers(dl_index)))
            Next
        End If

        ' Clears old highlights so that only the shape highlighted later stands out.
        app.Gui.ProcessCommand("Edit->Unhighlight All")

        pin_set = doc.Pins(EPcbSelectionType.epcbSelectSelected)


        list_of_poly_points = Nothing
        area1 = 0
        area2 = 0
        ' The result is either a 2-D point array or Nothing. Nothing means no outline could be
        ' made, and control goes straight to the failure exit.
        list_of_poly_points = make_shape_from_objects()
        If list_of_poly_points Is Nothing Then
            GoTo bad_messages
        End If

        ' The array's second dimension indexes vertices, so the count is its upper bound plus one.
        ' For example, UBound 7 gives 8 points for PutPlaneShape. Rows 0 and 1 hold X and Y, and
        ' row 2 is tested later to find corners.
        good_points_count = UBound(list_of_poly_points, 2) + 1
        plane_layer = 0
        plane_shape_net = Nothing

        If pin_set IsNot Nothing Then
            ' The net is overwritten by each pin until the first SMD pin stops the loop. The
            ' result is that pin's net and layer, or, when no pin is SMD, the last pin's net with
            ' plane_layer still 0.
            For Each item In pin_set
                plane_shape_net = item.Net
                If item.IsSMD = True Then
                    plane_layer = item.Layer
                    Exit For
                End If
            Next

            If plane_layer = 0 Then
                plane_layer = app.Gui.ActiveRouteLayer
            End If

            ' Copies the checkbox into the form field bury_pins, which then decides whether
            ' overrides are added below.
            If chk_bury_pins.Checked = True Then
                bury_pins = True
            Else
                bury_pins = False
            End If

            ' The override goes on plane_layer, which is the first SMD pin's layer or else the
            ' active route layer. The warning can appear once per failing pin.
            If bury_pins = True Then
                For Each item In pin_set
                    Try
                        item.TieLegType(plane_layer) = EPcbTieLegType.epcbTieLegBuried
                    Catch ex As Exception
                        error_message = "Design rules prevent burying one or more the selected pins." & vbCrLf & vbCrLf
                        error_message &= "No, I don't know which design rule is causing this, or I would tell you." & vbCrLf & vbCrLf
                        error_message &= "You might try turning the shape this function creates into a userlayer draw object, "
                        error_message &= "then using the Make Conductive Shape from Pin and Polygon function to make a conductive area instead."
                        error_message &= "That function will clear all other surrounding objects when it makes a conductive area."
                        MessageBox.Show(Me, error_message, "Warning:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                Next
            End If
        End If

        ' The fallbacks run in order (vias, then plane shapes, then conductive areas), each only
        ' while no net has been found yet. Inside each loop the net is overwritten, so the last
        ' selected item's net is used.
        If plane_shape_net Is Nothing Then
            'Try getting properties from vias.
            Dim vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
            If vias IsNot Nothing Then
                For Each via In vias
                    plane_shape_net = via.Net
                Next
            End If
        End If

        If plane_shape_net Is Nothing Then
            'Try getting properties from plane shapes.
            Dim plane_shapes = doc.PlaneShapes(EPcbSelectionType.epcbSelectSelected)
            If plane_shapes IsNot Nothing Then
                For Each plane_shape In plane_shapes
                    plane_shape_net = plane_shape.Net
                Next
            End If
        End If

        If plane_shape_net Is Nothing Then
            'Try getting properties from conductive areas.
            Dim conductive_areas = doc.ConductiveAreas(EPcbSelectionType.epcbSelectSelected)
            If conductive_areas IsNot Nothing Then
                For Each conductive_area In conductive_areas
                    plane_shape_net = conductive_area.Net
                Next
            End If
        End If

        ' Leaves before any shape transaction opens. Buried overrides already set on pins above
        ' are not undone here.
        If plane_shape_net Is Nothing Then
            error_message = "There is no valid net selected in any of the pins, vias, conductive areas, or plane shapes you have selected. Reselect other objects and try again."
            MsgBox(error_message)
            lbl_status.Text = "Make Plane Shape failed."
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        ' Resets plane_shape, which the plane-shape fallback loop may have left pointing at a
        ' selected shape.
        plane_shape = Nothing
        If chk_use_layers.Checked = True Then
            ' Each destination layer gets its own transaction. A failure on a later layer rolls
            ' back only that layer, and shapes already committed on earlier layers remain.
            For layer_index = 0 To list_of_integer_dest_layers.Count - 1
                'Got through each of the langers in the list.
                'We need one copy of this table of points for each layer.

                plane_layer = list_of_integer_dest_layers(layer_index)

                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then

                    plane_shape = Nothing
                    Try
                        If shapes_routing_keepouts = True Then
                            ' The two calls differ only in the last argument, which is taken from
                            ' shapes_routing_keepouts.
                            plane_shape = doc.PutPlaneShape(plane_layer, good_points_count, list_of_poly_points, plane_shape_net, True)
                        Else
                            plane_shape = doc.PutPlaneShape(plane_layer, good_points_count, list_of_poly_points, plane_shape_net, False)
                        End If
                        ' With corner_mode 2 the new shape's geometry is read back in current
                        ' units. Each vertex whose row 2 value is 0 is passed by X and Y to
                        ' chamfer_corner. The loop ends at UBound minus one, so the final vertex
                        ' is not chamfered.
                        If corner_mode = 2 Then 'convert right angle corners also.
                            geom = plane_shape.Geometry
                            list_of_poly_points = geom(EPcbUnit.epcbUnitCurrent)
                            For c_index = 0 To UBound(list_of_poly_points, 2) - 1
                                If list_of_poly_points(2, c_index) = 0 Then
                                    Dim x As Double = list_of_poly_points(0, c_index)
                                    Dim y As Double = list_of_poly_points(1, c_index)
                                    chamfer_corner(x, y)
                                End If
                            Next
                        End If
                        ' Applies the form-wide fixlock setting to each new shape.
                        plane_shape.FixLock = fixlock ' apply fix/lock/unlock
                    Catch ex As Exception
                        plane_shape = Nothing
                        doc.TransactionEnd(False)
                        GoTo bad_messages
                    End Try

                    If Not plane_shape Is Nothing Then
                        geom = plane_shape.Geometry
                        ' is_object_valid screens the created geometry; if it fails, this layer's
                        ' transaction is discarded rather than committed.
                        If is_object_valid(geom) = False Then
                            doc.TransactionEnd(False)
                            GoTo bad_messages
                        End If
                    Else
                        doc.TransactionEnd(False)
                        GoTo bad_messages
                    End If

                    If Not plane_shape Is Nothing Then
                        plane_shape.Highlighted = True 'This lets user see result it and then rerun the macro.
                        Try
                            ' The shapes held in selected_planes are deleted only after the new
                            ' shape exists. Errors in deletion are swallowed, so they never cancel
                            ' the commit of the new shape.
                            If Not selected_planes Is Nothing Then
                                For Each plane_shape In selected_planes
                                    plane_shape.Delete()
                                Next
                            End If
                        Catch ex As Exception
                            'Something went wrong. Break here.
                        End Try
                        doc.TransactionEnd(True)
                    End If

                End If

            Next
        Else
            'Only draw shape on one layer.
            If plane_layer = 0 Then
                ' This branch is reached only when pin_set was Nothing, because otherwise the pin
                ' block has already filled plane_layer.
                plane_layer = app.Gui.ActiveRouteLayer
            End If
            ' Only the shape is created and committed in this transaction; chamfering follows in
            ' its own transaction.
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                plane_shape = Nothing
                Try
                    If shapes_routing_keepouts = True Then
                        plane_shape = doc.PutPlaneShape(plane_layer, good_points_count, list_of_poly_points, plane_shape_net, True)
                    Else
                        plane_shape = doc.PutPlaneShape(plane_layer, good_points_count, list_of_poly_points, plane_shape_net, False)
                    End If
                    plane_shape.FixLock = fixlock ' apply fix/lock/unlock
                Catch ex As Exception
                    plane_shape = Nothing
                    doc.TransactionEnd(False)
                    GoTo bad_messages
                End Try

                If Not plane_shape Is Nothing Then
                    geom = plane_shape.Geometry
                Else
                    doc.TransactionEnd(False)
                    GoTo bad_messages
                End If

                If Not plane_shape Is Nothing Then
                    plane_shape.Highlighted = True 'This lets user see result it and then rerun the macro.
                    Try
                        If Not selected_planes Is Nothing Then
                            For Each selected_plane In selected_planes
                                selected_plane.Delete()
                            Next
                        End If
                    Catch ex As Exception
                        'Something went wrong. Break here.
                    End Try
                    doc.TransactionEnd(True)
                End If
            End If

            'Now do the chamfers on a different undo transaction, in case that fails, we would not want to undo the entire shape-making transaction.
            Try
                'Chamfering the corners must be done in a separate transaction or it clobbers the plane shape, and then we have a null object to work on in the second pass.
                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                    ' If no shape was created, for example because TransactionStart returned
                    ' False, this transaction opens and commits with no changes.
                    If corner_mode = 2 Then 'convert right angle corners also.
                        If plane_shape IsNot Nothing Then
                            geom = plane_shape.Geometry
                            list_of_poly_points = geom(EPcbUnit.epcbUnitCurrent)
                            For c_index = 0 To UBound(list_of_poly_points, 2) - 1
                                If list_of_poly_points(2, c_index) = 0 Then
                                    Dim x As Double = list_of_poly_points(0, c_index)
                                    Dim y As Double = list_of_poly_points(1, c_index)
                                    chamfer_corner(x, y)
                                End If
                            Next
                        End If
                    End If
                    doc.TransactionEnd(True)
                End If
            Catch ex As Exception
                'Report errors here.
                doc.TransactionEnd(False)
                GoTo bad_messages
            End Try
        End If

    ' Nothing jumps here; the success path falls through to this label and skips the failure block
    ' by using Exit Sub.
    Finished:

        lbl_status.Text = "Make Plane Shape is done."
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

    ' Shared failure exit. Every jump here happens either after rolling back the open transaction
    ' or before one is opened.
    bad_messages:
        MsgBox("Failed to create plane shape with the selected objects and current parameters. Please adjust and try again.")
        lbl_status.Text = "Make Plane Shape failed."
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Makes one plane shape per selected package component on the net named in cbo_select_net. For
    ''' each component, it deselects the component and selects the pins on that net. It also sets
    ''' the active route layer to each matching pin's layer, so the last match's layer is the one
    ''' make_plane_shape_from_pads can fall back to. The pins are deselected after each call so they
    ''' are not carried into the next component's call.
    ''' </summary>
    Public Sub make_plane_on_gnd_pins()
        Dim net = doc.FindNet(cbo_select_net.Text)
        If net Is Nothing Then
            MsgBox("You must select a net in the Net drop-down list below.")
            Exit Sub
        End If

        Dim comps As MGCPCB.Components
        comps = doc.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")

        For Each cm As MGCPCB.Component In comps
            cm.Selected = False
            Dim pins As MGCPCB.Pins = cm.Pins("*")
            For Each item As MGCPCB.Pin In pins
                ' Nets are matched by name, so the pin's net and the chosen net can be different
                ' objects as long as the names agree.
                If item.Net.Name = net.Name Then
                    item.Selected = True
                    app.Gui.ActiveRouteLayer = item.Layer
                End If
            Next
            ' make_plane_shape_from_pads reads the selection afresh each time, so the pins
            ' selected just above are its input.
            make_plane_shape_from_pads()
            pins.Selected = False
        Next

    End Sub

    ''' <summary>
    ''' Follows the same flow as make_plane_shape_from_pads, but creates plane-type obstructs
    ''' through PutObstruct, so no net lookup or pin burying is needed. One obstruct is created per
    ''' destination layer, or one on the active route layer.
    ''' </summary>
    Public Sub make_plane_obstruct_from_pads()
        'Makes pad shapes as plane shapes.
        Dim points As Object
        Dim point_count As Integer
        Dim active_layer As Integer
        Dim Plane_Obstruct As MGCPCB.Obstruct
        Dim pin_set As Pins
        Dim query_index As Object
        Dim layer_index As Integer
        Dim list_of_integer_dest_layers As List(Of Integer)

        lbl_status.Text = "Working on Make Plane Obstruct . . ."
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        If chk_use_layers.Checked = True Then
            Dim list_of_dest_layers = parse_destination_layer_string(txt_destination_layers.Text)
            If list_of_dest_layers(0) = "bad_input" Then
                MsgBox("Bad destination layer input: " & list_of_dest_layers(1))
                Exit Sub
            End If
            list_of_integer_dest_layers = New List(Of Integer)
            For dl_index = 0 To list_of_dest_layers.Count - 1
                list_of_integer_dest_layers.Add(CInt(list_of_dest_layers(dl_index)))
            Next
        End If

        app.Gui.ProcessCommand("Edit->Unhighlight All")

        pin_set = doc.Pins(EPcbSelectionType.epcbSelectSelected)

        area1 = 0
        area2 = 0
        If select_entire_net = True Then
        Else
            ' A point array is gathered only when select_entire_net is False.
            query_index = make_shape_from_objects()
        End If
        If query_index Is Nothing Then
            GoTo bad_messages
        End If

        If query_index Is Nothing Then Exit Sub
        ' Same vertex-count rule as for plane shapes: the upper bound of dimension 2 plus one.
        point_count = UBound(query_index, 2) + 1
        Plane_Obstruct = Nothing
        If chk_use_layers.Checked = True Then
            For layer_index = 0 To list_of_integer_dest_layers.Count - 1
                active_layer = list_of_integer_dest_layers(layer_index)
                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                    Plane_Obstruct = Nothing
                    Try
                        ' Created with width 0 and type epcbObstructPlane on the current
                        ' destination layer; a failure here discards only this layer's
                        ' transaction.
                        Plane_Obstruct = doc.PutObstruct(active_layer, 0, point_count, query_index, EPcbObstructType.epcbObstructPlane, False, Nothing)
                        Plane_Obstruct.FixLock = fixlock ' apply fix/lock/unlock
                    Catch ex As Exception
                        Plane_Obstruct = Nothing
                        doc.TransactionEnd(False)
                        GoTo bad_messages
                    End Try
                    doc.TransactionEnd(True)
                End If
            Next
        Else
            ' active_layer is a local that starts at 0 and is set only in the multi-layer branch,
            ' so this test always picks ActiveRouteLayer.
            If active_layer = 0 Then
                active_layer = app.Gui.ActiveRouteLayer
            End If
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                Plane_Obstruct = Nothing
                Try
                    Plane_Obstruct = doc.PutObstruct(active_layer, 0, point_count, query_index, EPcbObstructType.epcbObstructPlane, False, Nothing)
                    Plane_Obstruct.FixLock = fixlock ' apply fix/lock/unlock
                Catch ex As Exception
                    Plane_Obstruct = Nothing
                    doc.TransactionEnd(False)
                    GoTo bad_messages
                End Try
                doc.TransactionEnd(True)
            End If
        End If

        ' In multi-layer mode this variable holds only the last layer's obstruct, so only that
        ' obstruct is highlighted.
        If Not Plane_Obstruct Is Nothing Then
            Plane_Obstruct.Highlighted = True 'This lets user see result it and then rerun the macro.
        Else
            GoTo bad_messages
        End If

    Finished:

        lbl_status.Text = "Make Plane Obstruct is done."
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

    bad_messages:
        MsgBox("Failed to create plane obstruct with the selected objects and current parameters. Please adjust and try again.")
        lbl_status.Text = "Make Plane Obstruct failed."
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Creates a solder mask fabrication graphic from the selected outline, on the top or bottom
    ''' side depending on the active route layer. It uses one transaction, and rolls back on an
    ''' exception or invalid geometry.
    ''' </summary>
    Public Sub make_sm_clearance_from_pads()
        Dim sm_points As Object
        Dim point_count As Integer
        Dim active_layer As Integer
        Dim sm_clearance As FabricationLayerGfx
        Dim geom As Geometry
        'Unhighlight everything.
        app.Gui.ProcessCommand("Edit->Unhighlight All")

        lbl_status.Text = "Working on Make Solder Mask Clearance . . ."
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        area1 = 0
        area2 = 0

        Dim side As Integer
        active_layer = app.Gui.ActiveRouteLayer

        ' Layer 1 maps to the top side and layer doc.LayerCount to the bottom side. On a 6-layer
        ' board, for example, active layer 6 gives bottom, while layer 3 is refused before any
        ' points are gathered.
        If active_layer = 1 Or active_layer = doc.LayerCount Then
            If active_layer = 1 Then
                side = EPcbSide.epcbSideTop
            Else
                side = EPcbSide.epcbSideBottom
            End If
        Else
            MsgBox("Please make either the top or bottom layer the active layer then start over.")
            Exit Sub
        End If

        sm_points = make_shape_from_objects()

        If sm_points Is Nothing Then
            GoTo bad_messages
        End If

        point_count = UBound(sm_points, 2) + 1

        sm_clearance = Nothing

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            sm_clearance = Nothing
            Try
                ' Uses width 0 and the side chosen above; the point count comes from the same
                ' upper-bound-plus-one rule.
                sm_clearance = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, side, 0, point_count, sm_points, True)
                sm_clearance.FixLock = fixlock ' apply fix/lock/unlock
            Catch ex As Exception
                sm_clearance = Nothing
                doc.TransactionEnd(False)
                GoTo bad_messages
            End Try

            If Not sm_clearance Is Nothing Then
                geom = sm_clearance.Geometry
                ' The geometry is checked before commit, so an invalid graphic never reaches the
                ' design.
                If is_object_valid(geom) = False Then
                    doc.TransactionEnd(False)
                    GoTo bad_messages
                End If
            Else
                doc.TransactionEnd(False)
                GoTo bad_messages
            End If

            doc.TransactionEnd(True)
        End If

        ' Highlighting happens after the commit, so it is not part of the undoable transaction.
        If Not sm_clearance Is Nothing Then
            sm_clearance.Highlighted = True 'This lets user see result it and then rerun the macro.
        Else
            GoTo bad_messages
        End If

    Finished:

        lbl_status.Text = "Make Solder Mask Clearance is done."
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

    bad_messages:
        MsgBox("Failed to create solder mask clearance with the selected objects and current parameters. Please adjust and try again.")
        lbl_status.Text = "Make Solder Mask Clearance failed."
        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

    End Sub
End Class
