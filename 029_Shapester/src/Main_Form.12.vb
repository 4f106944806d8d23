' Turns selected pins or a selected group of objects into plane obstructs in the open PCB
' document, and converts a contour into an oversized point array through the mask engine.
' clear_plane_under_pads reads the destination layer option and builds point arrays with
' make_shape_from_pin or make_shape_from_objects. It places each array with PutObstruct inside one
' transaction that is rolled back on any failure. clear_plane_under_pads_old follows the same path
' but opens a separate transaction for each obstruct. Both read form-level state such as doc, app,
' fixlock and the checkboxes, and get_sm_ptary_from_contour rebuilds the shared mask in
' mod_public_items on every call.
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class Main_Form
    Inherits Form

    ''' <summary>
    ''' Needs a pin selection in doc, and form options choose per-pin or group shapes and explicit
    ''' or derived layers. On success all obstructs are committed together. On a failure the open
    ''' transaction is rolled back and a dialog explains why.
    ''' </summary>
    Public Sub clear_plane_under_pads()


        Dim ee As Integer
        ' Clears earlier highlights so that only the obstructs highlighted in group mode stand out
        ' when the run ends.
        app.Gui.ProcessCommand("Edit->Unhighlight All", True)
        lbl_status.Text = "Working on Make Plane Clearance . . ."
        Cursor = Cursors.WaitCursor
        ' DoEvents lets the label and wait cursor repaint before the long-running work blocks the
        ' UI thread.
        System.Windows.Forms.Application.DoEvents()

        If True Then

            ' Untyped so it can hold the two-dimensional point array returned by the shape
            ' builders, whose second dimension indexes the points.
            Dim sh_ary
            Dim pds As Pads
            Dim pd As Pad
            Dim pns As Pins
            Dim pn As Pin
            Dim net As Net
            Dim ii As Integer

            Dim i, layer_cnt As Integer

            Dim geo As Geometry
            Dim obs As Obstruct
            Dim destination_layer As Integer

            ' Set before each risky step so that, whatever jumps to handle_failure, the dialog
            ' names the step that was in progress.
            Dim reason_for_failure As String = ""

            Dim destination_layer_list As List(Of Integer)
            If chk_use_layers.Checked = True Then
                Dim ddl As String = txt_destination_layers.Text
                Dim sdl As List(Of String)
                sdl = parse_destination_layer_string(ddl)
                ' parse_destination_layer_string signals an error by putting "bad_input" first and
                ' the detail second; otherwise its entries are layer numbers as strings.
                If sdl(0) = "bad_input" Then
                    MsgBox("Bad destination layer input: " & sdl(1))
                    Exit Sub
                End If
                destination_layer_list = New List(Of Integer)

                Dim iiii As Integer
                For iiii = 0 To sdl.Count - 1
                    ' Each string entry is converted to Integer implicitly as it is added.
                    destination_layer_list.Add(sdl(iiii))
                Next
            End If

            pns = doc.Pins(EPcbSelectionType.epcbSelectSelected)
            ' With no pins, execution skips the Else block, falls past the handle_failure label
            ' and reaches the failure report with this reason.
            If pns.Count < 1 Then
                reason_for_failure = "No pins were selected."
            Else
                Try
                    ' One transaction wraps all obstructs, so a failure on any pin or layer undoes
                    ' the ones already placed in this run.
                    If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                        If chk_process_individually.Checked = True Then

                            For Each pn In pns
                                sh_ary = Me.make_shape_from_pin(pn)
                                If sh_ary Is Nothing Then
                                    reason_for_failure = "Unable to create shape from pad on pin " & pn.Component.RefDes & "-" & pn.Name
                                    GoTo handle_failure
                                End If

                                ' Point count is the upper bound of the second dimension plus one,
                                ' so an array holding points 0 through 7 gives 8.
                                i = sh_ary.GetUpperBound(1) + 1

                                If chk_use_layers.Checked = True Then
                                    For layer_cnt = 0 To destination_layer_list.Count - 1
                                        ee = destination_layer_list(layer_cnt)
                                        ' Preset so that if PutObstruct throws, or returns Nothing
                                        ' and makes the FixLock assignment throw, the Catch
                                        ' reports this layer and pin.
                                        reason_for_failure = "Unable to create shape on layer " & ee & " from pad on pin " & pn.Component.RefDes & "-" & pn.Name
                                        obs = Nothing
                                        obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                        obs.FixLock = fixlock
                                    Next
                                Else
                                    ee = pn.Layer
                                    ' A pin layer of 0 falls back to the layer currently active in
                                    ' the routing GUI.
                                    If ee = 0 Then ee = app.Gui.ActiveRouteLayer
                                    obs = Nothing
                                    ' On a 6-layer board layer 1 maps to 2 and layer 6 to 5.
                                    ' Because of ElseIf, on a two-layer board layer 1 becomes 2
                                    ' and is not checked again.
                                    If ee = 1 Then 'if layer is 1 use layer 2 instead
                                        ee = 2
                                    ElseIf ee = doc.LayerCount Then 'if layer is last layer use next to last layer instead
                                        ee = doc.LayerCount - 1
                                    End If

                                    reason_for_failure = "Unable to create shape on layer " & ee & " from pad on pin " & pn.Component.RefDes & "-" & pn.Name
                                    obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                    obs.FixLock = fixlock

                                End If

                            Next
                        Else 'process groups

                            ' area1 and area2 are not local; they are zeroed before each call to
                            ' make_shape_from_objects.
                            area1 = 0
                            area2 = 0
                            ' Builds one outline from the whole selection, and Nothing means no
                            ' single contiguous shape could be made.
                            sh_ary = make_shape_from_objects()
                            If sh_ary Is Nothing Then
                                reason_for_failure = "Unable to create a single contiguous shape from the selected group of objects."
                                GoTo handle_failure
                            End If
                            i = sh_ary.GetUpperBound(1) + 1
                            obs = Nothing

                            If chk_use_layers.Checked = True Then
                                For layer_cnt = 0 To destination_layer_list.Count - 1
                                    ee = destination_layer_list(layer_cnt)
                                    obs = Nothing
                                    reason_for_failure = "Unable to create an obstruct on layer " & ee & " from the selected group of objects."
                                    obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                    ' Unlike per-pin mode, group mode checks for Nothing
                                    ' explicitly and also validates the resulting geometry before
                                    ' highlighting it.
                                    If obs Is Nothing Then
                                        GoTo handle_failure
                                    Else
                                        obs.FixLock = fixlock
                                        geo = obs.Geometry
                                        If is_object_valid(geo) = False Then
                                            reason_for_failure = "Obstruct created on layer " & ee & " has invalid geometry."
                                            GoTo handle_failure
                                        End If
                                        obs.Highlighted = True
                                    End If
                                Next
                            Else
                                ' Only the last pin's layer survives this loop, so the group goes
                                ' on the layer of whichever pin the collection yields last.
                                For Each pn In pns
                                    ee = pn.Layer
                                Next
                                If ee = 0 Then ee = app.Gui.ActiveRouteLayer
                                ' These two checks are separate Ifs, so on a two-layer board a pin
                                ' on layer 1 becomes 2 and then 1, and a pin on layer 2 also ends
                                ' on 1.
                                If ee = 1 Then 'if layer is 1 use layer 2 instead
                                    ee = 2
                                End If
                                If ee = doc.LayerCount Then 'if layer is last layer use next to last instead
                                    ee = doc.LayerCount - 1
                                End If

                                obs = Nothing
                                reason_for_failure = "Unable to create an obstruct on layer " & ee & " from the selected group of objects."
                                obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                If obs Is Nothing Then
                                    GoTo handle_failure
                                Else
                                    obs.FixLock = fixlock
                                    geo = obs.Geometry
                                    If is_object_valid(geo) = False Then
                                        reason_for_failure = "Obstruct created on layer " & ee & " has invalid geometry."
                                        GoTo handle_failure
                                    End If
                                    obs.Highlighted = True
                                End If

                            End If

                        End If
                        ' Commits only after every obstruct in the chosen mode has been placed and
                        ' checked.
                        doc.TransactionEnd(True)
                    End If
                Catch ex As Exception
                    ' Exceptions, including a NullReferenceException from setting FixLock on a
                    ' Nothing obstruct, roll the transaction back before the report.
                    doc.TransactionEnd(False)
                    GoTo handle_failure

                End Try
                lbl_status.Text = "Make Plane Obstruct is done."
                Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                Exit Sub

' Reached by GoTo from inside the transaction or by falling through when no pins were selected.
handle_failure:
            End If
            Try
                ' Rolls back a transaction left open by a GoTo out of the Try. When the Catch
                ' already ended it or none was started, any exception here is ignored.
                doc.TransactionEnd(False)

            Catch ex As Exception

            End Try
            ' The specific reason comes first, followed by general hints about selection spacing
            ' and the Hug Pads slider.
            Dim Message As String = "Failed to create plane obstruct with the following error message:" & vbCrLf & vbCrLf
            Message = Message & reason_for_failure & vbCrLf & vbCrLf
            Message &= "Possible other reasons for failure:" & vbCrLf & vbCrLf
            Message &= "1. Selected objects are too far apart. Try selecting objects that are closer together, and doing more distant objects in a separate operation " & vbCrLf
            Message &= "2. The Hug Pads slider is too far to the left.  Try moving the slider to the right." & vbCrLf

            MessageBox.Show(Me, Message, "Create Plane Obstruct Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            lbl_status.Text = "Make Plane Obstruct failed."
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub




    ''' <summary>
    ''' Takes the same inputs as clear_plane_under_pads but runs each PutObstruct in its own
    ''' transaction, so obstructs committed before a failure stay in the design. An empty pin
    ''' selection reports success, and failures show a generic message with no reason.
    ''' </summary>
    Public Sub clear_plane_under_pads_old()

        Dim ee As Integer

        app.Gui.ProcessCommand("Edit->Unhighlight All", True)
        lbl_status.Text = "Working on Make Plane Clearance . . ."
        Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        If True Then
            Dim sh_ary
            Dim pds As Pads
            Dim pd As Pad
            Dim pns As Pins
            Dim pn As Pin
            Dim net As Net
            Dim ii As Integer

            Dim i, layer_cnt As Integer

            Dim geo As Geometry
            Dim obs As Obstruct
            Dim destination_layer As Integer

            Dim destination_layer_list As List(Of Integer)
            If chk_use_layers.Checked = True Then
                Dim ddl As String = txt_destination_layers.Text
                Dim sdl As List(Of String)
                sdl = parse_destination_layer_string(ddl)
                If sdl(0) = "bad_input" Then
                    MsgBox("Bad destination layer input: " & sdl(1))
                    Exit Sub
                End If
                destination_layer_list = New List(Of Integer)

                Dim iiii As Integer
                For iiii = 0 To sdl.Count - 1
                    destination_layer_list.Add(sdl(iiii))
                Next
            End If

            pns = doc.Pins(EPcbSelectionType.epcbSelectSelected)

            If 1 = 1 Then
                If chk_process_individually.Checked = True Then

                    For Each pn In pns
                        sh_ary = Me.make_shape_from_pin(pn)
                        If sh_ary Is Nothing Then
                            GoTo handle_failure
                        End If

                        ' Point count is the upper bound of the second dimension plus one.
                        i = sh_ary.GetUpperBound(1) + 1

                        If chk_use_layers.Checked = True Then
                            For layer_cnt = 0 To destination_layer_list.Count - 1
                                ee = destination_layer_list(layer_cnt)
                                ' Each layer gets its own transaction, committed right after its
                                ' obstruct is placed.
                                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                                    obs = Nothing
                                    Try
                                        obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                        obs.FixLock = fixlock
                                    Catch ex As Exception
                                        obs = Nothing
                                        doc.TransactionEnd(False)
                                        GoTo handle_failure
                                    End Try
                                    doc.TransactionEnd(True)
                                End If

                            Next
                        Else 'if use layers not used then use the current layer

                            ' ee is not taken from the pin here. It starts at 0, so the first pin
                            ' uses the active route layer and later pins reuse the value left from
                            ' the previous pin.
                            If ee = 0 Then ee = app.Gui.ActiveRouteLayer
                            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                                obs = Nothing
                                ' The outer-layer check looks at the active route layer rather
                                ' than ee, so with layer 1 active every pin goes to layer 2.
                                If app.Gui.ActiveRouteLayer = 1 Then 'if layer is 1 use layer 2 instead
                                    ee = 2
                                ElseIf app.Gui.ActiveRouteLayer = doc.LayerCount Then 'if layer is last layer use next to last instead
                                    ee = doc.LayerCount - 1
                                End If

                                Try
                                    obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                    obs.FixLock = fixlock
                                Catch ex As Exception
                                    obs = Nothing
                                    doc.TransactionEnd(False)
                                    GoTo handle_failure
                                End Try
                                doc.TransactionEnd(True)
                            End If
                        End If

                    Next
                Else 'process groups

                    area1 = 0
                    area2 = 0
                    sh_ary = make_shape_from_objects()
                    If sh_ary Is Nothing Then
                        GoTo handle_failure
                    End If
                    i = sh_ary.GetUpperBound(1) + 1
                    obs = Nothing

                    If chk_use_layers.Checked = True Then
                        For layer_cnt = 0 To destination_layer_list.Count - 1
                            ee = destination_layer_list(layer_cnt)
                            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                                obs = Nothing
                                Try
                                    obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                    obs.FixLock = fixlock

                                Catch ex As Exception
                                    obs = Nothing
                                    doc.TransactionEnd(False)
                                    GoTo handle_failure
                                End Try
                                ' Geometry is checked inside the same transaction so an invalid
                                ' obstruct is rolled back instead of committed.
                                If obs IsNot Nothing Then
                                    geo = obs.Geometry
                                    If is_object_valid(geo) = False Then
                                        doc.TransactionEnd(False)
                                        GoTo handle_failure
                                    End If
                                End If


                                doc.TransactionEnd(True)
                            End If

                        Next
                    Else
                        ' Without explicit layers, group placement starts from the active route
                        ' layer and ignores the pins' own layers.
                        ee = app.Gui.ActiveRouteLayer
                        If ee = 1 Then 'if layer is 1 use layer 2 instead
                            ee = 2
                        End If
                        If ee = doc.LayerCount Then 'if layer is last layer use next to last instead
                            ee = doc.LayerCount - 1
                        End If
                        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                            obs = Nothing
                            Try
                                obs = doc.PutObstruct(ee, 0, i, sh_ary, EPcbObstructType.epcbObstructPlane, False, Nothing, EPcbUnit.epcbUnitCurrent)
                                obs.FixLock = fixlock
                            Catch ex As Exception
                                Debug.Print("failure with the following message: " & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf)
                                obs = Nothing
                                doc.TransactionEnd(False)
                                GoTo handle_failure
                            End Try
                            If obs IsNot Nothing Then
                                geo = obs.Geometry
                                If is_object_valid(geo) = False Then
                                    doc.TransactionEnd(False)
                                    GoTo handle_failure
                                End If
                            End If
                            doc.TransactionEnd(True)
                        End If

                    End If
                    ' obs holds the obstruct from the last attempt. Nothing here means none was
                    ' made, for example when TransactionStart returned False or the layer list was
                    ' empty. Only that last obstruct is highlighted.
                    If obs Is Nothing Then
                        GoTo handle_failure
                    End If
                    obs.Highlighted = True

                End If


            End If
        End If
        lbl_status.Text = "Make Plane Obstruct is done."
        Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

' Shared by every failure path, and each jump from inside a transaction has already rolled it
' back.
handle_failure:

        MsgBox("Failed to create plane obstruct with the selected objects and " &
               "current parameters. Please adjust and try again.")
        lbl_status.Text = "Make Plane Obstruct failed."
        Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns an untyped point array for the contour after the mask engine merges it and grows it
    ''' by oversize. It deletes every existing mask in mskeng and replaces the shared Mask and
    ''' Shapes in mod_public_items, so their earlier contents do not survive this call.
    ''' </summary>
    Function get_sm_ptary_from_contour(contour As MGCPCB.Contour)
        ' Starts from an empty mask set so only this contour's shape is processed.
        mskeng.Masks.Delete()
        Dim ssh As Shape
        mod_public_items.Mask = mskeng.Masks.Add
        mod_public_items.Shapes = mod_public_items.Mask.Shapes
        Dim geo As Geometry
        Dim pt_ary
        Dim ci As Integer
        geo = contour.Geometry
        pt_ary = geo.Points(EPcbUnit.epcbUnitCurrent)
        ' Point count is the upper bound of the second dimension plus one, as AddByPath needs.
        ci = pt_ary.GetUpperBound(1) + 1
        ' The path is added with the contour's own line width and a round oversize type, in
        ' current units.
        mod_public_items.Mask.Shapes.AddByPath(ci, pt_ary, geo.LineWidth(EPcbUnit.epcbUnitCurrent), True,
                EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
        ' ORing the mask with itself unions overlapping shapes into merged outlines.
        mod_public_items.Mask.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mod_public_items.Mask)
        ' Grows every merged outline by the form-level oversize value with rounded corners.
        mod_public_items.Mask.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeRound,
               EMaskEngineUnit.emeUnitCurrent)

        ' pt_ary is overwritten on each pass, so the result holds the points of the last shape. If
        ' the mask has no shapes, it keeps the contour's original points.
        For Each ssh In mod_public_items.Mask.Shapes
            pt_ary = ssh.Points(EMaskEngineUnit.emeUnitCurrent)
        Next
        ' Releases the shared module references so later code does not reach this temporary mask
        ' through them.
        mod_public_items.Mask = Nothing
        mod_public_items.Shapes = Nothing
        ssh = Nothing

        Return pt_ary

    End Function

End Class
