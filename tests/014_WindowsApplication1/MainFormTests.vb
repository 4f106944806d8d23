Public Class MainFormTests
    <Fact>
    Public Sub SelectedTextsAreLoadedTopDownIntoOneBoxEach()
        Using f = Design.Open()
            Dim boxes = f.Controls.OfType(Of TextBox)().Where(Function(t) t.Name <> "txt_column_width").OrderBy(Function(t) t.Top).Select(Function(t) t.Text)
            Assert.Equal({"NOTE 1" & vbCrLf & "SECOND LINE", "SILK A", "CU"}, boxes)
            Assert.Equal("5500", f.txt_column_width.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OkWritesEachBoxBackByUniqueIdAndCancelWritesNothing()
        Using f = Design.Open()
            Dim silk = doc.FabricationLayerTexts().Cast(Of FabricationLayerText)().First()
            Design.Box(f, silk.UniqueId).Text = "SILK B"
            Design.Fire(f, "cmd_cancel_Click")
            Assert.Equal("SILK A", silk.TextString)
        End Using
        Using f = Design.Open()
            Dim note = doc.UserLayerTexts().Cast(Of UserLayerText)().First()
            Design.Box(f, note.UniqueId).Text = "NEW" & vbCrLf & "TEXT"
            Design.Fire(f, "cmd_ok_Click")
            Assert.Equal("NEW" & vbLf & "TEXT", note.TextString)
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub TabInABoxWritesAllBoxesBack()
        Using f = Design.Open()
            Dim cu = doc.ConductorLayerTexts().Cast(Of ConductorLayerText)().First()
            Design.Box(f, cu.UniqueId).Text = "CU2"
            f.tbox_key_preview_down(Nothing, New PreviewKeyDownEventArgs(Keys.Tab))
            Assert.Equal("CU2", cu.TextString)
        End Using
    End Sub

    <Fact>
    Public Sub CombineJoinsTheTextsTopDownIntoTheTopOneAndDeletesTheRest()
        Using f = Design.Open()
            Design.Fire(f, "cmd_combine_Click")
            Assert.Equal({"NOTE 1" & vbLf & "SECOND LINE" & vbLf & "SILK A" & vbLf & "CU", "OTHER"}, Design.Texts())
        End Using
    End Sub

    <Fact>
    Public Sub JustifyReflowsTheBoxesToTheColumnWidth()
        Using f = Design.Open()
            Dim note = doc.UserLayerTexts().Cast(Of UserLayerText)().First()
            Design.Box(f, note.UniqueId).Text = String.Join(" ", Enumerable.Repeat("WORD", 60))
            f.txt_column_width.Text = "1000"
            Design.Fire(f, "txt_column_width_Leave")
            Design.Fire(f, "cmd_justify_Click")
            Dim lines = Design.Box(f, note.UniqueId).Text.Split({vbCrLf}, StringSplitOptions.None)
            Assert.True(lines.Length > 1, "one line")
            Assert.Equal(String.Join(" ", Enumerable.Repeat("WORD", 60)), String.Join(" ", lines.Select(Function(l) l.Trim())))
            ' The same column in microns breaks the same lines.
            unit = EPcbUnit.epcbUnitUM
            Design.Box(f, note.UniqueId).Text = String.Join(" ", Enumerable.Repeat("WORD", 60))
            f.txt_column_width.Text = "25400"
            Design.Fire(f, "txt_column_width_Leave")
            Design.Fire(f, "cmd_justify_Click")
            Assert.Equal(lines, Design.Box(f, note.UniqueId).Text.Split({vbCrLf}, StringSplitOptions.None))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnWidthTakesNumbersAndClearsAnythingElse()
        Using f = Design.Open()
            f.txt_column_width.Text = "1234"
            Design.Fire(f, "txt_column_width_Leave")
            Assert.Equal(1234.0, column_width)
            Dim shown = Design.CloseMessages()
            f.txt_column_width.Text = "wide"
            Design.Fire(f, "txt_column_width_Leave")
            shown()
            Assert.Equal("", f.txt_column_width.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReconnectButtonsChooseTheProgramAndRunItsLicenceCheck()
        Using f = Design.Open()
            Dim shown = Design.CloseMessages()
            Design.Fire(f, "cmd_fablink_Click")
            shown()
            Assert.Equal(System.Drawing.Color.Gainsboro, f.cmd_fablink.BackColor)
            Assert.Equal(System.Drawing.Color.WhiteSmoke, f.cmd_expedition.BackColor)
            Assert.Null(doc)
            Assert.False(proceed)
        End Using
    End Sub

    <Fact>
    Public Sub KeepOnTopAndMouseReload()
        Using f = Design.Open()
            f.chk_keep_on_top.Checked = True
            f.chk_keep_on_top.Checked = False
            Assert.False(f.TopMost)
            doc.Add(New UserLayerText() With {.TextString = "LATE", .X = 100, .Y = 50, .Selected = True, .Format = New TextFormat() With {.Font = "Sans", .Height = 50}})
            Design.Fire(f, "Main_Form_MouseEnter")
            Assert.True(in_form)
            Assert.Equal(4, txts.Count)
            Design.Fire(f, "Main_Form_MouseLeave")
            Design.Fire(f, "Main_Form_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.False(in_form)
        End Using
    End Sub
End Class
