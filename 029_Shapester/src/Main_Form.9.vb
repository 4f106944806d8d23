' Shape-editing commands for the open PCB document, built on the shared mask engine `mskeng` and
' the document's point arrays. Geometry is read as a two-dimensional points array whose second
' dimension indexes the points, so each routine counts points as UBound(points, 2) + 1 before
' passing the array on. The solder mask and net-zero routines clear every mask in `mskeng`, build
' polygons there, write solid results back as document objects, then apply the remaining shapes as
' cutouts. The mouse handlers dispatch on `clickmode` to plane fill, chamfer or round, each inside
' a document transaction, and draw a snap marker at the point `get_point` finds while the mouse
' moves.
Imports MGCPCB
Imports LogicNP.CryptoLicensing
Imports System.Runtime.InteropServices

Partial Public Class Main_Form
    Inherits Form

    ''' <summary>
    ''' Asks for a clearance width, shrinks a copy of the board outline by it, and places the
    ''' outline, the route border and the shrunk outline as solder mask graphics on the top and
    ''' bottom sides. The result is a mask ring from the board edge inward by the entered width.
    ''' </summary>
    Public Sub add_sm_clearance_to_board_outline_bak()

        Dim response As String
        Dim clearance_dist As Double
        Dim txt As String
        Dim unit_text As String

        ' Only these four units set `unit_text`; any other unit leaves it unset, and the prompt
        ' then shows empty parentheses.
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                unit_text = "th"
            Case EPcbUnit.epcbUnitInch
                unit_text = "in"
            Case EPcbUnit.epcbUnitMM
                unit_text = "mm"
            Case EPcbUnit.epcbUnitUM
                unit_text = "um"
        End Select

        'Get the clearance type from the user
20:     txt = "How wide do you want the solder mask clearance around the board edge to be? (in " & unit_text & ")" & vbCrLf & vbCrLf
        txt = txt & "(This would be the width from the board edge inward)"

        ' The value is read in the document's current unit; zero and negative numbers are accepted
        ' as entered.
        response = InputBox(txt)
        ' Cancel returns an empty string, which ends the command without changes.
        If response = "" Then Exit Sub

        Try
            ' CDbl throws on text such as "abc", and the Catch reports it and jumps back to label
            ' 20. That label rebuilds the prompt from scratch, so the prompt repeats until a
            ' number is entered or the dialog is cancelled.
            clearance_dist = CDbl(response)
        Catch ex As Exception
            txt = response & " is not a valid numeric value.  Please try again."
            MsgBox(txt)
            GoTo 20
        End Try


        ' Set app.Gui.SuppressTrivialDialogs = True
        app.Gui.SuppressTrivialDialogs = True

        ' Every mask in the shared engine is removed first, so shapes left by an earlier command
        ' cannot join this result.
        mskeng.Masks.Delete()

        Dim msk_solder_mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk_outline As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        Dim shapes1 As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim shapes2 As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        ' `msk_solder_mask` collects the final polygons; `msk_outline` is a working copy that gets
        ' shrunk by the clearance.
        msk_solder_mask = mskeng.Masks.Add()
        msk_outline = mskeng.Masks.Add()

        shapes1 = msk_solder_mask.Shapes
        shapes2 = msk_outline.Shapes

        Dim bo As BoardOutline
        bo = doc.BoardOutline
        Dim geob As Geometry
        geob = bo.Geometry

        Dim shp_bo As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim points As Object
        ' Add the board outline to the Shapes and convert
        ' points into current units
        points = geob.Points(EPcbUnit.epcbUnitCurrent)

        Dim num_points As Integer
        ' With a points array of 3 rows by 5 columns, UBound(points, 2) is 4, so five points are
        ' passed.
        num_points = UBound(points, 2) + 1

        msk_solder_mask.Shapes.AddByPointsArray(num_points, points)
        msk_outline.Shapes.AddByPointsArray(num_points, points)

        'Reset the points and geometry
        geob = Nothing
        points = Nothing

        Dim ro As RouteBorder
        ro = doc.RouteBorder
        geob = ro.Geometry
        points = geob.Points(EPcbUnit.epcbUnitCurrent)

        num_points = UBound(points, 2) + 1

        ' The route border goes only into the solder mask collection and, like the shrunk outline
        ' below, is added with the False flag.
        msk_solder_mask.Shapes.AddByPointsArray(num_points, points, False)

        'Shrink the outline copy by the clearance width and cut it from the mask
        msk_outline.Oversize(-clearance_dist, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound)
        ' The negative oversize may leave one or several shapes, for example when a narrow neck
        ' closes up; each one is copied into the solder mask collection.
        For Each shp_bo In msk_outline.Shapes
            points = shp_bo.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            num_points = UBound(points, 2) + 1
            msk_solder_mask.Shapes.AddByPointsArray(num_points, points, False)
        Next

        ' Each variable holds only the most recently created graphic for its side.
        Dim ulx As FabricationLayerGfx = Nothing
        Dim uly As FabricationLayerGfx = Nothing

        For Each shp_bo In msk_solder_mask.Shapes

            If shp_bo.Solid = True Then

                points = shp_bo.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                num_points = UBound(points, 2) + 1

                ' The same polygon is written to both sides with a line width of 0.0.
                ulx = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideTop, 0.0, num_points, points)
                uly = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideBottom, 0.0, num_points, points)

            End If

        Next

        ' Cutouts go only to the last graphic created for each side. If no solid shape existed,
        ' both stay Nothing and the cutouts are skipped.
        For Each shp_bo In msk_solder_mask.Shapes

            If shp_bo.Solid = False Then

                If ulx IsNot Nothing Then
                    ulx.Geometry.PutCutout(shp_bo.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent))
                End If

                If uly IsNot Nothing Then
                    uly.Geometry.PutCutout(shp_bo.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent))
                End If

            End If

        Next

        app.Gui.SuppressTrivialDialogs = False

    End Sub

    ''' <summary>
    ''' Builds conductive areas for the selected pin's net from one selected closed userlayer
    ''' polygon around the pin. Nearby objects returned by `get_objects_in_polygon`, grown by the
    ''' clearance rule, are cut out of those areas. Any created area that no longer encloses the pin
    ''' origin is then deleted.
    ''' </summary>
    Public Sub add_net_zero_shape()

        Dim pin As Pin
        Dim x, y As Double
        Dim theNet As Net = Nothing
        Dim ca As ConductiveArea
        Dim plane_clearance As Double
        Dim userlayer_list_of_objects As New List(Of Object)
        Dim close_objects_list_of_objects As New List(Of String)
        Dim txt As String
        Dim response As String
        Dim existing_list_of_open_objects As New List(Of Geometry)

        lbl_status.Text = "Getting clearance rule . . ."
        System.Windows.Forms.Application.DoEvents()

        ' A value of -1 from `get_gnd_plane_clearance_rule` marks an invalid clearance entry, and
        ' the routine stops before touching the selection.
        plane_clearance = get_gnd_plane_clearance_rule()

        If plane_clearance = -1 Then
            txt = "Invalid Clearance value specified for Adding Conductive Shape to Pin. " & vbCrLf & vbCrLf
            txt = txt & "Please put in a valid numeric clearance value and try again. "
            MsgBox(txt)
            ' The clearance text box is reset to 0 so the user starts from a numeric value.
            txt_conductive_shape_clearance.Text = 0
            Exit Sub
        End If


        Dim pins As Pins
        Dim ulgfxs As UserLayerGfxs

        pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)
        ulgfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected, "*", True)

        ' Together these checks require exactly one selected pin and exactly one selected
        ' userlayer graphic.
        If pins.Count > 1 Then
            MsgBox("Please select only one pin at a time to run this function.")
            Exit Sub
        End If
        If ulgfxs.Count > 1 Then
            MsgBox("Please select only one userlayer object at a time to run this function.")
            Exit Sub
        End If
        If pins.Count = 0 Or ulgfxs.Count = 0 Then
            MsgBox("You must select one pin and one userlayer polygon to run this function.")
            Exit Sub
        End If


        lbl_status.Text = "Working on Conductive Shape creation . . ."
        System.Windows.Forms.Application.DoEvents()


        Dim layer As Integer

        ' Net and origin come from the single selected pin, but the layer is the GUI's active
        ' route layer, not the pin's layer.
        For Each pin In pins
            theNet = pin.Net
            x = pin.PositionX(EPcbUnit.epcbUnitCurrent)
            y = pin.PositionY(EPcbUnit.epcbUnitCurrent)
            layer = app.Gui.ActiveRouteLayer
        Next


        Dim msk_ul As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk_cls As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim msk_pin_open As MASKENGINEAUTOMATIONCONTROLLERLib.Mask

        ' Clears every mask in the shared engine and creates fresh working masks for the userlayer
        ' polygon and the clearance shapes.
        mskeng.Masks.Delete()
        msk_ul = mskeng.Masks.Add()
        msk_cls = mskeng.Masks.Add()
        msk_pin_open = mskeng.Masks.Add()


        Dim ulgfx As UserLayerGfx
        Dim coords As Object
        Dim num_points As Integer
        Dim with_z As Boolean
        Dim ul As UserLayer
        Dim geo As Geometry = Nothing


        'Add the userlayer polygon to the open msk object
        For Each ulgfx In ulgfxs
            ' Tracks only the areas created in this pass, so later cutouts and deletions never
            ' reach other conductive areas on the net.
            Dim new_cas As New List(Of ConductiveArea)

            ul = ulgfx.UserLayer
            geo = ulgfx.Geometry
            coords = geo.Points(EPcbUnit.epcbUnitCurrent)
            num_points = UBound(coords, 2) + 1

            If geo.IsClosed() = False Then
                MsgBox("The userlayer object must be a closed loop polygon or circle. Please redraw the shape so that it is a closed loop object.")
                Exit Sub
            End If
            If geo.IsPointEnclosed(x, y, EPcbUnit.epcbUnitCurrent) = False Then
                MsgBox("The selected pin must be inside the selected userlayer polygon.  Please redraw the polygon so that it contains the pin origin.")
                Exit Sub
            End If

            Debug.Print("about to add the userlayer polygon to msk")

            msk_ul.Clear()
            ' The polygon is added as given; nothing is subtracted from it in the mask engine, so
            ' the areas start as the full polygon.
            msk_ul.Shapes.AddByPointsArray(num_points, coords)

            'get all objects that are in the polygon
            userlayer_list_of_objects = get_objects_in_polygon(ulgfx, layer, plane_clearance, theNet)

            'Add new objects to the mask as open object
            msk_cls.Clear()
            ' Each entry from `get_objects_in_polygon` is a points array and reuses `coords` as
            ' the loop variable.
            For Each coords In userlayer_list_of_objects
                num_points = UBound(coords, 2) + 1
                msk_cls.Shapes.AddByPointsArray(num_points, coords, True)
            Next

            ' ORing the mask with itself merges overlapping object shapes before they are grown,
            ' so overlapping objects become one combined cutout outline.
            msk_cls.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, msk_cls)

            'Grow the open net cutouts by the clearance rule
            msk_cls.Oversize(plane_clearance, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound)

            'Start to subtract all of the open net objects from the userlayer polygon to create the net zero plane shapes
            For Each CurrentShape In msk_ul.Shapes

                ' Put cut-out plane into the document
                If (CurrentShape.Solid) Then
                    ' Each solid shape becomes its own conductive area on the chosen layer and
                    ' net.
                    coords = CurrentShape.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    num_points = UBound(coords, 2) + 1
                    Try

                        'Create the conductive shape and put in the document
                        If doc.TransactionStart() Then
                            ' Each area is created in its own transaction. A failure rolls back
                            ' only that one and exits, so areas already created remain without
                            ' cutouts.
                            ca = doc.PutConductiveArea(layer, theNet, num_points, coords)
                            new_cas.Add(ca)
                            doc.TransactionEnd(True)
                        End If

                    Catch e As Exception
                        doc.TransactionEnd(False)
                        MsgBox("The conductive area could not be created: " & e.Message)
                        lbl_status.Text = "Conductive shape was not created."
                        Exit Sub
                    End Try
                End If

            Next

            'Cleanup any open objects in the sutract mask
            For Each CurrentShape In msk_cls.Shapes

                ' The cutout is applied to the conductive areas created here, not to other
                ' areas of this net on the layer.
                For Each ca In new_cas

                    ' Every grown clearance shape is cut into every new area, one transaction per
                    ' cutout.
                    geo = ca.Geometry

                    coords = CurrentShape.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    num_points = UBound(coords, 2) + 1

                    Try

                        ' A failed cutout is rolled back silently and the loop goes on with the
                        ' next shape or area.
                        If doc.TransactionStart Then
                            geo.PutCutout(coords)
                            doc.TransactionEnd(True)
                        End If

                    Catch e As Exception
                        doc.TransactionEnd(False)
                    End Try

                Next
            Next

            ' A conductive area created here that does not enclose the pin origin is deleted.
            For Each ca In new_cas

                geo = ca.Geometry

                ' This check runs after the cutouts, so an area whose part around the pin was cut
                ' away is also deleted.
                If geo.IsPointEnclosed(x, y, EPcbUnit.epcbUnitCurrent) = False Then
                    'delete conductive shape
                    ca.Delete()
                End If

            Next

        Next

        lbl_status.Text = "Done adding net zero conductive shape to pin."
        System.Windows.Forms.Application.DoEvents()

        msk_ul = Nothing
        msk_cls = Nothing

    End Sub


    ''' <summary>
    ''' Turns every selected userlayer graphic into a plane shape on the net of the selected pin.
    ''' When several pins are selected, net and layer come from the last one in the loop. With no
    ''' userlayer graphic selected, nothing is created.
    ''' </summary>
    Public Sub make_plane_shape_from_draw_object_and_pin()


        Dim ulgfx As UserLayerGfx
        Dim ulgfxs As UserLayerGfxs
        Dim theNet As Net
        Dim pin As Pin
        Dim pins As Pins
        Dim geo As Geometry
        Dim coords As Object
        Dim userlayer_list_of_objects As New List(Of Object)
        Dim layer As Integer

        ulgfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected, "*", True)

        For Each ulgfx In ulgfxs
            geo = ulgfx.Geometry
            coords = geo.Points(EPcbUnit.epcbUnitCurrent)
            userlayer_list_of_objects.Add(coords)
        Next

        pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)

        ' Without a pin there is no net or layer to use, so the routine stops before creating
        ' anything.
        If pins.Count = 0 Then
            MsgBox("You must select a pin to run this function.")
            Exit Sub
        End If

        For Each pin In pins
            theNet = pin.Net
            ' SMD pins give their own layer; through pins fall back to the active route layer.
            If pin.IsSMD = True Then
                layer = pin.Layer
            Else
                layer = app.Gui.ActiveRouteLayer
            End If
        Next

        Dim num_points As Integer

        For Each coords In userlayer_list_of_objects
            num_points = UBound(coords, 2) + 1
            ' Points were read in current units, and `doc.CurrentUnit` is passed so the plane
            ' shape uses the same units.
            doc.PutPlaneShape(layer, num_points, coords, theNet, False, EPcbHatchType.epcbHatchDefault, 0.0, 0.0, Nothing, doc.CurrentUnit)
        Next

    End Sub


    ''' <summary>
    ''' Handles clicks of the interactive command: `clickmode` 1 fills space with a plane at the
    ''' click, 2 chamfers and 3 rounds corners. Any exception rolls back the transaction that is
    ''' open.
    ''' </summary>
    Public Function cmd_OnMouseClk(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double) As Boolean Handles cmd.OnMouseClk

        Dim pt As MutablePoint2D
        Dim geo As Geometry
        Dim i As Integer
        Dim coords As Object

        Select Case clickmode

            Case 1

                Try

                    If doc.TransactionStart Then
                        ' The fill runs inside one transaction, so a failure inside
                        ' `fill_space_with_plane` undoes all of its changes.
                        fill_space_with_plane(x, y)
                        doc.TransactionEnd(True)
                    End If

                Catch e As Exception
                    doc.TransactionEnd(False)
                End Try

            Case 2

                Try

                    If doc.TransactionStart Then

                        If do_entire_loop = False Then
                            chamfer_corner(x, y)
                        Else

                            ' Both are cleared so that only a graphic found by this `get_point`
                            ' call can be used.
                            LastUserLayerGfx = Nothing
                            LastConductorLayerGfx = Nothing
                            pt = get_point(x, y)

                            If LastUserLayerGfx IsNot Nothing Then
                                geo = LastUserLayerGfx.Geometry
                            End If

                            ' A conductor graphic takes precedence when both were found, because
                            ' it is checked last.
                            If LastConductorLayerGfx IsNot Nothing Then
                                geo = LastConductorLayerGfx.Geometry
                            End If

                            ' If neither graphic was found, `geo` is still Nothing and this call
                            ' throws; the Catch then rolls the transaction back.
                            coords = geo.Points(EPcbUnit.epcbUnitCurrent)

                            ' Coordinates are read once before any corner changes, so every corner
                            ' is located by its original position. Only points whose third value
                            ' is zero are processed, and the last point, which repeats the first,
                            ' is left out.
                            For i = 0 To UBound(coords, 2) - 1
                                If coords(2, i) = 0 Then
                                    x = coords(0, i)
                                    y = coords(1, i)
                                    chamfer_corner(x, y)
                                End If
                            Next

                        End If

                        doc.TransactionEnd(True)

                    End If

                Catch e As Exception
                    doc.TransactionEnd(False)

                End Try


            Case 3

                Try

                    If doc.TransactionStart Then

                        If do_entire_loop = False Then
                            round_corner(x, y)
                        Else

                            LastUserLayerGfx = Nothing
                            LastConductorLayerGfx = Nothing
                            pt = get_point(x, y)

                            If LastUserLayerGfx IsNot Nothing Then
                                geo = LastUserLayerGfx.Geometry
                            End If

                            If LastConductorLayerGfx IsNot Nothing Then
                                geo = LastConductorLayerGfx.Geometry
                            End If

                            coords = geo.Points(EPcbUnit.epcbUnitCurrent)

                            ' Follows the same walk as the chamfer branch over the original corner
                            ' positions, rounding each corner instead.
                            For i = 0 To UBound(coords, 2) - 1
                                If coords(2, i) = 0 Then
                                    x = coords(0, i)
                                    y = coords(1, i)
                                    round_corner(x, y)
                                End If
                            Next

                        End If

                        doc.TransactionEnd(True)

                    End If

                Catch e As Exception
                    doc.TransactionEnd(False)

                End Try


        End Select


    End Function

    ''' <summary>
    ''' On every mouse move, draws the snap marker at the point `get_point` finds near the cursor,
    ''' and nothing when it finds none.
    ''' </summary>
    Public Function cmd_OnMouseMove(ByVal button As EPcbMouseButton, ByVal flags As EPcbKeyboardFlags, ByVal x As Double, ByVal y As Double) Handles cmd.OnMouseMove

        Dim pt As MutablePoint2D

        pt = get_point(x, y)

        If pt IsNot Nothing Then
            draw_snap_marker(pt.X, pt.Y)
        End If

    End Function

    ''' <summary>
    ''' When the command ends, the temporary motion graphics, such as the snap marker, are cleared.
    ''' </summary>
    Public Sub cmd_OnTerminate() Handles cmd.OnTerminate
        ClearMotionGraphics0()
    End Sub


End Class
