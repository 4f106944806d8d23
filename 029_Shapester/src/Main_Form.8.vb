' Creates soldermask artwork and route borders in the open PCB document, working from the user's
' selection or from the board outline. The text routine handles one selected text at a time: it
' narrows the selection to that text, gets a point array from make_shape_from_objects, and places
' a soldermask shape on the matching outer side in its own transaction. The contour routine places
' shapes for the selected contours on the side or sides chosen by sm_top and sm_bottom. The
' board-outline routines use the shared mask engine mskeng to shrink the outline inward. From that
' they build either a soldermask ring tagged "bo_sm", which the delete routine later finds, or
' route borders.
Imports System.Math

Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports Application = System.Windows.Forms.Application

Partial Public Class Main_Form
    Inherits Form

    ''' <summary>
    ''' Copies the selected conductor and fabrication texts into lists, then deselects them all.
    ''' Each text is reselected on its own before make_shape_from_objects is called, which takes no
    ''' arguments, so at each call the selection holds only that text.
    ''' </summary>
    Public Sub make_sm_clearance_from_text()
        Dim current_side As Integer = 0

        Dim points As Object
        Dim points_per_line As Integer

        Dim sm_shape As FabricationLayerGfx

        Dim geo As Geometry
        Dim svd_tl As FabricationLayerTexts
        Dim temp_text As FabricationLayerText
        Dim temp_text2 As ConductorLayerText
        Dim text_list As New List(Of FabricationLayerText)

        Dim text2_list As New List(Of ConductorLayerText)
        Dim svd_tl2 As ConductorLayerTexts

        Dim V7app As MGCPCB.Application = Automation_Module.app
        V7app.Gui.ProcessCommand("Edit->Unhighlight All", True)

        lbl_status.Text = "Working on Make Solder Mask Clearance . . ."
        Cursor = Cursors.WaitCursor : Application.DoEvents()

        ' Shared fields area1 and area2 are zeroed before any shape is built.
        area1 = 0 : area2 = 0

        ' Copying the selection into a list keeps the set fixed after each item's Selected flag is
        ' cleared below.
        svd_tl2 = doc.ConductorLayerTexts(EPcbSelectionType.epcbSelectSelected, Nothing, True)

        For Each temp_text2 In svd_tl2
            text2_list.Add(temp_text2)
            temp_text2.Selected = False
        Next

        svd_tl = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, True)

        For Each temp_text In svd_tl
            text_list.Add(temp_text)
            temp_text.Selected = False
        Next

        For Each temp_text2 In text2_list
            temp_text2.Selected = True

            Dim layer As Integer = temp_text2.Layer
            Debug.Print("layer is " & layer & " and doc.layercount is: " & doc.LayerCount)

            ' Layer 1 is the top surface and doc.LayerCount is the bottom. Any other layer gets
            ' only a message, and the loop moves on to the next text; on a six-layer board, a text
            ' on layer 3 is rejected this way.
            If layer <> 1 And layer <> doc.LayerCount Then
                MsgBox("It makes no sense to create a Solder Mask clearance from a text object on an inner layer. Please select something on a surface layer and try again.")
            Else

                ' 1 stands for the top side and 512 for the bottom; the value is passed as the
                ' side argument of PutFabricationLayerGfx.
                If layer = 1 Then current_side = 1 Else current_side = 512

                points = make_shape_from_objects()
                ' A Nothing result stops the whole run, not just this text, and shapes already
                ' committed for earlier texts remain. The array is indexed (coordinate, point), so
                ' an upper bound of 7 in dimension 2 gives 8 points.
                If points Is Nothing Then GoTo error_exit Else points_per_line = UBound(points, 2) + 1

                sm_shape = Nothing

                ' If TransactionStart returns False, nothing is placed and sm_shape stays Nothing,
                ' so the check after the transaction sends control to error_exit.
                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                    sm_shape = Nothing

                    Try
                        ' Any exception here rolls back this text's transaction and abandons every
                        ' remaining text.
                        sm_shape = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, current_side, 0, points_per_line, points, True, Nothing, EPcbUnit.epcbUnitCurrent)
                        sm_shape.FixLock = fixlock

                    Catch ex As Exception

                        sm_shape = Nothing
                        doc.TransactionEnd(False)
                        GoTo error_exit
                    End Try

                    If sm_shape IsNot Nothing Then
                        geo = sm_shape.Geometry
                        ' A shape that is placed but whose geometry fails is_object_valid is
                        ' rolled back as well, so no invalid mask is committed.
                        If Not is_object_valid(geo) Then doc.TransactionEnd(False) : GoTo error_exit
                    Else
                        doc.TransactionEnd(False)
                        GoTo error_exit
                    End If

                    doc.TransactionEnd(True)

                End If

                If sm_shape Is Nothing Then GoTo error_exit Else sm_shape.Highlighted = True

            End If

            ' Clearing the flag here keeps the next iteration's selection down to a single text.
            temp_text2.Selected = False
        Next

        ' These are the same steps as the conductor-text loop above, applied to fabrication texts;
        ' a change to one loop usually has to be repeated in the other.
        For Each temp_text In text_list
            temp_text.Selected = True

            Dim layer As Integer = temp_text.Layer
            If layer <> 1 And layer <> doc.LayerCount Then
                MsgBox("It makes no sense to create a Solder Mask clearance from a text object on an inner layer. Please select something on a surface layer and try again.")
            Else

                If layer = 1 Then current_side = 1 Else current_side = 512

                points = make_shape_from_objects()
                If points Is Nothing Then GoTo error_exit Else points_per_line = UBound(points, 2) + 1

                sm_shape = Nothing

                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                    sm_shape = Nothing

                    Try
                        sm_shape = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, current_side, 0, points_per_line, points, True, Nothing, EPcbUnit.epcbUnitCurrent)
                        sm_shape.FixLock = fixlock

                    Catch ex As Exception

                        sm_shape = Nothing
                        doc.TransactionEnd(False)
                        GoTo error_exit
                    End Try

                    If sm_shape IsNot Nothing Then
                        geo = sm_shape.Geometry
                        If Not is_object_valid(geo) Then doc.TransactionEnd(False) : GoTo error_exit
                    Else
                        doc.TransactionEnd(False)
                        GoTo error_exit
                    End If

                    doc.TransactionEnd(True)

                End If

                If sm_shape Is Nothing Then GoTo error_exit Else sm_shape.Highlighted = True

            End If

            temp_text.Selected = False
        Next

        GoTo skip_msg

' Every failure path ends here. The text being processed is left selected, and the texts not yet
' reached stay deselected.
error_exit:

        MsgBox("Failed to create solder mask clearance with the selected objects and current parameters. Please adjust and try again.")

        lbl_status.Text = "Make Solder Mask Clearance failed."
        Cursor = Cursors.Default : Application.DoEvents()
        Exit Sub

skip_msg:

        lbl_status.Text = "Make Solder Mask Clearance is done."
        Cursor = Cursors.Default : Application.DoEvents()

    End Sub

    ''' <summary>
    ''' All selected contours are placed inside one transaction, so an exception on any contour
    ''' rolls back every shape from this call. The selection is also stored in the form field
    ''' selected_contours.
    ''' </summary>
    Public Sub make_sm_clearance_from_contours()
        Dim V7app As MGCPCB.Application = Automation_Module.app
        V7app.Gui.ProcessCommand("Edit->Unhighlight All", True)

        lbl_status.Text = "Working on Make Solder Mask Clearance from Contour . . ."
        Cursor = Cursors.WaitCursor : Application.DoEvents()

        Dim scs As Contours
        scs = doc.Contours(EPcbSelectionType.epcbSelectSelected)
        selected_contours = scs
        Dim con As Contour

        Dim pts As Object
        Dim pts_per_line As Integer

        Dim sm_shape As FabricationLayerGfx = Nothing

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            sm_shape = Nothing

            Try
                For Each con In scs
                    pts = get_sm_ptary_from_contour(con)
                    ' The vertex count is the upper bound of the point dimension plus one, as in
                    ' the other routines.
                    pts_per_line = UBound(pts, 2) + 1

                    ' With both flags set, each contour yields two shapes. With neither set,
                    ' nothing is placed; sm_shape stays Nothing, and the run is reported as failed
                    ' after an empty commit.
                    If sm_top = True Then
                        sm_shape = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideTop, 0, pts_per_line, pts, True, Nothing, EPcbUnit.epcbUnitCurrent)
                        sm_shape.FixLock = fixlock
                    End If

                    If sm_bottom = True Then
                        sm_shape = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideBottom, 0, pts_per_line, pts, True, Nothing, EPcbUnit.epcbUnitCurrent)
                        sm_shape.FixLock = fixlock
                    End If

                Next

            Catch ex As Exception
                sm_shape = Nothing
                doc.TransactionEnd(False)
                GoTo error_exit
            End Try

            doc.TransactionEnd(True)

        End If

        ' Only the last shape placed is highlighted, because sm_shape is overwritten on each
        ' placement.
        If sm_shape Is Nothing Then GoTo error_exit Else sm_shape.Highlighted = True

        GoTo skip_msg

error_exit:
        MsgBox("Make Solder Mask Clearance from Contour failed.")

        lbl_status.Text = "Make Solder Mask Clearance from Contour failed."
        Cursor = Cursors.Default : Application.DoEvents()

        Exit Sub

skip_msg:

        lbl_status.Text = "Make Solder Mask Clearance from Contour is complete."
        Cursor = Cursors.Default : Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Copies each selected conductor-layer text to the soldermask as a text with the same string,
    ''' position, height, angle, stroke width, font, justification and mirroring. Layer 1 maps to
    ''' side 1, and any other layer maps to 512, inner layers included. No transaction is opened
    ''' here.
    ''' </summary>
    Public Sub clear_sm_text_lettering()
        Dim ctl As ConductorLayerTexts = doc.ConductorLayerTexts(EPcbSelectionType.epcbSelectSelected, Nothing, True)
        Dim ctt As ConductorLayerText
        Dim sml As FabricationLayerText

        Dim ts As String
        Dim px As Double
        Dim py As Double
        Dim ang As Double
        Dim pen_width As Double
        Dim ht As Double
        Dim layer As Integer
        Dim font As String
        Dim hjust As Integer
        Dim vjust As Integer

        For Each ctt In ctl

            ts = ctt.TextString
            Debug.Print("text string is " & ts)

            px = ctt.PositionX(EPcbUnit.epcbUnitCurrent)
            py = ctt.PositionY(EPcbUnit.epcbUnitCurrent)
            layer = ctt.Layer
            If layer = 1 Then 'do nothing 
            Else
                layer = 512
            End If
            ht = ctt.Format.Height(EPcbUnit.epcbUnitCurrent)
            ang = ctt.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)
            pen_width = ctt.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent)
            font = ctt.Format.Font
            hjust = ctt.Format.HorizontalJust
            vjust = ctt.Format.VerticalJust

            sml = doc.PutFabricationLayerText(ts, px, py, EPcbFabricationType.epcbFabSoldermask, layer, ht, ang, pen_width, font, EPcbTextAttr.epcbTextAttrNone, hjust, vjust, Nothing, EPcbUnit.epcbUnitCurrent, EPcbAngleUnit.epcbAngleUnitDegrees)
            sml.Format.Mirrored = ctt.Format.Mirrored

        Next

    End Sub

    Public Sub add_sm_clearance_to_board_outline()
        Dim topmost_setting As Boolean = Me.TopMost
        Me.TopMost = False
        Dim msg As String
        Dim units As String
        Dim sm_width As Double

        ' units is used only in the prompt. For a unit outside these four cases it stays Nothing,
        ' and the prompt shows no unit.
        Select Case doc.CurrentUnit

            Case = EPcbUnit.epcbUnitMils
                units = "th"
            Case = EPcbUnit.epcbUnitInch
                units = "in"
            Case = EPcbUnit.epcbUnitMM
                units = "mm"
            Case = EPcbUnit.epcbUnitUM
                units = "um"
        End Select

' A non-numeric entry makes CDbl throw; the catch shows a message and jumps back here to ask
' again. An empty entry, which is also what Cancel returns, restores TopMost and exits.
TryAgain:
        Dim temp_str As String = ""
        Try
            msg = "How wide do you want the solder mask clearance around the board edge to be? (in " & units & ")" & vbNewLine & vbNewLine
            msg = msg & "(This would be the width from the board edge inward)"
            temp_str = InputBox(msg, , , , )
            If temp_str = "" Then Me.TopMost = topmost_setting : Exit Sub Else sm_width = CDbl(temp_str)
        Catch ex As Exception
            msg = temp_str & " is not a valid numeric value.  Please try again."
            MsgBox(msg)
            GoTo TryAgain
        End Try

        Dim V7App As MGCPCB.Application = Automation_Module.app
        Dim V7Gui As MGCPCB.Gui = V7App.Gui
        V7Gui.SuppressTrivialDialogs = True

        Dim m1 As Mask
        Dim s As Shape

        ' Every mask in the shared engine is removed first, so leftovers from an earlier operation
        ' cannot merge into these shapes.
        mskeng.Masks.Delete()
        m1 = mskeng.Masks.Add

        Dim m2 As Mask
        m2 = mskeng.Masks.Add

        Dim st As Shapes
        Dim su As Shapes

        st = m1.Shapes
        su = m2.Shapes

        Dim drc_min = Automation_Module.doc.BoardOutline

        Dim g0 = drc_min.Geometry
        Dim pts = g0.Points(EPcbUnit.epcbUnitCurrent)
        Dim num_of_pts = UBound(pts, 2) + 1

        m1.Shapes.AddByPointsArray(num_of_pts, pts, True, EMaskEngineUnit.emeUnitCurrent)
        m2.Shapes.AddByPointsArray(num_of_pts, pts, True, EMaskEngineUnit.emeUnitCurrent)

        ' A negative oversize shrinks m2 inward by the width. A 50 by 40 outline with a width of 2
        ' gives an inner shape of roughly 46 by 36, while m1 keeps the full outline.
        m2.Oversize(-sm_width, EMaskEngineOversizeType.emeOversizeTypeRound, doc.CurrentUnit)

        ' The shrunken shapes are added to m1 as non-solid, that is as holes, so m1 now describes
        ' a ring between the board edge and the inset line.
        For Each s In m2.Shapes
            pts = s(EMaskEngineUnit.emeUnitCurrent)
            num_of_pts = UBound(pts, 2) + 1
            m1.Shapes.AddByPointsArray(num_of_pts, pts, False, EMaskEngineUnit.emeUnitCurrent)
        Next

        Dim bo_sm_top As FabricationLayerGfx
        Dim bo_sm_bottom As FabricationLayerGfx

        ' Each solid shape is placed on both top and bottom. If there are several, bo_sm_top and
        ' bo_sm_bottom keep only the last pair.
        For Each s In m1.Shapes

            If s.Solid = True Then
                pts = s(EMaskEngineUnit.emeUnitCurrent)
                num_of_pts = UBound(pts, 2) + 1
                bo_sm_top = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideTop, 0, num_of_pts, pts, True, Nothing, EPcbUnit.epcbUnitCurrent)
                bo_sm_bottom = doc.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideBottom, 0, num_of_pts, pts, True, Nothing, EPcbUnit.epcbUnitCurrent)
            End If
        Next

        ' Each hole is cut out of the top and bottom shapes placed last, turning the filled
        ' outline into a ring of the requested width.
        For Each s In m1.Shapes

            If s.Solid = False Then
                Dim geo As Geometry
                Dim vpts
                If bo_sm_top IsNot Nothing Then
                    geo = bo_sm_top.Geometry
                    vpts = s(EMaskEngineUnit.emeUnitCurrent)
                    geo.PutCutout(vpts, EPcbUnit.epcbUnitCurrent)
                End If
                If bo_sm_bottom IsNot Nothing Then
                    geo = bo_sm_bottom.Geometry
                    vpts = s(EMaskEngineUnit.emeUnitCurrent)
                    geo.PutCutout(vpts, EPcbUnit.epcbUnitCurrent)
                End If
            End If
        Next

        ' The "bo_sm" property marks these two shapes so that delete_sm_from_board_outline can
        ' find them later.
        bo_sm_top.PutProperty("bo_sm", "true")
        bo_sm_bottom.PutProperty("bo_sm", "true")
        Me.TopMost = topmost_setting
        V7Gui.SuppressTrivialDialogs = False

    End Sub

    ''' <summary>
    ''' Scans every soldermask graphic on either side and deletes each one that carries a "bo_sm"
    ''' property, whatever its value. Shapes from add_sm_clearance_to_board_outline are removed this
    ''' way.
    ''' </summary>
    Public Sub delete_sm_from_board_outline()
        Dim bo_sms As FabricationLayerGfxs = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom, True)
        Dim bo_sm As FabricationLayerGfx
        Dim pr As [Property]
        For Each bo_sm In bo_sms
            pr = Nothing
            pr = bo_sm.FindProperty("bo_sm")
            If pr IsNot Nothing Then
                bo_sm.Delete()
            End If
        Next

    End Sub

    Public Sub create_route_boarder_by_offsetting_board_outline()
        Dim ul As UserLayer = doc.FindUserLayer("a22")

        Dim msg As String
        Dim dist As Double

        Dim units As String
        Dim topmost_setting As Boolean = Me.TopMost
        Me.TopMost = False

        ' As in the soldermask routine, the unit label only feeds the prompt.
        Select Case doc.CurrentUnit

            Case = EPcbUnit.epcbUnitMils
                units = "th (mils)"
            Case = EPcbUnit.epcbUnitInch
                units = "inches"
            Case = EPcbUnit.epcbUnitMM
                units = "mm"
            Case = EPcbUnit.epcbUnitUM
                units = "um"
        End Select
' The retry loop works as above: a bad number asks again, and an empty entry restores TopMost and
' exits.
TryAgain:
        Dim temp_str As String = ""

        Try
            msg = "How far in from the board outline do you want to make the route border? (in " & units & ")" & vbNewLine & vbNewLine
            temp_str = InputBox(msg, , , , )
            If temp_str = "" Then Me.TopMost = topmost_setting : Exit Sub Else dist = CDbl(temp_str)
        Catch ex As Exception
            msg = temp_str & " is not a valid numeric value.  Please try again."
            MsgBox(msg)
            GoTo TryAgain
        End Try

        Dim V7App As MGCPCB.Application = Automation_Module.app
        Dim V7Gui As MGCPCB.Gui = V7App.Gui
        V7Gui.SuppressTrivialDialogs = True

        Dim m1 As Mask
        Dim s1 As Shapes
        Dim s As Shape

        mskeng.Masks.Delete()
        m1 = mskeng.Masks.Add

        s1 = m1.Shapes

        Dim drc_min = doc.BoardOutline

        Dim g0 = drc_min.Geometry
        Dim pts = g0.Points(EPcbUnit.epcbUnitCurrent)
        Dim num_of_pts = UBound(pts, 2) + 1

        m1.Shapes.AddByPointsArray(num_of_pts, pts, True, EMaskEngineUnit.emeUnitCurrent)
        ' The single board-outline shape is shrunk inward by dist. Each resulting shape then
        ' becomes its own route border below.
        m1.Oversize(-dist, EMaskEngineOversizeType.emeOversizeTypeRound, doc.CurrentUnit)

        For Each s In m1.Shapes
            pts = s(EMaskEngineUnit.emeUnitCurrent)
            num_of_pts = UBound(pts, 2) + 1

            ' Each border gets its own transaction. A failure rolls back only that border, shows a
            ' message, and the loop goes on with the next shape.
            Try
                If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                    doc.PutRouteBorder(num_of_pts, pts, 0, EPcbUnit.epcbUnitCurrent)
                    doc.TransactionEnd(True)
                End If
            Catch ex As Exception
                V7Gui.SuppressTrivialDialogs = False
                doc.TransactionEnd(False)
                MsgBox("Creation of new Route Border failed. ")
            End Try

        Next

        Me.TopMost = topmost_setting
        V7Gui.SuppressTrivialDialogs = False

    End Sub

End Class
