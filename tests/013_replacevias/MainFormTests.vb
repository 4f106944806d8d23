Public Class MainFormTests
    <Fact>
    Public Sub ReplaceSelectedViasPutsTheChosenViaInTheChosenSpanOnTheSameSpotAndNet()
        Using f = Design.Open()
            Design.Vias()(0).Selected = True
            Design.Cbo(f, "cbo_select_via").Text = "VIA_B"
            Design.Cbo(f, "cbo_span_to_replace").Text = "1 - 2"
            f.Replace_viasClick(Nothing, Nothing)
            Dim v = Design.Vias()(0)
            Assert.Equal({"VIA_B", "1", "2", "100", "GND"}, {v.Name, CStr(v.StartLayer), CStr(v.EndLayer), CStr(v.X), v.Net.Name})
            Assert.Equal("VIA_A", Design.Vias()(1).Name)
            Assert.StartsWith("Replaced 1 vias", Design.Ctl(Of Label)(f, "lbl_status").Text)
        End Using
    End Sub

    <Fact>
    Public Sub StatusWritesTheMillisecondsAsThreeDigits()
        Using f = Design.Open()
            Assert.Equal("Replaced 2 vias in .005 seconds.", f.get_duration_string(TimeSpan.FromMilliseconds(5), 2))
            Assert.Equal("Replaced 2 vias in 1.030 seconds.", f.get_duration_string(TimeSpan.FromMilliseconds(1030), 2))
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceAllViasInASpanReplacesOnlyThatSpansVias()
        Using f = Design.Open()
            Design.Cbo(f, "cbo_span_to_select").Text = "1 - 4"
            Design.Cbo(f, "cbo_autoselect_vias").Text = "All vias in selected span"
            Design.Cbo(f, "cbo_span_to_replace").Text = "1 - 4"
            Design.Cbo(f, "cbo_select_via").Text = "VIA_NOSM"
            f.Replace_viasClick(Nothing, Nothing)
            Assert.Equal({"VIA_NOSM", "VIA_NOSM", "VIA_B"}, Design.Vias().Select(Function(v) v.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ChangeAllSelectedViasToTheSelectedSpanKeepsTheirPadstack()
        Using f = Design.Open()
            Design.Vias()(2).Selected = True
            Design.Cbo(f, "cbo_select_via").Text = "Change all selected vias to selected span"
            Design.Cbo(f, "cbo_span_to_replace").Text = "1 - 4"
            f.Replace_viasClick(Nothing, Nothing)
            Dim v = Design.Vias()(2)
            Assert.Equal({"VIA_B", "1", "4"}, {v.Name, CStr(v.StartLayer), CStr(v.EndLayer)})
        End Using
    End Sub

    <Fact>
    Public Sub ChangeNetMovesTheSelectedViasToTheChosenNet()
        Using f = Design.Open()
            Design.Vias()(1).Selected = True
            Design.Cbo(f, "cbo_select_new_net").Text = "VCC"
            f.Cmd_change_netClick(Nothing, Nothing)
            Assert.Equal({"GND", "VCC", "GND"}, Design.Vias().Select(Function(v) v.Net.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ChangeMountingHoleNet()
        Using f = Design.Open()
            Dim m = doc.MountingHoles()(1)
            m.Selected = True
            Design.Cbo(f, "cbo_select_new_net").Text = "VCC"
            Design.Fire(f, "cmd_change_mtg_hole_net_Click")
            Assert.Equal("VCC", m.Net.Name)
        End Using
    End Sub

    ' Makes the replacement set for VIA_A: one member for each side's solder-mask clearance.
    Private Shared Sub CreateSet(f As Main_Form)
        Design.Cbo(f, "cbo_vias_used").Text = "VIA_A"
        Design.Cbo(f, "cbo_no_sm_clearance").Text = "VIA_NOSM"
        Design.Cbo(f, "cbo_sm_clearance_top").Text = "VIA_SMT"
        Design.Cbo(f, "cbo_sm_clearance_bottom").Text = "VIA_SMB"
        Design.Cbo(f, "cbo_sm_clearance_both").Text = "VIA_BOTH"
        f.Cmd_create_via_replacement_setClick(Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub ReplaceAllViasPicksTheSetMemberForEachSidesSolderMaskClearance()
        Using f = Design.Open()
            CreateSet(f)
            ' A top-side part outline over the second via: its top side has no mask clearance.
            doc.Add(New PlacementOutline() With {.Layer = 1, .Geometry = New Geometry(Design.Box(480, 80, 520, 120))})
            Design.Cbo(f, "cbo_span_to_replace").Text = "1 - 4"
            f.Cmd_replace_all_viasClick(Nothing, Nothing)
            Assert.Equal({"VIA_BOTH", "VIA_SMB", "VIA_B"}, Design.Vias().Select(Function(v) v.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ReplacementSetIsShownSavedAndLoadedBack()
        Using f = Design.Open()
            CreateSet(f)
            f.Cmd_save_setupClick(Nothing, Nothing)
            via_replacement_sets.Clear()
            f.Cmd_load_setupClick(Nothing, Nothing)
            Design.Cbo(f, "cbo_sm_clearance_top").Text = ""
            f.Cbo_vias_usedSelectedIndexChanged(Nothing, Nothing)
            Assert.Equal("VIA_SMT", Design.Cbo(f, "cbo_sm_clearance_top").Text)
            Assert.Equal("VIA_BOTH", via_replacement_sets("VIA_A").smt_smb_via)
        End Using
    End Sub

    <Fact>
    Public Sub AutoSelectAndSelectAllInASpan()
        Using f = Design.Open()
            Design.Cbo(f, "cbo_autoselect_vias").Text = "VIA_B"
            Design.Fire(f, "cbo_autoselect_vias_SelectedIndexChanged")
            Assert.Equal({False, False, True}, Design.Vias().Select(Function(v) v.Selected))
            Design.Cbo(f, "cbo_span_to_select").Text = "1 - 4"
            Design.Fire(f, "cmd_select_all_vias_in_a_span_Click")
            Assert.Equal({True, True, True}, Design.Vias().Select(Function(v) v.Selected))
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        Dim f = Design.Open()
        Design.Fire(f, "cmd_exit_Click")
        Assert.True(f.IsDisposed)
    End Sub
End Class
