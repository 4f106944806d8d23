Imports System.Runtime.InteropServices.Marshal
Imports System.Text

Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    ' ****************************************************************************************
    ' non-via_plated holes 
    ' ****************************************************************************************
    Function get_non_via_plated_hole_shapes(ByVal layer As Integer) As StringBuilder

        ' Builds one DXF text for the layer pair. It holds plated through-pin holes and plated
        ' holes not at a listed via or pin position, merged into outlines.
        Dim textstring As New StringBuilder
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim holes As MGCPCB.Holes
        Dim hole As MGCPCB.Hole
        Dim d As Double
        Dim ptary As Object
        Dim num_points As Integer

        Dim vialist As New List(Of String)
        Dim pinlist As New List(Of String)
        Dim holelist As New List(Of String)
        Dim shapelist As New List(Of String)

        lbl_status.Text = "Getting via shapes for layers " & layer & " - " & layer + 1 & "  . . ."

        vialist.Clear()
        pinlist.Clear()

        Dim ulname As String = "NON-VIA_PLATED_HOLES_LAYER_" & layer & "-" & layer + 1

        ' The header is written first and end_dxf is appended last, so every entity in between is
        ' written on layer ulname.
        textstring = start_dxf(ulname)

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes

        Dim count, indx As Integer

        tmsk = mskeng.Masks.Add
        tshps = tmsk.Shapes

        ' Clears the temporary mask so only holes from this call are merged.
        tshps.Delete()

        ' process all vias in plan
        vias = pcbdoc.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)
        count = vias.Count
        indx = 0

        lbl_status.Text = "Processing all vias for dielectric layers " & layer & "-" & layer + 1

        For Each via In vias

            ' Keeps only vias that span the dielectric between layer and layer + 1. For layer 3, a
            ' via from 1 to 4 is kept and one from 4 to 6 is not.
            If via.StartLayer <= layer And via.EndLayer >= layer + 1 Then
                holes = via.Holes

                For Each hole In holes
                    ' The via position is added once per hole, so a via with several holes is
                    ' listed more than once. Contains needs only one match.
                    vialist.Add(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                Next

            End If

            indx += 1
            ' The division is floating point. Item 3 of 8 gives 37.5, which is truncated to 37,
            ' and the last item gives 100. With no items the loop body never runs, so count is
            ' never zero here.
            pb_status.Value = Int((indx / count) * 100)
            ' Lets the form repaint during long loops. Other form events, such as clicks, can also
            ' run at this point.
            Application.DoEvents()

        Next

        pb_status.Value = 0

        ' process all through-pinss in plan
        pins = pcbdoc.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
        count = pins.Count
        indx = 0

        lbl_status.Text = "Processing all through-pins for layers " & layer & "-" & layer + 1

        For Each pin In pins

            ' only supports thru pins
            If Not pin.IsSMD Then

                If pin.Holes IsNot Nothing Then

                    holes = pin.Holes

                    For Each hole In holes
                        If Not hole.Plated Then Continue For

                        ' Plated pin holes are drawn here and also listed, so the all-holes pass
                        ' below skips them rather than drawing them a second time.
                        pinlist.Add(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))

                        d = hole.Diameter(pcbdoc.CurrentUnit)
                        ' The diameter is read in the document unit and halved for the radius, so
                        ' a diameter of 0.3 gives a radius of 0.15.
                        ptary = pcbapp.Utility.CreateCircleXYR(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), d / 2)
                        ' Points lie along the second dimension and are zero based, so an upper
                        ' bound of 63 means 64 points.
                        num_points = UBound(ptary, 2) + 1
                        tshps.AddByPointsArray(num_points, ptary, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    Next

                End If

            End If

            indx += 1
            pb_status.Value = Int((indx / count) * 100)
            Application.DoEvents()

        Next
        pb_status.Value = 0

        ' process all other holes in plan
        holes = pcbdoc.Holes("*")
        count = holes.Count
        indx = 0

        lbl_status.Text = "Processing all holes for layers " & layer & "-" & layer + 1

        ' This pass covers every hole on the board. Only the via list is limited to the layer
        ' pair, so a plated hole at a via outside the pair is still drawn.
        For Each hole In holes
            If Not hole.Plated Then Continue For

            ' Holes are matched as exact "x,y" text, so a hole is skipped only when its
            ' coordinates format exactly like a listed via or pin position.
            If vialist.Contains(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) Then
            ElseIf pinlist.Contains(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) Then
            Else
                d = hole.Diameter(pcbdoc.CurrentUnit)
                ptary = pcbapp.Utility.CreateCircleXYR(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), d / 2)
                num_points = UBound(ptary, 2) + 1
                tshps.AddByPointsArray(num_points, ptary, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                shapelist.Add(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
            End If

        Next

        pb_status.Value = 0

        ' ORing the mask with itself merges overlapping circles, so touching holes come out as one
        ' outline.
        tmsk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)
        tmsk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)

        count = tshps.Count
        indx = 0
        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."

        For Each shp In tmsk.Shapes

            ptary = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            ptary = check_pointsarray(ptary)

            num_points = UBound(ptary, 2) + 1
            textstring.Append(convert_shape_to_dxf_entity(ptary, ulname))

            indx += 1
            pb_status.Value = Int((indx / count) * 100)
            Application.DoEvents()

        Next

        pb_status.Value = 0

        ' cleanup
        shpsout = Nothing
        mskout = Nothing
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing

        textstring.Append(end_dxf())

        Return textstring

    End Function
    ' ****************************************************************************************
    '  non-plated holes 
    ' ****************************************************************************************
    Function get_non_plated_hole_shapes(ByVal layer As Integer) As StringBuilder

        ' Same flow as the plated version, but only non-plated holes are drawn, on layer
        ' NON-PLATED_HOLES_LAYER_n-n+1.
        Dim textstring As New StringBuilder
        Dim vias As MGCPCB.Vias
        Dim via As MGCPCB.Via
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim holes As MGCPCB.Holes
        Dim hole As MGCPCB.Hole
        Dim d As Double
        Dim ptary As Object
        Dim num_points As Integer

        Dim vialist As New List(Of String)
        Dim pinlist As New List(Of String)
        Dim holelist As New List(Of String)
        Dim shapelist As New List(Of String)

        lbl_status.Text = "Getting via shapes for layers " & layer & " - " & layer + 1 & "  . . ."

        vialist.Clear()
        pinlist.Clear()

        Dim ulname As String = "NON-PLATED_HOLES_LAYER_" & layer & "-" & layer + 1

        textstring = start_dxf(ulname)

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes

        Dim count, indx As Integer

        tmsk = mskeng.Masks.Add
        tshps = tmsk.Shapes

        tshps.Delete()

        ' process all vias in plan
        vias = pcbdoc.Vias(MGCPCB.EPcbSelectionType.epcbSelectAll)
        count = vias.Count
        indx = 0

        lbl_status.Text = "Processing all vias for dielectric layers " & layer & "-" & layer + 1

        For Each via In vias

            If via.StartLayer <= layer And via.EndLayer >= layer + 1 Then
                holes = via.Holes

                For Each hole In holes
                    vialist.Add(via.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & via.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                Next

            End If

            indx += 1
            pb_status.Value = Int((indx / count) * 100)
            Application.DoEvents()

        Next

        pb_status.Value = 0

        ' process all through-pinss in plan
        pins = pcbdoc.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
        count = pins.Count
        indx = 0

        lbl_status.Text = "Processing all through-pins for layers " & layer & "-" & layer + 1

        For Each pin In pins

            ' only supports thru pins
            If Not pin.IsSMD Then

                If pin.Holes IsNot Nothing Then

                    holes = pin.Holes

                    For Each hole In holes
                        ' Only non-plated pin holes are drawn here, and each is also listed so the
                        ' all-holes pass skips it.
                        If hole.Plated Then Continue For

                        pinlist.Add(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))

                        d = hole.Diameter(pcbdoc.CurrentUnit)
                        ptary = pcbapp.Utility.CreateCircleXYR(pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), d / 2)
                        num_points = UBound(ptary, 2) + 1
                        tshps.AddByPointsArray(num_points, ptary, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    Next

                End If

            End If

            indx += 1
            pb_status.Value = Int((indx / count) * 100)
            Application.DoEvents()

        Next
        pb_status.Value = 0

        ' process all other holes in plan
        holes = pcbdoc.Holes("*")
        count = holes.Count
        indx = 0

        lbl_status.Text = "Processing all holes for layers " & layer & "-" & layer + 1

        For Each hole In holes
            ' Only non-plated holes pass this point. Those at a listed via or pin position are
            ' skipped below.
            If hole.Plated Then Continue For

            If vialist.Contains(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) Then
            ElseIf pinlist.Contains(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)) Then
            Else
                d = hole.Diameter(pcbdoc.CurrentUnit)
                ptary = pcbapp.Utility.CreateCircleXYR(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent), d / 2)
                num_points = UBound(ptary, 2) + 1
                tshps.AddByPointsArray(num_points, ptary, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                shapelist.Add(hole.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) & "," & hole.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
            End If

        Next

        pb_status.Value = 0

        tmsk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)
        tmsk.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, tmsk)

        count = tshps.Count
        indx = 0
        lbl_status.Text = "Cleaning up and drawing the graphics obects . . ."

        For Each shp In tmsk.Shapes

            ptary = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            ptary = check_pointsarray(ptary)

            num_points = UBound(ptary, 2) + 1
            textstring.Append(convert_shape_to_dxf_entity(ptary, ulname))

            indx += 1
            pb_status.Value = Int((indx / count) * 100)
            Application.DoEvents()

        Next

        pb_status.Value = 0

        ' cleanup
        shpsout = Nothing
        mskout = Nothing
        shps = Nothing
        msk = Nothing
        tshps = Nothing
        tmsk = Nothing

        textstring.Append(end_dxf())

        Return textstring

    End Function

    ''' <summary>
    ''' Draws each mask shape on the user layer chosen by mode. Any other mode leaves ulayer as
    ''' Nothing.
    ''' </summary>
    Sub draw_mask(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal mode As draw_mask_mode)

        Dim ulayer As MGCPCB.UserLayer = Nothing

        Select Case mode
            Case draw_mask_mode.a22
                ulayer = pcbdoc.FindUserLayer("a22")
            Case draw_mask_mode.ARX_SANDBOX
                ulayer = pcbdoc.FindUserLayer("ARX_SANDBOX")
        End Select

        Dim ulgfx As MGCPCB.UserLayerGfx
        Dim mshape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim ptary As Object
        Dim num_points As Integer

        For Each mshape In msk.Shapes
            ptary = mshape(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            num_points = UBound(ptary, 2) + 1
            ulgfx = pcbdoc.PutUserLayerGfx(ulayer, 0, num_points, ptary, False, Nothing, pcbdoc.CurrentUnit)
        Next

    End Sub

    ''' <summary>
    ''' Draws each mask shape on the user layer named ulname.
    ''' </summary>
    Sub draw_mask_on_userlayer(ByVal msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal ulname As String)

        Dim ulayer As MGCPCB.UserLayer = pcbdoc.FindUserLayer(ulname)
        Dim ulgfx As MGCPCB.UserLayerGfx
        Dim mshape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim ptary As Object
        Dim num_points As Integer

        For Each mshape In msk.Shapes
            ptary = mshape(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            num_points = UBound(ptary, 2) + 1
            ' A shape that fails to draw is skipped, so the remaining shapes are still placed.
            Try
                ulgfx = pcbdoc.PutUserLayerGfx(ulayer, 0, num_points, ptary, False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Draws one points array. ptary must be two-dimensional, with points along the second
    ''' dimension.
    ''' </summary>
    Sub draw_ptary(ByVal ptary As Object, ByVal mode As draw_mask_mode)

        Dim ulayer As MGCPCB.UserLayer = Nothing

        Select Case mode
            Case draw_mask_mode.a22
                ulayer = pcbdoc.FindUserLayer("a22")
            Case draw_mask_mode.ARX_SANDBOX
                ulayer = pcbdoc.FindUserLayer("ARX_SANDBOX")
        End Select

        Dim ulgfx As MGCPCB.UserLayerGfx
        Dim num_points As Integer = UBound(ptary, 2) + 1

        ulgfx = pcbdoc.PutUserLayerGfx(ulayer, 0, num_points, ptary, False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)

    End Sub

End Class
