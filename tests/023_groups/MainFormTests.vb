Imports groups
Imports App.Resources
Imports MGCPCB

Public Class MainFormTests
    ' Answers the message boxes the part opens with the buttons named, one box each in turn (the last
    ' for any more), while a test waits on them.
    Private Shared Function Answer(ParamArray buttons As String()) As Timer
        Dim d As New Timer With {.Interval = 50}
        Dim n As Integer = 0
        AddHandler d.Tick, Sub()
                               For Each box In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                   Dim button = buttons(Math.Min(n, buttons.Length - 1)) : n += 1
                                   Dim b = AllControls(box).OfType(Of System.Windows.Forms.Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = button)
                                   If b IsNot Nothing Then b.PerformClick() Else box.Close()
                               Next
                           End Sub
        d.Start()
        Return d
    End Function

    ' Answers the part's boxes in turn: a name box gets the text given (or its Cancel button), a message
    ' box the button named. Past the answers given, a name box gets "Outlines" and a message box Yes.
    Private Shared Function Type(ParamArray answers As String()) As Timer
        Dim d As New Timer With {.Interval = 50}
        Dim n As Integer = 0
        AddHandler d.Tick, Sub()
                               For Each box In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                   Dim answer = If(n < answers.Length, answers(n), Nothing) : n += 1
                                   Dim text = AllControls(box).OfType(Of TextBox)().FirstOrDefault()
                                   If text IsNot Nothing AndAlso answer <> "Cancel" Then text.Text = If(answer, "Outlines") : answer = "OK"
                                   Dim b = AllControls(box).OfType(Of System.Windows.Forms.Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = If(answer, "Yes"))
                                   If b IsNot Nothing Then b.PerformClick() Else box.Close()
                               Next
                           End Sub
        d.Start()
        Return d
    End Function

    ' Clicks a button as the user does, on a form the tests don't show.
    Private Shared Sub Click(b As System.Windows.Forms.Button)
        Try
            GetType(System.Windows.Forms.Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(b, {EventArgs.Empty})
        Catch e As Reflection.TargetInvocationException
            Throw e.InnerException
        End Try
    End Sub

    Private Shared Iterator Function AllControls(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each grandchild In AllControls(child)
                Yield grandchild
            Next
        Next
    End Function

    ' A stand-in design behind the licence check: C1..C3, each a 100 x 100 placement outline 200 apart,
    ' with the ones named selected, and the groups given.
    Private Shared Function Design(selected As String(), ParamArray groups As String()) As Main_Form
        MaskEngineLauncher.CadApplication = New MGCPCB.Application()
        MaskEngineLauncher.ActiveDocument = MaskEngineLauncher.CadApplication.ActiveDocument
        Dim doc = MaskEngineLauncher.ActiveDocument
        For i = 1 To 3
            Dim c = doc.Add(New Component() With {.RefDes = "C" & i, .Layer = 1, .Selected = selected.Contains("C" & i)})
            Dim x1 As Double = (i - 1) * 200, x2 As Double = x1 + 100
            doc.Add(New PlacementOutline() With {.Component = c, .Layer = 1, .Geometry = New Geometry(New Object(,) {{x1, x2, x2, x1, x1}, {0.0, 0.0, 100.0, 100.0, 0.0}, {0.0, 0.0, 0.0, 0.0, 0.0}})})
        Next
        MaskEngineLauncher.SectionMap = New Dictionary(Of String, List(Of String))
        For Each g In groups
            Dim parts = g.Split("="c)
            MaskEngineLauncher.SectionMap.Add(parts(0), parts(1).Split(","c).ToList())
        Next
        Dim f As New Main_Form()
        If groups.Length > 0 Then
            f.full_list_of_existing_groups()
            f.cbo_select_group.Text = groups(0).Split("="c)(0)
        End If
        Return f
    End Function

    <Fact>
    Public Sub StartStopsAtTheHiddenStringsAndTheDesignAtItsLicence()
        Using f As New Main_Form()
            Assert.Throws(Of NotSupportedException)(Sub() f.Main_FormLoad(f, EventArgs.Empty))
        End Using
        MaskEngineLauncher.LaunchFailed = False
        Dim running = GetObject(, "MGCPCB.Application")
        Using Answer("OK")
            MaskEngineLauncher.InitializeSession()
        End Using
        Assert.Same(running, MaskEngineLauncher.CadApplication)
        Assert.Null(MaskEngineLauncher.ActiveDocument)
        Assert.True(MaskEngineLauncher.LaunchFailed)
    End Sub

    <Fact>
    Public Sub NewGroupHoldsTheSelectedComponentsAndAppendsWithoutRepeats()
        Using f = Design({"C1", "C2"})
            f.txt_new_group.Text = "G1"
            Click(f.cmd_add_new_group)
            Assert.Equal({"C1", "C2"}, MaskEngineLauncher.SectionMap("G1"))
            Assert.Equal({"G1"}, f.cbo_select_group.Items.Cast(Of String)())
            MaskEngineLauncher.ActiveDocument.FindComponent("C3").Selected = True
            Using Answer("No", "Yes")
                f.create_new_group()
            End Using
            Assert.Equal({"C1", "C2", "C3"}, MaskEngineLauncher.SectionMap("G1"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectGroupSelectsItsComponents()
        Using f = Design({}, "G1=C1,C3")
            Click(f.cmd_select_comps)
            Dim doc = MaskEngineLauncher.ActiveDocument
            Assert.Equal({True, False, True}, {"C1", "C2", "C3"}.Select(Function(r) doc.FindComponent(r).Selected))
        End Using
        ' A name typed in the box that no group has selects nothing.
        Using f = Design({}, "G1=C1,C3")
            f.cbo_select_group.Text = "G2"
            Click(f.cmd_select_comps)
            Dim doc = MaskEngineLauncher.ActiveDocument
            Assert.Equal({False, False, False}, {"C1", "C2", "C3"}.Select(Function(r) doc.FindComponent(r).Selected))
        End Using
    End Sub

    <Fact>
    Public Sub DissolveRemovesTheGroupOnlyWhenConfirmed()
        Using f = Design({}, "G1=C1", "G2=C2")
            Using Answer("Cancel")
                f.dissolve_group()
            End Using
            Assert.True(MaskEngineLauncher.SectionMap.ContainsKey("G1"))
            Using Answer("OK")
                Click(f.cmd_dissolve_group)
            End Using
            Assert.Equal({"G2"}, MaskEngineLauncher.SectionMap.Keys)
            Assert.Equal({"G2"}, f.cbo_select_group.Items.Cast(Of String)())
            Assert.Equal(3, MaskEngineLauncher.ActiveDocument.Components().Count)
        End Using
    End Sub

    <Fact>
    Public Sub SelectedComponentsAreRemovedFromAndAddedToTheGroup()
        Using f = Design({"C2", "C3"}, "G1=C1,C2")
            Click(f.cmd_delete_comps_from_group)
            Assert.Equal({"C1"}, MaskEngineLauncher.SectionMap("G1"))
            Click(f.cmd_add_comps_to_group)
            Assert.Equal({"C1", "C2", "C3"}, MaskEngineLauncher.SectionMap("G1"))
        End Using
    End Sub

    <Fact>
    Public Sub GroupOfTheSelectedComponentIsShown()
        Using f = Design({"C2"}, "G1=C1", "G2=C3,C2")
            Click(f.cmd_get_group_of_selected_component)
            Assert.Equal("G2", f.lbl_selected_group.Text)
        End Using
        Using f = Design({"C3"}, "G1=C1")
            f.find_group_of_selected_component()
            Assert.Equal("", f.lbl_selected_group.Text)
            Assert.Equal("C3 is not part of a group!", f.lbl_status.Text)
        End Using
    End Sub

    ' C1 and C2 (0..100 and 200..300 by 0..100) in one group: their outlines, grown three times by 20,
    ' merge and go on the user layer as one band 60 outside them, marked as a group outline.
    <Fact>
    Public Sub GroupOutlinesAreDrawnAroundEachGroup()
        Using f = Design({}, "G1=C1,C2")
            MaskEngineLauncher.MaskEngineInstance = CType(CreateObject("MGCPCBEngines.MaskEngine"), MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine)
            f.draw_group_outlines()
            Dim gfxs = MaskEngineLauncher.ActiveDocument.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "Group Outlines").Cast(Of UserLayerGfx)().ToList()
            Assert.Equal(2, gfxs.Count)
            Assert.All(gfxs, Sub(g) Assert.Equal("Group Outline", CStr(g.FindProperty("Type").Value)))
            Dim xs = gfxs.SelectMany(Function(g) Coordinates(g, 0)).ToList(), ys = gfxs.SelectMany(Function(g) Coordinates(g, 1)).ToList()
            Assert.Equal(-60, xs.Min(), 0)
            Assert.Equal(360, xs.Max(), 0)
            Assert.Equal(160, ys.Max(), 0)
            Assert.Null(MaskEngineLauncher.MaskEngineInstance)
        End Using
    End Sub

    Private Shared Function Coordinates(g As UserLayerGfx, row As Integer) As IEnumerable(Of Double)
        Dim p As Object = g.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Return Enumerable.Range(0, UBound(p, 2) + 1).Select(Function(i) CDbl(p(row, i)))
    End Function

    <Fact>
    Public Sub SavedGroupsFileHoldsOneBlockPerGroup()
        Using f = Design({}, "G1=C1,C2", "G2=C3")
            MaskEngineLauncher.PendingText = IO.Path.GetTempFileName()
            MaskEngineLauncher.ScratchText = ""
            f.save_groups()
            Dim lines = IO.File.ReadAllLines(MaskEngineLauncher.PendingText)
            Assert.Equal({"Name: G1", "Refdes:", "C1", "C2", "SubroutineStart", "SubroutineEnd", "", New String("#"c, 74), "Name: G2", "Refdes:", "C3"}, lines.Skip(1).Take(11))
            Assert.Equal("Groups saved.", f.lbl_status.Text)
        End Using
    End Sub

    ' A layer name that the design lacks, or a cancelled name box, then No to going on ends the asking
    ' with no layer, also where the outline layer is asked for.
    <Fact>
    Public Sub NoToGoingOnAfterAnUnknownUserLayerEndsTheAsking()
        Using f = Design({})
            MaskEngineLauncher.ActiveDocument.SetupParameter.PutUserLayer("Outlines")
            ' The design's folder, where the outline layer prompt writes its log.
            IO.Directory.CreateDirectory(MaskEngineLauncher.ActiveDocument.Path)
            Using Type("Outlinez", "No")
                Assert.Null(f.ask_for_userlayer())
            End Using
            Using Type("Yes", "Cancel", "No")
                Assert.Null(f.get_group_outline_userlayer())
            End Using
            Using Type("No", "Outlinez", "No")
                Assert.Null(f.get_group_outline_userlayer())
            End Using
        End Using
    End Sub

    ' Loading the groups file, clearing the outlines and keeping on top read hidden strings first.
    <Fact>
    Public Sub HiddenStringJobsStopWithAPlainError()
        Using f = Design({}, "G1=C1")
            Assert.Throws(Of NotSupportedException)(Sub() Click(f.cmd_clear_userlayer_outlines))
            Assert.Throws(Of NotSupportedException)(Sub() f.load_groups())
            Assert.Throws(Of NotSupportedException)(Sub() f.chk_keep_on_top.Checked = True)
            Assert.Equal({"C1"}, MaskEngineLauncher.SectionMap("G1"))
        End Using
    End Sub
End Class
