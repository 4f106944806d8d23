Public Class MainFormTests
    <Fact>
    Public Sub AssyAutoPlaceCentresAndSizesEachAssemblyRefdesInItsPart()
        Using f = Design.Open()
            ' A larger part gives R1 and R2 the area factor 5600 / 13600: each starts at 20 + 30 * 0.41 + 5.
            Design.Part(doc, "U1", 1500, 2200, 240, 160)
            f.Cmd_place_assy_refdesClick(Nothing, Nothing)
            Design.WaitFor(f, "total failures this pass")
            Design.WaitFor(f, "total failures this pass")
            Dim t = Design.Text("R1", EPcbFabricationType.epcbFabAssembly)
            Assert.InRange(t.PositionX, 940.0, 1060.0)
            Assert.InRange(t.PositionY, 970.0, 1030.0)
            Assert.Equal({37.0, 37.0}, {t.Format.Height, Design.Text("R2", EPcbFabricationType.epcbFabAssembly).Format.Height})
            Assert.Equal(Design.Ctl(Of ComboBox)(f, "lst_assy_fonts").Text, t.Format.Font)
        End Using
    End Sub

    <Fact>
    Public Sub AssyAutoPlaceEndsWhenNoSpotFitsAndTheMaxCrossDistanceIsBelowFive()
        Using f = Design.Open()
            ' The board is no bigger than R1. R2 and TP1 lie off it, so no spot fits their refdes and
            ' each reaches the cross scan, whose step is a fifth of the max cross distance.
            doc.PutBoardOutline(5, Design.Rect(940, 970, 1060, 1030))
            board_geom = doc.BoardOutline.Geometry
            Design.Ctl(Of TextBox)(f, "txt_max_cross_distance").Text = "3"
            f.Cmd_place_assy_refdesClick(Nothing, Nothing)
            Dim until = Now.AddSeconds(60)
            Do Until (need_to_fix.Contains("TP1") AndAlso Design.Ctl(Of Label)(f, "lbl_status").Text.Contains("total failures this pass")) OrElse Now > until
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.Contains("R2", need_to_fix.Cast(Of String)())
            Assert.Contains("TP1", need_to_fix.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub StopAssyEndsTheRunBeforeAnyPart()
        Using f = Design.Open()
            order_comps_by_size(doc.Components())
            Design.Fire(f, "cmd_stop_assy_Click")
            f.process_assy_designators()
            Assert.Equal("Assy Auto Place has been terminated.", Design.Ctl(Of Label)(f, "lbl_status").Text)
            Assert.Equal(50.0, Design.Text("R1", EPcbFabricationType.epcbFabAssembly).Format.Height)
        End Using
    End Sub

    <Fact>
    Public Sub SetupLayersForAssyShowsTopAssemblyOnLayerOne()
        Using f = Design.Open()
            app.Gui.ActiveRouteLayer = 4
            f.Cmd_setup_assyClick(Nothing, Nothing)
            Assert.Equal(EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled, dsp.Visible("Fabrication.Assembly.Part.Text.RefDes.Top"))
            Assert.Equal(EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled, dsp.Option("Option.Fabrication.SilkscreenItems.Top"))
            Assert.Equal(1, app.Gui.ActiveRouteLayer)
        End Using
    End Sub

    <Fact>
    Public Sub AssyScopeAndFactorsReachTheModule()
        Using f = Design.Open()
            Design.Ctl(Of RadioButton)(f, "rb_selected_designators").Checked = True
            Assert.Equal(1, comp_selected)
            Design.Ctl(Of TextBox)(f, "txt_assyplace_h_factor").Text = "1.5"
            Design.Ctl(Of TextBox)(f, "txt_assylfactor").Text = "q"
            Assert.Equal(1.5, assyplace_h_factor)
            Assert.Equal("", Design.Ctl(Of TextBox)(f, "txt_assylfactor").Text)
        End Using
    End Sub

    <Fact>
    Public Sub InteractiveButtonsOpenThePlacementFormForTheirTextType()
        Using f = Design.Open()
            f.Cmd_interactive_silkClick(Nothing, Nothing)
            Dim i = place_designators.My.MyProject.Forms.assyref_interactive
            Assert.True(i.Visible)
            Assert.True(Design.Ctl(Of RadioButton)(i, "rb_silk").Checked)
            i.Close()
            f.Cmd_interactiveClick(Nothing, Nothing)
            Assert.Equal(1, txt_type)
            place_designators.My.MyProject.Forms.assyref_interactive.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ErrorListZoomsMarksFixedSavesAndLoads()
        Using f = Design.Open()
            f.add_list_item("R2")
            f.add_list_item("TP1")
            f.lst_need_to_fix.Items(0).Selected = True
            Design.Fire(f, "lst_need_to_fix_Click")
            Assert.Equal({1940.0, 970.0, 2060.0, 1030.0}, doc.ActiveView.Extents)
            Design.Fire(f, "cmd_mark_as_fixed_Click")
            Assert.Equal(1, f.lst_need_to_fix.Items.Count)
            Design.Fire(f, "cmd_save_error_list_Click")
            f.lst_need_to_fix.Items.Clear()
            Design.Fire(f, "cmd_load_error_list_Click")
            Assert.Equal("TP1", f.lst_need_to_fix.Items(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub RetrySelectedPartPlacesOnlyThatRefdes()
        Using f = Design.Open()
            txt_type = 2
            f.add_list_item("R2")
            f.lst_need_to_fix.Items(0).Selected = True
            Design.Fire(f, "cmd_try_placing_selected_part_Click")
            Design.WaitFor(f, "Done with Try Select Comp Again")
            Assert.NotNull(Design.Text("R2", EPcbFabricationType.epcbFabSilkscreen).FindProperty("LOCK"))
            Assert.Null(Design.Text("R1", EPcbFabricationType.epcbFabSilkscreen).FindProperty("LOCK"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectComponentsOfSelectedDesignators()
        Using f = Design.Open()
            Design.Text("R2", EPcbFabricationType.epcbFabSilkscreen).Selected = True
            Design.Fire(f, "cmd_select_comps_from_designators_Click")
            Assert.Equal({"R2"}, doc.Components(EPcbSelectionType.epcbSelectSelected).Cast(Of Component)().Select(Function(c) c.RefDes))
        End Using
    End Sub

    <Fact>
    Public Sub TestPointReportAndUserLayer()
        Using f = Design.Open()
            Design.Fire(f, "cmd_rpt_tp_refs_and_nets_Click")
            Assert.Equal("Done with report of TP RefDes and Net Names", Design.Ctl(Of Label)(f, "lbl_status").Text)
            Design.Fire(f, "cmd_put_tp_and_net_names_on_userlayer_Click")
            Assert.NotNull(doc.FindUserLayer("TP_NETS"))
            Assert.True(doc.ActiveView.DisplayControl.UserLayer("TP_NETS"))
        End Using
    End Sub

    <Fact>
    Public Sub TestPointReportTakesATestPointWithAPinOnNoNet()
        Using f = Design.Open()
            doc.FindComponent("TP1").Pins("1").Item(1).Net = Nothing
            Design.Fire(f, "cmd_rpt_tp_refs_and_nets_Click")
            Assert.Equal("Done with report of TP RefDes and Net Names", Design.Ctl(Of Label)(f, "lbl_status").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SavePcbWritesTheDesignKeepOnTopAndExit()
        Using f = Design.Open()
            Design.Fire(f, "Button1_Click")
            Assert.True(IO.File.Exists(doc.FullName))
            Design.Ctl(Of CheckBox)(f, "chk_keep_on_top").Checked = True
            Assert.True(f.TopMost)
            f.Cmd_quitClick(Nothing, Nothing)
            Assert.True(f.IsDisposed)
        End Using
    End Sub
End Class
