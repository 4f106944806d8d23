Imports drawing_notes
Imports B = Core.EditorBridge

' Each test opens a stand-in drawing behind the part's licence checks and hands it to the editor
' bridge where its connect code would have put it.
Public Class DrawingNotesTests
    Implements IDisposable

    Private ReadOnly dialogs As New Dialogs()
    Private ReadOnly app As New MGCPCB.DrawingEditorApplication()
    Private ReadOnly doc As MGCPCB.Document = app.ActiveDocument
    Private ReadOnly layer As MGCPCB.UserLayer
    Private ReadOnly f As Main_Form

    Public Sub New()
        drawing_notes.My.MyProject.Forms.Main_Form = Nothing
        f = drawing_notes.My.MyProject.Forms.Main_Form
        layer = doc.SetupParameter.PutUserLayer("NOTES")
        B.EditorApp = app : B.ActiveDocument = doc : B.EditorGui = app.Gui
        B.UserLayerName = "NOTES" : B.LabelText = "NOTES:" : B.FontName = "VeriBest Gerber 0"
        B.UnitName = "mils" : B.TextHeight = 1 : B.TextLineCount = 8 : B.ScaleFactor = 1 : B.UnitDivisor = 1 : B.GfxWidth = 0.1
        B.LeaderLength = 0 : B.MarginX = 0 : B.MarginY = 100 : B.ColumnHeight = 2 : B.ColumnWidth = 50 : B.RowHeight = 1000
        B.NotesByKey.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogs.Dispose()
        drawing_notes.My.MyProject.Forms.frm_choose_single_ended_impedance = Nothing
        drawing_notes.My.MyProject.Forms.frm_choose_differential_impedance = Nothing
        drawing_notes.My.MyProject.Forms.frm_impedances = Nothing
        drawing_notes.My.MyProject.Forms.Main_Form = Nothing
    End Sub

    Private Function Texts() As String()
        Return doc.UserLayerTexts().Cast(Of MGCPCB.UserLayerText)().Select(Function(t) t.TextString).ToArray()
    End Function

    Private Sub AddNote(number As Integer, text As String, Optional flagged As Boolean = False)
        B.NotesByKey.Add("N" & number, New NoteEntry() With {.number = number, .used = True, .flag = flagged, .justified_text = text, .name = "N" & number})
    End Sub

    ' Clicks a button through its Click wiring, as the user would.
    Private Shared Sub Click(b As Button)
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
    End Sub

    ' A four-layer stack-up (signal layer n at index 2n) and one trace of the given width on a layer.
    Private Sub AddTrace(layer As Integer, width As Double, zo As Double, Optional diff As Boolean = False, Optional length As Double = 200)
        If doc.LayerStackList.Count = 0 Then
            For Each t In {1.0, 1.4, 4.0, 1.4, 10.0, 1.4, 4.0, 1.4, 1.0}
                Dim o As New MGCPCB.LayerObject() With {.Thickness = t, .Type = If(doc.LayerStackList.Count Mod 2 = 1, MGCPCB.EPcbLayerType.epcbLayerTypeSignal, MGCPCB.EPcbLayerType.epcbLayerTypeInsulation)}
                o.LayerProperties.DielectricConstant = If(t = 10.0, 4.2, 3.8)
                doc.LayerStackList.Add(o)
            Next
        End If
        Dim net As New MGCPCB.Net() With {.DiffPair = If(diff, New MGCPCB.Net(), Nothing)}
        net.NetClass.RuleValues(layer & "_Undefined") = 4
        doc.Add(New MGCPCB.Trace() With {.Layer = layer, .Net = net, .Zo = zo, .Geometry = New MGCPCB.Geometry(New Object(,) {{0.0, length}, {0.0, 0.0}, {0.0, 0.0}}, width, False)})
    End Sub

    Private Function LoadedImpedances() As frm_impedances
        Dim imp = drawing_notes.My.MyProject.Forms.frm_impedances
        B.NoteRowCount = MGCPCB.EPcbUnit.epcbUnitMils
        imp.txt_min_trace_length.Text = "100"
        imp.load_traces()
        imp.load_grids()
        Return imp
    End Function

    ' The shown cells of each row, check box and hidden id left out.
    Private Shared Function Rows(g As DataGridView) As String()
        Return g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell)().Skip(1).Take(r.Cells.Count - 2).Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    <Fact>
    Public Sub LoadTracesGroupsThemIntoImpedanceRows()
        AddTrace(2, 5, 100, True)
        AddTrace(3, 5, 100, True)
        AddTrace(2, 6, 50)
        AddTrace(2, 6, 50, length:=50)
        Dim imp = LoadedImpedances()
        ' Layer 3 sees the dielectrics of layer 2 upside down, so it joins that row.
        Assert.Equal({"5 4 4 3.8 10 4.2 2-3 100"}, Rows(imp.dgv_differential_impedances))
        Assert.Equal({"6 4 3.8 10 4.2 2 50"}, Rows(imp.dgv_single_ended_impedances))
        Assert.Equal(1, B.ImpedancesByKey.Values.Single(Function(i) Not i.IsDifferential).count)
    End Sub

    <Fact>
    Public Sub OutputUnitConvertsTheMinimumLength()
        Dim imp = drawing_notes.My.MyProject.Forms.frm_impedances
        imp.load_unit_combobox()
        imp.cbo_output_unit.SelectedIndex = 2
        Assert.Equal(CInt(MGCPCB.EPcbUnit.epcbUnitMM), B.NoteRowCount)
        Assert.Equal("2.54", imp.txt_min_trace_length.Text)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheTickedRowsOnceConfirmed()
        AddTrace(2, 5, 50)
        AddTrace(2, 6, 50)
        Dim imp = LoadedImpedances()
        imp.dgv_single_ended_impedances.Rows(0).Cells(0).Value = True
        imp.delete_selected_rows()
        Assert.Equal({"6 4 3.8 10 4.2 2 50"}, Rows(imp.dgv_single_ended_impedances))
        Assert.Single(dialogs.Captions)
    End Sub

    <Fact>
    Public Sub CombineKeepsOneRowWithTheLayersOfAll()
        AddTrace(2, 6, 50)
        AddTrace(3, 6, 50)
        AddTrace(1, 7, 50)
        Dim imp = LoadedImpedances()
        For Each r As DataGridViewRow In imp.dgv_single_ended_impedances.Rows
            r.Cells(0).Value = True
        Next
        imp.combine_selected_rows()
        Dim choose = drawing_notes.My.MyProject.Forms.frm_choose_single_ended_impedance
        Assert.Equal(2, choose.dgv_single_ended_impedances_2.Rows.Count)
        choose.dgv_single_ended_impedances_2.Rows(0).Cells(0).Value = True
        choose.combine_rows()
        Assert.Equal({"6 4 3.8 10 4.2 1,2,3 50"}, Rows(imp.dgv_single_ended_impedances))
    End Sub

    <Fact>
    Public Sub UpdateNotesWritesOneImpedanceLinePerRow()
        AddTrace(2, 5, 100, True)
        AddTrace(2, 6, 50)
        LoadedImpedances().update_notes()
        Dim nl = Environment.NewLine
        Assert.Equal("5-Mils_4-Mils_2=100 ohms" & nl & "6-Mils_2=50 ohms" & nl, B.ImpedanceKey)
        Assert.Equal(B.ImpedanceKey, B.TextByKey("{idf_impedance}"))
    End Sub

    <Fact>
    Public Sub LayerDistanceReadsTheStackUpAndRefusesLayersOffIt()
        AddTrace(2, 5, 50)
        Dim imp = drawing_notes.My.MyProject.Forms.frm_impedances
        B.NoteRowCount = MGCPCB.EPcbUnit.epcbUnitMM
        imp.txt_start_layer.Text = "3" : imp.text_end_layer.Text = "1"
        imp.get_distance_between_layers()
        Assert.Equal(10.0, B.LeaderXValues(5))
        Assert.Empty(dialogs.Captions)
        imp.text_end_layer.Text = "5"
        imp.get_distance_between_layers()
        Assert.Single(dialogs.Captions)
        Assert.Equal(MGCPCB.EPcbUnit.epcbUnitMils, doc.CurrentUnit)
    End Sub

    <Fact>
    Public Sub ExportFlagNotesWritesTheOutlinesOfTheirLayers()
        Dim flags = doc.SetupParameter.PutUserLayer("FLAG_NOTES_POWER_RAIL")
        doc.PutUserLayerGfx(flags, 0.1, 2, New Object(,) {{1.0, 2.0}, {3.0, 4.0}, {0.0, 0.0}}, False, Nothing)
        doc.PutUserLayerGfx(layer, 0.1, 2, New Object(,) {{5.0, 6.0}, {7.0, 8.0}, {0.0, 0.0}}, False, Nothing)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "flag_notes_" & Guid.NewGuid().ToString("N") & ".txt")
        ' The save dialog is answered with the file's name.
        dialogs.Dispose()
        Dim answer As New Timer() With {.Interval = 100, .Enabled = True}
        AddHandler answer.Tick, Sub()
                                    Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.Text = "flag notes")
                                    If d Is Nothing Then Return
                                    answer.Stop()
                                    Try
                                        Dim all = d.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control)()))
                                        all.OfType(Of ComboBox)().First(Function(c) c.Visible AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                        all.OfType(Of Button)().First(Function(c) c.Text.Contains("Save")).PerformClick()
                                    Catch ex As InvalidOperationException
                                        d.DialogResult = DialogResult.Cancel
                                    End Try
                                End Sub
        Click(f.cmd_write_flag_notes)
        answer.Dispose()
        Dim nl = Environment.NewLine
        Assert.Equal("BEGIN NOTE" & nl & "POINT_TYPE:POWER RAIL:" & nl & nl & "1 3 0" & nl & "2 4 0" & nl & "END NOTE" & nl & nl & nl & nl, IO.File.ReadAllText(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub TerminateEndsTheLeaderCommandAndClearsItsGraphics()
        B.NoteCount = 0
        f.add_leader()
        f.cmd.MouseClick(0, 0)
        f.cmd.MouseMove(10, 5)
        Assert.NotEmpty(doc.ActiveView.MotionGfx)
        Click(f.cmd_terminate_gui_process)
        Assert.Null(app.Gui.ActiveCommand)
        Assert.Empty(doc.ActiveView.MotionGfx)
    End Sub

    <Fact>
    Public Sub ChosenFontBecomesTheNoteFont()
        f.cbo_select_font.Items.Add("Arial")
        f.cbo_select_font.SelectedIndex = 0
        Assert.Equal("Arial", B.FontName)
    End Sub

    <Fact>
    Public Sub TypedColumnWidthBecomesTheNoteColumnWidth()
        f.txt_note_column_width.Text = "40"
        Assert.Equal(40.0, B.ColumnWidth)
        f.txt_note_column_width.Text = "x"
        Assert.Equal("", f.txt_note_column_width.Text)
        Assert.Equal(40.0, B.ColumnWidth)
    End Sub

    <Fact>
    Public Sub PlaceNotesPutsTheHeaderNumbersRowsAndBullets()
        ' A micron design, its sizes in µm as a Place left them: rows 1000 apart, a new column past 5000.
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitUM
        B.UnitName = "um" : B.TextHeight = 500 : B.MarginY = 50000 : B.ColumnHeight = 1000 : B.ColumnWidth = 20000 : B.RowHeight = 5000
        AddNote(2, "SECOND NOTE" & Chr(10) & vbCr & "AFTER A BREAK" & Chr(10) & "<t>" & vbCr & vbCr & "AFTER TWO")
        AddNote(1, "FIRST ROW" & Chr(10) & "<b>BULLET ROW")
        AddNote(3, "THIRD NOTE")
        B.NotesByKey.Add("unused", New NoteEntry() With {.number = 4, .used = False, .justified_text = "NOT PLACED"})
        ' Placed again after Delete, the notes land where they did.
        For Each pass In {1, 2}
            f.place_notes()
            Assert.Equal({"NOTES: 1000,50000", "1 0,48000", "FIRST ROW 1000,48000", "BULLET ROW 2000,47000", "2 0,46000", "SECOND NOTE 1000,46000",
                          "AFTER A BREAK 1000,45000", "AFTER TWO 2000,44000", "3 20000,47000", "THIRD NOTE 21000,47000"},
                         doc.UserLayerTexts().Cast(Of MGCPCB.UserLayerText)().Select(Function(t) t.TextString & " " & t.PositionX & "," & t.PositionY).ToArray())
            Assert.Equal(1, doc.UserLayerGfxs().Count)
            f.delete_notes()
        Next
    End Sub

    <Fact>
    Public Sub PlaceNotesTakesSetupSizesIntoTheDrawingsUnitAndNamesIt()
        ' A setup in mils placed into an inch drawing, twice: 50 mils is 0.05 in each time.
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitInch
        B.UnitName = "mils" : B.TextHeight = 50
        AddNote(1, "FIRST")
        For Each pass In {1, 2}
            f.place_notes()
            Assert.Equal(0.05, doc.UserLayerTexts().Cast(Of MGCPCB.UserLayerText)().First().Format.Height, 9)
            Assert.Equal("Units: in (thou)", f.lbl_font_size_unit.Text)
            f.delete_notes()
        Next
        ' A setup in inches placed into a mils drawing: 0.05 in is 50 mils.
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        B.UnitName = "in" : B.TextHeight = 0.05
        f.place_notes()
        Assert.Equal(50.0, doc.UserLayerTexts().Cast(Of MGCPCB.UserLayerText)().First().Format.Height, 9)
        Assert.Equal("Units: mils (thou)", f.lbl_font_size_unit.Text)
    End Sub

    <Fact>
    Public Sub PlaceNotesNeedsTheUserLayer()
        AddNote(1, "FIRST")
        B.UserLayerName = "OTHER"
        f.place_notes()
        Assert.Empty(Texts())
        Assert.Single(dialogs.Captions)
    End Sub

    <Fact>
    Public Sub DeleteNotesRemovesOnlyPlacedNotes()
        AddNote(1, "FIRST" & Chr(10) & "<b>BULLET")
        doc.PutUserLayerText("OWN TEXT", 0, 0, layer)
        f.place_notes()
        f.delete_notes()
        Assert.Equal({"OWN TEXT"}, Texts())
        Assert.Equal(0, doc.UserLayerGfxs().Count)
    End Sub

    <Fact>
    Public Sub LeaderIsDrawnBetweenTwoClicks()
        B.NoteCount = 0
        f.add_leader()
        f.cmd.MouseClick(0, 0)
        doc.ActiveView.MousePositionX = 10 : doc.ActiveView.MousePositionY = 5
        f.cmd.MouseMove(10, 5)
        f.cmd.MouseClick(10, 5)
        ' The arrow head and the two legs of the leader.
        Assert.Equal(3, doc.UserLayerGfxs().Count)
        Assert.Null(f.cmd)
    End Sub

    <Fact>
    Public Sub LeaderWithTextPutsTheTypedText()
        B.NoteCount = 1
        B.NudgeDistance = 2
        dialogs.Typed = "SEE NOTE 4"
        f.add_leader()
        f.cmd.MouseClick(0, 0)
        doc.ActiveView.MousePositionX = -10 : doc.ActiveView.MousePositionY = 5
        f.cmd.MouseMove(-10, 5)
        f.cmd.MouseMove(-10, 5)
        f.cmd.MouseClick(-10, 5)
        Dim t = doc.UserLayerTexts().Cast(Of MGCPCB.UserLayerText)().Single()
        Assert.Equal("SEE NOTE 4", t.TextString)
        ' A leader drawn to the left ends in right-side text, pulled back by NudgeDistance.
        Assert.Equal(-12.0, t.PositionX)
    End Sub

    <Fact>
    Public Sub AddedNoteIsStoredThenTheListStopsAtTheHiddenStrings()
        Dim add = drawing_notes.My.MyProject.Forms.frm_add_note
        add.txt_note_name.Text = "MY NOTE"
        add.txt_note_text.Text = "TEXT"
        Assert.Throws(Of NotSupportedException)(Sub() add.add_note())
        Assert.Equal(1, B.NotesByKey("MY NOTE").number)
    End Sub
    <Fact>
    Public Sub FlagThisTextDrawsTheFlagAroundEachSelectedText()
        B.ShapePoints = New Object(,) {{-1.0, 1.0, 1.0, -1.0, -1.0}, {0.0, 0.0, 2.0, 2.0, 0.0}, {0.0, 0.0, 0.0, 0.0, 0.0}}
        Dim t = doc.PutUserLayerText("7", 10, 10, layer)
        t.Format.Height = 2 : t.Format.VerticalJust = MGCPCB.EPcbVerticalJustification.epcbJustifyTop
        t.Selected = True
        doc.PutUserLayerText("NOT SELECTED", 0, 0, layer)
        B.RepositionNoteTexts("")
        Assert.Equal(8.0, t.PositionY)
        Assert.Equal(MGCPCB.EPcbVerticalJustification.epcbJustifyBottom, t.Format.VerticalJust)
        Assert.Equal(1, doc.UserLayerGfxs().Count)
    End Sub

    <Fact>
    Public Sub TypedFontSizeBecomesTheTextHeight()
        f.txt_font_size.Text = "3"
        Assert.Equal(3.0, B.TextHeight)
        f.txt_font_size.Text = "x"
        Assert.Equal("", f.txt_font_size.Text)
        Assert.Equal(3.0, B.TextHeight)
    End Sub

    <Fact>
    Public Sub ChoosingTheAssemblyNotesStopsAtTheHiddenSetupStrings()
        Assert.Throws(Of NotSupportedException)(Sub() f.rb_assy.Checked = True)
        Assert.Equal(1, B.NoteIndex)
    End Sub
    <Fact>
    Public Sub ChoosingAFlagSymbolMakesItTheCurrentShape()
        Dim square As New flag() With {.ptary = New Object(,) {{0.0, 1.0}, {0.0, 1.0}, {0.0, 0.0}}}
        B.FlagsByKey("3") = square
        Dim sel = drawing_notes.My.MyProject.Forms.frm_select_flag
        sel.eval = True
        sel.evaluate_radio_buttons(sel.rb_flag_square_sharp.Name)
        Assert.Equal(3, B.FlagId)
        Assert.Same(square, B.CurrentFlag)
        Assert.Same(square.ptary, B.ShapePoints)
    End Sub

    <Fact>
    Public Sub LeaderWithFlagCalloutPutsTheFlagAtTheLeaderEnd()
        Dim square As New flag() With {.ptary = New Object(,) {{0.0, 2.0, 2.0, 0.0, 0.0}, {0.0, 0.0, 2.0, 2.0, 0.0}, {0.0, 0.0, 0.0, 0.0, 0.0}},
                                       .left_leader_point = New pt_dbl() With {.x = 0, .y = 1}, .right_leader_point = New pt_dbl() With {.x = 2, .y = 1}}
        B.FlagsByKey("3") = square : B.FlagId = 3 : B.ShapePoints = square.ptary
        B.NoteCount = 2
        dialogs.Typed = "4"
        f.add_leader()
        f.cmd.MouseClick(0, 0)
        doc.ActiveView.MousePositionX = 10 : doc.ActiveView.MousePositionY = 5
        f.cmd.MouseMove(10, 5)
        f.cmd.MouseMove(10, 5)
        f.cmd.MouseClick(10, 5)
        Assert.Equal({"4"}, Texts())
        ' A leader drawn to the right takes the flag by its left leader point, at the leader's end.
        Dim flagGfx = doc.UserLayerGfxs().Cast(Of MGCPCB.UserLayerGfx)().Last()
        Assert.Equal(10.0, CDbl(flagGfx.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)(0, 0)))
        Assert.Equal(4.0, CDbl(flagGfx.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)(1, 0)))
    End Sub

    <Fact>
    Public Sub PaintWrapsAWordWiderThanTheColumnOnItsOwnRowAndKeepsRepeatedWords()
        B.TextLineCount = 8 : B.ColumnHeightPixels = 30
        Using probe As New Bitmap(1, 1), pg = Graphics.FromImage(probe), font As New Font(B.FontName, 12, FontStyle.Regular)
            B.ColumnWidthPixels = CInt(pg.MeasureString("THE CAT SAW ", font).Width) + 1
        End Using
        Dim wide = New String("W"c, 60)
        B.NotesByKey.Add("N1", New NoteEntry() With {.number = 1, .used = True, .name = "N1",
                         .text = "THE CAT SAW THE DOG" & vbCrLf & "SEE " & wide & " BELOW" & vbCrLf & "<n><b> SEE " & wide & " BELOW"})
        Dim paint = GetType(Main_Form).GetMethod("PaintNotes", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using canvas As New Bitmap(400, 400), g = Graphics.FromImage(canvas)
            ' Painted twice, as the panel is; a word wider than the column must not stop the paint.
            Dim worker As New Threading.Thread(Sub()
                                                   For Each pass In {1, 2}
                                                       paint.Invoke(f, {f.pnl_notes, New PaintEventArgs(g, New Rectangle(0, 0, 400, 400))})
                                                   Next
                                               End Sub) With {.IsBackground = True}
            worker.Start()
            Dim finished = worker.Join(10000)
            If Not finished Then worker.Abort() : worker.Join()
            Assert.True(finished, "the paint did not finish")
        End Using
        ' Wrapped rows break with vbCrLf; each text line ends with AppendLine's new line.
        Dim br = vbCrLf, nl = Environment.NewLine
        Assert.Equal("THE CAT SAW " & br & "THE DOG " & nl &
                     "SEE " & br & wide & " " & br & "BELOW " & nl &
                     "<n><b>" & br & "SEE <b>" & br & wide & " <b>" & br & "BELOW " & nl, B.NotesByKey("N1").justified_text)
    End Sub

    <Fact>
    Public Sub AddingANoteUnderATakenNameKeepsTheFirst()
        AddNote(1, "FIRST")
        Dim add = drawing_notes.My.MyProject.Forms.frm_add_note
        add.txt_note_name.Text = "N1"
        add.txt_note_text.Text = "SECOND"
        add.add_note()
        Assert.Equal("FIRST", B.NotesByKey.Single().Value.justified_text)
        Assert.Single(dialogs.Captions)
    End Sub

    <Fact>
    Public Sub KeepSelectedWithNoDifferentialRowTickedKeepsEveryRow()
        AddTrace(1, 5, 100, True)
        AddTrace(2, 5, 100, True)
        Dim imp = LoadedImpedances()
        For Each r As DataGridViewRow In imp.dgv_differential_impedances.Rows
            r.Cells(0).Value = True
        Next
        imp.combine_selected_rows()
        Dim choose = drawing_notes.My.MyProject.Forms.frm_choose_differential_impedance
        Assert.Equal(2, choose.dgv_differential_impedances_2.Rows.Count)
        choose.combine_rows()
        Assert.Equal(2, imp.dgv_differential_impedances.Rows.Count)
        Assert.Single(dialogs.Captions)
    End Sub

    <Fact>
    Public Sub FlagsReadIntoAMilsDrawingKeepTheirSize()
        ' The flag file is in mils; an inch drawing takes it a thousandth as large.
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        Dim square = f.scale_flag(New flag() With {.ptary = New Object(,) {{"0", "20"}, {"0", "20"}, {"0", "0"}},
                                  .left_leader_point = New pt_dbl() With {.x = 0, .y = 10}, .right_leader_point = New pt_dbl() With {.x = 20, .y = 10}})
        Assert.Equal(20.0, CDbl(square.ptary(0, 1)))
        Assert.Equal(20.0, square.right_leader_point.x)
        doc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitInch
        Assert.Equal(0.02, CDbl(f.scale_flag(square).ptary(1, 1)), 9)
    End Sub
End Class
