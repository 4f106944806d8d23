' Copies a mask-engine mask onto the board's solder mask fabrication layer, on the side set by
' mod_public_items.shield_side, inside one document transaction. Solid shapes become new
' fabrication graphics, each tagged SHIELDS=True and collected in a list. A second pass over the
' same shapes turns each non-solid shape into a cutout in whichever listed solid hole_owner picks.
' A failed cutout is reported to the user and the loop moves on to the next shape.
Imports MASKENGINEAUTOMATIONCONTROLLERLib, MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Public Sub place_sm_shapes_for_touch_shields(ByVal mask As MASKENGINEAUTOMATIONCONTROLLERLib.Mask, ByVal net As MGCPCB.Net)
        Dim fab_gfx As MGCPCB.FabricationLayerGfx
        Dim prop_name As String = "SHIELDS"
        Dim prop_val As String = "True"
        ' Only solids placed by this call go in here, and hole_owner returns an index into this
        ' list, so a cutout can only land in a shape from the same mask.
        Dim placed As New List(Of Object)

        With Automation_Module.doc
            ' When the transaction cannot start, nothing is placed and TransactionEnd is not
            ' called.
            If .TransactionStart() Then

                ' Any value other than 0 or 1 places nothing, but the transaction is still ended.
                Select Case mod_public_items.shield_side
                    Case 0 'Solder mask is on the Top side
                        For Each mask_eng_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape In mask.Shapes
                            Dim shape_items As Object = mask_eng_shape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                            ' The points array is two-dimensional, with points along the second
                            ' dimension (row 0 is X, row 1 is Y, as the bottom-side error message
                            ' reads them); an upper bound of 4 gives 5 points.
                            Dim num_points As Integer = UBound(shape_items, 2) + 1
                            If mask_eng_shape.Solid Then
                                fab_gfx = .PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideTop, 0, num_points, shape_items)
                                fab_gfx.PutProperty(prop_name, prop_val)
                                placed.Add(fab_gfx)
                            End If
                        Next

                        ' Each cutout goes into the solid that holds it, so this pass must run after
                        ' all solids exist.
                        For Each mask_eng_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape In mask.Shapes
                            Dim shape_items As Object = mask_eng_shape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                            If mask_eng_shape.Solid = False Then
                                Try
                                    ' If the returned index is out of range or PutCutout rejects
                                    ' the points, the catch shows a message and the next shape is
                                    ' tried.
                                    fab_gfx = placed(hole_owner(placed, shape_items))
                                    fab_gfx.Geometry.PutCutout(shape_items)
                                Catch ex As Exception
                                    MsgBox("There is a bad geometry trying to make a cutout in the Soldermask on the top side of the board.", MsgBoxStyle.SystemModal)
                                End Try
                            End If
                        Next

                    Case 1 'Solder mask is on the Bottom side
                        For Each mask_eng_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape In mask.Shapes
                            Dim shape_items As Object = mask_eng_shape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                            Dim num_points As Integer = UBound(shape_items, 2) + 1
                            If mask_eng_shape.Solid Then
                                fab_gfx = .PutFabricationLayerGfx(EPcbFabricationType.epcbFabSoldermask, EPcbSide.epcbSideBottom, 0, num_points, shape_items)
                                fab_gfx.PutProperty(prop_name, prop_val)
                                placed.Add(fab_gfx)
                            End If
                        Next

                        ' Unlike the top-side pass, the Solid test is inside the Try, so an error
                        ' reading it is reported here too.
                        For Each mask_eng_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape In mask.Shapes
                            Dim shape_items As Object = mask_eng_shape.PointsArray(EMaskEngineUnit.emeUnitCurrent)
                            Try
                                If mask_eng_shape.Solid = False Then
                                    fab_gfx = placed(hole_owner(placed, shape_items))
                                    fab_gfx.Geometry.PutCutout(shape_items)
                                End If
                            Catch ex As Exception
                                Dim msg As String

                                msg = "There is a bad geometry trying to make a cutout in the Soldermask on the bottom side of the board." + vbCrLf + vbCrLf
                                msg = msg + "Here is a list of the points in the geometry; you may be able to figure out the problem by looking at CLEAR shapes in this area:" + vbCrLf + vbCrLf
                                ' Each point adds one X/Y line, so a four-point cutout lists four
                                ' lines.
                                For n As Integer = 0 To UBound(shape_items, 2)
                                    msg = msg & "X: " & shape_items(0, n) & vbTab & "Y: " & shape_items(1, n) & vbCrLf
                                Next
                                ' The clipboard gets the point list before the closing note is
                                ' added, so only the coordinates and headings are copied.
                                My.Computer.Clipboard.SetText(msg)
                                msg = msg + vbCrLf + vbCrLf + "This information has been copied to the Clipboard. You can paste it somewhere else for further review."
                                MsgBox(msg, MsgBoxStyle.SystemModal)

                            End Try
                        Next
                End Select


                ' The commit uses True even if some cutouts failed, so those solids stay on the
                ' board without their holes.
                .TransactionEnd(True)
            End If
        End With
    End Sub

End Class
