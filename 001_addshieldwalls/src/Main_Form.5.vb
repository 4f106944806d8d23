' Writes shield wall geometry from a mask onto a PCB user layer, removes shield objects from the
' design, and tests the line and arc intersection routines on selected graphics. Shield objects
' are recognised by a property named "SHIELDS", which draw_actual_walls sets and
' delete_shield_objects looks for. Changes to the document run inside transactions started with
' DRC off, and an exception ends the open transaction with False. The form's shared doc, app,
' status label and progress bar are used by every method here. In a points array, the first index
' picks the coordinate row and the second picks the vertex, and row 2 of vertex 1 is tested
' against zero to tell a line from an arc.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports LogicNP.CryptoLicensing
Imports System.Timers
Imports System.Runtime.InteropServices.Marshal
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Solid mask shapes become filled user-layer graphics, and non-solid shapes are used as holes.
    ''' For each solid, every shape in the mask is scanned again, so with S solids and H holes the
    ''' inner loop runs S × (S + H) times.
    ''' </summary>
    Public Sub draw_actual_walls(ByVal walls As Mask)
        Dim shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim cutout_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim userlayer As MGCPCB.UserLayer
        Dim userlayergfx As MGCPCB.UserLayerGfx
        Dim points As Object
        Dim numpoints As Integer

        ' Every drawn wall carries this name and value pair, and delete_shield_objects later
        ' matches on the name alone.
        Dim shields_string As String = "SHIELDS"
        Dim shields_string_value As String = "True"

        userlayer = doc.FindUserLayer(rf_walls_output_userlayer)
        If userlayer Is Nothing Then
            ' Creates the layer, then looks it up again; if FindUserLayer still cannot return it,
            ' the user is told and nothing is drawn.
            Do Until userlayer Is Nothing = False
                ' The loop body runs at most once, because after one create attempt either the
                ' lookup succeeds and the loop condition ends it, or the Sub exits.
                CreateUserLayer(rf_walls_output_userlayer)
                userlayer = doc.FindUserLayer(rf_walls_output_userlayer)
                If userlayer Is Nothing Then
                    MsgBox("The user layer " & rf_walls_output_userlayer & " could not be created. No walls have been drawn.", MsgBoxStyle.SystemModal)
                    Exit Sub
                End If
            Loop
        End If

        Try
            ' The layer is cleared and all walls are drawn in one transaction. If TransactionStart
            ' returns False, nothing is cleared or drawn.
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                clear_user_layer(rf_walls_output_userlayer)
                For Each shape In walls.Shapes
                    If shape.Solid = True Then
                        ' UBound over dimension 2 is the last vertex index, so a shape whose last
                        ' index is 4 gives numpoints = 5.
                        points = shape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                        numpoints = UBound(points, 2) + 1
                        ' The returned graphic is kept so the matching cutouts and the SHIELDS
                        ' property can be added to it.
                        userlayergfx = doc.PutUserLayerGfx(userlayer, 0, numpoints, points, True)

                        ' do cutouts now: only the holes that lie in this solid
                        For Each cutout_shape In walls.Shapes
                            If cutout_shape.Solid = False Then
                                points = cutout_shape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                                ' points(0, 0) and points(1, 0) are the X and Y of the hole's
                                ' first vertex, and only that vertex is tested, so a hole is cut
                                ' from whichever solid encloses its first point. Both the mask and
                                ' the PCB calls use current units, so the coordinates agree.
                                If userlayergfx.Geometry.IsPointEnclosed(points(0, 0), points(1, 0), EPcbUnit.epcbUnitCurrent) Then
                                    userlayergfx.Geometry.PutCutout(points)
                                End If
                            End If
                        Next cutout_shape
                        ' The tag is added after the cutouts, so it applies to the finished wall
                        ' with its holes.
                        userlayergfx.PutProperty(shields_string, shields_string_value)
                    End If
                Next shape

                ' Committing here keeps the layer clear and every wall together as one change.
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' The transaction is ended with False after a failure, so the layer keeps its old
            ' graphics and no partial walls are kept, and the user is told.
            doc.TransactionEnd(False)
            MsgBox("The walls could not be drawn on the user layer " & rf_walls_output_userlayer & ". No walls have been drawn." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.SystemModal)
        End Try
    End Sub

    ''' <summary>
    ''' Runs four separate passes over soldermask fabrication graphics, conductive areas, graphics
    ''' on each listed user layer, and placement obstructs. Each pass has its own transaction, so an
    ''' exception rolls back only that pass and the later passes still run. Objects are deleted when
    ''' any property is named "SHIELDS", whatever its value.
    ''' </summary>
    Public Sub delete_shield_objects()
        Dim fabricationlayergfx As MGCPCB.FabricationLayerGfx
        Dim fabricationlayergfxs As MGCPCB.FabricationLayerGfxs
        Dim conductivearea As MGCPCB.ConductiveArea
        Dim conductiveareas As MGCPCB.ConductiveAreas
        Dim userlayergfx As MGCPCB.UserLayerGfx
        Dim userlayergfxs As MGCPCB.UserLayerGfxs
        Dim placementobstruct As MGCPCB.PlacementObstruct
        Dim placementobstructs As MGCPCB.PlacementObstructs
        Dim i As Integer
        Dim userlayername As String
        Dim p As MGCPCB.Properties
        Dim pr As MGCPCB.property
        Dim failed As Boolean = False

        lbl_status.Text = "Collecting and deleting the Solder Mask Shield objects . . ."
        ' DoEvents lets the label repaint before the long object loop blocks the form.
        My.Application.DoEvents()

        Try
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                ' Selects all soldermask graphics on either outer side.
                fabricationlayergfxs = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll,
                                                                EPcbSide.epcbSideTopOrBottom, True)
                ' The progress bar is sized to this collection, stepped once per object and reset
                ' to 0 at the end of the pass.
                pb_status.Maximum = fabricationlayergfxs.Count
                i = 1
                For Each fabricationlayergfx In fabricationlayergfxs
                    p = fabricationlayergfx.Properties
                    For Each pr In p
                        ' Only the name is compared, so a SHIELDS property with any value marks
                        ' the object for deletion.
                        If pr.Name = "SHIELDS" Then
                            fabricationlayergfx.Delete()
                        End If
                    Next pr
                    pb_status.PerformStep()
                    System.Windows.Forms.Application.DoEvents()
                    i += 1
                Next fabricationlayergfx
                pb_status.Value = 0
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(False)
            failed = True
        End Try


        lbl_status.Text = "Collecting and deleting the Conductive Area Shield objects . . ."
        My.Application.DoEvents()

        Try
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                conductiveareas = doc.ConductiveAreas(EPcbSelectionType.epcbSelectAll, 0)
                pb_status.Maximum = conductiveareas.Count
                i = 1
                For Each conductivearea In conductiveareas
                    p = conductivearea.Properties
                    For Each pr In p
                        If pr.Name = "SHIELDS" Then
                            conductivearea.Delete()
                        End If
                    Next pr
                    pb_status.PerformStep()
                    System.Windows.Forms.Application.DoEvents()
                    i += 1
                Next conductivearea
                pb_status.Value = 0
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(False)
            failed = True
        End Try

        lbl_status.Text = "Collecting and deleting the User Layer Shield objects . . ."
        My.Application.DoEvents()

        Try
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                ' Only layer names present in the combo box are searched, so shield graphics on
                ' any other user layer are left in place.
                For Each userlayername In cbo_rf_walls_output_userlayer.Items
                    userlayergfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, userlayername, True)
                    ' The progress bar restarts for each layer, taking that layer's count as its
                    ' maximum.
                    pb_status.Maximum = userlayergfxs.Count
                    i = 1
                    For Each userlayergfx In userlayergfxs
                        p = userlayergfx.Properties
                        For Each pr In p
                            If pr.Name = "SHIELDS" Then
                                userlayergfx.Delete()
                            End If
                        Next pr
                        pb_status.PerformStep()
                        System.Windows.Forms.Application.DoEvents()
                        i += 1
                    Next userlayergfx
                    pb_status.Value = 0
                Next userlayername
                ' One transaction covers all the listed layers, so an exception on any layer rolls
                ' back the deletions on all of them.
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(False)
            failed = True
        End Try

        lbl_status.Text = "Collecting and deleting the Placement Obstruct Shield objects . . ."
        My.Application.DoEvents()

        Try
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                placementobstructs = doc.PlacementObstructs(EPcbSelectionType.epcbSelectAll, 0)
                pb_status.Maximum = placementobstructs.Count
                i = 1
                For Each placementobstruct In placementobstructs
                    p = placementobstruct.Properties
                    For Each pr In p
                        If pr.Name = "SHIELDS" Then
                            placementobstruct.Delete()
                        End If
                    Next pr
                    pb_status.PerformStep()
                    System.Windows.Forms.Application.DoEvents()
                    i += 1
                Next placementobstruct
                pb_status.Value = 0
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(False)
            failed = True
        End Try

        ' failed is set only when a pass throws. A pass whose TransactionStart returned False
        ' deletes nothing and still leaves the "Done" message.
        If failed Then
            lbl_status.Text = "Shield object deletion did not complete for every object kind."
        Else
            lbl_status.Text = "Done with Shield object deletion."
        End If
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Selected graphics on any user layer are read in collection order. A graphic with zero at row
    ''' 2 of vertex 1 becomes the line, and any other becomes the arc. A later graphic of the same
    ''' kind replaces an earlier one, so the last selected line and the last selected arc are
    ''' tested.
    ''' </summary>
    Public Sub test_line_arc_intersection()
        Dim ug As MGCPCB.UserLayerGfx
        Dim ugs As MGCPCB.UserLayerGfxs
        Dim g As MGCPCB.Geometry
        Dim p As Object

        Dim a As Arc = Nothing
        Dim l As Line = Nothing

        Dim intersections As Point2D()

        ugs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected, "*", True)
        For Each ug In ugs
            g = ug.Geometry ' right, so starting with g as geometry from the userlayergfx
            p = g.PointsArray(EPcbUnit.epcbUnitCurrent)
            ' right, so at this point we have checked the userlayergfx, and grabbed it's geometry

            If p(2, 1) = 0 Then
                ' if it's a line
                'only creating one line object any more, because the subsequent steps don't need both lines!
                ' this is a line, so make a line from it
                l = New Line(p(0, 0), p(1, 0), p(0, 1), p(1, 1))
                l.set_vector()
            Else
                ' If it's an arc
                a = New Arc
                ' Vertex 0 is the arc start, vertex 1 holds the centre with the radius in row 2,
                ' and vertex 2 is the end.
                a.X1 = p(0, 0)
                a.Y1 = p(1, 0)
                a.CenterX = p(0, 1)
                a.CenterY = p(1, 1)
                a.Radius = p(2, 1)
                a.X2 = p(0, 2)
                a.Y2 = p(1, 2)
            End If
        Next

        ' we now have an arc and a line to test
        If l IsNot Nothing And a IsNot Nothing Then
            ' in theory, we have a line and an arc!
            ' lets do an intersection function between an arc and a line!

            intersections = line_intersection_with_arc(a, l)

            ' Nothing means no intersection. Otherwise an upper bound of 1 means two points and 0
            ' means one point.
            If intersections IsNot Nothing Then
                If UBound(intersections, 1) = 1 Then
                    Debug.Print("2 intersections")
                ElseIf UBound(intersections, 1) = 0 Then
                    Debug.Print("1 intersection")
                Else
                    Debug.Print("something has gone terribly wrong with line_intersection_with_arc")
                End If

                ' The 10-mil marker radius is converted to the document unit: 0.01 inch, 0.254 mm
                ' or 254 µm. Any other unit keeps the value 10.
                Dim circle_r As Double = 10

                Select Case doc.CurrentUnit
                    Case EPcbUnit.epcbUnitMils
                        circle_r = circle_r * 1.0
                    Case EPcbUnit.epcbUnitInch
                        circle_r = circle_r / 1000.0
                    Case EPcbUnit.epcbUnitMM
                        circle_r = circle_r * 0.0254
                    Case EPcbUnit.epcbUnitUM
                        circle_r = circle_r * 25.4
                End Select

                ' Each intersection point is marked with a circle shape built by CreateCircleXYR
                ' and drawn through draw_circle_on_userlayer.
                For Each i As Point2D In intersections
                    p = app.Utility.CreateCircleXYR(i.X, i.Y, circle_r)
                    Call draw_circle_on_userlayer(p)
                Next
            Else
                Debug.Print("No intersection")
            End If
        End If
    End Sub

    ''' <summary>
    ''' c_c counts every selected graphic, not only arcs, so only the first two graphics in
    ''' collection order are candidates. If either of those is a line, its Arc stays Nothing and no
    ''' intersection is computed.
    ''' </summary>
    Public Sub test_circle_circle_intersection()
        Dim ug As MGCPCB.UserLayerGfx
        Dim ugs As MGCPCB.UserLayerGfxs
        Dim g As MGCPCB.Geometry
        Dim p As Object

        ugs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected, "*", True)

        ' a1 and c1 start as Nothing, so the check before the intersection call fails unless both
        ' positions held arcs.
        Dim a1 As Arc
        Dim c_c As Integer = 0
        Dim c1 As Arc
        Dim myintersections As Point2D()

        For Each ug In ugs
            g = Nothing
            p = Nothing

            g = ug.Geometry ' right, so starting with g as geometry from the userlayergfx
            p = g.PointsArray(EPcbUnit.epcbUnitCurrent)
            ' right, so at this point we have checked the userlayergfx, and grabbed it's geometry

            If Not p(2, 1) = 0 Then
                If c_c = 0 Then
                    a1 = New Arc
                    a1.X1 = p(0, 0)
                    a1.Y1 = p(1, 0)
                    a1.CenterX = p(0, 1)
                    a1.CenterY = p(1, 1)
                    a1.Radius = p(2, 1)
                    a1.X2 = p(0, 2)
                    a1.Y2 = p(1, 2)


                ElseIf c_c = 1 Then
                    c1 = New Arc

                    c1.X1 = p(0, 0)
                    c1.Y1 = p(1, 0)
                    c1.CenterX = p(0, 1)
                    c1.CenterY = p(1, 1)
                    c1.Radius = p(2, 1)
                    c1.X2 = p(0, 2)
                    c1.Y2 = p(1, 2)
                End If
            End If
            c_c += 1
        Next

        Dim circle_r As Double

        If a1 IsNot Nothing And c1 IsNot Nothing Then
            Debug.Print("got 2 circles")

            myintersections = Nothing

            myintersections = arc_intersection_with_arc(a1, c1)

            ' The 1-mil marker becomes 0.001 inch, 0.0254 mm or 25.4 µm.
            circle_r = 1.0
            Select Case doc.CurrentUnit
                Case EPcbUnit.epcbUnitMils
                    circle_r = circle_r * 1.0
                Case EPcbUnit.epcbUnitInch
                    circle_r = circle_r / 1000.0
                Case EPcbUnit.epcbUnitMM
                    circle_r = circle_r * 0.0254
                Case EPcbUnit.epcbUnitUM
                    circle_r = circle_r * 25.4
            End Select

            ' Entries can be Nothing even in a non-empty result, so each one is checked before a
            ' marker is drawn.
            If Not UBound(myintersections) < 0 Then
                For Each i As Point2D In myintersections
                    If i IsNot Nothing Then
                        p = app.Utility.CreateCircleXYR(i.X, i.Y, circle_r)
                        Call draw_circle_on_userlayer(p)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' As in the circle test, only the first two selected graphics in collection order are used,
    ''' and both must be lines. The 2-mil marker becomes 0.002 inch, 0.0508 mm or 50.8 µm.
    ''' </summary>
    Public Sub test_line_line_intersection()
        Dim ug As MGCPCB.UserLayerGfx
        Dim ugs As MGCPCB.UserLayerGfxs
        Dim g As MGCPCB.Geometry
        Dim p As Object

        Dim circle_r As Double = 2.0

        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                circle_r = circle_r * 1.0
            Case EPcbUnit.epcbUnitInch
                circle_r = circle_r / 1000.0
            Case EPcbUnit.epcbUnitMM
                circle_r = circle_r * 0.0254
            Case EPcbUnit.epcbUnitUM
                circle_r = circle_r * 25.4
        End Select


        Dim l1 As Line
        Dim l2 As Line
        Dim c_c As Integer

        l1 = Nothing
        l2 = Nothing
        ugs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected, "*", True)

        c_c = 0

        For Each ug In ugs
            g = Nothing
            p = Nothing

            g = ug.Geometry ' right, so starting with g as geometry from the userlayergfx
            p = g.PointsArray(EPcbUnit.epcbUnitCurrent)
            ' right, so at this point we have checked the userlayergfx, and grabbed it's geometry

            If p(2, 1) = 0 Then
                ' Each line takes its ends from vertices 0 and 1, and set_vector is called on it
                ' before it is passed to the intersection routine.
                If c_c = 0 Then
                    l1 = New Line(p(0, 0), p(1, 0), p(0, 1), p(1, 1))
                    l1.set_vector()
                ElseIf c_c = 1 Then
                    l2 = New Line(p(0, 0), p(1, 0), p(0, 1), p(1, 1))
                    l2.set_vector()
                End If
            End If
            c_c += 1
        Next

        If l1 IsNot Nothing And l2 IsNot Nothing Then
            Debug.Print("got 2 lines")

            Dim intersection As line_intersection

            ' The result carries a status, which is printed, and a point Pt. A circle is drawn
            ' only when Pt is set.
            intersection = line_intersection_with_line(l1, l2)

            Debug.Print("Status: " & intersection.status)

            If intersection.Pt IsNot Nothing Then
                p = app.Utility.CreateCircleXYR(intersection.Pt.X, intersection.Pt.Y, circle_r)
                Call draw_circle_on_userlayer(p)
            End If
        End If
    End Sub


End Class
