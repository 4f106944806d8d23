Public Class SilkTests
    <Fact>
    Public Sub SilkAutoPlaceMovesEachRefdesOffItsPartAndLocksIt()
        Using f = Design.Open()
            ' A larger part gives R1 and R2 the area factor 5600 / 13600: each starts at 20 + 30 * 0.41 + 5.
            Design.Part(doc, "U1", 1500, 2200, 240, 160)
            Design.Ctl(Of CheckBox)(f, "chk_move_check_all").Checked = True
            f.Cmd_place_silk_refdesClick(Nothing, Nothing)
            Design.WaitFor(f, "Silkscreen designator placement is complete")
            Dim t = Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen)
            Assert.Equal({37.0, 37.0}, {t.Format.Height, Design.Text("R2", EPcbFabricationType.epcbFabSilkscreen).Format.Height})
            Dim inside = t.PositionX > 940 AndAlso t.PositionX < 1060 AndAlso t.PositionY > 970 AndAlso t.PositionY < 1030
            Assert.False(inside, $"R1 silk text still on its part at {t.PositionX},{t.PositionY}")
            Assert.NotNull(t.FindProperty("LOCK"))
        End Using
    End Sub

    <Fact>
    Public Sub SilkAutoPlaceKeepsOtherSilkTextsHeightAndSetsTheirStrokeWidth()
        Using f = Design.Open()
            Dim mark = doc.PutFabricationLayerText("+", 1040, 1000, EPcbFabricationType.epcbFabSilkscreen, EPcbSide.epcbSideTop, 40, 0, 1, "x", 0, EPcbHorizontalJustification.epcbJustifyHCenter, EPcbVerticalJustification.epcbJustifyVCenter, doc.FindComponent("R1"))
            f.Cmd_place_silk_refdesClick(Nothing, Nothing)
            Design.WaitFor(f, "Silkscreen designator placement is complete")
            Assert.Equal({40.0, 4.0}, {mark.Format.Height, mark.Format.StrokeWidth})
        End Using
    End Sub

    <Fact>
    Public Sub TestPointRefdesOnlyPlacesTheTestPointAndLeavesOtherParts()
        Using f = Design.Open()
            Design.Ctl(Of CheckBox)(f, "chk_move_check_all").Checked = True
            Design.Fire(f, "cmd_place_tp_refdes_only_Click")
            Design.WaitFor(f, "total failures")
            Assert.NotNull(Design.Text("TP1", EPcbFabricationType.epcbFabSilkscreen).FindProperty("LOCK"))
            Assert.Equal(1000.0, Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen).PositionX)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithSelectedRefdesPlacesAPartWhoseSilkAndAssemblyRefdesAreBothSelected()
        Using f = Design.Open()
            Design.Ctl(Of CheckBox)(f, "chk_move_check_all").Checked = True
            Design.Ctl(Of CheckBox)(f, "chk_start_with_selected_refdes").Checked = True
            Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen).Selected = True
            Design.Text("R1", EPcbFabricationType.epcbFabAssembly).Selected = True
            f.Cmd_place_silk_refdesClick(Nothing, Nothing)
            Design.WaitFor(f, "Silkscreen designator placement is complete")
            Assert.NotNull(Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen).FindProperty("LOCK"))
            Assert.Null(Design.Text("R2", EPcbFabricationType.epcbFabSilkscreen).FindProperty("LOCK"))
        End Using
    End Sub

    <Fact>
    Public Sub StopSilkEndsTheRunBeforeAnyPart()
        Using f = Design.Open()
            order_comps_by_size(doc.Components())
            f.Cmd_stop_silkClick(Nothing, Nothing)
            f.process_silk_designators(1)
            Assert.Equal("Silk Auto Place has been terminated.", Design.Ctl(Of Label)(f, "lbl_status").Text)
            Assert.Null(Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen).FindProperty("LOCK"))
        End Using
    End Sub

    <Fact>
    Public Sub SetupLayersForSilkShowsTopSilkAndHidesAssembly()
        Using f = Design.Open()
            f.Cmd_setup_layers_for_silkClick(Nothing, Nothing)
            Assert.Equal(EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled, dsp.Option("Option.Fabrication.SilkscreenItems.Top"))
            Assert.Equal(EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled, dsp.Option("Option.Fabrication.AssemblyItems.Top"))
            Assert.Equal(EPcbMode.epcbModePlace, app.Gui.ActiveMode)
        End Using
    End Sub

    <Fact>
    Public Sub SilkOptionsReachTheModuleAndBadNumbersRevert()
        Using f = Design.Open()
            Design.Ctl(Of TextBox)(f, "txt_stroke_factor").Text = "0.2"
            Design.Ctl(Of TextBox)(f, "txt_stroke_factor").Text = "abc"
            Assert.Equal(0.2, stroke_factor)
            Assert.Equal("0.2", Design.Ctl(Of TextBox)(f, "txt_stroke_factor").Text)
            Design.Ctl(Of TextBox)(f, "txt_silklfactor").Text = "x"
            Assert.Equal("", Design.Ctl(Of TextBox)(f, "txt_silklfactor").Text)
            Design.Ctl(Of TextBox)(f, "txt_aspect_ratio").Text = "0.8"
            Design.Ctl(Of NumericUpDown)(f, "ctrl_scan_steps").Value = 3
            For Each c In {"chk_quadrants_only", "chk_ignore_if_good", "chk_on_failure_use_defaults"}
                Design.Ctl(Of CheckBox)(f, c).Checked = True
            Next
            Design.Ctl(Of CheckBox)(f, "chk_lock_when_placed").Checked = True
            Design.Ctl(Of CheckBox)(f, "chk_lock_when_placed").Checked = False
            Assert.Equal({0.8, 3.0}, {aspect_ratio, CDbl(scan_steps)})
            Assert.True(quadrant_only AndAlso ignore_if_good AndAlso on_failure_use_defaults AndAlso Not lock_when_placed)
        End Using
    End Sub

    <Fact>
    Public Sub NetClassesToAvoidFollowTheCheckedList()
        Using f = Design.Open()
            Dim l = Design.Ctl(Of CheckedListBox)(f, "chklist_net_classes")
            Assert.Equal("Power", l.Items(0))
            l.SetItemChecked(0, True)
            Design.Fire(f, "chklist_net_classes_SelectedIndexChanged")
            Assert.Contains("Power", netclasses_to_avoid)
        End Using
    End Sub

    <Fact>
    Public Sub MoveAndDontMoveListsKeepAPrefixOnOneSideOnly()
        Using f = Design.Open()
            Dim move = Design.Ctl(Of CheckedListBox)(f, "chklst_move"), keep = Design.Ctl(Of CheckedListBox)(f, "chklst_preserve")
            Assert.Equal({"R", "TP"}, move.Items.Cast(Of String)())
            Design.Ctl(Of CheckBox)(f, "chk_preserve_chk_all").Checked = True
            Assert.Equal(2, keep.CheckedItems.Count)
            move.SetItemChecked(0, True)
            Design.Fire(f, "chklst_move_SelectedIndexChanged")
            Assert.Equal({"TP"}, keep.CheckedItems.Cast(Of String)())
            Assert.Contains("R", reflist_to_move.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub DontMoveSelectAllChecksTheWholeListWhenItIsLongerThanTheMoveList()
        Using f = Design.Open()
            Design.Ctl(Of CheckedListBox)(f, "chklst_preserve").Items.Add("U")
            Design.Ctl(Of CheckBox)(f, "chk_preserve_chk_all").Checked = True
            Assert.Equal(3, Design.Ctl(Of CheckedListBox)(f, "chklst_preserve").CheckedItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub LockAndUnlockSelectedAndAllSilkRefdes()
        Using f = Design.Open()
            Dim r1 = Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen), r2 = Design.Text("R2", EPcbFabricationType.epcbFabSilkscreen)
            r1.Selected = True : r2.Selected = True
            Design.Fire(f, "cmd_lock_selected_Click")
            Assert.NotNull(r2.FindProperty("LOCK"))
            r2.Selected = False
            Design.Fire(f, "cmd_unlock_selected_Click")
            Assert.Null(r1.FindProperty("LOCK"))
            Assert.NotNull(r2.FindProperty("LOCK"))
            Design.Fire(f, "cmd_unlock_all_Click")
            Assert.Null(r2.FindProperty("LOCK"))
        End Using
    End Sub

    <Fact>
    Public Sub CorrectStrokeWidthSetsStrokeFontAndTurnsUpsideDownText()
        Using f = Design.Open()
            Dim t = Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen)
            t.Format.Orientation = 180
            Design.Fire(f, "cmd_correct_stroke_width_Click")
            Assert.Equal(5.0, t.Format.StrokeWidth, 6)
            Assert.Equal(0.0, t.Format.Orientation)
            Assert.Equal(Design.Ctl(Of ComboBox)(f, "lst_silk_fonts").Text, t.Format.Font)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRefsWithHiddenBlockNamesRemovesOnlyThoseTexts()
        Using f = Design.Open()
            Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen).PutProperty("BLOCK_NAME_DELETED", True)
            Design.Fire(f, "cmd_delete_refs_with_hidden_blk_names_Click")
            Assert.Equal(0, doc.FindComponent("R1").FabricationLayerTexts(EPcbFabricationType.epcbFabSilkscreen).Count)
            Assert.Equal(1, doc.FindComponent("R2").FabricationLayerTexts(EPcbFabricationType.epcbFabSilkscreen).Count)
        End Using
    End Sub
End Class
