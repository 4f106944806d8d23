' Builds one mask-engine mask from whatever the user has selected in the open PCB document.
' get_area checks the selection one object kind at a time: pins, vias, traces, plane shapes,
' conductive areas, texts, obstructs, user-layer graphics, the route border, placement outlines
' and then assembly outlines. Only the first kind that has a selection is converted, and later
' kinds are not examined. Each chosen geometry is added to a new mask's shapes, either as a closed
' polygon or as a path widened by its line width. Along the way the pins, vias or traces are
' stored in mod_public_items for other code, and txt_info and pb_status report the count and the
' progress.
Imports System.Runtime
Imports System.Security.Cryptography
Imports System.Environment
Imports LogicNP
Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the mask even when nothing is selected, in which case it holds no shapes. Each call
    ''' obtains a new mask from mskeng.masks.add.
    ''' </summary>
    Function get_area() As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        Dim this_pin As MGCPCB.Pin
        Dim this_pad As MGCPCB.Pad
        Dim this_geom As MGCPCB.Geometry
        Dim this_trace As MGCPCB.Trace
        Dim this_via As MGCPCB.Via

        ' mask_array is the shape list of total_shape, so every Add call below grows the returned
        ' mask directly.
        Dim total_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Mask = mskeng.masks.add
        Dim mask_array As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes = total_shape.Shapes
        ' select_side holds the layer number whose pads or shapes are taken. Each branch sets it
        ' in its own way, and it stays zero until one does.
        Dim select_side As Integer


        Dim selected_pads As MGCPCB.Pads
        Dim selected_traces As MGCPCB.Traces
        Dim selected_vias As MGCPCB.Vias
        ' geoarray is declared as Object so it can take the arrays returned by PointsArray, by the
        ' rectangle helpers and by CreateRectXYR alike.
        Dim geoarray As Object
        Dim vert_count As Integer
        Dim text_extrema As MGCPCB.Extrema


        ' Pins are checked first. If any pin is selected, vias, traces and every later kind are
        ' ignored, even when they are also selected.
        Dim selected_pins As MGCPCB.Pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        ' This is stored before the count test, so mod_public_items.selected_pins is overwritten
        ' even by an empty selection.
        mod_public_items.selected_pins = selected_pins
        If selected_pins.Count > 0 Then

            select_side = 0 'iniitalize select layer which will be pin layer

            ' Each branch replaces txt_info with its own count, so the text names the kind that
            ' was actually converted.
            txt_info.Text = CStr(selected_pins.Count) & " pins selected."
            Dim pin_count As Integer = selected_pins.Count
            Dim pin_progress As Integer = 0

            For Each this_pin In selected_pins

                ' Picks the outer layer on the pin's component side: layer 1 for top, and the
                ' document's layer count for bottom (for example 6 on a six-layer board). A side
                ' matching neither case leaves select_side at the previous pin's layer, or at 0
                ' for the first pin.
                Select Case this_pin.Component.Side
                    Case MGCPCB.EPcbSide.epcbSideTop
                        select_side = 1
                    Case MGCPCB.EPcbSide.epcbSideBottom
                        select_side = doc.LayerCount
                End Select

                ' Every pad of the pin is fetched, but only pads on select_side are used, so
                ' inner-layer pads and opposite-side pads are skipped.
                selected_pads = this_pin.Pads(0, False)
                Dim geo_count As Integer = 0
                For Each this_pad In selected_pads
                    If this_pad.Layer = select_side Then

                        'iterate through pad geometries
                        For Each this_geom In this_pad.Geometries

                            ' With corner_mode 0, the points come from get_pad_rectangle for this
                            ' pin and layer instead of from the geometry's own outline. The helper
                            ' is still called once per pad geometry, and the IsClosed test below
                            ' still uses this_geom.
                            If corner_mode = 0 Then
                                geoarray = get_pad_rectangle(this_pin, select_side)
                            Else
                                geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                            End If

                            ' The arrays index vertices along their second dimension, so an upper
                            ' bound of 4 there gives a vert_count of 5.
                            vert_count = UBound(geoarray, 2) + 1
                            ' Closed outlines are added as polygons. Open ones become areas by
                            ' sweeping the path with its line width and a round oversize.
                            If this_geom.IsClosed Then
                                mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            Else
                                Dim width As Double = 0
                                width = this_geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                ' A zero line width would give the path no thickness, so a
                                ' fallback of about one mil in the document's current unit is
                                ' used: 1 mil, 0.001 inch, 0.025 mm or 25 um. For any other unit
                                ' the width stays 0.
                                If width = 0 Then
                                    Select Case doc.CurrentUnit
                                        Case MGCPCB.EPcbUnit.epcbUnitMils
                                            width = 1
                                        Case MGCPCB.EPcbUnit.epcbUnitInch
                                            width = 0.001
                                        Case MGCPCB.EPcbUnit.epcbUnitMM
                                            width = 0.025
                                        Case MGCPCB.EPcbUnit.epcbUnitUM
                                            width = 25
                                    End Select
                                End If

                                mask_array.AddByPath(vert_count, geoarray, width, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            End If

                            geo_count += 1
                        Next
                    End If
                Next
                pin_progress += 1
                ' The slash operator divides as Double, so pin 1 of 3 gives 33.33, which Int
                ' truncates to 33. The last pin gives exactly 100.
                pb_status.Value = CInt(Int(pin_progress / pin_count * 100))
                ' DoEvents lets the form repaint the bar and the text and handle pending input
                ' between pins.
                Application.DoEvents()
            Next
            ' The bar is reset to empty once every pin has been handled.
            pb_status.Value = 0
        Else
            ' select_side is still zero on this path, so vias and the later fallbacks use the
            ' layer that is currently active for routing in the GUI.
            If select_side = 0 Then select_side = app.Gui.ActiveRouteLayer

            ' Vias are tried only when no pin is selected, and their pads are filtered to that one
            ' active layer.
            selected_vias = doc.Vias(MGCPCB.EPcbSelectionType.epcbSelectSelected)
            If selected_vias.Count > 0 Then

                txt_info.Text = CStr(selected_vias.Count) & " vias selected."

                ' Unlike the pins, selected_vias is stored only when at least one via is selected.
                mod_public_items.selected_vias = selected_vias
                Dim via_count As Integer = selected_vias.Count
                Dim via_progress As Integer = 0

                For Each this_via In selected_vias
                    selected_pads = this_via.Pads(0, False)


                    For Each this_pad In selected_pads
                        If this_pad.Layer = select_side Then

                            For Each this_geom In this_pad.Geometries
                                If corner_mode = 0 Then
                                    ' With corner_mode 0, each via pad geometry is replaced by
                                    ' what get_via_rectangle returns for that geometry.
                                    geoarray = get_via_rectangle(this_geom)
                                Else
                                    geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                End If

                                vert_count = UBound(geoarray, 2) + 1

                                If this_geom.IsClosed Then
                                    mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                                Else

                                    Dim width As Double = 0
                                    width = this_geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                    ' This is the same zero-width fallback used for pin pads.
                                    If width = 0 Then
                                        Select Case doc.CurrentUnit
                                            Case MGCPCB.EPcbUnit.epcbUnitMils
                                                width = 1
                                            Case MGCPCB.EPcbUnit.epcbUnitInch
                                                width = 0.001
                                            Case MGCPCB.EPcbUnit.epcbUnitMM
                                                width = 0.025
                                            Case MGCPCB.EPcbUnit.epcbUnitUM
                                                width = 25
                                        End Select
                                    End If
                                    mask_array.AddByPath(vert_count, geoarray, width, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                                End If

                            Next
                        End If
                    Next
                    ' Progress counts every via, whether or not it had a pad on the active layer.
                    via_progress += 1
                    pb_status.Value = CInt(Int(via_progress / via_count * 100))
                    Application.DoEvents()
                Next
                pb_status.Value = 0
            Else

                ' Traces are reached only when no pins and no vias are selected.
                ' mod_public_items.selected_traces is set even if this collection is empty.
                selected_traces = doc.Traces(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
                mod_public_items.selected_traces = selected_traces

                If selected_traces.Count > 0 Then 'no pins selected, do a trace

                    ' The loop exits after the first trace and only takes its layer. Traces on
                    ' other layers are then skipped, so a selection spanning two layers yields
                    ' shapes from the first trace's layer only.
                    For Each this_trace In selected_traces
                        select_side = this_trace.Layer
                        Exit For
                    Next
                    txt_info.Text = CStr(selected_traces.Count) & " traces selected."

                    Dim trace_count As Integer = selected_traces.Count
                    Dim trace_progress As Integer = 0
                    For Each this_trace In selected_traces
                        If this_trace.Layer = select_side Then

                            this_geom = this_trace.Geometry
                            ' Traces ignore corner_mode and always use their own points.
                            geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)

                            Dim trace_width As Double = 0
                            trace_width = this_geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)

                            vert_count = UBound(geoarray, 2) + 1

                            If this_geom.IsClosed Then
                                mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            Else
                                ' Zero-width open traces get the same one-mil fallback used for
                                ' pads.
                                If trace_width = 0 Then
                                    Select Case doc.CurrentUnit
                                        Case MGCPCB.EPcbUnit.epcbUnitMils
                                            trace_width = 1
                                        Case MGCPCB.EPcbUnit.epcbUnitInch
                                            trace_width = 0.001
                                        Case MGCPCB.EPcbUnit.epcbUnitMM
                                            trace_width = 0.025
                                        Case MGCPCB.EPcbUnit.epcbUnitUM
                                            trace_width = 25
                                    End Select
                                End If
                                mask_array.AddByPath(vert_count, geoarray, trace_width, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            End If
                        End If

                        ' Skipped traces still advance the bar, so it reaches 100 once every
                        ' selected trace has been visited.
                        trace_progress += 1
                        pb_status.Value = CInt(Int(trace_progress / trace_count * 100))
                        Application.DoEvents()
                    Next
                    pb_status.Value = 0
                Else

                    'add planeshapes
                    Dim planeshapes As MGCPCB.PlaneShapes = Nothing
                    ' The PlaneShapes collection is used only to choose a layer. The loop leaves
                    ' select_side at the layer of the last plane shape enumerated.
                    planeshapes = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
                    If planeshapes.Count > 0 Then
                        Dim planeshape As MGCPCB.PlaneShape
                        select_side = 0
                        For Each planeshape In planeshapes
                            select_side = planeshape.Layer
                        Next

                        ' A zero layer falls back to the active route layer.
                        If select_side = 0 Then select_side = app.Gui.ActiveRouteLayer

                        ' The geometry comes from the actual plane shapes instead. Only those on
                        ' the chosen layer are added, always as closed polygons with no IsClosed
                        ' test.
                        Dim actplaneshapes As MGCPCB.ActualPlaneShapes = doc.ActualPlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)


                        txt_info.Text = CStr(actplaneshapes.Count) & " plane shapes selected."

                        Dim pshape_count As Integer = actplaneshapes.Count
                        Dim pshape_progress As Integer = 0

                        Dim aplaneshape As MGCPCB.ActualPlaneShape
                        For Each aplaneshape In actplaneshapes

                            If aplaneshape.Layer = select_side Then

                                this_geom = aplaneshape.Geometry
                                geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                vert_count = UBound(geoarray, 2) + 1
                                mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            End If


                            ' Shapes on other layers still advance the bar.
                            pshape_progress += 1
                            pb_status.Value = CInt(Int(pshape_progress / pshape_count * 100))
                            Application.DoEvents()
                        Next
                        pb_status.Value = 0
                    Else


                        'add conductive areas
                        Dim Conductive_Areas As MGCPCB.ConductiveAreas = doc.ConductiveAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
                        ' Conductive areas are added on every layer, with no layer filter and no
                        ' IsClosed test. Each outline is taken as a closed polygon.
                        If Conductive_Areas.Count > 0 Then
                            Dim conductive_area As MGCPCB.ConductiveArea

                            txt_info.Text = CStr(Conductive_Areas.Count) & " conductive areas selected."

                            Dim carea_count As Integer = Conductive_Areas.Count
                            Dim carea_progress As Integer = 0
                            For Each conductive_area In Conductive_Areas

                                this_geom = conductive_area.Geometry
                                geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                vert_count = UBound(geoarray, 2) + 1
                                mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                                carea_progress += 1
                                pb_status.Value = CInt(Int(carea_progress / carea_count * 100))
                                Application.DoEvents()
                            Next

                            pb_status.Value = 0
                        Else
                            ' Conductor-layer texts and fabrication-layer texts are gathered
                            ' together. Either kind being selected enters this branch, and both
                            ' lists are then processed.
                            Dim conLayTexts As MGCPCB.ConductorLayerTexts = doc.ConductorLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0, True)
                            ' Fabrication texts are taken for all fabrication types, on top or
                            ' bottom.
                            Dim fabLayTexts As MGCPCB.FabricationLayerTexts = doc.FabricationLayerTexts(MGCPCB.EPcbFabricationType.epcbFabAll, MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbSide.epcbSideTopOrBottom, True)
                            If conLayTexts.Count > 0 Or fabLayTexts.Count > 0 Then
                                Dim conductorLayText As MGCPCB.ConductorLayerText
                                Dim fabricationText As MGCPCB.FabricationLayerText

                                ' The info text first holds the conductor count, and the
                                ' fabrication count is then appended on a new line, for example "2
                                ' conductor layer texts selected." followed by "0 fabrication
                                ' layer texts selected."
                                txt_info.Text = CStr(conLayTexts.Count) & " conductor layer texts selected."

                                For Each conductorLayText In conLayTexts
                                    text_extrema = conductorLayText.Extrema
                                    ' Each text becomes the rectangle of its extrema, from (MinX,
                                    ' MinY) to (MaxX, MaxY), rather than its character outlines.
                                    geoarray = app.Utility.CreateRectXYR(text_extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), text_extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent), text_extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), text_extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                                    vert_count = UBound(geoarray, 2) + 1
                                    mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                                Next

                                txt_info.Text = txt_info.Text & vbNewLine & CStr(fabLayTexts.Count) & " fabrication layer texts selected."

                                For Each fabricationText In fabLayTexts
                                    text_extrema = fabricationText.Extrema
                                    geoarray = app.Utility.CreateRectXYR(text_extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), text_extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent), text_extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), text_extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                                    vert_count = UBound(geoarray, 2) + 1
                                    mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                                Next

                                ' The mask is ORed with itself, combining its shapes. This happens
                                ' here and after assembly outlines only; every other branch
                                ' returns the shapes as they were added. No progress bar is driven
                                ' for texts.
                                total_shape.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, total_shape)

                            Else

                                ' obstructs
                                Dim obstructs As MGCPCB.Obstructs = doc.Obstructs(MGCPCB.EPcbObstructType.epcbObstructAll, MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
                                ' Obstructs of every type are taken on all layers, each added as a
                                ' closed polygon.
                                If obstructs.Count > 0 Then
                                    Dim this_obstruct As MGCPCB.Obstruct

                                    txt_info.Text = CStr(obstructs.Count) & " obstructs selected."

                                    Dim obs_count As Integer = obstructs.Count
                                    Dim obs_progress As Integer = 0
                                    For Each this_obstruct In obstructs
                                        this_geom = this_obstruct.Geometry
                                        geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                        vert_count = UBound(geoarray, 2) + 1
                                        mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                                        obs_progress += 1
                                        pb_status.Value = CInt(Int(obs_progress / obs_count * 100))
                                        Application.DoEvents()
                                    Next
                                    pb_status.Value = 0
                                Else

                                    'add graphic outlines
                                    Dim userlayers As MGCPCB.UserLayerGfxs = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected, "*", 1)
                                    If userlayers.Count > 0 Then
                                        Dim this_userlayer As MGCPCB.UserLayerGfx

                                        ' This count includes open graphics, which the loop below
                                        ' skips.
                                        txt_info.Text = CStr(userlayers.Count) & " userlayer objects selected."

                                        Dim ul_count As Integer = userlayers.Count
                                        Dim ul_progress As Integer = 0
                                        For Each this_userlayer In userlayers
                                            this_geom = this_userlayer.Geometry
                                            ' Only closed user-layer outlines are kept. Open lines
                                            ' add nothing and are not widened into paths the way
                                            ' pin pads and traces are.
                                            If this_geom.IsClosed Then
                                                geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                                vert_count = UBound(geoarray, 2) + 1
                                                mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                                            End If

                                            ul_progress += 1
                                            pb_status.Value = CInt(Int(ul_progress / ul_count * 100))
                                            Application.DoEvents()
                                        Next
                                        pb_status.Value = 0
                                    Else

                                        Dim routeBorder As MGCPCB.RouteBorder
                                        routeBorder = doc.RouteBorder
                                        ' The route border is a single document object, so it is
                                        ' tested by its Selected flag rather than by a count, and
                                        ' its message carries no number.
                                        If routeBorder.Selected Then
                                            txt_info.Text = " route border was selected."

                                            this_geom = routeBorder.Geometry
                                            geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                            vert_count = UBound(geoarray, 2) + 1
                                            mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                                        Else

                                            ' placement outlines
                                            Dim placementOutlines As MGCPCB.PlacementOutlines = doc.PlacementOutlines(MGCPCB.EPcbSelectionType.epcbSelectSelected, 0)
                                            ' Placement outlines are added on all layers as closed
                                            ' polygons, without an IsClosed test.
                                            If placementOutlines.Count > 0 Then
                                                Dim this_placementsOutline As MGCPCB.PlacementOutline

                                                txt_info.Text = CStr(placementOutlines.Count) & " placement outlines selected."

                                                Dim p_count As Integer = placementOutlines.Count
                                                Dim p_progress As Integer = 0
                                                For Each this_placementsOutline In placementOutlines
                                                    this_geom = this_placementsOutline.Geometry
                                                    geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                                    vert_count = UBound(geoarray, 2) + 1
                                                    mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                                                    p_progress += 1
                                                    pb_status.Value = CInt(Int(p_progress / p_count * 100))
                                                    Application.DoEvents()
                                                Next
                                                pb_status.Value = 0
                                            Else
                                                ' assembly outline
                                                Dim assemblies As MGCPCB.FabricationLayerGfxs = doc.FabricationLayerGfxs(MGCPCB.EPcbFabricationType.epcbFabAssembly, MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbSide.epcbSideTopOrBottom, 1)
                                                ' If no assembly outline is selected either, nothing
                                                ' in any checked kind was selected, and the empty
                                                ' mask is returned.
                                                If assemblies.Count > 0 Then

                                                    Dim this_assembly As MGCPCB.FabricationLayerGfx

                                                    ' This count includes open outlines, which are
                                                    ' dropped below.
                                                    txt_info.Text = CStr(assemblies.Count) & " assembly outlines selected."

                                                    Dim a_count As Integer = assemblies.Count
                                                    Dim a_progress As Integer = 0
                                                    For Each this_assembly In assemblies
                                                        ' Each assembly graphic is deselected and then
                                                        ' reselected only if it is closed. After the loop,
                                                        ' the document's selection therefore keeps just the
                                                        ' closed outlines that went into the mask.
                                                        this_assembly.Selected = 0
                                                        this_geom = this_assembly.Geometry
                                                        If this_geom.IsClosed Then
                                                            this_assembly.Selected = 1
                                                            geoarray = this_geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                                            vert_count = UBound(geoarray, 2) + 1
                                                            mask_array.AddByPointsArray(vert_count, geoarray, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                                                        End If
                                                        a_progress += 1
                                                        pb_status.Value = CInt(Int(a_progress / a_count * 100))
                                                        Application.DoEvents()
                                                    Next
                                                    pb_status.Value = 0

                                                    ' The assembly shapes are ORed together in the same
                                                    ' way as the text rectangles.
                                                    total_shape.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, total_shape)

                                                End If
                                            End If
                                        End If
                                    End If

                                End If

                            End If
                        End If
                    End If
                End If
            End If

        End If


        ' total_shape is the mask created at the start, so the caller receives it with every shape
        ' added above.
        Return total_shape

    End Function

End Class
