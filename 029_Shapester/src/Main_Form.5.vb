' Builds a text summary of what is currently selected in the open PCB document, and either shows
' it in the form's info text box or checks it against that box. get_selected first confirms the
' document is still open. It then queries obstructs, placement obstructs, plane shapes, conductive
' areas, soldermask fabrication graphics and rule areas, limited to the selection, and counts each
' kind per layer in a dictionary. Each count becomes a line of text appended to one shared
' StringBuilder, and the result is stored in the form's info_text field. Mode 0 shows that text
' and remembers it in old_info_text; mode 1 uses find_string_differences to tell whether the box
' still matches. A missing, invalid or closed document sets proceed to False and exits the
' application.
#Region "Imports"

Imports MGCPCB
Imports System.Text
Imports System.Collections.Generic
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.FileIO

#End Region

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

#Region "get_selected(mode) to see whether objects are selected"
    ''' <summary>
    ''' Returns True in mode 0 once the summary is shown. In mode 1 it returns True only when
    ''' find_string_differences reports no differing characters. Any other mode value, and every
    ''' early exit for a missing or closed document, returns the Boolean default, False. The summary
    ''' is always rebuilt from the live selection before the mode is looked at, so both modes see
    ''' current data.
    ''' </summary>
    Public Function get_selected(mode As Integer) As Boolean
        ' Mode = 0 means just render info and return.
        ' Mode = 1 means set returned value if control's info had changed.
        Dim ret_val As Boolean, changes_in_view As String
        ' Holds the text box contents in mode 1 while its runs of spaces are collapsed, before the
        ' comparison.
        Dim temp_str As String

        '----Obstruct info ----
        Dim obstructs As MGCPCB.Obstructs
        Dim obstruct As MGCPCB.Obstruct
        '----PlaneShape info ----
        Dim plane_shapes As MGCPCB.PlaneShapes
        Dim plane_shape As MGCPCB.PlaneShape
        '----ConductiveArea info ----
        Dim conductive_areas As MGCPCB.ConductiveAreas
        Dim conductive_area As MGCPCB.ConductiveArea
        '----FabricationLayerGfx info ----
        Dim fabgraphics As MGCPCB.FabricationLayerGfxs
        Dim fabgraphic As MGCPCB.FabricationLayerGfx
        '----RuleArea info ----
        Dim rule_areas As MGCPCB.RuleAreas
        Dim rule_area As MGCPCB.RuleArea
        Dim obstruct_in_list As Boolean
        Dim temp_sb As New StringBuilder
        ' Scratch counter reused by every obstruct and placement obstruct section, both to
        ' increment a layer's count and to read it back when formatting.
        Dim new_count As Integer

        '----PlacementObstruct info ----
        Dim placement_obstructs As MGCPCB.PlacementObstructs
        Dim placement_obstruct As MGCPCB.PlacementObstruct

        '----Obstruct stuff----
        Dim sel_obstructs_plane_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_plane_nc_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_panel_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_pad_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_testpoint_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_trace_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_tracevia_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_tuningpattern_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim sel_obstructs_via_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        '----PlacementObstructs----
        Dim sel_placement_obstructs_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        '----PlaneShapes----
        Dim sel_plane_shapes_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        '----ConductiveAreas----
        Dim sel_conductive_areas_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        '----FabricationLayerGfxs----
        Dim sel_fab_graphics_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        '----RuleAreas----
        Dim sel_rule_areas_dict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

        ' ----Basic Checks -----
        If doc Is Nothing Then
            ' Without a document object nothing can be queried, so proceed is cleared for the rest
            ' of the form and the application shuts down.
            proceed = False
            MsgBox("doc is nothing, quitting.")
            System.Windows.Forms.Application.Exit()
            Exit Function
        End If

        ' IsValid is called inside Try because a document that has been closed may throw instead
        ' of returning False. Both outcomes take the same exit path.
        Try
            If doc.IsValid() = False Then
                proceed = False
                MsgBox("doc invalid, quitting.")
                System.Windows.Forms.Application.Exit()
                Exit Function
            End If
        Catch e As Exception
            proceed = False
            MsgBox("PCB Document appears to be closed.  Quitting now.")
            System.Windows.Forms.Application.Exit()
            Exit Function
        End Try

        '-----------Initializations------------
        temp_sb.Length = 0
        ' The StringBuilder is empty at this point. Each section below sets ret_val when its
        ' collection is non-empty, but the mode handling at the end decides the returned value.
        ret_val = False
        '----(Circuit) Obstruct info ----
        obstructs = doc.Obstructs(MGCPCB.EPcbObstructType.epcbObstructAll, MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
        ' When nothing is selected, GoTo jumps over the whole obstruct block, leaving the
        ' StringBuilder empty for the next section.
        Try
            ' Cast error here if closed...
            If obstructs.Count <> 0 Then
                ret_val = True
            Else
                GoTo after_obstructs
            End If
        Catch e As Exception
            proceed = False
            MsgBox("PCB Document appears to be closed.  Quitting now.")
            System.Windows.Forms.Application.Exit()
            Exit Function
        End Try

        ' Shared by every section below to hold the layer text for the current dictionary entry.
        ' Layer 0 is shown as "All"; any other layer number is turned into its digits by implicit
        ' conversion.
        Dim layerstr As String
        ' Any exception raised while counting or formatting obstructs is caught and ignored. The
        ' function then goes on to placement obstructs with whatever was already appended to the
        ' StringBuilder.
        Try
            Dim planeobstructs_str, plane_nc_obstructs_str, panelobstructs_str, padobstructs_str, testpointobstructs_str, traceobstructs_str, tracevia_obstructs_str, tuningpattern_obstructs_str, viaobstructs_str As String
            planeobstructs_str = ""
            plane_nc_obstructs_str = ""
            panelobstructs_str = ""
            padobstructs_str = ""
            testpointobstructs_str = ""
            traceobstructs_str = ""
            tracevia_obstructs_str = ""
            tuningpattern_obstructs_str = ""
            viaobstructs_str = ""

            ' Counts per type and layer. For example, three selected trace obstructs on layers 2,
            ' 2 and 5 leave sel_obstructs_trace_dict holding {2: 2, 5: 1}.
            For Each obstruct In obstructs
                Select Case obstruct.ObstructType
                    Case MGCPCB.EPcbObstructType.epcbObstructPlane
                        ' The first item seen on a layer adds the key with a count of 1. Later
                        ' items read the count, add one and store it back, so each key's value
                        ' always equals the number of items seen on that layer.
                        If sel_obstructs_plane_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_plane_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_plane_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_plane_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructPlaneNoConnect
                        If sel_obstructs_plane_nc_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_plane_nc_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_plane_nc_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_plane_nc_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructTestPoint
                        If sel_obstructs_testpoint_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_testpoint_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_testpoint_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_testpoint_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructTrace
                        If sel_obstructs_trace_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_trace_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_trace_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_trace_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructTraceVia
                        If sel_obstructs_tracevia_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_tracevia_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_tracevia_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_tracevia_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructVia
                        If sel_obstructs_via_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_via_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_via_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_via_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructTuningPattern
                        If sel_obstructs_tuningpattern_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_tuningpattern_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_tuningpattern_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_tuningpattern_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructPad
                        If sel_obstructs_pad_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_pad_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_pad_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_pad_dict.Item(obstruct.Layer) = new_count
                        End If

                    Case MGCPCB.EPcbObstructType.epcbObstructPanel
                        If sel_obstructs_panel_dict.ContainsKey(obstruct.Layer) = False Then
                            sel_obstructs_panel_dict.Add(obstruct.Layer, 1)
                        Else
                            new_count = sel_obstructs_panel_dict.Item(obstruct.Layer)
                            new_count = new_count + 1
                            sel_obstructs_panel_dict.Item(obstruct.Layer) = new_count
                        End If
                End Select
            Next obstruct


            ' Turns each layer count into one line, singular when the count is 1. For example, {2:
            ' 2, 5: 1} becomes "2 Trace Obstructs on Layer 2" and "1 Trace Obstruct on Layer 5",
            ' each ending with a newline, in the order the dictionary enumerates its pairs.
            planeobstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_plane_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    planeobstructs_str = planeobstructs_str & "1 Plane Obstruct on Layer " & layerstr & vbNewLine
                Else
                    planeobstructs_str = planeobstructs_str & new_count & " Plane Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            plane_nc_obstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_plane_nc_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    plane_nc_obstructs_str = plane_nc_obstructs_str & "1 Plane No-Connect Obstruct on Layer " & layerstr & vbNewLine
                Else
                    plane_nc_obstructs_str = plane_nc_obstructs_str & new_count & " Plane No-Connect Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            testpointobstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_testpoint_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    testpointobstructs_str = testpointobstructs_str & "1 Test Point Obstruct on Layer " & layerstr & vbNewLine
                Else
                    testpointobstructs_str = testpointobstructs_str & new_count & " Test Point Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            traceobstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_trace_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    traceobstructs_str = traceobstructs_str & "1 Trace Obstruct on Layer " & layerstr & vbNewLine
                Else
                    traceobstructs_str = traceobstructs_str & new_count & " Trace Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            tracevia_obstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_tracevia_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    tracevia_obstructs_str = tracevia_obstructs_str & "1 Trace / Via Obstruct on Layer " & layerstr & vbNewLine
                Else
                    tracevia_obstructs_str = tracevia_obstructs_str & new_count & " Trace / Via Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            viaobstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_via_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    viaobstructs_str = viaobstructs_str & "1 Via Obstruct on Layer " & layerstr & vbNewLine
                Else
                    viaobstructs_str = viaobstructs_str & new_count & " Via Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            tuningpattern_obstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_tuningpattern_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    tuningpattern_obstructs_str = tuningpattern_obstructs_str & "1 Tuning Pattern Obstruct on Layer " & layerstr & vbNewLine
                Else
                    tuningpattern_obstructs_str = tuningpattern_obstructs_str & new_count & " Tuning Pattern Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            padobstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_pad_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If
                If new_count = 1 Then
                    padobstructs_str = padobstructs_str & "1 Pad Obstruct on Layer " & layerstr & vbNewLine
                Else
                    padobstructs_str = padobstructs_str & new_count & " Pad Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            panelobstructs_str = ""
            For Each pair As KeyValuePair(Of Integer, Integer) In sel_obstructs_panel_dict
                new_count = pair.Value
                If pair.Key = 0 Then
                    layerstr = "All"
                Else
                    layerstr = pair.Key
                End If

                If new_count = 1 Then
                    panelobstructs_str = panelobstructs_str & "1 Panel Obstruct on Layer " & layerstr & vbNewLine
                Else
                    panelobstructs_str = panelobstructs_str & new_count & " Panel Obstructs" & " on Layer " & layerstr & vbNewLine
                End If
            Next

            ' Appends the obstruct blocks in a fixed order (pad, panel, plane, plane no-connect,
            ' test point, trace, trace/via, tuning pattern, via), which differs from the order of
            ' the counting loop. Empty blocks are skipped. Because each block already ends with a
            ' newline, AppendLine leaves a blank line after it; the cleanup near the end removes
            ' these.
            If padobstructs_str <> "" Then
                temp_sb.AppendLine(padobstructs_str)
            End If
            If panelobstructs_str <> "" Then
                temp_sb.AppendLine(panelobstructs_str)
            End If
            If planeobstructs_str <> "" Then
                temp_sb.AppendLine(planeobstructs_str)
            End If
            If plane_nc_obstructs_str <> "" Then
                temp_sb.AppendLine(plane_nc_obstructs_str)
            End If
            If testpointobstructs_str <> "" Then
                temp_sb.AppendLine(testpointobstructs_str)
            End If
            If traceobstructs_str <> "" Then
                temp_sb.AppendLine(traceobstructs_str)
            End If
            If tracevia_obstructs_str <> "" Then
                temp_sb.AppendLine(tracevia_obstructs_str)
            End If
            If tuningpattern_obstructs_str <> "" Then
                temp_sb.AppendLine(tuningpattern_obstructs_str)
            End If
            If viaobstructs_str <> "" Then
                temp_sb.AppendLine(viaobstructs_str)
            End If
            obstructs = Nothing ' Release COM Object
            ' An extra newline separates the obstruct blocks from the next section; the later
            ' cleanup collapses it too.
            temp_sb.Append(vbNewLine)
        Catch e As Exception

        End Try

        '----- PlacementObstruct Info -----
after_obstructs:
        Dim placementobstructs_str As String
        obstruct_in_list = True

        ' Selected placement obstructs only. Like the obstruct query, the Count access is guarded
        ' because a closed document may fail at that point.
        placement_obstructs = doc.PlacementObstructs(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
        Try
            If placement_obstructs.Count <> 0 Then
                ret_val = True
            Else
                GoTo after_placements
            End If
        Catch e As Exception
            proceed = False
            MsgBox("PCB Document appears to be closed.  Quitting now.")
            System.Windows.Forms.Application.Exit()
            Exit Function
        End Try

        sel_placement_obstructs_dict.Clear()
        ' Same per-layer counting as the obstructs, kept in a single dictionary because placement
        ' obstructs are not split by type.
        For Each placement_obstruct In placement_obstructs

            If sel_placement_obstructs_dict.ContainsKey(placement_obstruct.Layer) = False Then
                sel_placement_obstructs_dict.Add(placement_obstruct.Layer, 1)
            Else
                new_count = sel_placement_obstructs_dict.Item(placement_obstruct.Layer)
                new_count = new_count + 1
                sel_placement_obstructs_dict.Item(placement_obstruct.Layer) = new_count
            End If
        Next placement_obstruct

        placementobstructs_str = ""
        For Each pair As KeyValuePair(Of Integer, Integer) In sel_placement_obstructs_dict
            new_count = pair.Value
            If pair.Key = 0 Then
                layerstr = "All"
            Else
                layerstr = pair.Key
            End If

            If new_count = 1 Then
                ' These lines say "layer" in lower case, while the obstruct lines say "Layer".
                ' Mode 1 compares character by character, so the exact wording matters to it.
                placementobstructs_str = placementobstructs_str & "1 Placement Obstruct on layer " & layerstr & vbNewLine
            Else
                placementobstructs_str = placementobstructs_str & new_count & " Placement Obstructs" & " on layer " & layerstr & vbNewLine
            End If
        Next

        If placementobstructs_str <> "" Then
            temp_sb.AppendLine(placementobstructs_str)
        End If

after_placements:

        '-----------Plane Shapes---------

        Dim planeshapes_str As String
        obstruct_in_list = True
        Dim plane_shape_count As Integer

        ' Selected plane shapes on all layers. From here on, an empty collection jumps to the next
        ' label, so each section adds text only when something of its kind is selected.
        plane_shapes = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0) ' All Layers

        If plane_shapes.Count <> 0 Then
            ret_val = True
        Else
            GoTo after_plane_shapes
        End If
        Dim layer As Integer

        sel_plane_shapes_dict.Clear()
        For Each plane_shape In plane_shapes
            If sel_plane_shapes_dict.ContainsKey(plane_shape.Layer) = False Then
                sel_plane_shapes_dict.Add(plane_shape.Layer, 1)
            Else
                ' Here the variable layer holds the running count for a layer, not a layer number.
                ' The conductive area, fabrication and rule area sections reuse it the same way.
                layer = sel_plane_shapes_dict.Item(plane_shape.Layer)
                layer = layer + 1
                sel_plane_shapes_dict.Item(plane_shape.Layer) = layer
            End If
        Next plane_shape

        planeshapes_str = ""
        For Each pair As KeyValuePair(Of Integer, Integer) In sel_plane_shapes_dict
            plane_shape_count = pair.Value
            If pair.Key = 0 Then
                layerstr = "All"
            Else
                layerstr = pair.Key
            End If
            If plane_shape_count = 1 Then
                planeshapes_str = planeshapes_str & "1 Plane Shape on layer " & layerstr & vbNewLine
            Else
                planeshapes_str = planeshapes_str & plane_shape_count & " Plane Shapes" & " on layer " & layerstr & vbNewLine
            End If
        Next
        ' Writes the plane shape text to the debug output only; it has no effect on info_text or
        ' the return value.
        Debug.Print("planes_str is " & planeshapes_str)
        If planeshapes_str <> "" Then
            temp_sb.AppendLine(planeshapes_str)
        End If
after_plane_shapes:

        ' Conductive Area Info
        Dim conareas_str As String
        Dim conductiveareas_count As Integer
        obstruct_in_list = True
        ' Selected conductive areas, counted and worded the same way as plane shapes.
        conductive_areas = doc.ConductiveAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)

        If conductive_areas.Count <> 0 Then
            ret_val = True
        Else
            GoTo after_con_areas
        End If


        sel_conductive_areas_dict.Clear()
        For Each conductive_area In conductive_areas
            If sel_conductive_areas_dict.ContainsKey(conductive_area.Layer) = False Then
                sel_conductive_areas_dict.Add(conductive_area.Layer, 1)
            Else
                layer = sel_conductive_areas_dict.Item(conductive_area.Layer)
                layer = layer + 1
                sel_conductive_areas_dict.Item(conductive_area.Layer) = layer
            End If
        Next conductive_area

        ' Builds one line per layer; for example, two selected areas on layer 4 give "2 Conductive
        ' Areas on layer 4".
        For Each pair As KeyValuePair(Of Integer, Integer) In sel_conductive_areas_dict
            conductiveareas_count = pair.Value
            If pair.Key = 0 Then
                layerstr = "All"
            Else
                layerstr = pair.Key
            End If
            If conductiveareas_count = 1 Then
                conareas_str = conareas_str & "1 Conductive Area on layer " & layerstr & vbNewLine
            Else
                conareas_str = conareas_str & conductiveareas_count & " Conductive Areas" & " on layer " & layerstr & vbNewLine
            End If
        Next
        If conareas_str <> "" Then
            temp_sb.AppendLine(conareas_str)
        End If
after_con_areas:

        ' Fabrication layer Gfx info
        Dim fabricationgfx_str As String
        obstruct_in_list = True

        ' Only soldermask fabrication graphics on the top or bottom side are fetched and reported,
        ' so other selected fabrication types add nothing to the summary. Every line in this
        ' section is worded as a SolderMask shape.
        fabgraphics = doc.FabricationLayerGfxs(MGCPCB.EPcbFabricationType.epcbFabSoldermask, MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbSide.epcbSideTopOrBottom, False)

        If fabgraphics.Count <> 0 Then
            ret_val = True
        Else
            GoTo after_fab
        End If


        sel_fab_graphics_dict.Clear()
        For Each fabgraphic In fabgraphics

            If sel_fab_graphics_dict.ContainsKey(fabgraphic.Layer) = False Then
                sel_fab_graphics_dict.Add(fabgraphic.Layer, 1)
            Else
                layer = sel_fab_graphics_dict.Item(fabgraphic.Layer)
                layer = layer + 1
                sel_fab_graphics_dict.Item(fabgraphic.Layer) = layer
            End If
        Next fabgraphic

        fabricationgfx_str = ""
        For Each pair As KeyValuePair(Of Integer, Integer) In sel_fab_graphics_dict
            new_count = pair.Value
            If pair.Key = 0 Then
                layerstr = "All"
            Else
                layerstr = pair.Key
            End If
            If new_count = 1 Then
                fabricationgfx_str = fabricationgfx_str & "1 SolderMask shape on layer " & layerstr & vbNewLine
            Else
                fabricationgfx_str = fabricationgfx_str & new_count & " SolderMask shapes" & " on layer " & layerstr & vbNewLine
            End If
        Next


        If fabricationgfx_str <> "" Then
            temp_sb.AppendLine(fabricationgfx_str)
        End If
after_fab:

        'Rule Areas
        Dim rule_area_str As String
        Dim rule_area_count As Integer
        obstruct_in_list = True

        ' Selected rule areas, the last category; its block ends the summary text.
        rule_areas = doc.RuleAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)

        If rule_areas.Count <> 0 Then
            ret_val = True
        Else
            GoTo after_rule_areas
        End If

        ' Counted per layer like the earlier sections; the layer 0 key is again shown as "All".
        sel_rule_areas_dict.Clear()
        For Each rule_area In rule_areas
            If sel_rule_areas_dict.ContainsKey(rule_area.Layer) = False Then
                sel_rule_areas_dict.Add(rule_area.Layer, 1)
            Else
                layer = sel_rule_areas_dict.Item(rule_area.Layer)
                layer = layer + 1
                sel_rule_areas_dict.Item(rule_area.Layer) = layer
            End If
        Next rule_area

        rule_area_str = ""
        For Each pair As KeyValuePair(Of Integer, Integer) In sel_rule_areas_dict
            rule_area_count = pair.Value
            If pair.Key = 0 Then
                layerstr = "All"
            Else
                layerstr = pair.Key
            End If
            If rule_area_count = 1 Then
                rule_area_str = rule_area_str & "1 Rule Area on layer " & layerstr & vbNewLine
            Else
                rule_area_str = rule_area_str & rule_area_count & " Rule Areas" & " on layer " & layerstr & vbNewLine
            End If
        Next

        If rule_area_str <> "" Then
            temp_sb.AppendLine(rule_area_str)
        End If
after_rule_areas:

        ' info_text is a form field, so the finished summary stays available to the rest of
        ' Main_Form after this call.
        info_text = temp_sb.ToString

        'some cleanup
        info_text = info_text.Replace(vbNewLine & vbNewLine, vbNewLine)
        ' Each Replace turns every pair of newlines into one, working left to right without
        ' overlap, so two passes shrink a run of up to four newlines to one. For example, 3
        ' newlines become 2 and then 1, and 4 become 2 and then 1. Runs of 5 end as 2.
        info_text = info_text.Replace(vbNewLine & vbNewLine, vbNewLine)

        ' Mode 0 displays the summary; mode 1 only checks whether the displayed text still matches
        ' it.
        Select Case mode
            Case 0
                ' When the selection summary has not changed, the box is still reset to the
                ' remembered text, which overwrites anything typed into it since the last refresh.
                If info_text = old_info_text Then
                    Me.txt_info.Text = old_info_text
                    Return True
                Else
                    ' info_text exists.  Check if new text has been entered.
                    Me.txt_info.Text = info_text
                    ' Remembering the new text lets the next mode 0 call tell that the selection
                    ' has changed.
                    old_info_text = info_text
                    Return True
                End If
            Case 1
                ' Collapses every run of spaces down to one space by halving repeatedly; for
                ' example, four spaces become two and then one. The loop runs until no double
                ' space is left.
                While InStr(info_text, "  ") > 0
                    info_text = info_text.Replace("  ", " ")
                End While
                ' The box text gets the same space collapsing, so differences in spacing alone do
                ' not count as changes.
                temp_str = txt_info.Text
                While InStr(temp_str, "  ") > 0
                    temp_str = temp_str.Replace("  ", " ")
                End While
                ' Writes the space-collapsed text back into the box, so a mode 1 call can change
                ' what the user sees even when it returns True.
                Me.txt_info.Text = temp_str
                ' Any character mismatch yields a non-empty report, and the function then returns
                ' False to signal that the box no longer matches the selection.
                changes_in_view = find_string_differences(info_text, txt_info.Text)
                If changes_in_view = "" Then
                    Return True
                Else
                    Return False
                End If

        End Select

        ' Reached only when mode is neither 0 nor 1, so the function returns False.
        Exit Function
    End Function
#End Region

    ''' <summary>
    ''' Compares two strings position by position and returns "ch1:ch2" followed by a tab for each
    ''' position where they differ. For example, "abc" and "axd" give "b:x" &amp; vbTab &amp; "c:d"
    ''' &amp; vbTab. Identical strings give an empty string.
    ''' </summary>
    Public Function find_string_differences(str1 As String, str2 As String) As String
        Dim ch1, ch2 As Char
        Dim temp_sb As New StringBuilder
        Dim ch1_array(), ch2_array() As Char
        Dim this_pos, uB As Integer
        Dim temp_str1, ch1_str, ch2_str As String

        temp_sb.Length = 0
        ch1_array = str1.ToCharArray
        ch2_array = str2.ToCharArray
        ch1_str = ""
        ch2_str = ""

        ' Walks str1 and stops at the end of str2. Characters beyond the shorter string are never
        ' compared, so "ab" and "abc" give an empty result, and so does an empty str1.
        For this_pos = 0 To ch1_array.Length - 1
            ch1 = ch1_array(this_pos)
            If this_pos > UBound(ch2_array) Then
                Exit For
            End If
            ch2 = ch2_array(this_pos)
            ' The comparison is case-sensitive and exact, so a letter that differs only in case is
            ' reported.
            If ch1.ToString <> ch2.ToString Then
                temp_sb.Append(ch1.ToString & ":" & ch2.ToString & vbTab)
            End If
        Next this_pos

        ' The caller treats an empty return as "no differences", which is why only mismatches at
        ' shared positions affect the result of get_selected in mode 1.
        Return temp_sb.ToString
    End Function

End Class
