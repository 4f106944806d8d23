Imports System.Reflection
Imports DiffPairTuner
Imports diff_pair_tuner

Public Class MainFormTests
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ' InitializeComponent names every control through the part's hidden strings, which are not available
    ' (the start stops there). The form is built here from its designer's controls, without their names.
    Private Shared Function Built() As MainForm
        Dim f = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MainForm)), MainForm)
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(f, Nothing)
        For Each fld In GetType(MainForm).GetFields(Flags Or BindingFlags.DeclaredOnly)
            If Not GetType(ComponentModel.Component).IsAssignableFrom(fld.FieldType) Then Continue For
            Dim part = Activator.CreateInstance(fld.FieldType)
            Dim hooked = fld.GetCustomAttribute(Of Runtime.CompilerServices.AccessedThroughPropertyAttribute)()
            If hooked Is Nothing Then fld.SetValue(f, part) Else GetType(MainForm).GetProperty(hooked.PropertyName, Flags).SetValue(f, part)
            If TypeOf part Is Control Then f.Controls.Add(part)
        Next
        f.Show()
        Return f
    End Function

    Private Shared Function Ctl(Of T)(f As MainForm, name As String) As T
        Return GetType(MainForm).GetProperty(name, Flags).GetValue(f)
    End Function

    Private Shared Function Points(ParamArray xy As Double()) As Object(,)
        Dim p(2, xy.Length \ 2 - 1) As Object
        For i = 0 To xy.Length \ 2 - 1
            p(0, i) = xy(2 * i) : p(1, i) = xy(2 * i + 1) : p(2, i) = 0.0
        Next
        Return p
    End Function

    Private Shared Function Route(name As String, ParamArray xy As Double()) As MGCPCB.Trace
        Dim n = If(doc.FindNet(name), doc.Add(New MGCPCB.Net With {.Name = name}))
        Return doc.PutTrace(1, n, 5, xy.Length \ 2, Points(xy))
    End Function

    ' A stand-in design behind the licence check: the selected pair CLK_P (950) and CLK_N (1000); CLK_P
    ' goes on through the two-pin R1 to EXT (200), so its electrical length is 1150.
    Public Sub New()
        app = New MGCPCB.Application()
        doc = app.ActiveDocument
        mod_Automation_Module.gui = app.Gui
        doc.FullName = IO.Path.Combine(IO.Path.GetTempPath(), "dpt_" & Guid.NewGuid().ToString("N"), "Pcb", "pair.pcb")
        Route("CLK_P", 0, 0, 950, 0).Selected = True
        Route("CLK_N", 0, 100, 1000, 100).Selected = True
        Route("EXT", 950, 0, 1150, 0)
        Dim r1 = doc.Add(New MGCPCB.Component With {.RefDes = "R1"})
        doc.Add(New MGCPCB.Pin With {.Name = "1", .Component = r1, .Net = doc.FindNet("CLK_P")})
        doc.Add(New MGCPCB.Pin With {.Name = "2", .Component = r1, .Net = doc.FindNet("EXT")})
        TunerModule.IsPaired = False
    End Sub

    Private Shared Function Rows(f As MainForm) As String()
        Return f.lst_name.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub GoListsThePairByLengthUntilTheHiddenStrings()
        Using f = Built()
            Assert.Throws(Of TypeInitializationException)(Sub() f.cmd_go.PerformClick())
            Assert.Equal({"CLK_P|950|1150", "CLK_N|1000|1000"}, Rows(f))
            Assert.Same(doc.FindNet("CLK_N"), TunerModule.PositiveNet)
            Assert.Same(doc.FindNet("CLK_P"), TunerModule.NegativeNet)
            Assert.Equal(50, TunerModule.ClearanceMils)
            Assert.Equal(0, doc.Traces(MGCPCB.EPcbSelectionType.epcbSelectSelected).Count)
        End Using
    End Sub

    <Fact>
    Public Sub ElectricalLengthMatchesOnTheLengthThroughTwoPinParts()
        Using f = Built()
            Ctl(Of CheckBox)(f, "chk_use_electrical_length").Checked = True
            Assert.Throws(Of TypeInitializationException)(Sub() f.cmd_go.PerformClick())
            Assert.Same(doc.FindNet("CLK_P"), TunerModule.PositiveNet)
            Assert.Same(doc.FindNet("CLK_N"), TunerModule.NegativeNet)
            Assert.Equal(150, TunerModule.ClearanceMils)
        End Using
    End Sub

    <Fact>
    Public Sub HeaderClickSortsByName()
        Using f = Built()
            Assert.Throws(Of TypeInitializationException)(Sub() f.cmd_go.PerformClick())
            f.lst_name.Items.Clear()
            Assert.Throws(Of TypeInitializationException)(Sub() f.Lst_nameColumnClick(f.lst_name, New ColumnClickEventArgs(1)))
            Assert.Equal({"CLK_N|1000|1000", "CLK_P|950|1150"}, Rows(f))
        End Using
    End Sub

    <Fact>
    Public Sub LockNetsSelectsEachListedNetAndRunsTheLockCommand()
        Using f = Built()
            TunerModule.CompletedTraces.Clear()
            TunerModule.CompletedTraces.AddRange({"CLK_P", "CLK_N"})
            Ctl(Of Button)(f, "cmd_lock_nets").PerformClick()
            Assert.True(doc.FindNet("CLK_P").Selected)
            Assert.True(doc.FindNet("CLK_N").Selected)
            Dim lockPair = {"cmgQueryCustomCmd__DPTuner.cmgDiffPairLockCmd", "DoCustomCommand"}
            Assert.Equal(lockPair.Concat(lockPair), mod_Automation_Module.gui.CommandsRun)
            mod_Automation_Module.gui.CommandsRun.Clear()
            f.Lst_nameMouseDoubleClick(f.lst_name, Nothing)
            Assert.Equal({"cmgQueryCustomCmd__DPTuner.cmgDiffPairLockCmd", "EPcB.ClearSelection"}, mod_Automation_Module.gui.CommandsRun)
        End Using
    End Sub

    <Fact>
    Public Sub AddSerpentinesTakesTheTraceThenTheBaselinePoint()
        Dim t = Route("SIG", 0, 500, 600, 500)
        Using f = Built()
            Ctl(Of Button)(f, "cmd_add_serpentines").PerformClick()
            Assert.Equal("Expedition initialized. Click on a trace to begin.", f.lbl_status.Text)
            Dim command = mod_Automation_Module.gui.ActiveCommand
            command.MouseClick(200, 501)
            TunerModule.WorkerThread.Join()
            Assert.True(t.Selected)
            Assert.Same(t, TunerModule.TraceObject)
            Assert.Same(t.Net, TunerModule.ReferenceNet)
            Assert.Equal(5, TunerModule.PairAngle)
            Assert.Equal({0.0, 600.0}, {CDbl(TunerModule.EndpointCoords(0, 0)), CDbl(TunerModule.EndpointCoords(0, 1))})
            Assert.Equal("Click on a baseline point", f.lbl_status.Text)
            command.MouseClick(100, 500)
            Assert.Equal(100, TunerModule.ReferencePoint.x)
            Assert.Equal("Click on a point describing the positive orientation of the trace", f.lbl_status.Text)
            ' The third click computes the serpentines, whose first step prints a hidden string.
            Assert.Throws(Of TypeInitializationException)(Sub() command.MouseClick(300, 550))
            Assert.Equal(550, TunerModule.ArcCenter.y)
        End Using
    End Sub

    <Fact>
    Public Sub MeanderReplacesTheTraceAndFitsInItsSegment()
        Dim t = Route("SIG", 0, 500, 250, 500, 250, 800)
        Using f = Built()
            ' What the three clicks leave for the segment (0,500)-(250,500), baseline at its start, side above.
            TunerModule.TraceObject = t : TunerModule.SideCount = 1 : TunerModule.ReferenceNet = t.Net : TunerModule.PairAngle = 5
            TunerModule.EndpointCoords = Points(0, 500, 250, 500)
            TunerModule.PathPoints = t.Geometry.Pnts()
            TunerModule.ReferencePoint = New pt_loc With {.x = 0, .y = 500}
            TunerModule.AngleOffset = 0 : TunerModule.SideResult = 1
            TunerModule.OffsetX = 60 : TunerModule.OffsetY = 20
            ' 1.9 loops of 60 wide: the whole loop does not fit in 250, the partial one (0.9) does.
            f.txt_length_to_add.Text = (1.9 * (2 * 60 / 0.7071067811865476 - 2 * 60)).ToString()
            f.compute_new_segment_pointsarray()
            Assert.False(t.IsValid)
            Dim meander = doc.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, 1).Cast(Of MGCPCB.Trace)().Single(Function(x) x.Net Is t.Net)
            Dim p As Object = meander.Geometry.Pnts()
            Dim expected = {0, 500, 0, 500, 54, 554, 74, 554, 128, 500, 250, 500, 250, 800}
            Assert.Equal(expected.Length \ 2 - 1, UBound(p, 2))
            For i = 0 To UBound(p, 2)
                Assert.Equal(expected(2 * i), CDbl(p(0, i)), 6)
                Assert.Equal(expected(2 * i + 1), CDbl(p(1, i)), 6)
            Next
            Assert.Equal(5, meander.Geometry.LineWidth)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsSaveAndExit()
        Using f = Built()
            Dim onTop = Ctl(Of CheckBox)(f, "chk_always_on_top")
            onTop.Checked = True
            Assert.True(f.TopMost)
            onTop.Checked = False
            Assert.False(f.TopMost)
            go_run = True
            Ctl(Of Button)(f, "cmd_refresh").PerformClick()
            Assert.False(go_run)
            Ctl(Of Button)(f, "Button1").PerformClick()
            Assert.True(IO.File.Exists(doc.FullName))
            f.cmd_exit.PerformClick()
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub HelpSelectionAndSeparationChecksStopAtTheHiddenStrings()
        Using f = Built()
            Assert.Throws(Of TypeInitializationException)(Sub() Ctl(Of Button)(f, "cmd_help").PerformClick())
            f.lst_name.Items.Add("CLK_P").Selected = True
            Assert.Throws(Of TypeInitializationException)(Sub() f.Lst_nameMouseUp(f.lst_name, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Throws(Of TypeInitializationException)(Sub() f.txt_separation.Text = "60")
            Dim hover = Assert.Throws(Of TargetInvocationException)(Sub() GetType(MainForm).GetMethod("txt_separation_MouseHover", Flags).Invoke(f, {f.txt_separation, EventArgs.Empty}))
            Assert.IsType(Of TypeInitializationException)(hover.InnerException)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyProgIdInTheVersionFileFallsBackInsteadOfStoppingTheConnect()
        Dim dataHome = IO.Path.Combine(IO.Path.GetTempPath(), "dpt_" & Guid.NewGuid().ToString("N"))
        Dim before = System.Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        ' LocalApplicationData follows XDG_DATA_HOME under Mono: the version file goes in a folder of our own.
        System.Environment.SetEnvironmentVariable("XDG_DATA_HOME", dataHome)
        Dim shown As New List(Of String)
        Try
            IO.Directory.CreateDirectory(IO.Path.Combine(dataHome, "Mentor_Graphics_DxDesigner_Software"))
            IO.File.WriteAllLines(IO.Path.Combine(dataHome, "Mentor_Graphics_DxDesigner_Software", "version_setting.txt"), {"prog_id|", "mglaunch_path|mglaunch.exe"})
            doc = Nothing
            Using t As New Timer() With {.Interval = 50}
                AddHandler t.Tick, Sub()
                                       For Each m In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           shown.Add(m.Text) : m.Close()
                                       Next
                                   End Sub
                t.Start()
                MGCPCB_Connect()
            End Using
        Finally
            System.Environment.SetEnvironmentVariable("XDG_DATA_HOME", before)
        End Try
        ' No version in the file or the registry; the program is found and its document refused.
        Assert.Equal(-1, prog_id)
        Assert.Equal({"Example Corp Error"}, shown)
        Assert.Null(doc)
        Assert.False(proceed)
    End Sub
End Class
