' Produces DXF text for the copper of a given set of nets on one PCB layer. Surface layers read
' per-net shape lists from the form-level dictionaries copper_shapes_top and copper_shapes_bottom,
' so those must be filled before the surface routine is called. Inner layers instead gather pad,
' via, trace, plane, conductive-area, teardrop and fiducial geometry into a new mask-engine mask,
' merge it with an OR operation and read the merged outlines back. Both routines wrap entities
' between start_dxf and end_dxf, pass each outline through check_pointsarray, and skip outlines
' with two points or fewer. Both also drive lbl_status and pb_status, with DoEvents called once
' per net.
Imports VB = Microsoft.VisualBasic
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the nets in the order of the nets collection and looks each name up in the chosen
    ''' shape dictionary. Nets with no entry add nothing but still advance the progress bar.
    ''' </summary>
    Function get_surface_copper_dxfstr(layer As Integer, nets As MGCPCB.Nets, ByVal layername As String) As System.Text.StringBuilder
        Dim dxfstr As New System.Text.StringBuilder
        Dim net_shapes As New Dictionary(Of String, List(Of Object))

        Dim net As MGCPCB.Net
        Dim net_shape As Object
        Dim rtn_shape As Object
        Dim net_list As New List(Of String)
        Dim net_shape_list As New List(Of Object)
        Dim net_name As String
        Dim shape_count As Integer

        ' Net names are copied first because the dictionary is keyed by name, not by net object.
        For Each net In nets
            net_list.Add(net.Name)
        Next

        lbl_status.Text = "Getting copper layer shapes for layer " & layer & "  . . ."

        dxfstr = New System.Text.StringBuilder
        ' The builder returned by start_dxf replaces the empty one above, so every entity is
        ' appended after its header.
        dxfstr = start_dxf(layername)

        ' Only layer 1 selects the top dictionary; every other layer number reads the bottom one.
        If layer = 1 Then net_shapes = copper_shapes_top Else net_shapes = copper_shapes_bottom

        Debug.Print("there are " & net_shapes.Count & " objects in net_shapes")

        Dim net_count As Integer = nets.Count
        Dim net_ctr As Integer = 0

        For Each net_name In net_list
            If net_shapes.ContainsKey(net_name) Then
                net_shape_list = net_shapes.Item(net_name)

                For Each net_shape In net_shape_list

                    ' Each stored shape is run through check_pointsarray before its points are
                    ' counted.
                    rtn_shape = check_pointsarray(net_shape)

                    ' The second dimension of the points array indexes points, so UBound 4 gives 5
                    ' points. Outlines of two points or fewer produce no entity.
                    shape_count = UBound(rtn_shape, 2) + 1
                    If shape_count > 2 Then
                        dxfstr.Append(convert_shape_to_dxf_entity(rtn_shape, layername))
                    End If
                Next

            End If

            net_ctr = net_ctr + 1
            ' Int truncates the percentage, so after 1 of 3 nets the bar shows 33.
            pb_status.Value = Int(net_ctr / net_count * 100)
            ' DoEvents lets the label and progress bar repaint during the long loop.
            System.Windows.Forms.Application.DoEvents()

        Next

        pb_status.Value = 0
        dxfstr.Append(end_dxf())


        Return dxfstr
    End Function

    ''' <summary>
    ''' For each net it adds copper on this layer to a mask-engine mask and then deletes the net's
    ''' zero-width open traces from the design. After the net loop it adds document-wide teardrops
    ''' and fiducials, merges the mask with OR and converts each merged shape to DXF. The result can
    ''' therefore differ from simply overlaying the raw shapes, because overlapping copper comes out
    ''' as single outlines.
    ''' </summary>
    Function get_inner_layer_copper_dxfstr(layer As Integer, nets As MGCPCB.Nets, ByVal layername As String) As System.Text.StringBuilder
        Dim dxfstr As New System.Text.StringBuilder

        Dim traces As MGCPCB.Traces
        Dim trace As MGCPCB.Trace
        Dim net As MGCPCB.Net
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim plane_shapes As MGCPCB.PlaneShapes
        Dim plane_shape As MGCPCB.PlaneShape
        Dim generated_plane As MGCPCB.GeneratedPlane
        Dim generated_planes As MGCPCB.GeneratedPlanes
        Dim tieleg As MGCPCB.TieLeg
        Dim tielegs As MGCPCB.TieLegs
        Dim conducive_areas As MGCPCB.ConductiveAreas
        Dim conductive_area As MGCPCB.ConductiveArea

        Dim fiducials As MGCPCB.Fiducials
        Dim fiducial As MGCPCB.Fiducial
        Dim points_array As Object
        Dim shape_count As Integer
        Dim line_width As Double
        Dim geometry As MGCPCB.Geometry
        Dim geometries As MGCPCB.Geometries
        Dim line_entities As New System.Text.StringBuilder
        Dim t As Integer
        Dim delete_traces As New List(Of MGCPCB.Trace)
        Dim rtn_points As Object
        Dim teardrops As MGCPCB.Teardrops
        Dim teardrop As MGCPCB.Teardrop

        Dim shapes As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        Dim select_shapes As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        Dim net_list As New List(Of String)

        For Each net In nets
            net_list.Add(net.Name)
        Next

        Debug.Print(vbCrLf & vbCrLf & "remove_unused_pins is " & remove_unused_pins & vbCrLf & vbCrLf)

        lbl_status.Text = "Getting copper layer shapes for layer " & layer & "  . . ."
        ' A fresh mask is created on each call. Every AddByPointsArray and AddByPath below lands
        ' in its Shapes collection.
        shapes = mskeng.Masks.Add

        select_shapes = shapes.Shapes

        dxfstr = New System.Text.StringBuilder
        dxfstr = start_dxf(layername)

        Dim net_count As Integer = nets.Count
        Dim net_ctr As Integer = 0


        For Each net In nets

            pins = net.Pins

            For Each pin In pins
                pads = pin.Pads
                For Each pad In pads


                    If pad.Layer = layer Then

                        Dim include_this_pad As Boolean = True
                        ' Pad filtering applies only when remove_unused_pins is set, and only on
                        ' layers strictly between 1 and pcbdoc.LayerCount. There a pad is kept
                        ' only if some object connected to the pin reports the same layer.
                        ' Connected objects that throw when asked for a layer are ignored by the
                        ' empty Catch.
                        If remove_unused_pins Then
                            If Not layer = 1 And Not layer = pcbdoc.LayerCount Then
                                include_this_pad = False
                                Dim con_objects = pin.ConnectedObjects
                                For Each conobj In con_objects
                                    Try
                                        If conobj.layer = layer Then
                                            include_this_pad = True
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            End If
                        End If
                        If include_this_pad Then
                            geometries = pad.Geometries
                            For Each geometry In geometries

                                points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                shape_count = UBound(points_array, 2) + 1
                                ' The pad outline is added as a closed polygon, using the point
                                ' count derived from UBound.
                                select_shapes.AddByPointsArray(shape_count, points_array, True)
                            Next
                        End If
                    End If
                Next
            Next

            ' Via pads follow the same layer and unused-pad rule as pin pads, but test the via's
            ' own connected objects.
            vias = net.Vias
            For Each via In vias
                pads = via.Pads
                For Each pad In pads


                    If pad.Layer = layer Then
                        Dim include_this_pad As Boolean = True
                        If remove_unused_pins Then
                            If Not layer = 1 And Not layer = pcbdoc.LayerCount Then
                                include_this_pad = False
                                Dim con_objects = via.ConnectedObjects
                                For Each conobj In con_objects
                                    Try
                                        If conobj.layer = layer Then
                                            include_this_pad = True
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            End If

                        End If

                        If include_this_pad Then
                            geometries = pad.Geometries
                            For Each geometry In geometries

                                points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                shape_count = UBound(points_array, 2) + 1
                                select_shapes.AddByPointsArray(shape_count, points_array, True)
                            Next
                        End If
                    End If
                Next
            Next


            traces = net.Traces(EPcbSelectionType.epcbSelectAll, layer)
            delete_traces.Clear()
            For Each trace In traces
                geometry = trace.Geometry
                points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                shape_count = UBound(points_array, 2) + 1

                ' Closed trace geometry is added as a polygon. Open geometry is added as a path
                ' swept with its line width.
                If geometry.IsClosed Then
                    select_shapes.AddByPointsArray(shape_count, points_array, True)
                Else
                    line_width = geometry.LineWidth
                    ' Zero-width open traces are not drawn; they are collected so they can be
                    ' deleted.
                    If line_width = 0 Then
                        delete_traces.Add(trace)
                    Else

                        select_shapes.AddByPath(shape_count, points_array, line_width, True)
                    End If
                End If
            Next

            ' Deletion runs after enumeration so the traces collection is not changed while it is
            ' being iterated, and it removes the traces from the design itself, not just from the
            ' output.
            If delete_traces.Count > 0 Then
                For t = delete_traces.Count - 1 To 0 Step -1
                    trace = delete_traces(t)
                    trace.Delete()
                Next
            End If

            plane_shapes = net.PlaneShapes(EPcbSelectionType.epcbSelectAll, layer)

            For Each plane_shape In plane_shapes


                'tieleg  plane 
                tielegs = plane_shape.TieLegs
                For Each tieleg In tielegs

                    geometry = tieleg.Geometry
                    points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    shape_count = UBound(points_array, 2) + 1

                    If geometry.IsClosed Then
                        select_shapes.AddByPointsArray(shape_count, points_array, True)
                    Else
                        line_width = geometry.LineWidth
                        ' Unlike traces, a zero-width tie leg is drawn with width 1 in current
                        ' units, so it still adds copper to the mask.
                        If line_width = 0 Then line_width = 1

                        select_shapes.AddByPath(shape_count, points_array, line_width, True)
                    End If

                Next


                ' Generated plane outlines are the poured plane copper. They follow the same
                ' closed-or-path rule, with the same width-1 fallback.
                generated_planes = plane_shape.GeneratedPlaneOutlines
                For Each generated_plane In generated_planes

                    geometry = generated_plane.Geometry
                    points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)

                    shape_count = UBound(points_array, 2) + 1

                    If geometry.IsClosed Then
                        select_shapes.AddByPointsArray(shape_count, points_array, True)
                    Else
                        line_width = geometry.LineWidth
                        If line_width = 0 Then line_width = 1

                        select_shapes.AddByPath(shape_count, points_array, line_width, True)
                    End If

                Next

            Next


            ' Conductive areas on the layer use the same closed-or-path handling as tie legs.
            conducive_areas = net.ConductiveAreas(EPcbSelectionType.epcbSelectAll, layer)
            For Each conductive_area In conducive_areas
                geometry = conductive_area.Geometry
                points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                shape_count = UBound(points_array, 2) + 1

                If geometry.IsClosed Then
                    select_shapes.AddByPointsArray(shape_count, points_array, True)
                Else
                    line_width = geometry.LineWidth
                    If line_width = 0 Then line_width = 1

                    select_shapes.AddByPath(shape_count, points_array, line_width, True)
                End If
            Next

            net_ctr = net_ctr + 1

            pb_status.Value = Int(net_ctr / net_count * 100)
            System.Windows.Forms.Application.DoEvents()

        Next

        pb_status.Value = 0

        ' Teardrops are queried once for the whole document. Each is kept only if its net name is
        ' in net_list and it lies on this layer.
        teardrops = pcbdoc.Teardrops(EPcbSelectionType.epcbSelectAll)

        For Each teardrop In teardrops
            If Not net_list.Contains(teardrop.Net.Name) Then
                Continue For
            Else
                If Not teardrop.Layer = layer Then Continue For

                geometry = teardrop.Geometry
                points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                shape_count = UBound(points_array, 2) + 1

                If geometry.IsClosed Then
                    select_shapes.AddByPointsArray(shape_count, points_array, True)
                Else
                    line_width = geometry.LineWidth
                    ' Open teardrop geometry uses its width unchanged, with no zero-width
                    ' fallback.
                    select_shapes.AddByPath(shape_count, points_array, line_width, True)
                End If


            End If
        Next

        ' Fiducials are taken from the whole document and are not filtered by net, so every
        ' fiducial pad on this layer is added whatever nets were passed.
        fiducials = pcbdoc.Fiducials(EPcbSelectionType.epcbSelectAll)

        For Each fiducial In fiducials


            pads = fiducial.Pads()

            For Each pad In pads
                If pad.Layer = layer Then
                    geometries = pad.Geometries
                    For Each geometry In geometries

                        points_array = geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)

                        shape_count = UBound(points_array, 2) + 1
                        select_shapes.AddByPointsArray(shape_count, points_array, True)

                    Next
                End If
            Next

        Next

        ' ORing the mask with itself merges overlapping and touching shapes into combined
        ' outlines. The second call repeats the merge on the already-merged result.
        shapes.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, shapes)
        shapes.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, shapes)

        ' Each merged shape is read back in current units and filtered through check_pointsarray.
        ' Shapes left with two points or fewer are skipped.
        For Each shp In shapes.Shapes

            points_array = shp.PointsArray(EMaskEngineUnit.emeUnitCurrent)
            rtn_points = check_pointsarray(points_array)
            points_array = rtn_points

            shape_count = UBound(points_array, 2) + 1
            If shape_count > 2 Then
                line_entities = convert_shape_to_dxf_entity(points_array, layername)

                dxfstr.Append(convert_shape_to_dxf_entity(points_array, layername))
            End If

        Next

        pb_status.Value = 0

        dxfstr.Append(end_dxf())
        ' Both mask references are cleared before the DXF text is returned.
        select_shapes = Nothing

        shapes = Nothing


        Return dxfstr
    End Function


End Class
