' Trims pads on selected pins away from selected traces with the mask engine. The traces' routed
' paths go into one mask, which is then grown. For each selected pin, the pad shapes on the active
' route layer go into a second mask. That mask has the trace mask subtracted from it, and the
' remaining shapes are added back to a pad. Two helpers look up pads by name: one zooms the view
' to matching pads and the other deletes them from a padstack database.
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports Microsoft.Win32


Public Class frm_trim_pads

    ''' <summary>
    ''' Clears every mask left in the engine so each session of the form starts with none.
    ''' </summary>
    Private Sub frm_trim_pads_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mskeng.Masks.Delete()
    End Sub



    Sub get_and_trim_pad()
      'trim pads
        Dim pins As IMGCPCBPins
        Dim One_pin As IMGCPCBPin
        Dim pads As IMGCPCBPads
        Dim one_pad As IMGCPCBPad
        Dim geoms As IMGCPCBGeometries
        Dim geom As IMGCPCBGeometry
        Dim gptary
        Dim tr_geomx2
        Dim n_pts, layer As Integer
        Dim traces As IMGCPCBTraces
        Dim one_track As IMGCPCBTrace
        Dim temp_pt, tr_width As Double
        Dim my_oversize_mask, trim_object_mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim new_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim user_layer As IMGCPCBUserLayer
        Dim new_user_layer_gfx As IMGCPCBUserLayerGfx

        ' Both masks are created fresh on each run, and the trace mask is built once for all pins
        ' that follow.
        mskeng.Masks.Delete()
        my_oversize_mask = mskeng.Masks.Add
        trim_object_mask = mskeng.Masks.Add
        'create mask to trim all selected traces
        my_oversize_mask.Clear()
        traces = doc.Traces(EPcbSelectionType.epcbSelectSelected)

        For Each one_track In traces


            geom = one_track.Geometry
            ' tr_width is overwritten on each pass, so after the loop it holds the last trace's
            ' width; with no selected traces it stays 0 and the later oversize adds nothing.
            tr_width = geom.LineWidth(EPcbUnit.epcbUnitCurrent)

            gptary = geom(EPcbUnit.epcbUnitCurrent)
            ' The point array has x in row 0 and y in row 1, with one column per point, so an
            ' upper bound of 4 means 5 points.
            n_pts = UBound(gptary, 2) + 1

            my_oversize_mask.Shapes.AddByPath(n_pts, gptary,
                                       tr_width, True,
                                       EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
        Next
        ' Grows the combined trace shape by twice the width, e.g. width 0.2 grows it by 0.4,
        ' leaving clearance around the traces.
        my_oversize_mask.Oversize(tr_width * 2, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
        'get selected pins in layout
        pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)
        'go to work on each pin
        For Each One_pin In pins

            ' Restores the pin's original padstack so trimming starts from the unmodified pad
            ' rather than an earlier trimmed result.
            One_pin.CurrentPadstack = One_pin.OriginalPadstack

            'create mask to cut out trimmed pad shape
            trim_object_mask.Clear()
            'get pad on current route layer from current pin

            pads = One_pin.Pads(app.Gui.ActiveRouteLayer, False)
            'make mask of pad on active layer 

            For Each one_pad In pads
                'make mask of pad on active layer 

                layer = one_pad.Layer
                geoms = one_pad.Geometries
                For Each geom In geoms
                    gptary = geom(EPcbUnit.epcbUnitCurrent)
                    n_pts = UBound(gptary, 2) + 1
                    ' Pad outlines are added as closed point arrays in the document's current
                    ' unit, unlike the traces, which were added as paths with a width.
                    trim_object_mask.Shapes.AddByPointsArray(n_pts, gptary, True, doc.CurrentUnit)


                Next
            Next
            'Boolean subtract these two masks to create final mask to cut out trimmed pad shape
            trim_object_mask.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpSubtract, my_oversize_mask)

            'merge trimmed pad geometry back into pad
            user_layer = doc.FindUserLayer("a22")
            ' one_pad is the last pad visited by the loop above, so every resulting shape is added
            ' to that pad.
            For Each new_shape In trim_object_mask.Shapes
                'de-translate shape to origin
                tr_geomx2 = move_geom_to_origin(new_shape(EMaskEngineUnit.emeUnitCurrent),
                                                One_pin.PositionX(EPcbUnit.epcbUnitCurrent), One_pin.PositionY(EPcbUnit.epcbUnitCurrent))
                ' re-translate shape to pin position
                tr_geomx2 = move_geom_to_pin(tr_geomx2, One_pin.PositionX(EPcbUnit.epcbUnitCurrent), One_pin.PositionY(EPcbUnit.epcbUnitCurrent))
                ' add shape to pad on the active layer

                one_pad.AddGeometry(tr_geomx2, True, EPcbUnit.epcbUnitCurrent)

            Next


        Next

    End Sub

    Function move_geom_to_origin(ptary As Object, x As Double, y As Double) As Object
        ' Shifts each point by minus (x, y); for example, point (5,3) with a pin at (2,1) becomes
        ' (3,2).
        For j = 0 To UBound(ptary, 2)
            ptary(0, j) -= x
            ptary(1, j) -= y
        Next j
        Return ptary


    End Function
    Function move_geom_to_pin(ptary As Object, x As Double, y As Double) As Object
        'move a geometry array to the given x and y location (x,y)
        For j = 0 To UBound(ptary, 2)
            ' Adds (x, y) to each point, so it reverses move_geom_to_origin when given the same
            ' offsets.
            ptary(0, j) += x
            ptary(1, j) += y
        Next j
        Return ptary


    End Function
    Sub find_existing_pad(name As String)
        Dim padstacks As IMGCPCBPadstacks
        Dim one_padstack As IMGCPCBPadstack
        Dim pads As IMGCPCBPads
        Dim one_pad As IMGCPCBPad
        Dim v As IMGCPCBView = doc.ActiveView

        ' Searches every padstack, and each matching pad calls SetExtentsEx, so the last match
        ' decides the final view.
        padstacks = doc.Padstacks("*")
        For Each one_padstack In padstacks
            pads = one_padstack.Pads(0)
            For Each one_pad In pads

                If one_pad.Name = name Then
                    v.SetExtentsEx(one_pad.Extrema.MinX(EPcbUnit.epcbUnitCurrent), one_pad.Extrema.MinY(EPcbUnit.epcbUnitCurrent), one_pad.Extrema.MaxX(EPcbUnit.epcbUnitCurrent), one_pad.Extrema.MaxY(EPcbUnit.epcbUnitCurrent), True, EPcbUnit.epcbUnitCurrent)

                End If

            Next one_pad
        Next one_padstack

    End Sub
    Sub delete_existing_pad(name As String, ps_db As PadstackEditorLib.PadstackDB, psed As PadstackEditorLib.PadstackEditorDlg)
        Dim Pads As PadstackEditorLib.Pads, one_padstack As PadstackEditorLib.Padstack, p As PadstackEditorLib.Pad
        ' The filter takes pads of every shape, and the name is then compared exactly in the loop.
        Pads = ps_db.Pads(PadstackEditorLib.EPsDBPadShape.epsdbPadShapeAll, False, "*")
        Dim success As Boolean
        For Each p In Pads
            If p.Name = name Then
                p.Delete()
                ' The database is saved after each deletion, so every removed match is written
                ' before the loop continues.
                psed.SaveActiveDatabase()
            End If
        Next p
    End Sub

    Private Sub cmd_trim_Click(sender As Object, e As EventArgs) Handles cmd_trim.Click
        ' The button click runs the full trim on whatever traces and pins are selected at that
        ' moment.
        get_and_trim_pad()
    End Sub
End Class
