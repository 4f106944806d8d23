' Adds drawing and reporting routines to the main form that work on the open PCB document held in
' PcbDocument. Two routines build polygons in a mask engine object, merge them by ORing the mask
' with itself, and copy each resulting shape onto a user layer through PutUserLayerGfx. One draws
' height profiles of the selected components beside their combined bounding box. The other draws
' rounded clearance areas around through-hole pads. A third finds the smallest pin-to-pin distance
' for each component and hands a tab-separated report to save_file. The profile routine reads its
' layer name from cbo_userlayer, which load_userlayers fills, so that list must be loaded first.
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The bounding extrema of all selected components are gathered first, because both profile
    ''' baselines sit outside that combined box. The bars and baselines are then built in two
    ''' passes, one below the components and one to their right, and each pass reuses the same mask
    ''' after clearing it.
    ''' </summary>
    Public Sub draw_component_profiles()
        'for selected components, find max component height, then draw rectangles
        'on the userlayer selected in the list.
        Dim silk_layer As MGCPCB.UserLayer
        Dim comp_list As MGCPCB.Components
        Dim single_comp As MGCPCB.Component
        Dim comp_props As MGCPCB.property
        ' Index layout per component: 0 is the height in design units, 1 MinX, 2 MinY, 3 MaxX and
        ' 4 MaxY. Later passes read these positions by number.
        Dim comp_ary As New List(Of Double)     'this array will hold the height, xmin, ymin, xmax, and ymax of each component.
        ' Keyed by RefDes, so a later component with the same RefDes is skipped and only the first
        ' one's data is drawn.
        Dim comp_info_coll As New Dictionary(Of String, List(Of Double))
        Dim current_ht As Double
        Dim maskEngine1 As MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine
        Dim gap As Double
        Dim maskJoints As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim polyshape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim layerGfx As MGCPCB.UserLayerGfx
        Dim maxcomphtcomp As String
        Dim maxcompht As Double
        Dim alphx As MGCPCB.Geometry
        Dim geo_ary As Object
        Dim coll_pt_count As Integer
        Dim pt_count As Integer
        Dim comp_count As Integer
        Dim L1, B1, B2, T, T2, XMX As Double
        Dim kvp As KeyValuePair(Of String, List(Of Double))

        If cbo_userlayer.Text = "" Then
            MsgBox("No userlayer selected.  Please select a userlayer to put the graphics on then try again.")
            Exit Sub
        End If
        silk_layer = PcbDocument.FindUserLayer(cbo_userlayer.Text)
        If silk_layer Is Nothing Then
            MsgBox("Selected userlayer is not valid. Please try again.")
            Exit Sub
        End If
        ' Only selected package cells are returned. Both a Nothing result and an empty collection
        ' end the routine with the same message.
        comp_list = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        If comp_list Is Nothing Then
            MsgBox("No components selected.  Please select some components then try again.")
            Exit Sub
        End If
        If comp_list.Count = 0 Then
            MsgBox("No components selected.  Please select some components then try again.")
            Exit Sub
        End If

        maskEngine1 = Nothing
        ' The engine is created late-bound by ProgID. It is given 1 nm resolution and the
        ' document's current unit, so coordinates passed in design units are read consistently.
        maskEngine1 = CreateObject("MGCPCBEngines.MaskEngine")
        maskEngine1.Resolution = EMaskEngineResolutionUnit.emeResolutionUnit1nm
        maskEngine1.CurrentUnit = PcbDocument.CurrentUnit

        maskJoints = maskEngine1.Masks.Add
        maxcompht = 0.0

        ' Sentinels of plus and minus 1e12 let the first component overwrite each running value. T
        ' tracks the smallest MinY, T2 the smallest MinX, XMX the largest MaxX and B2 the largest
        ' MaxY.
        T = 1000000000000.0
        XMX = -1000000000000.0
        B2 = -1000000000000.0
        T2 = 1000000000000.0
        For Each single_comp In comp_list
            ' Reset on each pass, so a component with no Height property, or one whose value CDbl
            ' cannot parse, is stored with height zero rather than the previous component's
            ' height. The empty Catch swallows that parse failure.
            current_ht = 0.0
            comp_props = Nothing
            'its height
            comp_props = single_comp.FindProperty("Height")
            If Not comp_props Is Nothing Then
                Try
                    current_ht = CDbl(comp_props.Value)
                    current_ht = convert_comp_ht_to_current_unit(current_ht)
                    ' maxcompht starts at 0, so only positive heights can set it, and
                    ' maxcomphtcomp records the RefDes of the tallest component.
                    If current_ht > maxcompht Then
                        maxcompht = current_ht
                        maxcomphtcomp = single_comp.RefDes
                    End If
                Catch ex As Exception
                End Try
            End If
            'its extrema
            'array: height, xmin, ymin, xmax, ymax
            comp_ary = New List(Of Double)()
            comp_ary.Add(current_ht)
            comp_ary.Add(single_comp.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent))
            comp_ary.Add(single_comp.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent))
            comp_ary.Add(single_comp.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent))
            comp_ary.Add(single_comp.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent))
            If Not comp_info_coll.ContainsKey(single_comp.RefDes) Then
                comp_info_coll.Add(single_comp.RefDes, comp_ary)
            End If
            If comp_ary(1) < T2 Then
                T2 = comp_ary(1)
            End If
            If comp_ary(2) < T Then
                T = comp_ary(2)
            End If
            If comp_ary(3) > XMX Then
                XMX = comp_ary(3)
            End If
            If comp_ary(4) > B2 Then
                B2 = comp_ary(4)
            End If
        Next
        Debug.Print("maxh: " + maxcompht.ToString + ", " + maxcomphtcomp)    'testing height lookups

        'now we have an array with the component height and rectangle extremas. Use these to draw
        'rectangles on the selected user layer.  This is pretty complex. . .
        gap = T - 2 * maxcompht
        ' gap puts the bottom baseline two maximum heights below the lowest component edge. With T
        ' = 100 and maxcompht = 20, gap = 60, so a component of height 5 spanning x 10..30 becomes
        ' a rectangle from y 60 to 65 over x 10..30. The tallest bar reaches y 80, still 20 below
        ' the components. Clear empties the mask before this pass fills it.
        maskJoints.Clear()
        For Each kvp In comp_info_coll
            comp_ary = kvp.Value
            ' Each polygon is a 3 by 5 array: row 0 holds X, row 1 holds Y, and row 2 is left at
            ' zero. The fifth point repeats the first so the outline returns to its start.
            geo_ary = New Object(2, 4) {}
            geo_ary(0, 0) = comp_ary(1)
            geo_ary(1, 0) = gap + comp_ary(0)
            geo_ary(2, 0) = 0
            geo_ary(0, 1) = comp_ary(3)
            geo_ary(1, 1) = gap + comp_ary(0)
            geo_ary(2, 1) = 0
            geo_ary(0, 2) = comp_ary(3)
            geo_ary(1, 2) = gap
            geo_ary(2, 2) = 0
            geo_ary(0, 3) = comp_ary(1)
            geo_ary(1, 3) = gap
            geo_ary(2, 3) = 0
            geo_ary(0, 4) = comp_ary(1)
            geo_ary(1, 4) = gap + comp_ary(0)
            geo_ary(2, 4) = 0
            coll_pt_count = 5
            maskJoints.Shapes.AddByPointsArray(coll_pt_count, geo_ary, True, PcbDocument.CurrentUnit)
        Next


        ' ORing the mask with itself merges overlapping or touching rectangles, so components that
        ' share an X range yield one combined outline instead of stacked overlaps.
        maskJoints.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, maskJoints)

        For Each polyshape In maskJoints.Shapes
            ' PointsArray returns each merged shape as a 3 by N array, and UBound on dimension 2
            ' plus one gives N.
            geo_ary = polyshape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
            pt_count = UBound(geo_ary, 2) + 1
            layerGfx = PcbDocument.PutUserLayerGfx(silk_layer, 0, pt_count, geo_ary, False, Nothing, PcbDocument.CurrentUnit)
        Next

        ' A two-point baseline at y = gap runs from the leftmost MinX (T2) to the rightmost MaxX
        ' (XMX), under the bars.
        geo_ary = New Object(2, 1) {}
        geo_ary(0, 0) = T2
        geo_ary(1, 0) = gap
        geo_ary(2, 0) = 0
        geo_ary(0, 1) = XMX
        geo_ary(1, 1) = gap
        geo_ary(2, 1) = 0
        pt_count = 2
        layerGfx = PcbDocument.PutUserLayerGfx(silk_layer, 0, pt_count, geo_ary, False, Nothing, PcbDocument.CurrentUnit)

        ' The second pass mirrors the first onto the right side. With XMX = 300 and maxcompht =
        ' 20, gap = 340, and a component of height 5 spanning y 40..70 becomes a rectangle from x
        ' 335 to 340, so bars grow leftward from a vertical baseline.
        gap = XMX + 2 * maxcompht
        maskJoints.Clear()
        For Each kvp In comp_info_coll
            comp_ary = kvp.Value
            geo_ary = New Object(2, 4) {}
            geo_ary(0, 0) = gap - comp_ary(0)
            geo_ary(1, 0) = comp_ary(2)
            geo_ary(2, 0) = 0
            geo_ary(0, 1) = gap - comp_ary(0)
            geo_ary(1, 1) = comp_ary(4)
            geo_ary(2, 1) = 0
            geo_ary(0, 2) = gap
            geo_ary(1, 2) = comp_ary(4)
            geo_ary(2, 2) = 0
            geo_ary(0, 3) = gap
            geo_ary(1, 3) = comp_ary(2)
            geo_ary(2, 3) = 0
            geo_ary(0, 4) = gap - comp_ary(0)
            geo_ary(1, 4) = comp_ary(2)
            geo_ary(2, 4) = 0
            coll_pt_count = 5
            maskJoints.Shapes.AddByPointsArray(coll_pt_count, geo_ary, True, PcbDocument.CurrentUnit)
        Next

        maskJoints.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, maskJoints)

        For Each polyshape In maskJoints.Shapes
            geo_ary = polyshape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
            pt_count = UBound(geo_ary, 2) + 1
            layerGfx = PcbDocument.PutUserLayerGfx(silk_layer, 0, pt_count, geo_ary, False, Nothing, PcbDocument.CurrentUnit)
        Next

        ' A vertical baseline at x = gap runs from the lowest MinY (T) to the highest MaxY (B2).
        geo_ary = New Object(2, 1) {}
        geo_ary(0, 0) = gap
        geo_ary(1, 0) = T
        geo_ary(2, 0) = 0
        geo_ary(0, 1) = gap
        geo_ary(1, 1) = B2
        geo_ary(2, 1) = 0
        pt_count = 2
        layerGfx = PcbDocument.PutUserLayerGfx(silk_layer, 0, pt_count, geo_ary, False, Nothing, PcbDocument.CurrentUnit)

        maskJoints = Nothing
        maskEngine1 = Nothing
    End Sub
    ''' <summary>
    ''' Heights read from the Height property go through this before being compared or drawn, so
    ''' profile bars share the unit of the extrema.
    ''' </summary>
    Public Function convert_comp_ht_to_current_unit(ByVal h As Double) As Double
        Select Case PcbDocument.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                ' These factors turn a nanometre value into the design unit, since 1 mil = 25400
                ' nm, 1 in = 25.4e6 nm, 1 mm = 1e6 nm and 1 um = 1000 nm. A height of 254000
                ' becomes 10 mils. For any unit not listed, h is returned unchanged.
                h *= 3.937007874015748E-05
            Case EPcbUnit.epcbUnitInch
                h *= 3.937007874015748E-08
            Case EPcbUnit.epcbUnitMM
                h *= 0.000001
            Case EPcbUnit.epcbUnitUM
                h *= 0.001
        End Select
        Return h
    End Function
    ''' <summary>
    ''' Refills the combo from scratch and selects the first entry whenever any exist. This gives
    ''' draw_component_profiles a non-empty layer name to look up.
    ''' </summary>
    Public Sub load_userlayers()
        Dim ul As MGCPCB.UserLayer
        cbo_userlayer.Items.Clear()
        For Each ul In PcbDocument.UserLayers
            cbo_userlayer.Items.Add(ul.Name)
        Next
        If cbo_userlayer.Items.Count > 0 Then cbo_userlayer.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Pads of every non-SMD pin on every package in the design are copied into one mask. The mask
    ''' is grown by a user-entered clearance, merged, and drawn on WAVE_SOLDER_CLEARANCE.
    ''' </summary>
    Public Sub draw_thru_hole_pin_clearances_for_wave_solder()
        Dim comp_list As MGCPCB.Components
        Dim single_comp As MGCPCB.Component
        Dim comp_pins As MGCPCB.Pins
        Dim pads As MGCPCB.Pads
        Dim pad As MGCPCB.Pad
        Dim pt_count As Integer
        Dim geom As MGCPCB.Geometry
        Dim geoms As MGCPCB.Geometries
        Dim layerNumber1 As Integer
        Dim layerNumber2 As Integer

        Dim pin1 As MGCPCB.Pin
        Dim userlayer As MGCPCB.UserLayer = Nothing
        Dim layergfx As MGCPCB.UserLayerGfx
        Dim geo_ary As Object

        Dim maskEngine1 As MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine = Nothing
        maskEngine1 = CreateObject("MGCPCBEngines.MaskEngine")
        maskEngine1.Resolution = EMaskEngineResolutionUnit.emeResolutionUnit1nm
        maskEngine1.CurrentUnit = PcbDocument.CurrentUnit
        Dim maskLayers As MASKENGINEAUTOMATIONCONTROLLERLib.Mask = maskEngine1.Masks.Add
        Dim polyshape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim shapes As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes = maskLayers.Shapes
        Dim clearance As Double
        Dim clearStr As String
        Dim prompt1, unitStr As String
        Dim indivcount As Integer
        Dim comp_counter As Integer

        ' unitStr only labels the prompt; the entered value itself is used as a distance in design
        ' units.
        Select Case PcbDocument.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                unitStr = "mils"
            Case EPcbUnit.epcbUnitInch
                unitStr = "in"
            Case EPcbUnit.epcbUnitMM
                unitStr = "mm"
            Case EPcbUnit.epcbUnitUM
                unitStr = "um"
        End Select
        'Ask user how much clearance needed
        prompt1 = "How much clearance you want over the pad size for the Selective Wave solder?"
        prompt1 += vbCrLf + vbCrLf + "Note: input value in " + unitStr

        clearStr = InputBox(prompt1)
        ' An empty string covers both Cancel and an empty entry. Any text that CDbl rejects ends
        ' the routine with a message.
        If clearStr = "" Then
            'user selected Cancel or didn't enter anything
            Exit Sub
        Else
            Try
                clearance = CDbl(clearStr)
            Catch ex As Exception
                MsgBox("Whatever you put in the box was not a valid numeric value." + vbCrLf + vbCrLf + "Please try again.")
                Exit Sub
            End Try
        End If
        lbl_status.Text = "Analyzing all components for through-hole pins and adding drawn clearance areas around them. . ."
        cmd_status.BackColor = System.Drawing.Color.DarkRed
        ' DoEvents lets the status label and button colour repaint before the long loop blocks the
        ' UI thread.
        System.Windows.Forms.Application.DoEvents()
        comp_list = PcbDocument.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        ' Progress is tracked as a percentage: after 3 of 8 components the bar shows Int(37.5) =
        ' 37.
        pb_status.Maximum = 100
        indivcount = comp_list.Count
        comp_counter = 0
        For Each single_comp In comp_list
            layerNumber1 = single_comp.Layer
            ' A component on layer 1 has its pads read from the last layer, and any other
            ' component has them read from layer 1. The pads taken are therefore on the side
            ' opposite the component's own layer.
            If layerNumber1 = 1 Then        'top layer
                layerNumber2 = PcbDocument.LayerCount
            Else                            'bottom layer
                layerNumber2 = 1
            End If
            comp_pins = single_comp.Pins("*")
            For Each pin1 In comp_pins
                'this is a through-hole pin only if it returns passed the following logical test. . .
                If Not pin1.IsSMD Then
                    ' Each geometry of the returned pads is added to the shared mask as its point
                    ' array, unchanged.
                    pads = pin1.Pads(layerNumber2, False)
                    For Each pad In pads
                        geoms = pad.Geometries
                        For Each geom In geoms
                            geo_ary = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                            pt_count = UBound(geo_ary, 2) + 1
                            shapes.AddByPointsArray(pt_count, geo_ary, True, PcbDocument.CurrentUnit)
                        Next
                    Next
                End If
            Next
            comp_counter += 1
            pb_status.Value = CInt(Int(comp_counter / indivcount * 100))
        Next
        pb_status.Value = 0
        Try
            ' A round oversize grows every pad outline outward by the clearance with rounded
            ' corners. The self-OR then merges the clearances of neighbouring pins into single
            ' shapes. An exception from either step ends the routine before any layer is touched.
            maskLayers.Oversize(clearance, EMaskEngineOversizeType.emeOversizeTypeRound, PcbDocument.CurrentUnit)
            maskLayers.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, maskLayers)
        Catch ex As Exception
            clearStr = "The oversize value you entered, " + CStr(clearance) + " causes an error when attempting to create the clearance shapes."
            clearStr += vbCrLf + vbCrLf
            clearStr += "Try again with a smaller value, and check the units of the value you entered to make sure they match the "
            clearStr += "design units."
            MessageBox.Show(Me, clearStr, "Error:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        'Create the WAVE_SOLDER_CLEARANCE userlayer if necessary
        Try
            ' The loop repeats the lookup after each creation attempt, so it exits only once
            ' FindUserLayer returns a layer object.
            Do While userlayer Is Nothing
                userlayer = PcbDocument.FindUserLayer("WAVE_SOLDER_CLEARANCE")
                If userlayer Is Nothing Then
                    CreateUserLayer("WAVE_SOLDER_CLEARANCE", PcbDocument)
                End If
            Loop

            ' clear_user_layer is called on the layer before any drawing. A failure here or during
            ' creation stops the routine with a message.
            clear_user_layer("WAVE_SOLDER_CLEARANCE", PcbDocument)
        Catch ex As Exception
            clearStr = "There was an error creating or clearing the WAVE_SOLDER_CLEARANCE userlayer."
            MessageBox.Show(Me, clearStr, "Error:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        Try
            ' Each merged shape becomes one user-layer graphic. An error stops at that shape, and
            ' shapes drawn before it stay on the layer.
            For Each polyshape In maskLayers.Shapes
                geo_ary = polyshape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                pt_count = UBound(geo_ary, 2) + 1
                layergfx = PcbDocument.PutUserLayerGfx(userlayer, 0, pt_count, geo_ary, False, Nothing, PcbDocument.CurrentUnit)
            Next
        Catch ex As Exception
            clearStr = "There was an error drawing the clearance shapes on the WAVE_SOLDER_CLEARANCE userlayer."
            MessageBox.Show(Me, clearStr, "Error:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        lbl_status.Text = "Drawn clearance areas for thru-hole pin selective soldering added to userlayer WAVE_SOLDER_CLEARANCE."
        ' The green button colour marks completion, in contrast to the dark red set while the
        ' analysis ran.
        cmd_status.BackColor = System.Drawing.Color.DarkGreen
        maskLayers = Nothing
        maskEngine1 = Nothing
    End Sub
    ''' <summary>
    ''' For each general package component, every ordered pair of distinct pins is measured, and the
    ''' smallest distance is reported as that component's pitch. The work therefore grows with the
    ''' square of the pin count.
    ''' </summary>
    Public Sub report_pin_pitch_data()
        Dim comp_list As MGCPCB.Components
        Dim single_comp As MGCPCB.Component
        Dim pins1 As MGCPCB.Pins
        Dim pin2 As MGCPCB.Pin
        Dim pin3 As MGCPCB.Pin
        Dim dist1 As Double
        Dim dist2 As Double
        Dim refdes1 As String
        Dim pin_pitch_orders As New StringBuilder


        lbl_status.Text = "Pin Pitch Report is in progress . . ."
        pin_pitch_orders.AppendLine("REFDES" + vbTab + "PIN" + vbTab + "PIN" + vbTab + "Distance")
        comp_list = PcbDocument.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypePackage, "*")
        pb_status.Maximum = comp_list.Count
        pb_status.Step = 1
        For Each single_comp In comp_list
            refdes1 = single_comp.RefDes
            pins1 = single_comp.Pins("*")
            ' A component with fewer than two pins keeps this starting value of 1e10, because no
            ' pair ever reaches the comparison.
            dist2 = 10000000000.0
            For Each pin2 In pins1
                For Each pin3 In pins1
                    ' Comparing UniqueId skips measuring a pin against itself, which would always
                    ' give zero and become the minimum.
                    If pin3.UniqueId = pin2.UniqueId Then
                        Continue For
                    End If
                    dist1 = get_distance_between_points(pin2.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), _
                                                    pin2.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), _
                                                    pin3.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), _
                                                    pin3.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    If dist1 < dist2 Then
                        dist2 = dist1
                    End If
                Next
            Next
            ' Each row holds the RefDes, the minimum distance rounded to two decimals and the cell
            ' name, separated by tabs.
            pin_pitch_orders.AppendLine(refdes1 + vbTab + Math.Round(dist2, 2).ToString + vbTab + single_comp.CellName)
            pb_status.PerformStep()
            ' PerformStep advances by the Step of 1 against a Maximum equal to the component
            ' count. DoEvents lets the bar repaint inside the loop.
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0
        lbl_status.Text = "Done with Pin Pitch Report"
        ' The finished text goes to save_file along with a dialog title and an empty third
        ' argument.
        save_file(pin_pitch_orders.ToString, "Save the pin pitch report:", "")
    End Sub


End Class
