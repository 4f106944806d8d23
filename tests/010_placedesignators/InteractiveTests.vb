' The interactive placement form, opened as the main form's silk button opens it, on selected R1 and R2.
Public Class InteractiveTests
    Private Shared Function Open(f As Main_Form) As assyref_interactive
        doc.FindComponent("R1").Selected = True
        doc.FindComponent("R2").Selected = True
        f.Cmd_interactive_silkClick(Nothing, Nothing)
        Return place_designators.My.MyProject.Forms.assyref_interactive
    End Function

    Private Shared Function Silk(ref As String) As FabricationLayerText
        Return Design.Text(ref, EPcbFabricationType.epcbFabSilkscreen)
    End Function

    <Fact>
    Public Sub GoPlacesTheRefdesRightOfThePartVerticalAtTheChosenSize()
        Using f = Design.Open(), i = Open(f)
            Design.Ctl(Of RadioButton)(i, "rb_right").Checked = True
            Design.Ctl(Of RadioButton)(i, "rb_txt_vertical").Checked = True
            Design.Ctl(Of TextBox)(i, "txt_size").Text = "40"
            i.Cmd_goClick(Nothing, Nothing)
            Dim t = Silk("R1")
            Assert.Equal({40.0, 90.0}, {t.Format.Height, t.Format.Orientation})
            Assert.True(t.PositionX > 1060, $"x {t.PositionX}")
            Assert.Equal(1000.0, t.PositionY)
        End Using
    End Sub

    <Fact>
    Public Sub SizeButtonsStepTheSelectedRefdesByFive()
        Using f = Design.Open(), i = Open(f)
            i.Cmd_increase_sizeClick(Nothing, Nothing)
            Assert.Equal(55.0, Silk("R1").Format.Height)
            i.Cmd_decrease_sizeClick(Nothing, Nothing)
            i.Cmd_decrease_sizeClick(Nothing, Nothing)
            Assert.Equal(45.0, Silk("R2").Format.Height)
        End Using
    End Sub

    <Fact>
    Public Sub AlignAndNudgeMoveTheSelectedRefdes()
        Using f = Design.Open(), i = Open(f)
            Silk("R2").Move(2000, 1100)
            i.Cmd_align_topClick(Nothing, Nothing)
            Assert.Equal(1100.0, Silk("R1").PositionY)
            i.Cmd_align_leftClick(Nothing, Nothing)
            Assert.Equal(1000.0, Silk("R2").PositionX)
            i.Cmd_nudge_rightClick(Nothing, Nothing)
            i.Cmd_nudge_downClick(Nothing, Nothing)
            Assert.Equal({1005.0, 1095.0}, {Silk("R1").PositionX, Silk("R1").PositionY})
        End Using
    End Sub

    <Fact>
    Public Sub AlignLeftAndBottomWhenTheFirstSelectedPartHasNoRefdesOfTheType()
        Using f = Design.Open(), i = Open(f)
            Silk("R1").Delete()
            Design.Part(doc, "J1", 3000, 1200, 120, 60).Selected = True
            i.Cmd_align_leftClick(Nothing, Nothing)
            i.Cmd_align_bottomClick(Nothing, Nothing)
            Assert.Equal({2000.0, 1000.0, 2000.0, 1000.0}, {Silk("R2").PositionX, Silk("R2").PositionY, Silk("J1").PositionX, Silk("J1").PositionY})
        End Using
    End Sub

    <Fact>
    Public Sub HideLeavesTextsThatHaveNoPinToGoTo()
        Using f = Design.Open(), i = Open(f)
            ' M1 is a part with no pins; NOTE is a silk text of no part.
            doc.UnSelectAll()
            Dim m1 = doc.Add(New Component() With {.RefDes = "M1", .Name = "M1", .X = 3000, .Y = 500, .Side = EPcbSide.epcbSideTop, .Layer = 1})
            Dim m1text = doc.PutFabricationLayerText("M1", 3000, 500, EPcbFabricationType.epcbFabSilkscreen, EPcbSide.epcbSideTop, 50, 0, 5, "x", 0, EPcbHorizontalJustification.epcbJustifyHCenter, EPcbVerticalJustification.epcbJustifyVCenter, m1)
            Dim note = doc.PutFabricationLayerText("NOTE", 3500, 500, EPcbFabricationType.epcbFabSilkscreen, EPcbSide.epcbSideTop, 50, 0, 5, "x", 0, EPcbHorizontalJustification.epcbJustifyHCenter, EPcbVerticalJustification.epcbJustifyVCenter)
            m1.Selected = True
            i.Cmd_hideClick(Nothing, Nothing)
            ' With no part selected, the selected texts themselves are hidden.
            m1text.Selected = True
            note.Selected = True
            i.Cmd_hideClick(Nothing, Nothing)
            Threading.Thread.Sleep(200)
            Assert.Equal({3000.0, 500.0, 50.0, 3500.0, 50.0}, {m1text.PositionX, m1text.PositionY, m1text.Format.Height, note.PositionX, note.Format.Height})
        End Using
    End Sub

    <Fact>
    Public Sub HideShrinksTheRefdesOntoPinOneAndRestoreBringsItBack()
        Using f = Design.Open(), i = Open(f)
            ' J1 has no pin "1", so its label goes to the first of its pins C, B, A in sorted order.
            Dim j1 = Design.Part(doc, "J1", 3000, 1000, 120, 60)
            j1.Pins("1").Item(1).Name = "C" : j1.Pins("2").Item(1).Name = "B"
            doc.Add(New Pin() With {.Component = j1, .Name = "A", .X = 3010, .Y = 1010})
            j1.Selected = True
            i.Cmd_hideClick(Nothing, Nothing)
            Dim until = Now.AddSeconds(10)
            Do While Silk("J1").Format.Width <> 0.1 AndAlso Now < until
                Threading.Thread.Sleep(20)
            Loop
            Assert.Equal({970.0, 1000.0, 0.1, 0.1}, {Silk("R1").PositionX, Silk("R1").PositionY, Silk("R1").Format.Height, Silk("R1").Format.Width})
            Assert.Equal({1970.0, 0.1, 0.1}, {Silk("R2").PositionX, Silk("R2").Format.Height, Silk("R2").Format.Width})
            Assert.Equal({3010.0, 1010.0}, {Silk("J1").PositionX, Silk("J1").PositionY})
            doc.FindComponent("R1").Selected = True
            doc.FindComponent("R2").Selected = True
            i.Cmd_restoreClick(Nothing, Nothing)
            For Each r In {"R1", "R2"}
                Assert.Equal({50.0, 50 * stroke_factor}, {Silk(r).Format.Height, Silk(r).Format.Width})
            Next
            Assert.Equal({1000.0, 2000.0}, {Silk("R1").PositionX, Silk("R2").PositionX})
        End Using
    End Sub

    <Fact>
    Public Sub ReferenceGridIsDrawnAtTheAnsweredSpacingAndDeleted()
        Using f = Design.Open(), i = Open(f)
            Design.Answer("1000")
            Design.Fire(i, "cmd_draw_reference_grid_Click")
            Dim grid = Function() doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSilkscreen).Cast(Of FabricationLayerGfx)().Count(Function(g) g.FindProperty("reference_grid") IsNot Nothing)
            Assert.Equal(3 + 4, grid())
            Design.Fire(i, "cmd_delete_reference_grid_Click")
            Assert.Equal(0, grid())
        End Using
    End Sub

    <Fact>
    Public Sub ReferenceGridCancelledAtThePromptDrawsNothing()
        Using f = Design.Open(), i = Open(f)
            ' Cancel gives an empty answer; a prompt that came back would get 1000 and draw a grid.
            Dim answers = 0
            Dim tm As New System.Windows.Forms.Timer() With {.Interval = 200}
            AddHandler tm.Tick, Sub()
                                    For Each box In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                        Dim tb = box.Controls.OfType(Of TextBox)().FirstOrDefault()
                                        If tb Is Nothing Then
                                            box.Close()
                                        Else
                                            tb.Text = If(answers = 0, "", "1000")
                                            answers += 1
                                            CType(box.AcceptButton, System.Windows.Forms.Button).PerformClick()
                                        End If
                                    Next
                                End Sub
            tm.Start()
            Design.Fire(i, "cmd_draw_reference_grid_Click")
            tm.Stop()
            Assert.Equal(0, doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSilkscreen).Cast(Of FabricationLayerGfx)().Count(Function(g) g.FindProperty("reference_grid") IsNot Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub OptionsTypeSideAspectRatioKeepOnTopAndExit()
        Using f = Design.Open(), i = Open(f)
            Design.Ctl(Of RadioButton)(i, "rb_bottom").Checked = True
            Assert.Equal(1, txt_location)
            Design.Ctl(Of RadioButton)(i, "rb_follow_part").Checked = True
            Assert.Equal(2, txt_orientation)
            Design.Ctl(Of RadioButton)(i, "rb_assy").Checked = True
            Assert.Equal(1, txt_type)
            Design.Ctl(Of RadioButton)(i, "rb_top_side").Checked = False
            Design.Ctl(Of RadioButton)(i, "rb_bottom_side").Checked = True
            Assert.Equal(2, side)
            Design.Ctl(Of TextBox)(i, "txt_aspect_ratio").Text = "0.7"
            Assert.Equal("0.7", Design.Ctl(Of TextBox)(f, "txt_aspect_ratio").Text)
            Design.Ctl(Of CheckBox)(i, "chk_keep_on_top").Checked = True
            Assert.True(i.TopMost)
            f.cmd_interactive.Enabled = False
            i.Cmd_quitClick(Nothing, Nothing)
            Assert.True(f.cmd_interactive.Enabled)
            Assert.False(i.Visible)
        End Using
    End Sub
End Class
