' Reports which group in MaskEngineLauncher.SectionMap holds a selected component, and draws an
' outline around every group on a user layer. SectionMap maps a group name to a list of reference
' designators, and both methods walk it in its enumeration order. The drawing routine loads each
' group's placement outlines into a mask-engine mask, merges and grows them, and outlines them
' with get_mask_outline. It writes the result as user-layer graphics inside one document
' transaction. At the end it clears the shared ShapeCollection, ActiveMask and MaskEngineInstance,
' so MaskEngineInstance must be assigned again before the next call reaches Masks.Add. Option
' Compare Text makes the reference designator matches below case-insensitive.
Option Compare Text

Imports MGCPCB
Imports App.Resources


Namespace groups
Partial Public Class Main_Form

    ' =================================== FIND GROUP OF SELECTED COMPONENT ======================================================
    Public Sub find_group_of_selected_component()
        update_status_bar(lbl_status, "Finding group of selected component...")
        ' DoEvents lets the status text repaint before the COM query runs on the UI thread.
        System.Windows.Forms.Application.DoEvents()

        ' Cleared first so a group name from an earlier call does not stay visible when nothing
        ' matches.
        lbl_selected_group.Text = ""

        Dim group_name_of_selected_component As String
        Dim found_group_name As String
        Dim found_the_group As Boolean = False

        ' Only selected general components with package cells are returned, and "*" matches any
        ' reference designator.
        Dim selected_objects As MGCPCB.Components = MaskEngineLauncher.ActiveDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompGeneral, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")

        For Each board_component As MGCPCB.Component In selected_objects

            ' find the component group of the selected component
            group_name_of_selected_component = board_component.RefDes

            ' Linear search: groups are scanned in SectionMap order, so a designator listed in two
            ' groups resolves to the first one, and with text comparison "u1" matches "U1".
            For Each compgrp As KeyValuePair(Of String, List(Of String)) In MaskEngineLauncher.SectionMap
                Dim cgrp As List(Of String) = compgrp.Value
                For Each cid As String In cgrp
                    If group_name_of_selected_component = cid Then
                        found_group_name = compgrp.Key
                        found_the_group = True
                        Exit For
                    End If
                Next
                ' Exit For only leaves the innermost loop, so the flag carries the match out
                ' through each enclosing loop in turn.
                If found_the_group Then
                    Exit For
                End If
            Next

            If found_the_group Then
                Exit For
            End If

        Next

        ' found_group_name stays Nothing when no selected component matched, and an unassigned
        ' String compares equal to "" in VB, so the Else branch runs.
        If found_group_name <> "" Then
            lbl_selected_group.Text = found_group_name
            update_status_bar(lbl_status, "The selected component ( " & group_name_of_selected_component & " ) was found in group ( " & found_group_name & " ).")
        Else
            update_status_bar(lbl_status, group_name_of_selected_component & " is not part of a group!")
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ' ===========================================================================================================================


    ' ======================================= DRAW GROUP OUTLINES ===============================================================
    Public Sub draw_group_outlines()
        ' The user layer returned here receives every outline drawn below.
        Dim adoc_obj As MGCPCB.UserLayer = get_active_document()

        update_status_bar(lbl_status, "Drawing Group Outlines")
        System.Windows.Forms.Application.DoEvents()

        MaskEngineLauncher.ActiveMask = Nothing
        ' ShapeCollection aliases the new mask's Shapes, so the AddByPointsArray calls below land
        ' in ActiveMask.
        MaskEngineLauncher.ActiveMask = MaskEngineLauncher.MaskEngineInstance.Masks.Add()
        MaskEngineLauncher.ShapeCollection = MaskEngineLauncher.ActiveMask.Shapes

        Dim listCidGroup As List(Of String)
        Dim cgrp As KeyValuePair(Of String, List(Of String))
        Dim cidGroupName As String
        Dim group_gap As Double
        Dim tmp_outtline As Double
        Dim x As Object
        Dim outline_idx As Integer
        Dim outline_len As Integer
        Dim component_object As MGCPCB.Component
        Dim pl_outlines As MGCPCB.PlacementOutlines
        Dim total_cids_len As Integer
        Dim idx As Integer


        ' ***************************************************************   
        ' Select the gap and outline width for the current units
        ' ***************************************************************
        Select Case MaskEngineLauncher.ActiveDocument.CurrentUnit
            ' The gap and outline width are roughly the same sizes expressed in each unit, for
            ' example 20 mils is about 0.51 mm. For any other unit both stay 0, so the oversize
            ' adds no gap.
            Case MGCPCB.EPcbUnit.epcbUnitMils
                group_gap = 20.0
                tmp_outtline = 10
            Case MGCPCB.EPcbUnit.epcbUnitInch
                group_gap = 0.02
                tmp_outtline = 0.01
            Case MGCPCB.EPcbUnit.epcbUnitMM
                group_gap = 0.51
                tmp_outtline = 0.25
            Case MGCPCB.EPcbUnit.epcbUnitUM
                group_gap = 510.0
                tmp_outtline = 250
        End Select

        ' Counts every designator in all groups to serve as the progress denominator. For example,
        ' groups of 3 and 2 give 5.
        total_cids_len = 0
        idx = 0

        ' ***************************************************************   
        ' Calculate the progress bar increment
        ' ***************************************************************
        For Each cgrp In MaskEngineLauncher.SectionMap
            listCidGroup = cgrp.Value
            For Each cidGroupName In listCidGroup
                total_cids_len += 1
            Next

        Next

        ' A maximum of 100 matches the percentage computed per component below.
        pb_status.Maximum = 100

        Try
            ' DRC is off during the transaction. If TransactionStart returns False, nothing is
            ' drawn, but the cleanup after Try still runs.
            If MaskEngineLauncher.ActiveDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

                For Each cgrp In MaskEngineLauncher.SectionMap
                    ' The mask is emptied for each group, so an outline comes only from that
                    ' group's own components.
                    MaskEngineLauncher.ShapeCollection.Delete()
                    MaskEngineLauncher.ActiveMask.Clear()
                    listCidGroup = cgrp.Value

                    ' ***************************************************************   
                    ' Collect the placement outlines of the group components
                    ' ***************************************************************
                    For Each cidGroupName In listCidGroup

                        ' A designator not found on the board is skipped but still advances the
                        ' progress count.
                        component_object = MaskEngineLauncher.ActiveDocument.FindComponent(cidGroupName)
                        If component_object IsNot Nothing Then
                            pl_outlines = component_object.PlacementOutlines

                            For Each pl_outline As MGCPCB.PlacementOutline In pl_outlines

                                x = pl_outline.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                                ' The second dimension of the points array indexes points, so
                                ' UBound 4 gives 5 points.
                                outline_len = UBound(x, 2) + 1
                                Dim new_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape = MaskEngineLauncher.ShapeCollection.AddByPointsArray(outline_len, x, True, CType(MaskEngineLauncher.ActiveDocument.CurrentUnit, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit))

                            Next

                        End If

                        ' The percentage is taken before the increment, so with 5 components the
                        ' bar shows 0, 20, 40, 60 and 80.
                        pb_status.Value = CInt(idx / total_cids_len * 100.0)
                        idx = idx + 1
                    Next

                    ' ***************************************************************   
                    ' Merge the component outlines and draw a gap around them
                    ' ***************************************************************
                    MaskEngineLauncher.ActiveMask.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, MaskEngineLauncher.ActiveMask)

                    ' Three round oversizes grow the shapes by three times group_gap, for example
                    ' 60 mils in mils.
                    For outline_idx = 1 To 3
                        MaskEngineLauncher.ActiveMask.Oversize(group_gap, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, CType(MaskEngineLauncher.ActiveDocument.CurrentUnit, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit))
                    Next

                    ' The second OR joins shapes that the growth made touch or overlap.
                    MaskEngineLauncher.ActiveMask.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, MaskEngineLauncher.ActiveMask)
                    ' The mask returned by get_mask_outline replaces the grown mask and supplies
                    ' the shapes written to the layer.
                    MaskEngineLauncher.ActiveMask = get_mask_outline(MaskEngineLauncher.ActiveMask, tmp_outtline)

                    ' ***************************************************************   
                    ' Put the group outline on the user layer
                    ' ***************************************************************
                    For Each mask_shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape In MaskEngineLauncher.ActiveMask.Shapes
                        x = mask_shape.PointsArray(CType(MaskEngineLauncher.ActiveDocument.CurrentUnit, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit))
                        outline_len = UBound(x, 2) + 1
                        ' Each mask shape becomes one graphic on adoc_obj, tagged with property
                        ' Type set to "Group Outline".
                        Dim group_property As MGCPCB.[Property] = MaskEngineLauncher.ActiveDocument.PutUserLayerGfx(adoc_obj, group_gap, outline_len, x, False, Nothing, MaskEngineLauncher.ActiveDocument.CurrentUnit).PutProperty("Type", "Group Outline")
                    Next

                Next

                ' Commits the outlines of all groups together as one transaction.
                Dim transaction_ended As Boolean = MaskEngineLauncher.ActiveDocument.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' An exception in any group rolls back the outlines of all groups, including those
            ' already drawn.
            Dim transaction_cancelled As Boolean = MaskEngineLauncher.ActiveDocument.TransactionEnd(False)
        End Try

        pb_status.Value = 0

        ' The shared mask-engine references are released, so the next draw needs a new
        ' MaskEngineInstance.
        MaskEngineLauncher.ShapeCollection = Nothing
        MaskEngineLauncher.ActiveMask = Nothing
        MaskEngineLauncher.MaskEngineInstance = Nothing

        update_status_bar(lbl_status, "Finished drawing group outlines")
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ' ===========================================================================================================================


End Class
End Namespace
