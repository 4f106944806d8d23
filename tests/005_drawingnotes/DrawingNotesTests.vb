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
        B.TextHeight = 1 : B.TextLineCount = 8 : B.ScaleFactor = 1 : B.UnitDivisor = 1 : B.GfxWidth = 0.1
        B.LeaderLength = 0 : B.MarginX = 0 : B.MarginY = 100 : B.ColumnHeight = 2 : B.ColumnWidth = 50 : B.RowHeight = 1000
        B.NotesByKey.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogs.Dispose()
        drawing_notes.My.MyProject.Forms.Main_Form = Nothing
    End Sub

    Private Function Texts() As String()
        Return doc.UserLayerTexts().Cast(Of MGCPCB.UserLayerText)().Select(Function(t) t.TextString).ToArray()
    End Function

    Private Sub AddNote(number As Integer, text As String, Optional flagged As Boolean = False)
        B.NotesByKey.Add("N" & number, New NoteEntry() With {.number = number, .used = True, .flag = flagged, .justified_text = text, .name = "N" & number})
    End Sub

    <Fact>
    Public Sub PlaceNotesPutsTheHeaderNumbersRowsAndBullets()
        AddNote(2, "SECOND NOTE")
        AddNote(1, "FIRST ROW" & Chr(10) & "<b>BULLET ROW")
        B.NotesByKey.Add("unused", New NoteEntry() With {.number = 3, .used = False, .justified_text = "NOT PLACED"})
        f.place_notes()
        Assert.Equal({"NOTES:", "1", "FIRST ROW", "BULLET ROW", "2", "SECOND NOTE"}, Texts())
        Assert.Equal(1, doc.UserLayerGfxs().Count)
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
End Class
