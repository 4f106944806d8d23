' Fills the open areas inside the route border of the active route layer with plane shapes on the
' selected net. A mask-engine pipeline builds the free region: existing plane shapes are removed,
' the rest is shrunk by the clearance, and everything outside the border outline is clipped away.
' Each resulting island is then tested against the others with a temporary DRC window to learn how
' they nest. Islands enclosed an odd number of times are treated as holes. The rest are placed as
' plane shapes in one transaction, with the holes they enclose added as cutouts.
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Requires net_name to name a net found in doc and the clearance box to hold a number;
    ''' otherwise it shows a message and returns before any mask is touched.
    ''' </summary>
    Public Sub fill_space_with_plane(ByVal x As Double, ByVal y As Double)
        Dim RB As RouteBorder
        Dim ps As PlaneShapes
        Dim p As PlaneShape
        Dim ary, cpary As Object
        Dim n As Integer
        Dim gm As Geometry
        Dim cx, cy, dx, dy, total, gap, xa, ya, xb, yb, yc As Double
        Dim mask_p, mask_t, mask_cutout, mask_every_other As Mask
        Dim shp As Shape
        Dim covered As Shape
        Dim sel_net As Net
        Dim i As Integer
        Dim count3 As Integer
        Dim dict_cp As New Dictionary(Of String, Object)
        Dim cpstr As String
        Dim fs_in_space As fill_shape
        Dim fill_shapes As New List(Of fill_shape)
        Dim pt_name_list As New List(Of String)
        Dim cutout_pt_name_list As List(Of String)
        Dim plist As New List(Of Object)
        Dim drcwin As IMGCPCBDRCWindow
        Dim iscov As Boolean
        Dim count2 As Integer
        Dim dupe_count As New Dictionary(Of String, Integer)
        Dim shape_color As MGCPCB.Color
        Dim kvp As KeyValuePair(Of String, Integer)

        status_string = "Calculating areas for Fill Area with Plane Shape"
        Me.lbl_status.Invoke(New set_status_string(AddressOf set_status_str), New Object() {status_string})
        If net_name = "" Then
            MsgBox("You need to select a net before executing this function.")
            Exit Sub
        End If
        sel_net = Nothing

        sel_net = doc.FindNet(net_name)
        If sel_net Is Nothing Then
            MsgBox("No net selected.  Please select a net before executing this function.")
            Exit Sub
        End If
        'set a temporary clearance value for the mask
        Try
            ' The text is converted to Double implicitly, so a non-numeric entry throws and lands
            ' in the Catch.
            total = txt_conductive_shape_clearance.Text

        Catch ex As Exception
            MsgBox("Inappropriate value in the Clearance box to the right.  Please input a valid numeric value and try again. ")
            Exit Sub
        End Try
        ' Deletes every existing mask in the engine so the masks created here start empty.
        mskeng.Masks.Delete()
        mask_cutout = mskeng.Masks.Add()
        mask_every_other = mskeng.Masks.Add()
        mask_p = mskeng.Masks.Add()

        RB = doc.RouteBorder
        cx = RB.Extrema.MinX(EPcbUnit.epcbUnitCurrent)
        cy = RB.Extrema.MinY(EPcbUnit.epcbUnitCurrent)
        dx = RB.Extrema.MaxX(EPcbUnit.epcbUnitCurrent)
        dy = RB.Extrema.MaxY(EPcbUnit.epcbUnitCurrent)
        yc = (dy + cy) / 2
        ' gap is a quarter of the larger border dimension; for a 100 by 60 border gap is 25, so
        ' the frame rectangle reaches 25 units past each edge.
        gap = (dy - cy)
        If (dx - cx) > (dy - cy) Then gap = dx - cx
        gap = gap * 0.25
        xa = cx - gap
        ya = cy - gap
        xb = dx + gap
        yb = dy + gap
        ary = app.Utility.CreateRectXYR(xa, ya, xb, yb)
        mask_every_other.Shapes.AddByPointsArray(5, ary, True, doc.CurrentUnit)
        mask_p.Shapes.AddByPointsArray(5, ary, True, doc.CurrentUnit)

        'upper_half rectangle
        ary = app.Utility.CreateRectXYR(xa, yc, xb, yb)
        mask_t = mskeng.Masks.Add()
        mask_t.Shapes.AddByPointsArray(5, ary, True, doc.CurrentUnit)
        ' mask_p keeps only the lower half of the frame and mask_every_other only the upper half;
        ' once the border outline is subtracted below, together they cover everything outside the
        ' border.
        mask_p.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_t)
        mask_t = Nothing
        'lower_half rectangle
        ary = app.Utility.CreateRectXYR(xa, ya, xb, yc)
        mask_t = mskeng.Masks.Add()
        mask_t.Shapes.AddByPointsArray(5, ary, True, doc.CurrentUnit)
        mask_every_other.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_t)
        mask_t = Nothing


        'get core-clearance body
        gm = RB.Geometry
        ary = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
        ' PointsArray holds x in row 0 and y in row 1, so the upper bound of dimension 2 plus one
        ' is the vertex count.
        n = UBound(ary, 2) + 1
        mask_t = mskeng.Masks.Add()
        mask_t.Shapes.AddByPointsArray(n, ary, True, doc.CurrentUnit)
        mask_every_other.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_t)
        mask_p.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_t)
        mask_t = Nothing
        gap = gap * 0.5


        ' With gap halved, the working rectangle reaches an eighth of the larger dimension past
        ' the border, such as 12.5 units for the 100 by 60 board. It stays inside the frame, so
        ' subtracting both halves later trims it back to the border.
        xa = xa + gap
        ya = ya + gap
        xb = xb - gap
        yb = yb - gap
        ary = app.Utility.CreateRectXYR(xa, ya, xb, yb)
        mask_t = mskeng.Masks.Add()


        mask_t.Shapes.AddByPointsArray(5, ary, True, doc.CurrentUnit)
        Dim layer As Integer


        layer = app.Gui.ActiveRouteLayer
        ' Every plane shape on the active route layer goes into mask_cutout so the new fill avoids
        ' it; the new planes are placed on this same layer.
        ps = doc.PlaneShapes(EPcbSelectionType.epcbSelectAll, layer)

        For Each p In ps
            'get geometry
            gm = p.Geometry
            ary = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
            n = UBound(ary, 2) + 1
            mask_cutout.Shapes.AddByPointsArray(n, ary, True, EMaskEngineUnit.emeUnitCurrent)
        Next

        mask_t.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_cutout)
        ' A negative round oversize pulls every free-area edge in by the clearance, leaving that
        ' spacing around existing planes.
        mask_t.Oversize(-total, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)

        ' The shape set is ORed with itself, then both outside halves are subtracted, which clips
        ' the result to the route-border outline.
        mask_t.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mask_t)
        mask_t.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_p)
        mask_t.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_every_other)
        'check to see if the spaces are covered by the conductive areas
        shape_color = app.Utility.NewColor(255, 0, 0)
        For Each shp In mask_t.Shapes
            'loop through the mask shapes
            ary = shp(EMaskEngineUnit.emeUnitCurrent)
            xa = ary(0, 0)
            ya = ary(1, 0)
            ' Each island is keyed by its first vertex's x and y strings joined, such as 12.5 and
            ' 40 giving "12.540"; later steps match shapes only by this key.
            cpstr = xa.ToString + ya.ToString

            fs_in_space = New fill_shape
            fs_in_space.name = cpstr
            fs_in_space.ptary = ary

            plist = New List(Of Object)
            n = UBound(ary, 2) + 1
            ' The temporary DRC window built from the island's outline supplies a Geometry for
            ' IsPointEnclosed. It is deleted once this island's checks finish.
            drcwin = doc.PutDRCWindow(0, n, ary, EPcbUnit.epcbUnitCurrent)
            gm = drcwin.Geometry

            For Each covered In mask_t.Shapes

                iscov = False
                cpary = covered(EMaskEngineUnit.emeUnitCurrent)
                xb = cpary(0, 0)
                yb = cpary(1, 0)

                ' A shape is skipped if its first vertex shares either coordinate with this
                ' island's first vertex; this also skips the island itself.
                If (xb <> xa) And (yb <> ya) Then


                    For i = 0 To UBound(cpary, 2)
                        x = cpary(0, i)
                        y = cpary(1, i)
                        ' One enclosed vertex is enough to count the other shape as inside this
                        ' island.
                        If gm.IsPointEnclosed(x, y, EPcbUnit.epcbUnitCurrent) Then iscov = True

                    Next

                End If

                If iscov = True Then
                    cpstr = xb.ToString + yb.ToString
                    pt_name_list.Add(cpstr)
                    plist.Add(cpary)
                    ' For each key, dupe_count counts how many islands enclose that shape; shapes
                    ' that are never enclosed get no entry and are kept as fills.
                    If Not (dupe_count.ContainsKey(cpstr)) Then
                        dupe_count.Add(cpstr, 1)
                    Else
                        dupe_count(cpstr) += 1
                    End If
                End If
            Next
            drcwin.Delete()
            drcwin = Nothing

            fs_in_space.plist = plist
            fill_shapes.Add(fs_in_space)
            plist = Nothing

        Next
        draw_mask(mask_t, 1)
        status_string = "About to separate cutouts and draws"
        Me.lbl_status.Invoke(New set_status_string(AddressOf set_status_str), New Object() {status_string})

        For Each kvp In dupe_count
            count2 = kvp.Value
            ' An odd count means the shape sits inside an odd number of islands, so it is treated
            ' as a hole and dropped from the fill list. Even counts stay as fills, such as an
            ' island inside a hole inside an island.
            If (count2 Mod 2) <> 0 Then
                For count3 = fill_shapes.Count - 1 To 0 Step -1
                    fs_in_space = fill_shapes(count3)
                    If fs_in_space.name = kvp.Key Then fill_shapes.RemoveAt(count3)
                Next
            End If

        Next
        status_string = "remove cutouts that are also fill shapes"
        Me.lbl_status.Invoke(New set_status_string(AddressOf set_status_str), New Object() {status_string})


        cutout_pt_name_list = New List(Of String)
        For Each fs_in_space In fill_shapes
            cutout_pt_name_list.Add(fs_in_space.name)
        Next

        'now delete_the_ones_in_the_way

        For Each fs_in_space In fill_shapes
            plist = fs_in_space.plist


            ' Contained shapes that are themselves fills are removed, leaving only holes as this
            ' fill's cutouts. Walking backwards keeps RemoveAt from shifting unvisited entries.
            For i = plist.Count - 1 To 0 Step -1
                ary = plist(i)
                x = ary(0, 0)
                y = ary(1, 0)

                cpstr = x.ToString + y.ToString
                If cutout_pt_name_list.Contains(cpstr) Then plist.RemoveAt(i)
            Next
            fs_in_space.plist = plist
        Next

        status_string = "putcutouts"
        Me.lbl_status.Invoke(New set_status_string(AddressOf set_status_str), New Object() {status_string})
        Try
            ' All planes and cutouts are placed inside one DRC-mode transaction, which is
            ' committed after the last fill shape. If TransactionStart returns False, nothing is
            ' placed.
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeDRC) Then
                For Each fs_in_space In fill_shapes
                    ary = fs_in_space.ptary
                    n = UBound(ary, 2) + 1
                    p = doc.PutPlaneShape(layer, n, ary, sel_net, False, EPcbHatchType.epcbHatchDefault, 0, 0, Nothing, EPcbUnit.epcbUnitCurrent)
                    If fs_in_space.plist.Count > 0 Then
                        gm = p.Geometry
                        plist = fs_in_space.plist
                        For Each cpary In plist
                            n = UBound(cpary, 2) + 1
                            ' Each remaining hole becomes a cutout in the new plane's geometry, so
                            ' a fill enclosing two holes gets two cutouts.
                            gm.PutCutout(cpary, doc.CurrentUnit)
                        Next
                    End If
                Next
                doc.TransactionEnd(True)
            End If

        Catch ex As Exception

        End Try


        mask_t = Nothing
        mask_p = Nothing
        mask_every_other = Nothing
        mask_cutout = Nothing
        ' Ends the active GUI command once placement is over.
        app.Gui.TerminateCommand()

        status_string = "Done with Fill Area with Plane Shape"
        Me.lbl_status.Invoke(New set_status_string(AddressOf set_status_str), New Object() {status_string})
    End Sub

End Class
