' Converts a component pin's pad outline into one copper outline, and provides other copper-object
' utilities on the open PCB document, using the mask engine for polygon arithmetic.
' make_shape_from_pin fills the shared mask with pad geometry from the component's outer layer and
' records its area in area1. It then grows and shrinks a copy to round or mitre the concave
' corners. is_object_valid compares a geometry's area against that area1, so make_shape_from_pin
' must run first. The other routines swap selected plane shapes and conductive areas, delete
' traces narrower than one mil, and report the area of the selection in several units.
Imports MGCPCB
Imports System.Math
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

#Region "=== CONVERT PIN TO COPPER SHAPE ==="

    ''' <summary>
    ''' Returns an Object holding the points array of the last shape the final loop visits, with
    ''' points along the array's second dimension.
    ''' </summary>
    Public Function make_shape_from_pin(pin As MGCPCB.Pin)

        Dim f As MGCPCB.Gui = app.Gui
        f.SuppressTrivialDialogs = True

        ' Clears the engine's masks, then builds three mask/shape pairs in shared fields: pad
        ' input, offset output and a per-shape scratch mask.
        mskeng.Masks.Delete()
        mod_public_items.Mask = mskeng.Masks.Add
        mod_public_items.Shapes = mod_public_items.Mask.Shapes

        mskout = mskeng.Masks.Add
        shpsout = mskout.Shapes

        mod_public_items.TempMask = mskeng.Masks.Add
        mod_public_items.TempShapes = mod_public_items.TempMask.Shapes


        Dim pad As pad
        Dim geom As Geometry
        Dim geoms As Geometries
        Dim CSLFlag As Integer
        Dim corner_sel_level As Integer
        Dim pins As Pins
        Dim pads As Pads

        pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)
        Debug.Print("pins count is " & pins.Count)

        Dim q
        Dim size As Integer


        Dim plane_layer As Integer = 0

        'Top Layer is 1
        'Bottom Layer is doc.LayerCount
        Select Case pin.Component.Side
            ' Top-side parts use layer 1 and all others use the last layer, so only pads on the
            ' component's mounting-side outer layer are copied.
            Case MGCPCB.EPcbSide.epcbSideTop
                plane_layer = 1
            Case Else
                plane_layer = doc.LayerCount
        End Select

        '-----------------------------------------
        'add pad shapes to msk
        '-----------------------------------------

        pads = pin.Pads(0)
        For Each pad In pads
            If pad.Layer = plane_layer Then
                For Each geom In pad.Geometries
                    q = geom(EPcbUnit.epcbUnitCurrent)
                    ' The point count is the length of the second dimension; for example, an array
                    ' indexed 0..4 along it gives size 5.
                    size = UBound(q, 2) + 1
                    If geom.IsClosed Then
                        mod_public_items.Shapes.AddByPointsArray(size, q, True, EMaskEngineUnit.emeUnitCurrent)
                    Else
                        Dim linewidth As Integer
                        linewidth = geom.LineWidth(EPcbUnit.epcbUnitCurrent)
                        ' A zero-width open path would stroke to no area, so it is widened to one
                        ' current unit before being stroked with round ends.
                        If linewidth = 0 Then
                            linewidth = 1
                        End If
                        mod_public_items.Shapes.AddByPath(size, q, linewidth, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
                    End If
                Next
            End If
        Next

        ' area1 holds the total pad area, which is_object_valid later uses as the lower limit for
        ' an accepted outline.
        area1 = mod_public_items.Mask(EMaskEngineUnit.emeUnitCurrent)
        Debug.Print("shps count is " & mod_public_items.Shapes.Count)

        shpsout.Delete()

        shpsout.AddByMask(mod_public_items.Mask, True)
        ' ORing the mask with itself merges overlapping pad shapes into single outlines before any
        ' offset is applied.
        mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)


        'now make the plane shape
        If corner_mode = 0 Then 'mitre corners

            'set length to fillet radius
            Dim c As Integer
            ' The outline grows c times by 8, then shrinks 2c-2 times by 4 and once more by 8, for
            ' a net offset of zero. With pad_hug_coefficient 1, c is 5, so it grows 40, shrinks
            ' 32, then shrinks 8. The temporary growth fills notches and gaps between pads, and
            ' square offsets leave mitred corners. If pad_hug_coefficient is 0, both loops are
            ' skipped and only the final shrink by 8 applies.
            c = 5 * pad_hug_coefficient
            Dim b As Integer
            For b = 1 To c
                mskout.Oversize(8, EMaskEngineOversizeType.emeOversizeTypeSquare, EMaskEngineUnit.emeUnitCurrent)
                ' Each offset step is followed by a self-OR, so shapes that touch after growing
                ' are merged before the next step.
                mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
            Next

            Dim n As Integer
            n = 2 * c - 2
            For b = 1 To n
                mskout.Oversize(-4, EMaskEngineOversizeType.emeOversizeTypeSquare, EMaskEngineUnit.emeUnitCurrent)
                mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
            Next

            mskout.Oversize(-8, EMaskEngineOversizeType.emeOversizeTypeSquare, EMaskEngineUnit.emeUnitCurrent)
            ' A positive oversize enlarges the finished outline; a zero or negative value leaves
            ' it at the pad-hugging size.
            If oversize > 0 Then
                mskout.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare, EMaskEngineUnit.emeUnitCurrent)
            End If

        Else 'make rounded corners
            'set length to fillet radius
            Dim c As Integer
            ' Uses the same offset schedule as the mitre branch, but round offsets turn the filled
            ' corners into arcs. corner_mode 2 also takes this path and is chamfered afterwards.
            c = 5 * pad_hug_coefficient
            Dim b As Integer
            For b = 1 To c
                mskout.Oversize(8, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
                mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
            Next

            Dim n As Integer
            n = 2 * c - 2
            For b = 1 To n
                mskout.Oversize(-4, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
                mskout.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mskout)
            Next

            mskout.Oversize(-8, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            If oversize > 0 Then
                mskout.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            End If
        End If

        ' The loop variable is a shared field, so mod_public_items.CurrentShape still holds the
        ' last output shape after the loop ends.
        For Each mod_public_items.CurrentShape In mskout.Shapes
            q = mod_public_items.CurrentShape(EMaskEngineUnit.emeUnitCurrent)
            q = check_pointsarray(q)

            size = UBound(q, 2) + 1

            ' Arrays with fewer than three points cannot form a closed polygon, so they pass
            ' through unchanged and may become the returned value.
            If size < 3 Then
                'don't touch it!   LEAVE IT ALONE!
            Else

                ' Each valid shape is rebuilt on its own in the scratch mask and self-ORed, so the
                ' points read back are the engine's outline of that one shape.
                mod_public_items.TempShapes.Delete()
                mod_public_items.TempShapes.AddByPointsArray(size, q, True, EMaskEngineUnit.emeUnitCurrent)
                mod_public_items.TempMask.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, mod_public_items.TempMask)

                For Each mod_public_items.TempShape In mod_public_items.TempMask.Shapes
                    q = mod_public_items.TempShape(EMaskEngineUnit.emeUnitCurrent)

                    ' For corner_mode 2 the rounded outline is converted to chamfers. Because q is
                    ' overwritten on every pass, only the last result reaches the return.
                    If corner_mode = 2 Then
                        q = convert_ptary_to_chamfers(q)
                    End If
                Next
            End If

        Next


        f.SuppressTrivialDialogs = False


        Return q

    End Function
#End Region

#Region "=== IS OBJECT CONVERT TO PLANE VALID ==="

    ''' <summary>
    ''' Builds a closed mask from geom and returns True when its area is at least area1. For
    ''' example, with area1 at 400, a geometry of area 350 gives False. Clearing the engine's masks
    ''' here also discards the masks make_shape_from_pin built, so that routine's result must
    ''' already have been taken.
    ''' </summary>
    Public Function is_object_valid(geom As MGCPCB.Geometry) As Boolean
        mskeng.Masks.Delete()
        Dim q
        Dim size As Integer

        Dim msk1 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shps1 As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes

        msk1 = mskeng.Masks.Add
        shps1 = msk1.Shapes

        q = geom(EPcbUnit.epcbUnitCurrent)
        size = UBound(q, 2) + 1

        shps1.AddByPointsArray(size, q, True, EMaskEngineUnit.emeUnitCurrent)

        area2 = msk1(EMaskEngineUnit.emeUnitCurrent)
        Debug.Print("area1 is " & area1 & " and  area2 is " & area2)

        Dim result As Boolean
        If area2 < area1 Then
            result = False
        Else
            result = True
        End If

        shps1 = Nothing
        msk1 = Nothing
        Debug.Print("result from is_object_valid is " & result)
        Return result
    End Function


#End Region


#Region "=== TOGGLE PLANE AREA CONVERSION ==="
    ''' <summary>
    ''' Replaces each selected plane shape with a conductive area, then each selected conductive
    ''' area with a plane shape, copying layer, net and outline and applying fixlock. An original is
    ''' deleted only after its replacement was created in a committed transaction. If
    ''' TransactionStart returns False or creation throws, the original stays.
    ''' </summary>
    Public Sub toggle_convert_plane_area()
        Dim plane_areas As MGCPCB.PlaneShapes
        plane_areas = doc.PlaneShapes(EPcbSelectionType.epcbSelectSelected, 0)

        Dim plane_area As MGCPCB.PlaneShape
        Dim conductive_areas As ConductiveAreas
        Dim conductive_area As ConductiveArea
        Dim geom As Geometry
        Dim points_array
        Dim arraysize As Integer
        Dim net As Net
        Dim layer As Integer

        For Each plane_area In plane_areas
            geom = plane_area.Geometry
            points_array = geom(EPcbUnit.epcbUnitCurrent)
            arraysize = UBound(points_array, 2) + 1
            net = plane_area.Net
            layer = plane_area.Layer

            conductive_area = Nothing

            Try
                If doc.TransactionStart() Then
                    conductive_area = doc.PutConductiveArea(layer, net, arraysize, points_array)
                    conductive_area.FixLock = fixlock
                    doc.TransactionEnd(True)
                End If
            Catch ex As Exception
                doc.TransactionEnd(False)
                conductive_area = Nothing
            End Try

            If conductive_area IsNot Nothing Then

                plane_area.Delete()
            End If

        Next

        conductive_areas = doc.ConductiveAreas(EPcbSelectionType.epcbSelectSelected, 0)
        For Each conductive_area In conductive_areas
            geom = conductive_area.Geometry
            points_array = geom(EPcbUnit.epcbUnitCurrent)
            arraysize = UBound(points_array, 2) + 1
            net = conductive_area.Net
            layer = conductive_area.Layer

            plane_area = Nothing

            Try
                If doc.TransactionStart() Then
                    If shapes_routing_keepouts = True Then
                        plane_area = doc.PutPlaneShape(layer, arraysize, points_array, net, True)
                    Else
                        plane_area = doc.PutPlaneShape(layer, arraysize, points_array, net, False)
                    End If

                    plane_area.FixLock = fixlock
                    doc.TransactionEnd(True)
                End If
            Catch ex As Exception
                doc.TransactionEnd(False)
                plane_area = Nothing
            End Try

            If plane_area IsNot Nothing Then

                conductive_area.Delete()
            End If


        Next
    End Sub
#End Region

#Region "=== DELETE ZERO WIDTH TRACES ==="
    Public Sub delete_zero_width_traces()

        'primarily used for separating Expedition data for entry into GerbTool.
        '   If a trace is less than one mil in width every copper layer in GerbTool will fill this trace.  This is bad.
        '   Here, the user may solve the problem by:
        '   1) Perhaps widening the trace in PCB, creating a plane area, then resolving. :)
        '   2) Deleting the trace using this tool.

        Dim org_unit As Integer = doc.CurrentUnit
        ' Switching to mils makes the width test a one-mil threshold whatever unit the user had;
        ' the original unit is restored at the end.
        doc.CurrentUnit = EPcbUnit.epcbUnitMils

        lbl_status.Text = "Status: Zero Width Trace Deletion in progress . . ."
        ' DoEvents lets the status label repaint before the loop blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()

        Dim trace As MGCPCB.Trace
        Dim traces As MGCPCB.Traces
        Dim geometry As MGCPCB.Geometry
        Dim erased_traces As Integer = 0

        traces = doc.Traces(EPcbSelectionType.epcbSelectAll, 0)

        For Each trace In traces
            ' An error on one trace is swallowed so the remaining traces are still checked; that
            ' trace is neither deleted nor counted.
            Try
                geometry = trace.Geometry

                If geometry.LineWidth(EPcbUnit.epcbUnitCurrent) < 1 Then
                    trace.Delete()
                    erased_traces = erased_traces + 1
                    Debug.Print(erased_traces)
                End If
            Catch ex As Exception
            End Try
        Next

        MsgBox(erased_traces & " traces were deleted.")
        doc.CurrentUnit = org_unit
        lbl_status.Text = "Status: Zero Width Trace Deletion is complete."

    End Sub
#End Region


#Region "=== REPORT AREA OF SELECTED OBJECTS ==="
    Public Sub report_area_of_selected_objects()
        lbl_status.Text = "Getting area of selected objects . . . "
        System.Windows.Forms.Application.DoEvents()
        Dim area As Double

        mskeng.Masks.Delete()
        Dim msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        msk = mskeng.Masks.Add
        Dim original_unit As Integer = doc.CurrentUnit

        ' The mask just added is replaced by the one get_area returns, and its area in the current
        ' unit decides which message is shown.
        msk = get_area()
        area = msk(EMaskEngineUnit.emeUnitCurrent)
        Dim s_out As String

        If area > 0 Then
            ' The same mask area is read in four units, rounded to 1, 4, 2 and 0 decimals
            ' respectively.
            s_out = Round(msk(EMaskEngineUnit.emeUnitMils), 1) & "  sq mils" & vbCrLf & vbCrLf
            s_out = s_out & Round(msk(EMaskEngineUnit.emeUnitInch), 4) & "   sq inches" & vbCrLf & vbCrLf
            s_out = s_out & Round(msk(EMaskEngineUnit.emeUnitMM), 2) & "   sq mm" & vbCrLf & vbCrLf
            s_out = s_out & Round(msk(EMaskEngineUnit.emeUnitUM), 0) & "   sq microns"
            MessageBox.Show(Me, s_out, "Area of selected objects:", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            s_out = "Zero area reported.  The thing you selected is most likely not a closed loop."
            MessageBox.Show(Me, s_out, "No area:", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        lbl_status.Text = "Done reporting area. "
        System.Windows.Forms.Application.DoEvents()
        ' Clears the shared Mask and Shapes references once the report has been shown.
        mod_public_items.Mask = Nothing
        mod_public_items.Shapes = Nothing
        msk = Nothing
    End Sub

#End Region


End Class
