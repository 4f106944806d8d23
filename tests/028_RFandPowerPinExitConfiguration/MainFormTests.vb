Imports RF_and_Power_Pin_Exit_Configuration
Imports M = RF_and_Power_Pin_Exit_Configuration.Automation_Module

Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "rfcfg" & Guid.NewGuid().ToString("N"))
    Private ReadOnly f As Main_Form

    ' A licensed design behind the check: the form's module gets the stand-in program and design,
    ' and the form's window exists but is not shown (showing it would run the licence check).
    Public Sub New()
        IO.Directory.CreateDirectory(dir)
        M.app = New MGCPCB.Application()
        M.doc = M.app.ActiveDocument
        M.doc.FullName = IO.Path.Combine(dir, "design.pcb")
        M.gui = M.app.Gui
        M.mskeng = New MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine()
        M.msk = M.mskeng.Masks.Add : M.intermediate_msk = M.mskeng.Masks.Add
        M.trim_mask_1 = M.mskeng.Masks.Add : M.trim_mask_2 = M.mskeng.Masks.Add
        M.add_bend = False : M.side_exit = False : M.end_cap = False : M.taper_down = False : M.include_sm_pad = False : M.trace_width = 0
        f = New Main_Form()
        Dim h = f.Handle
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        IO.Directory.Delete(dir, True)
    End Sub

    Private Function C(Of T As Control)(name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Sub Check(name As String, Optional value As Boolean = True)
        C(Of CheckBox)(name).Checked = value
    End Sub

    Private Sub Check_rb(name As String)
        C(Of RadioButton)(name).Checked = True
    End Sub

    Private Sub Type(name As String, text As String)
        C(Of TextBox)(name).Text = text
    End Sub

    Private Sub Click(name As String)
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C(Of Button)(name), {EventArgs.Empty})
    End Sub

    Private Function Config() As String()
        Return IO.File.ReadAllLines(IO.Path.Combine(dir, "Config", "RF_and_Power_Pin_Exit_Configuration.txt"))
    End Function

    <Fact>
    Public Sub AngleModeWritesTheAngleOnTheLineAfterTheModeLine()
        Type("txt_set_angle", "30")
        Check_rb("rb_set_angle_mode_0")
        Dim l = Config()
        Assert.Equal({"mode" & vbTab & "0", "30"}, l.Take(2).ToArray())
    End Sub

    <Fact>
    Public Sub DistanceModeWritesTheDistance()
        Type("txt_set_distance", "1.5")
        Check_rb("rb_set_distance_mode_1")
        Assert.Equal({"mode" & vbTab & "1", "1.5"}, Config().Take(2).ToArray())
    End Sub

    <Fact>
    Public Sub ExtensionIsWrittenAndALoneDecimalPointWaits()
        Type("txt_extension", "2")
        Assert.Contains("Extension" & vbTab & "2", Config())
        Type("txt_extension", ".")
        Assert.Contains("Extension" & vbTab & "2", Config())
    End Sub

    <Fact>
    Public Sub BendSettingsAreWrittenOnlyWithAddBend()
        Type("txt_bend_angle", "45")
        Type("txt_bend_radius", "3")
        Check_rb("rb_left")
        Assert.DoesNotContain(Config(), Function(l) l.StartsWith("bend_"))
        Check("chk_add_bend")
        Assert.True(C(Of GroupBox)("grp_add_bend").Enabled)
        Assert.Contains("bend_direction" & vbTab & "l", Config())
        Assert.Contains("bend_angle" & vbTab & "45", Config())
        Assert.Contains("bend_radius" & vbTab & "3", Config())
        Check_rb("rb_right")
        Assert.Contains("bend_direction" & vbTab & "r", Config())
    End Sub

    <Fact>
    Public Sub WidthOverrideKeepsTheLastGoodWidth()
        Check("chk_width_override")
        Type("txt_width_override", "0.2")
        Assert.Contains("width_override" & vbTab & "0.2", Config())
        Type("txt_width_override", "abc")
        Assert.Equal("", C(Of TextBox)("txt_width_override").Text)
        Assert.Contains("width_override" & vbTab & "0.2", Config())
    End Sub

    <Fact>
    Public Sub SideExitWritesItsDirection()
        Check("chk_side_exit")
        Check_rb("rb_side_exit_left")
        Assert.Contains("Side Exit" & vbTab & "0", Config())
        Check_rb("rb_side_exit_right")
        Assert.Contains("Side Exit" & vbTab & "1", Config())
    End Sub

    <Fact>
    Public Sub EndCapTaperDownAndSmPadFlagsAreWritten()
        Check("chk_add_end_cap")
        Check("chk_taper_down")
        Check("chk_use_sm_pad")
        Dim l = Config()
        Assert.Contains("end_cap" & vbTab & "1", l)
        Assert.Contains("taper_down" & vbTab & "1", l)
        Assert.Contains("include_sm_pad" & vbTab & "1", l)
        Check("chk_taper_down", False)
        Assert.Contains("taper_down" & vbTab & "0", Config())
    End Sub

    <Fact>
    Public Sub MiterCornersSetsTheFlag()
        Check("chk_miter_corners")
        Assert.True(M.miter_corners)
        Check("chk_miter_corners", False)
        Assert.False(M.miter_corners)
    End Sub

    <Fact>
    Public Sub ApplySettingsWritesAFileTheReaderLoadsBack()
        Type("txt_set_angle", "60")
        Check_rb("rb_set_angle_mode_0")
        Type("txt_extension", "4")
        Check("chk_add_end_cap")
        IO.File.Delete(IO.Path.Combine(dir, "Config", "RF_and_Power_Pin_Exit_Configuration.txt"))
        Click("cmd_apply_setting")
        Using g As New Main_Form()
            Dim h = g.Handle
            g.load_parameters()
            Assert.Equal(60.0, M.set_angle)
            Assert.True(CType(g.Controls.Find("chk_add_end_cap", True)(0), CheckBox).Checked)
            Assert.Equal("4", g.Controls.Find("txt_extension", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub KeepOnTop()
        Check("chk_keep_on_top")
        Assert.True(f.TopMost)
        Check("chk_keep_on_top", False)
        Assert.False(f.TopMost)
    End Sub

    <Fact>
    Public Sub ExitClosesAndReleasesTheDesign()
        Click("cmd_exit")
        Assert.Null(M.doc)
        Assert.Null(M.mskeng)
    End Sub

    ' A three-pin part at (1000, 1000) on a net whose class routes 20 wide; its right pin at
    ' (1100, 1000) has a 40 x 20 pad.
    Private Function PlacePart() As MGCPCB.Pin
        Dim comp = M.doc.Add(New MGCPCB.Component() With {.Layer = 1})
        comp.X = 1000 : comp.Y = 1000
        Dim net = M.doc.Add(New MGCPCB.Net() With {.Name = "RF1"})
        net.NetClass.TraceWidthValue = 20
        Dim last As MGCPCB.Pin = Nothing
        For Each x In {900.0, 1000.0, 1100.0}
            last = M.doc.Add(New MGCPCB.Pin() With {.Component = comp, .Net = net, .X = x, .Y = 1000})
            Dim pad As New MGCPCB.Pad() With {.Layer = 1}
            pad.GeometryList.Add(New MGCPCB.Geometry(New Object(,) {{x - 20, x + 20, x + 20, x - 20, x - 20}, {990, 990, 1010, 1010, 990}, {0, 0, 0, 0, 0}}))
            last.PadList.Add(pad)
        Next
        Check_rb("rb_set_angle_mode_0")
        Type("txt_set_angle", "45")
        Type("txt_extension", "0")
        Check("chk_draw_on_2nd_click")
        Type("txt_bend_angle", "45")
        Return last
    End Function

    <Fact>
    Public Sub CreateShapeDrawsAStraightExitFromThePinToTheSecondClick()
        Dim pin = PlacePart()
        f.compute_radius()
        Dim cmd = M.gui.ActiveCommand
        cmd.MouseClick(1100, 1000)
        cmd.MouseMove(1300, 1000)
        cmd.MouseClick(1300, 1000)
        Dim ca = M.doc.ConductiveAreas().Cast(Of MGCPCB.ConductiveArea)().Single()
        Assert.Same(pin.Net, ca.Net)
        Dim e = ca.Geometry.Extrema
        Assert.Equal(1300, e.MaxX, 3)
        Assert.Equal(990, e.MinY, 3)
        Assert.Equal(1010, e.MaxY, 3)
        Assert.Null(M.gui.ActiveCommand)
    End Sub

    <Fact>
    Public Sub CreateShapeWithABendWritesBackTheComputedValues()
        PlacePart()
        Check("chk_width_override")
        Type("txt_width_override", "20")
        Check("chk_add_bend")
        f.compute_radius()
        Dim cmd = M.gui.ActiveCommand
        cmd.MouseClick(1100, 1000)
        cmd.MouseMove(1300, 1100)
        cmd.MouseClick(1300, 1100)
        Assert.Equal(1, M.doc.ConductiveAreas().Count)
        Assert.Equal(100.0, CDbl(C(Of TextBox)("txt_bend_radius").Text), 3)
        Assert.Equal(200 - 100 * Math.Sqrt(2) - 20, CDbl(C(Of TextBox)("txt_base_extension").Text), 3)
        ' The 100 long run after the bend, in trace widths.
        Assert.Equal(5.0, CDbl(C(Of TextBox)("txt_extension").Text), 3)
        Assert.Contains("Extension" & vbTab & "5", Config())
    End Sub

    ' A via in the picked pin's pad, listed before the pin by the pick, has no component.
    <Fact>
    Public Sub AFirstClickOnAPinWithAViaInItsPadPicksThePin()
        M.doc.Add(New MGCPCB.Via() With {.X = 1100, .Y = 1000})
        Dim pin = PlacePart()
        f.compute_radius()
        M.gui.ActiveCommand.MouseClick(1100, 1000)
        Assert.Same(pin, M.start_pin)
        Assert.Equal(1, M.mouse_ctr)
    End Sub

    <Fact>
    Public Sub AFirstClickOffAnyPinEndsTheCommand()
        PlacePart()
        f.compute_radius()
        M.gui.ActiveCommand.MouseClick(5000, 5000)
        Assert.Null(M.gui.ActiveCommand)
        Assert.Equal(0, M.doc.ConductiveAreas().Count)
    End Sub
End Class
