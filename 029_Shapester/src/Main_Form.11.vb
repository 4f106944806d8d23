Imports System.Drawing.Printing

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cuts each selected plane shape back to the route border. The area outside the border is
    ''' built as two halves, neither with a hole, and both are subtracted from the plane. The plane
    ''' is then recreated from the result with its net, layer, obstruct and hatch values.
    ''' </summary>
    Public Sub trim_planes_to_route_border()
        Dim shp As MGCPCB.PlaneShape
        Dim pshps As MGCPCB.PlaneShapes
        Dim ptsarr As Object
        Dim vntcutout As Object

        Dim n As Integer
        Dim msk_to_trim, msk_rb, msk_out As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk_shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape

        Dim rteborder As MGCPCB.RouteBorder
        Dim geom_rb As MGCPCB.Geometry

        ' Deletes every mask in the engine, so the masks added below start empty and nothing from
        ' an earlier command takes part in the booleans.
        mskeng.Masks.Delete()

        msk_to_trim = mskeng.Masks.Add
        msk_rb = mskeng.Masks.Add
        msk_out = mskeng.Masks.Add

        rteborder = doc.RouteBorder

        Dim pnt_borderRightEdge As Double = rteborder.Extrema.MaxX

        Dim pnt_borderLeftEdge As Double = rteborder.Extrema.MinX

        Dim pnt_borderTopEdge As Double = rteborder.Extrema.MaxY

        Dim pnt_borderBottomEdge As Double = rteborder.Extrema.MinY

        Dim pnt_centerline_y As Double = (pnt_borderTopEdge + pnt_borderBottomEdge) / 2
        Dim rtebord_height As Double = pnt_borderTopEdge - pnt_borderBottomEdge
        Dim rtebord_width As Double = pnt_borderRightEdge - pnt_borderLeftEdge
        geom_rb = rteborder.Geometry
        ' Points is a 3-row array: row 0 is x, row 1 is y and row 2 is a third value, which the
        ' rectangles below set to 0. The second dimension indexes the vertices.
        ptsarr = geom_rb.Points
        n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it
        msk_out.Clear()
        msk_out.Shapes.AddByPointsArray(n, ptsarr, True, doc.CurrentUnit)

        '======================================================
        'resize the trim tool in each of 4 directions to force failure of the intervening boolean operation

        Dim shapeSizeScalar As Double

        ' shapeSizeScalar works out to half the larger border dimension. A width of 100 and a
        ' height of 60 give (200 - 100) / 2 = 50, so each rectangle reaches 50 past every side of
        ' the border.
        If rtebord_width > rtebord_height Then
            shapeSizeScalar = rtebord_width * 2
            shapeSizeScalar = (shapeSizeScalar - rtebord_width) / 2
        Else
            shapeSizeScalar = rtebord_height * 2
            shapeSizeScalar = (shapeSizeScalar - rtebord_height) / 2
        End If
        pnt_borderLeftEdge -= shapeSizeScalar
        pnt_borderRightEdge += shapeSizeScalar
        pnt_borderBottomEdge -= shapeSizeScalar
        pnt_borderTopEdge += shapeSizeScalar
        ' take out an extra bit just on the outside of the borders so that there's no chance of a plane existing there
        ReDim ptsarr(2, 4)
        ' Upper half, with the fifth point repeating the first to close it. Its lower edge sits
        ' shapeSizeScalar / 50 below the centerline, which is 1 for a scalar of 50.
        ptsarr(0, 0) = pnt_borderLeftEdge : ptsarr(1, 0) = pnt_borderTopEdge : ptsarr(2, 0) = 0
        ptsarr(0, 1) = pnt_borderRightEdge : ptsarr(1, 1) = pnt_borderTopEdge : ptsarr(2, 1) = 0
        ptsarr(0, 2) = pnt_borderRightEdge : ptsarr(1, 2) = pnt_centerline_y - (shapeSizeScalar / 50) : ptsarr(2, 2) = 0

        ptsarr(0, 3) = pnt_borderLeftEdge : ptsarr(1, 3) = pnt_centerline_y - (shapeSizeScalar / 50) : ptsarr(2, 3) = 0

        ptsarr(0, 4) = pnt_borderLeftEdge : ptsarr(1, 4) = pnt_borderTopEdge : ptsarr(2, 4) = 0
        msk_to_trim.Clear()

        msk_to_trim.Shapes.AddByPointsArray(5, ptsarr, True, doc.CurrentUnit)

        'now the second shape
        ReDim ptsarr(2, 4)
        ' Lower half, with its upper edge the same distance above the centerline. The halves
        ' overlap in a strip 2 * shapeSizeScalar / 50 high, so no seam is left between them.
        ptsarr(0, 0) = pnt_borderLeftEdge : ptsarr(1, 0) = pnt_borderBottomEdge : ptsarr(2, 0) = 0
        ptsarr(0, 1) = pnt_borderLeftEdge : ptsarr(1, 1) = pnt_centerline_y + (shapeSizeScalar / 50) : ptsarr(2, 1) = 0
        ptsarr(0, 2) = pnt_borderRightEdge : ptsarr(1, 2) = pnt_centerline_y + (shapeSizeScalar / 50) : ptsarr(2, 2) = 0
        ptsarr(0, 3) = pnt_borderRightEdge : ptsarr(1, 3) = pnt_borderBottomEdge : ptsarr(2, 3) = 0
        ptsarr(0, 4) = pnt_borderLeftEdge : ptsarr(1, 4) = pnt_borderBottomEdge : ptsarr(2, 4) = 0
        msk_rb.Clear()

        msk_rb.Shapes.AddByPointsArray(5, ptsarr, True, doc.CurrentUnit)

        ' msk_out still holds the route border here, so each half becomes the frame outside the
        ' border on its own side.
        msk_to_trim.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk_out)
        ' subtract out the RB
        '===================================================================
        msk_rb.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk_out)
        ' subtract out the RB

        pshps = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Dim pshpClass As MGCPCB.PlaneClass
        Dim pshpRouteObstruct As Boolean
        For Each shp In pshps
            Dim pshpnet As MGCPCB.Net = shp.Net
            Dim pshplayer As Integer = shp.Layer
            pshpClass = shp.PlaneClass
            pshpRouteObstruct = shp.RouteObstructed
            Dim pshphatchpattern As Integer = shp.HatchPattern
            Dim pshphatchwidth As Double = shp.HatchWidth
            Dim pshphatchdistance As Double = shp.HatchDistance
            Dim shapeGeom As MGCPCB.Geometry = shp.Geometry
            Dim geomcutouts As MGCPCB.Geometries
            geomcutouts = shapeGeom.Cutouts
            ' The outline points carry no cutouts, so the cutout point arrays are copied before
            ' shp.Delete and put back on the new shape.
            Dim mycutoutslist As New List(Of Object)

            For Each cutout_geom As MGCPCB.Geometry In geomcutouts
                mycutoutslist.Add(cutout_geom.Points)
            Next
            ptsarr = Nothing
            geom_rb = shapeGeom
            ptsarr = geom_rb.Points ' get each vertex - assign this to the plane that will be created
            n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it

            msk_out.Clear()
            msk_out.Shapes.AddByPointsArray(n, ptsarr, True, doc.CurrentUnit)
            ' Subtracting both frame halves keeps only the part of the plane inside the route
            ' border.
            msk_out.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk_to_trim)
            msk_out.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk_rb)
            ' see if the whole thing doesn't go BOOM

            ' Layer, net, obstruct and hatch values were read into locals above so they outlast
            ' the delete.
            shp.Delete()

            ' now save each piece back to the board in its place, with the cutouts that lie in it
            For Each msk_shp In msk_out.Shapes
                ptsarr = msk_shp.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it
                shp = doc.PutPlaneShape(pshplayer, n, ptsarr, pshpnet, pshpRouteObstruct, pshphatchpattern, pshphatchwidth, pshphatchdistance, Nothing, doc.CurrentUnit)
                For Each vntcutout In mycutoutslist
                    If CType(shp.Geometry, MGCPCB.Geometry).IsPointEnclosed(vntcutout(0, 0), vntcutout(1, 0), doc.CurrentUnit) Then
                        CType(shp.Geometry, MGCPCB.Geometry).PutCutout(vntcutout, doc.CurrentUnit)
                    End If
                Next
            Next

        Next

        msk_to_trim = Nothing
        msk_to_trim = Nothing
        msk_out = Nothing
    End Sub
    ''' <summary>
    ''' Places a plane on the active route layer covering the whole route border. It then cuts out
    ''' the border shrunk by the clearance, leaving a copper ring of that width inside the outline.
    ''' With a clearance of 0.5 on a 100 by 60 border, the cutout is about 99 by 59.
    ''' </summary>
    Public Sub make_perimeter_loop_plane_shape()
        Dim n As Integer
        Dim shp As MGCPCB.PlaneShape
        Dim clearance As Double
        gui = app.Gui
        Dim msk_rb As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk_shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape

        Dim rteborder As MGCPCB.RouteBorder
        Dim geom_rb As MGCPCB.Geometry
        Dim ptsarr As Object

        mskeng.Masks.Delete()

        msk_rb = mskeng.Masks.Add

        Try ' get the needed clearance between the traces and the conductive shape's boundary
            ' The implicit conversion to Double throws on text that is not a number, including an
            ' empty box, and the command ends before any shape is placed.
            clearance = txt_conductive_shape_clearance.Text
        Catch ex As Exception
            MessageBox.Show(Me, "Non-numeric value in Clearance / Oversize amt:", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
        Dim newnet As MGCPCB.Net
        ' FindNet gives Nothing for an unknown name, and the check below stops before anything is
        ' placed.
        newnet = doc.FindNet(cbo_select_net.Text) ' which net should be used in the copper creation process?
        If newnet Is Nothing Then
            MessageBox.Show(Me, "Bad net name in Select Net >>>", "Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
            Exit Sub
        End If ' the existing outline of the board
        rteborder = doc.RouteBorder
        geom_rb = rteborder.Geometry
        ptsarr = geom_rb.Points
        n = UBound(ptsarr, 2) + 1
        msk_rb.Shapes.AddByPointsArray(n, ptsarr, True, doc.CurrentUnit)

        ' A negative oversize shrinks the border inward by the clearance. Round corners keep the
        ' inner edge the same distance from the outline all the way round.
        msk_rb.Oversize(-clearance, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
        shp = doc.PutPlaneShape(gui.ActiveRouteLayer, n, ptsarr, newnet, False, MGCPCB.EPcbHatchType.epcbHatchDefault, 0, 0, Nothing, doc.CurrentUnit) ' make a shape out of that
        geom_rb = shp.Geometry
        ' now create the outline of the conductive shape (allowing for clearance to be maintained between the edge of the plane and the traces
        For Each msk_shp In msk_rb.Shapes
            ptsarr = msk_shp.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            geom_rb.PutCutout(ptsarr, doc.CurrentUnit) ' add that as a cutout to the conductive shape
        Next
    End Sub

    ''' <summary>
    ''' Cuts the tool shape, grown by the clearance, out of the shape to trim as cutouts. The
    ''' trimmed shape is edited in place, so it keeps its net, layer and hatch values, and the tool
    ''' shape is not changed.
    ''' </summary>
    Public Sub trim_plane_with_another_plane()
        Dim shp_to_trim As MGCPCB.PlaneShape
        Dim tool_shp As MGCPCB.PlaneShape
        Dim pshps As MGCPCB.PlaneShapes
        Dim ptsarr As Object
        Dim clearance As Double
        Dim n As Integer
        Dim msk_to_trim, msk_tool As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk_shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape

        Dim toGeom, trimmedGeom As MGCPCB.Geometry
        ' An empty box gets its own message instead of being reported as an invalid number by the
        ' conversion below.
        If txt_conductive_shape_clearance.Text = "" Then
            MsgBox("You need to put a clearance value in the Clearance box first. Please put a value in there then try again.")
            Exit Sub
        End If
        Try
            clearance = txt_conductive_shape_clearance.Text
        Catch ex As Exception
            MsgBox(txt_conductive_shape_clearance.Text + " is not a valid number.  Put a real number in there then try again.")
            Exit Sub
        End Try

        ' The user selects in the editor while this message box waits. Only the first selected
        ' plane shape is used, so one must be selected before pressing OK.
        MsgBox("Select the plane shape TO BE TRIMMED then press OK")
        pshps = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each shp_to_trim In pshps
            Exit For
        Next
        If shp_to_trim Is Nothing Then MsgBox("No plane shape was selected to be trimmed. Please select one then try again.") : Exit Sub
        ' Clearing the selection keeps the first shape out of the tool selection made next.
        pshps.Selected = False
        MsgBox("Select the plane shape TO BE USED AS A TRIM TOOL then press OK")
        pshps = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each tool_shp In pshps
            Exit For
        Next
        If tool_shp Is Nothing Then MsgBox("No plane shape was selected as the trim tool. Please select one then try again.") : Exit Sub
        pshps.Selected = False

        mskeng.Masks.Delete()
        msk_to_trim = mskeng.Masks.Add
        msk_tool = mskeng.Masks.Add

        trimmedGeom = shp_to_trim.Geometry
        ptsarr = trimmedGeom.Points ' get each vertex starting with the bottom left
        n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it
        msk_to_trim.Shapes.AddByPointsArray(n, ptsarr, True, doc.CurrentUnit)

        toGeom = tool_shp.Geometry
        ptsarr = toGeom.Points
        n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it

        msk_tool.Shapes.AddByPointsArray(n, ptsarr, True, doc.CurrentUnit)
        ' Growing the tool by the clearance leaves that gap between the tool and the copper
        ' remaining on the trimmed shape.
        msk_tool.Oversize(clearance, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, doc.CurrentUnit)


        ' see if the whole thing doesn't go BOOM
        trimmedGeom = shp_to_trim.Geometry
        For Each msk_shp In msk_tool.Shapes
            trimmedGeom.PutCutout(msk_shp.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent), doc.CurrentUnit) ' add that as a cutout to the bigger one
        Next
        msk_to_trim = Nothing
        msk_tool = Nothing
    End Sub
    ''' <summary>
    ''' Takes the same inputs as trim_plane_with_another_plane, but subtracts in the mask engine and
    ''' replaces the shape. Every piece left becomes its own plane shape with the original's layer,
    ''' net, obstruct and hatch values.
    ''' </summary>
    Public Sub trim_plane_with_another_plane_old()
        Dim shp_to_trim As MGCPCB.PlaneShape
        Dim tool_shp As MGCPCB.PlaneShape
        Dim pshps As MGCPCB.PlaneShapes
        Dim ptsarr As Object
        Dim clearance As Double
        Dim n As Integer
        Dim msk_to_trim, msk_tool As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk_shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape

        Dim toGeom, trimmedGeom As MGCPCB.Geometry
        If txt_conductive_shape_clearance.Text = "" Then
            MsgBox("You need to put a clearance value in the Clearance box first. Please put a value in there then try again.")
            Exit Sub
        End If
        Try
            clearance = txt_conductive_shape_clearance.Text
        Catch ex As Exception
            MsgBox(txt_conductive_shape_clearance.Text + " is not a valid number.  Put a real number in there then try again.")
            Exit Sub
        End Try

        MsgBox("Select the plane shape TO BE TRIMMED then press OK")
        pshps = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each shp_to_trim In pshps
            Exit For
        Next
        If shp_to_trim Is Nothing Then MsgBox("No plane shape was selected to be trimmed. Please select one then try again.") : Exit Sub
        pshps.Selected = False
        MsgBox("Select the plane shape TO BE USED AS A TRIM TOOL then press OK")
        pshps = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        For Each tool_shp In pshps
            Exit For
        Next
        If tool_shp Is Nothing Then MsgBox("No plane shape was selected as the trim tool. Please select one then try again.") : Exit Sub
        pshps.Selected = False

        mskeng.Masks.Delete()
        msk_to_trim = mskeng.Masks.Add
        msk_tool = mskeng.Masks.Add

        trimmedGeom = shp_to_trim.Geometry
        ptsarr = trimmedGeom.Points ' get each vertex starting with the bottom left
        n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it
        msk_to_trim.Shapes.AddByPointsArray(n, ptsarr, True, doc.CurrentUnit)

        toGeom = tool_shp.Geometry
        ptsarr = toGeom.Points
        n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it

        msk_tool.Shapes.AddByPointsArray(n, ptsarr, True, doc.CurrentUnit)
        msk_tool.Oversize(clearance, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, doc.CurrentUnit)

        msk_to_trim.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, msk_tool)

        Dim netofPlane2 As MGCPCB.Net
        Dim layerNum As Integer
        Dim pshpClass As MGCPCB.PlaneClass
        Dim pshpRouteObstruct As Boolean
        Dim pshphatchpattern As Integer
        Dim pshphatchwidth As Double
        Dim pshphatchdistance As Double

        layerNum = shp_to_trim.Layer
        netofPlane2 = shp_to_trim.Net
        pshpClass = shp_to_trim.PlaneClass
        pshpRouteObstruct = shp_to_trim.RouteObstructed
        pshphatchpattern = shp_to_trim.HatchPattern
        pshphatchwidth = shp_to_trim.HatchWidth
        pshphatchdistance = shp_to_trim.HatchDistance

        shp_to_trim.Delete()
        shp_to_trim = Nothing

        ' see if the whole thing doesn't go BOOM
        For Each msk_shp In msk_to_trim.Shapes
            ptsarr = msk_shp.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            n = UBound(ptsarr, 2) + 1 'the upper bound is 1 less than the number of vertices so we need to add 1 to it
            ' now save it back to the board in the first one's place
            Try
                ' Each piece is placed in its own DRC transaction. A piece is skipped when
                ' TransactionStart returns False, and an exception ends the transaction with
                ' False and is reported.
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeDRC) = True Then
                    shp_to_trim = doc.PutPlaneShape(layerNum, n, ptsarr, netofPlane2, pshpRouteObstruct, pshphatchpattern, pshphatchwidth, pshphatchdistance, Nothing, doc.CurrentUnit)
                    doc.TransactionEnd(True)
                End If
            Catch ex As Exception
                doc.TransactionEnd(False)
                MsgBox("A trimmed piece could not be placed: " & ex.Message)
            End Try
        Next
        msk_to_trim = Nothing
        msk_tool = Nothing
    End Sub

    ''' <summary>
    ''' Order-preserving union: the items of list1 come first, then the new items of list2, and
    ''' duplicates are dropped even within one list. For example, {3, 1, 3} and {1, 2} give {3, 1,
    ''' 2}. Because Contains scans the list, the time grows with the square of the combined size.
    ''' </summary>
    Public Function combine_lists(ByVal list1 As List(Of Integer), ByVal list2 As List(Of Integer)) As List(Of Integer)
        Dim combinedList As New List(Of Integer) 'prepare a fresh list
        Dim anItem As Integer
        For Each anItem In list1
            If Not combinedList.Contains(anItem) Then
                combinedList.Add(anItem)
            End If
        Next
        For Each anItem In list2
            If Not combinedList.Contains(anItem) Then
                combinedList.Add(anItem)
            End If
        Next
        Return combinedList
    End Function


End Class
