Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one merged mask of all copper on the given net and layer: pins, traces, vias, plane
    ''' shapes, conductive areas and teardrops. Each call adds new masks to mskeng, and zero-width
    ''' traces on the net are deleted from the design as a side effect.
    ''' </summary>
    Public Function get_net_layer_mask(net As Net, layer As Integer) As Mask
        Dim objtext As New System.Text.StringBuilder
        Dim traces As Traces
        Dim trace As Trace
        Dim traceset As New List(Of Trace)
        Dim planeshapes As PlaneShapes
        Dim planeshape As PlaneShape
        Dim plane As GeneratedPlane
        Dim planes As GeneratedPlanes
        Dim Planes_a As ActualPlaneShapes
        Dim plane_a As ActualPlaneShape
        Dim cutouts As Geometries
        Dim cutout As Geometry
        Dim tieleg As TieLeg
        Dim legs As TieLegs
        Dim vias As Vias
        Dim via As Via
        Dim pads As Pads
        Dim pad As Pad
        Dim use_part As Boolean
        Dim obj As Object
        Dim geos As Geometries
        Dim pins As Pins
        Dim pin As Pin
        Dim conductive_areas As ConductiveAreas
        Dim pad_CA As ConductiveArea
        Dim fids As Fiducials
        Dim fid As Fiducial
        Dim teardrops As Teardrops
        Dim teardrop As Teardrop
        Dim teardropset As New List(Of Teardrop)
        Dim netname As String = net.Name
        Dim slen As Integer
        Dim item_counter As Integer
        Dim array As Object
        Dim csys As Integer
        Dim mask_area As Double
        Dim geo As Geometry
        Dim iii As Integer
        Dim net_mask As Mask
        Dim pad_mask As Mask

        Dim net_shapes As Shapes
        net_mask = mskeng.Masks.Add
        net_shapes = net_mask.Shapes

        pad_mask = mskeng.Masks.Add
        Dim pad_shapes = pad_mask.Shapes

        Dim test_mask = mskeng.Masks.Add
        Dim test_shapes = test_mask.Shapes
        oversize = 0
        oversize = calculate_oversize_factor_by_currentunit(oversize)
        Dim PCBside As Integer = 1
        Dim PCBtype As Integer = 2

        lbl_status.Text = $"Collecting pins for net {net.Name} on layer {layer}"
        ' Lets the status label repaint before the long pin loop starts.
        System.Windows.Forms.Application.DoEvents()
        pins = net.Pins(EPcbSelectionType.epcbSelectAll)
        slen = pins.Count
        item_counter = 0
        For Each pin In pins
            ' Only pads that exist on this layer are returned, so pins without a pad here add
            ' nothing.
            pads = pin.Pads(layer, False)
            For Each pad In pads
                use_part = True
                If remove_unused_pins = True Then
                    ' Only inner layers are filtered; pads on layer 1 and the last layer are
                    ' always kept.
                    If (layer <> 1) And (layer <> pcbdoc.LayerCount) Then
                        use_part = False
                        obj = pin.ConnectedObjects
                        ' objb is late-bound, so an object without a layer property throws and is
                        ' treated as not on this layer.
                        For Each objb In obj
                            Try
                                If objb.layer = layer Then
                                    use_part = True
                                End If
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                End If
                If use_part = True Then
                    geos = pad.Geometries
                    For Each geo In geos
                        array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                        ' The second dimension of the points array indexes the points, so an upper
                        ' bound of 4 means 5 points.
                        csys = UBound(array, 2) + 1
                        Try
                            ' A pad geometry the mask engine rejects is reported and skipped, and
                            ' the remaining pins are still collected.
                            net_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
                        Catch ex As Exception
                            MsgBox("Pin " & pin.Name & " on component with ref des: " & pin.Component.RefDes & vbCrLf & vbCrLf & "Part number: " & pin.Component.PartNumber & vbCrLf & vbCrLf & "located at " & pin.Component.PositionX(EPcbUnit.epcbUnitCurrent) & ", " & pin.Component.PositionY(EPcbUnit.epcbUnitCurrent) & vbCrLf & vbCrLf & " has a bad pin geometry." & vbCrLf & vbCrLf & "It's being skipped, but you may want to see about fixing it.")
                        End Try

                    Next
                End If
            Next

            item_counter = item_counter + 1
            ' Int truncates the percentage, e.g. 3 of 7 items gives 42; the bar is reset to 0
            ' after each stage.
            pb_status.Value = Int((item_counter / slen) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        ' ********************** TRACES ***********************
        lbl_status.Text = $"Collecting traces for net {net.Name} on layer {layer}"
        traces = net.Traces(EPcbSelectionType.epcbSelectAll, layer)
        slen = traces.Count
        item_counter = 0
        traceset.Clear()
        For Each trace In traces
            geo = trace.Geometry
            array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
            csys = UBound(array, 2) + 1
            ' Closed geometry is added as a filled outline; open geometry is stroked as a path of
            ' its line width with round ends.
            If geo.IsClosed() = True Then

                net_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
            Else
                mask_area = geo.LineWidth(EPcbUnit.epcbUnitCurrent)
                ' Zero-width traces add no copper here and are set aside for deletion.
                If mask_area = 0 Then
                    traceset.Add(trace)
                Else
                    net_shapes.AddByPath(csys, array, mask_area, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
                End If
            End If

            item_counter = item_counter + 1
            pb_status.Value = Int((item_counter / slen) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0
        ' looks like that's only necessary to deal with native AD files.
        'delete any blind/buried traces - might not occur anymore 
        If traceset.Count > 0 Then
            ' Deletion happens after the traces loop, leaving the collection being enumerated
            ' untouched.
            For iii = traceset.Count - 1 To 0 Step -1
                trace = traceset.Item(iii)
                trace.Delete()
            Next
        End If

        ' ******************** VIAS *********************
        lbl_status.Text = $"Collecting vias for net {net.Name} on layer {layer}"
        System.Windows.Forms.Application.DoEvents()
        vias = net.Vias(EPcbSelectionType.epcbSelectAll)
        slen = vias.Count
        item_counter = 0
        For Each via In vias
            pads = via.Pads(layer, False)
            For Each pad In pads
                use_part = True
                If remove_unused_pins = True Then
                    If (layer <> 1) And (layer <> pcbdoc.LayerCount) Then
                        use_part = False
                        obj = via.ConnectedObjects
                        For Each objb In obj
                            Try
                                If objb.layer = layer Then
                                    use_part = True
                                End If
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                End If
                If use_part = True Then
                    geos = pad.Geometries
                    For Each geo In geos
                        array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)

                        csys = UBound(array, 2) + 1
                        net_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
                    Next
                End If
            Next

            item_counter = item_counter + 1
            pb_status.Value = Int((item_counter / slen) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0
        ' ********************** PLANES***********************************

        lbl_status.Text = $"Collecting Planes for net {net.Name} on layer {layer}"

        System.Windows.Forms.Application.DoEvents()

        planeshapes = net.PlaneShapes(EPcbSelectionType.epcbSelectAll, layer)
        slen = planeshapes.Count
        item_counter = 0
        For Each planeshape In planeshapes
            legs = planeshape.TieLegs()
            For Each tieleg In legs
                geo = tieleg.Geometry
                array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                csys = UBound(array, 2) + 1
                If geo.IsClosed() = True Then
                    net_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
                Else
                    mask_area = geo.LineWidth(EPcbUnit.epcbUnitCurrent)
                    ' A zero-width tie leg is given a width of 1 in the current unit, which is 1
                    ' mil, 1 mm or 1 inch depending on the design unit.
                    If mask_area = 0 Then mask_area = 1
                    net_shapes.AddByPath(csys, array, mask_area, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
                End If
            Next


            planes = planeshape.GeneratedPlaneOutlines

            For Each plane In planes
                geo = plane.Geometry
                array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                csys = UBound(array, 2) + 1
                net_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
                ' cutouts do not appear to actually be cutouts
                cutouts = geo.Cutouts
                For Each cutout In cutouts
                    array = cutout.PointsArray(EPcbUnit.epcbUnitCurrent)
                    csys = UBound(array, 2) + 1
                    net_shapes.AddByPointsArray(csys, array, False, EMaskEngineUnit.emeUnitCurrent)
                Next
            Next
            item_counter = item_counter + 1
            pb_status.Value = Int((item_counter / slen) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        ' *************************** MANUAL CONDUCTIVE AREAS ********************************
        conductive_areas = net.ConductiveAreas(EPcbSelectionType.epcbSelectAll, layer)

        ' Conductive areas are added as filled outlines and do not update the progress bar.
        For Each pad_CA In conductive_areas
            geo = pad_CA.Geometry()
            array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
            csys = UBound(array, 2) + 1
            net_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
        Next

        ' **************************** TEARDROPS BREAKS (variant 2019) **************************
        If net_teardrops.ContainsKey(netname) Then
            ' The teardrop list for a net covers every layer, so each entry is filtered by layer
            ' below; a net with no entry adds no teardrops.
            teardropset = net_teardrops(netname)
            For Each teardrop In teardropset
                If teardrop.Layer = layer Then
                    geo = teardrop.Geometry()
                    array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                    csys = UBound(array, 2) + 1
                    net_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
                End If

            Next

        End If
        'this function just generates shapes, not output layers
        lbl_status.Text = "Combining objects"
        System.Windows.Forms.Application.DoEvents()

        ' ORing the mask with itself merges overlapping pad, trace and plane shapes into combined
        ' outlines.
        net_mask.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, net_mask)
        net_mask.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, net_mask)
        Return net_mask

    End Function


    ''' <summary>
    ''' Builds the soldermask mask for one layer from board-level soldermask graphics and padstack
    ''' soldermask pads, combined with the board outline.
    ''' </summary>
    Public Function get_sm_mask(layer As Integer) As output_layer_mask
        Dim fabrics As FabricationLayerGfxs
        Dim fabric As FabricationLayerGfx
        Dim geos As Geometries
        Dim geo As Geometry
        Dim padstacks As PadstackObjects
        Dim pastemasks As FabricationPads
        Dim padstack As PadstackObject
        Dim mil_width As Double
        Dim layer_selector As Integer = 0
        Dim sm As New output_layer_mask
        Dim board_mask As Mask
        Dim board_shapes As Shapes
        Dim pcb_outline As BoardOutline
        Dim pastemask As FabricationPad

        ' ********************* SOLDERMASK *****************************

        lbl_status.Text = $"Getting soldermask shapes for layer {layer}  . . ."
        ' Layer 1 uses side selector 1 and every other layer uses 512; the same value filters both
        ' the fabrication graphics and the pad sides.
        If layer = 1 Then
            layer_selector = 1
        Else
            layer_selector = 512
        End If
        ' mil_width is one mil in the current unit: 1 mil = 0.001 in = 0.0254 mm. Any other unit
        ' leaves it at 0.
        Select Case pcbdoc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                mil_width = 1
            Case EPcbUnit.epcbUnitInch
                mil_width = 0.001
            Case EPcbUnit.epcbUnitMM
                mil_width = 0.0254
        End Select
        ' msk and shps are shared fields, so each call replaces the mask left by the previous one.
        msk = mskeng.Masks.Add
        shps = msk.Shapes
        shps.Delete()

        Dim slen, geo_point_count, total, csys As Integer
        Dim array As Object
        Dim sm_mask_width As Double
        Dim item_counter As Integer

        'this function just generates shapes, not output layers

        board_mask = mskeng.Masks.Add
        board_shapes = board_mask.Shapes
        board_shapes.Delete()
        pcb_outline = pcbdoc.BoardOutline
        geo = pcb_outline.Geometry
        array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
        csys = UBound(array, 2) + 1
        ' The board outline is added as a single filled shape in its own mask so it can be
        ' combined with the soldermask afterwards.
        board_shapes.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)

        ' SOLDERMASK OBJECTS  
        fabrics = pcbdoc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, layer_selector, True)
        slen = fabrics.Count
        item_counter = 0
        lbl_status.Text = "Processing Board-level Soldermask items . . ."
        For Each fabric In fabrics
            geo = fabric.Geometry
            array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
            csys = UBound(array, 2) + 1
            If geo.IsClosed() = True Then

                shps.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
            Else
                sm_mask_width = geo.LineWidth(EPcbUnit.epcbUnitCurrent)
                ' An open soldermask graphic with no line width is stroked one mil wide so it
                ' still produces area.
                If sm_mask_width = 0 Then
                    sm_mask_width = mil_width
                End If
                shps.AddByPath(csys, array, sm_mask_width, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            End If
            item_counter = item_counter + 1
            pb_status.Value = Int((item_counter / slen) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        ' *************padstacks SOLDERMASK objects*****************************

        padstacks = pcbdoc.PadstackObjects(EPcbPadstackObjectType.epcbPadstackObjectAll, EPcbSelectionType.epcbSelectAll)
        slen = padstacks.Count
        item_counter = 0
        lbl_status.Text = "Collecting padstack soldermask objects . . ."

        For Each padstack In padstacks
            pastemasks = padstack.FabricationPads
            For Each pastemask In pastemasks
                ' Fabrication pads on the other side are skipped before the type check.
                If pastemask.Side <> layer_selector Then
                    Continue For
                End If
                ' Only soldermask pads are used; every other fabrication pad type is ignored.
                If pastemask.Type = EPcbFabricationPadType.epcbFabPadSoldermask Then
                    geos = pastemask.Geometries
                    For Each geo In geos
                        array = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                        csys = UBound(array, 2) + 1
                        shps.AddByPointsArray(csys, array, True, EMaskEngineUnit.emeUnitCurrent)
                    Next
                End If
            Next
            item_counter = item_counter + 1
            pb_status.Value = Int((item_counter / slen) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0
        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
        ' The result of the subtraction replaces msk, so the OR-merged mask is not what gets
        ' returned.
        msk = mskeng.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, board_mask, msk)

        sm = New output_layer_mask
        sm.layer = layer
        sm.mask = msk
        ' Layer 1 gives the name "sm1".
        sm.name = "sm" & layer
        ' A soldermask layer is not tied to any net.
        sm.nets = Nothing
        sm.type = layer_type.solder_mask

        Return sm
    End Function

End Class
