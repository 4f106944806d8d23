' Builds DXF text for one pair of adjacent layers by drawing PCB geometry into mask-engine masks,
' combining them with Boolean operations, and appending each resulting shape as an entity between
' start_dxf and end_dxf. get_dielectric_shapes starts from the board outline and subtracts from it
' via holes, through-pin holes, remaining drill holes and widened contours. get_via_shapes emits
' only the merged holes of vias that span the pair. Both reuse the form-level mask fields and the
' mskeng, pcbdoc and pcbapp objects, and report progress through lbl_status and pb_status.
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns DXF text for the dielectric between layer and layer + 1; for layer 2 the DXF layer
    ''' name is "DIELECTRIC_LAYER_2-3". The result is the board outline shape minus every hole and
    ''' contour shape gathered in tmsk.
    ''' </summary>
    Public Function get_dielectric_shapes(ByVal layer As Integer) As Text.StringBuilder

        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim pin As MGCPCB.Pin
        Dim pins As MGCPCB.Pins
        Dim holes As MGCPCB.Holes
        Dim hole As MGCPCB.Hole
        Dim holesize, oversize As Double
        Dim c As MGCPCB.Contour
        Dim contours As MGCPCB.Contours
        Dim geom As MGCPCB.Geometry

        Dim sb As New Text.StringBuilder

        Dim pts As Object
        Dim pts_ub As Integer

        ' Positions are stored as "X,Y" strings, so a later hole matches an earlier one only when
        ' both coordinates format to exactly the same text.
        Dim viapositions As New Generic.List(Of String)
        Dim holepositions As New Generic.List(Of String)
        Dim drillpositions As New Generic.List(Of String)
        Dim sparepositions As New Generic.List(Of String)

        Dim remaining As Integer
        Dim processed As Integer

        Dim holecount As Integer
        Dim holecount_int As Integer

        lbl_status.Text = "Getting dielectric shapes for layers " & layer & " - " & layer + 1 & "  . . ."
        viapositions.Clear()
        holepositions.Clear()
        drillpositions.Clear()
        sparepositions.Clear()
        Dim layername As String = "DIELECTRIC_LAYER_" & layer & "-" & layer + 1
        sb = start_dxf(layername)
        'clean the workspace in the mask engine
        msk = Nothing
        tmsk = Nothing
        Dim malldiel As Mask = Nothing
        ' msk holds the board outline, tmsk collects everything to be cut away, malldiel is
        ' scratch space for one contour and mcont accumulates all widened contours.
        msk = mskeng.Masks.Add
        shps = msk.Shapes
        tmsk = mskeng.Masks.Add
        tshps = tmsk.Shapes
        malldiel = mskeng.Masks.Add
        Dim mallshps As Shapes = malldiel.Shapes
        Dim mcont As Mask = mskeng.Masks.Add
        Dim contshps As Shapes = mcont.Shapes

        shps.Delete()
        tshps.Delete()

        Dim outline As MGCPCB.BoardOutline
        outline = pcbdoc.BoardOutline
        geom = outline.Geometry
        pts = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
        ' The second dimension of the points array indexes the points, so an upper bound of 4
        ' gives a count of 5.
        pts_ub = UBound(pts, 2) + 1
        'the outline has been converted to a shape.
        shps.AddByPointsArray(pts_ub, pts, True, EMaskEngineUnit.emeUnitCurrent)

        vias = pcbdoc.Vias(EPcbSelectionType.epcbSelectAll)
        remaining = vias.Count
        processed = 0
        lbl_status.Text = "Processing all vias for dielectric layers " & layer & "-" & layer + 1
        holecount = 0
        For Each via In vias
            ' Only vias spanning both layers of the pair are cut; with layer 2, a via from 1 to 4
            ' qualifies but one from 3 to 4 does not, since 3 > 2.
            If via.StartLayer <= layer And via.EndLayer >= layer + 1 Then
                holes = via.Holes
                For Each hole In holes
                    holecount += 1
                    holesize = hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    ' Each hole becomes a circle centred on the via with radius half the hole
                    ' diameter.
                    pts = pcbapp.Utility.CreateCircleXYR(CDbl(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), CDbl(via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), (CDbl(holesize) / 2))
                    pts_ub = UBound(pts, 2) + 1
                    'the holes have been converted to shapes.
                    tshps.AddByPointsArray(pts_ub, pts, True, EMaskEngineUnit.emeUnitCurrent)
                    ' Recorded so the general hole pass below does not draw the same hole again.
                    viapositions.Add(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                Next
            End If
            processed += 1
            ' Percent done truncated; 37 of 150 gives 24.67, shown as 24. An empty collection
            ' skips the loop, so no division by zero occurs.
            pb_status.Value = Int((processed / remaining) * 100)
            ' Lets the form repaint and handle input during the long loop.
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        pins = pcbdoc.Pins(EPcbSelectionType.epcbSelectAll)
        remaining = pins.Count
        processed = 0
        lbl_status.Text = "Processing all through-pins for layers " & layer & "-" & layer + 1
        holecount = 0
        For Each pin In pins
            ' Through-pin holes are not filtered by layer span, so they are cut from every
            ' dielectric pair.
            If pin.IsSMD = False Then
                If Not (pin.Holes Is Nothing) Then

                    holes = pin.Holes
                    For Each hole In holes
                        holecount += 1
                        holesize = hole.Diameter(pcbdoc.CurrentUnit)
                        pts = pcbapp.Utility.CreateCircleXYR(CDbl(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), CDbl(pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), (CDbl(holesize) / 2))
                        pts_ub = UBound(pts, 2) + 1
                        'the holes have been converted to shapes.
                        tshps.AddByPointsArray(pts_ub, pts, True, EMaskEngineUnit.emeUnitCurrent)
                        holepositions.Add(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    Next
                End If
            End If
            processed += 1
            pb_status.Value = Int((processed / remaining) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0
        '#11# Change to add all holes
        holes = pcbdoc.Holes("*")
        holecount_int = holes.Count
        holecount = 0
        '#11# -end
        remaining = holes.Count
        processed = 0
        lbl_status.Text = "Processing all holes for layers " & layer & "-" & layer + 1
        For Each hole In holes
            ' A hole is drawn here only when its position matches neither a recorded via nor a
            ' recorded pin position.
            If Not (viapositions.Contains(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))) Then
                If Not (holepositions.Contains(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))) Then
                    holecount += 1
                    holesize = hole.Diameter(pcbdoc.CurrentUnit)

                    pts = pcbapp.Utility.CreateCircleXYR(CDbl(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), CDbl(hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), (CDbl(holesize) / 2))

                    pts_ub = UBound(pts, 2) + 1
                    'the holes have been converted to shapes.
                    tshps.AddByPointsArray(pts_ub, pts, True, EMaskEngineUnit.emeUnitCurrent)
                    drillpositions.Add(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                End If
            End If
            processed += 1
            pb_status.Value = Int((processed / remaining) * 100)
        Next
        pb_status.Value = 0

        contours = pcbdoc.Contours(EPcbSelectionType.epcbSelectAll)
        remaining = contours.Count
        processed = 0
        lbl_status.Text = "Processing all contours for layers " & layer & "-" & layer + 1
        contshps.Delete()
        For Each c In contours
            ' Clearing the scratch shapes first keeps malldiel to the current contour, so the
            ' oversize below widens only this one.
            mallshps.Delete()
            ' Contours lying wholly outside the pair are skipped unless their start or end layer
            ' is 0; with layer 2, a 3-4 contour (3 >= 3) or a 1-2 contour (2 <= 2) is skipped.
            If c.StartLayer >= layer + 1 Or c.EndLayer <= layer Then
                If Not (c.StartLayer = 0 Or c.EndLayer = 0) Then
                    Debug.Print("going to next_c")
                    GoTo next_c
                End If
            End If
            geom = c.Geometry
            'every contour has to get a minimum Line width of outline
            pts = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
            pts_ub = UBound(pts, 2) + 1
            oversize = geom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
            mallshps.AddByPointsArray(pts_ub, pts, True, pcbdoc.CurrentUnit)
            ' Growing by half the line width makes the filled shape cover the full drawn stroke; a
            ' width of 0.2 adds 0.1 on every side, with rounded corners.
            malldiel.Oversize(oversize / 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            'add all BooleanOp done
            mcont.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, malldiel)
            processed += 1
            ' Skipped contours jump past this update, so the bar counts only contours that were
            ' drawn.
            pb_status.Value = Int((processed / remaining) * 100)
next_c:
        Next
        pb_status.Value = 0
        ' After these steps tmsk holds the holes together with the contour union, the full area
        ' removed from the dielectric.
        tmsk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)
        tmsk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)
        tmsk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mcont)
        tmsk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mcont)

        ' The subtraction returns a new mask that replaces msk: outline area with every hole and
        ' contour cut out.
        msk = mskeng.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, msk, tmsk)

        remaining = msk.Shapes.Count
        processed = 0
        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."
        For Each shp In msk.Shapes
            pts = shp(EMaskEngineUnit.emeUnitCurrent)
            ' Each shape's points pass through check_pointsarray before conversion, and every
            ' resulting DXF entity is placed on the same layer name.
            pts = check_pointsarray(pts)
            pts_ub = UBound(pts, 2) + 1
            sb.Append(convert_shape_to_dxf_entity(pts, layername))
            processed += 1
            pb_status.Value = Int((processed / remaining) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        ' Releasing the references leaves the shared fields empty before the next layer pair is
        ' processed.
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing
        malldiel = Nothing
        mallshps = Nothing
        mcont = Nothing
        contshps = Nothing
        ' end_dxf closes the DXF text opened by start_dxf at the top.
        sb.Append(end_dxf)
        Return sb
    End Function

    ''' <summary>
    ''' Returns DXF text for the via holes between layer and layer + 1, named for example
    ''' "VIA_LAYER_2-3"; no outline or subtraction is involved, only the spanning via holes merged
    ''' in tmsk.
    ''' </summary>
    Public Function get_via_shapes(ByVal layer As Integer) As Text.StringBuilder

        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim holes As MGCPCB.Holes
        Dim hole As MGCPCB.Hole
        Dim holesize As Double

        Dim sb As New Text.StringBuilder
        Dim pts As Object
        Dim pts_ub As Integer

        Dim viapositions As New Generic.List(Of String)
        Dim holepositions As New Generic.List(Of String)
        Dim drillpositions As New Generic.List(Of String)
        Dim sparepositions As New Generic.List(Of String)

        lbl_status.Text = "Getting via shapes for layers " & layer & " - " & layer + 1 & "  . . ."
        viapositions.Clear()
        holepositions.Clear()
        Dim layername As String = "VIA_LAYER_" & layer & "-" & layer + 1
        sb = start_dxf(layername)
        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes
        tmsk = mskeng.Masks.Add
        tshps = tmsk.Shapes

        ' Clears any shapes in tmsk so only this pair's via circles are emitted.
        tshps.Delete()

        vias = pcbdoc.Vias(EPcbSelectionType.epcbSelectAll)
        Dim remaining As Integer = vias.Count
        Dim processed As Integer = 0
        lbl_status.Text = "Processing all vias for dielectric layers " & layer & "-" & layer + 1
        For Each via In vias
            ' The same span rule as the dielectric pass, so both outputs cut holes for the same
            ' set of vias.
            If via.StartLayer <= layer And via.EndLayer >= layer + 1 Then
                holes = via.Holes
                For Each hole In holes
                    viapositions.Add(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    holesize = hole.Diameter(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    pts = pcbapp.Utility.CreateCircleXYR(CDbl(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)), CDbl(via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)), (CDbl(holesize) / 2))
                    pts_ub = UBound(pts, 2) + 1
                    'the holes have been converted to shapes.
                    tshps.AddByPointsArray(pts_ub, pts, True, EMaskEngineUnit.emeUnitCurrent)
                Next
            End If
            processed += 1
            pb_status.Value = Int((processed / remaining) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        ' tmsk is ORed with itself before export, as in the dielectric pass, so the exported
        ' shapes come from that combined mask.
        tmsk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)
        tmsk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)

        ' The total is taken from tshps while the loop walks tmsk.Shapes, so the bar's scale
        ' follows the shape collection as counted at this point.
        remaining = tshps.Count
        processed = 0
        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."
        For Each shp In tmsk.Shapes
            pts = shp(EMaskEngineUnit.emeUnitCurrent)
            pts = check_pointsarray(pts)
            pts_ub = UBound(pts, 2) + 1
            sb.Append(convert_shape_to_dxf_entity(pts, layername))
            processed += 1
            pb_status.Value = Int((processed / remaining) * 100)
            System.Windows.Forms.Application.DoEvents()
        Next
        pb_status.Value = 0

        'clean the workspace in the mask engine
        shpsout = Nothing
        mskout = Nothing
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing
        sb.Append(end_dxf)
        Return sb
    End Function

End Class
