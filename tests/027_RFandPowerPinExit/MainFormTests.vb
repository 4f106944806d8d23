Imports RF_and_Power_Pin_Exit
Imports M = RF_and_Power_Pin_Exit_Configuration.Automation_Module

Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "rfexit" & Guid.NewGuid().ToString("N"))
    Private ReadOnly pins As New List(Of MGCPCB.Pin)

    ' A licensed design behind both checks: the configuration tool's settings file (45 degree taper
    ' down to a 10 wide trace, then one trace width and an end cap), and three alike parts at
    ' (1000, 1000 + 200 i) whose right pins have a 40 x 20 pad and a 44 x 24 mask pad.
    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "Config"))
        IO.File.WriteAllLines(IO.Path.Combine(dir, "Config", "RF_and_Power_Pin_Exit_Configuration.txt"), {"mode" & vbTab & "0", "45", "Extension" & vbTab & "1", "end_cap" & vbTab & "1", "include_sm_pad" & vbTab & "0", "taper_down" & vbTab & "1"})
        M.app = New MGCPCB.Application()
        M.doc = M.app.ActiveDocument
        M.doc.FullName = IO.Path.Combine(dir, "design.pcb")
        M.gui = M.app.Gui
        M.proceed = True
        Dim net = M.doc.Add(New MGCPCB.Net() With {.Name = "RF1"})
        net.NetClass.TraceWidthValue = 10
        For y As Double = 1000 To 1400 Step 200
            Dim comp = M.doc.Add(New MGCPCB.Component() With {.Layer = 1})
            comp.X = 1000 : comp.Y = y
            M.doc.Add(New MGCPCB.PlacementOutline() With {.Component = comp, .Layer = 1, .Geometry = New MGCPCB.Geometry(Rect(880, y - 20, 1120, y + 20))})
            Dim pin = M.doc.Add(New MGCPCB.Pin() With {.Component = comp, .Net = net, .X = 1100, .Y = y, .Selected = True})
            Dim pad As New MGCPCB.Pad() With {.Layer = 1}
            pad.GeometryList.Add(New MGCPCB.Geometry(Rect(1080, y - 10, 1120, y + 10)))
            pin.PadList.Add(pad)
            Dim mask As New MGCPCB.FabricationPad() With {.Type = MGCPCB.EPcbFabricationPadType.epcbFabPadSoldermask}
            mask.GeometryList.Add(New MGCPCB.Geometry(Rect(1078, y - 12, 1122, y + 12)))
            pin.FabricationPadList.Add(mask)
            pins.Add(pin)
        Next
    End Sub

    Private Shared Function Rect(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Object
        Return New Object(,) {{x1, x2, x2, x1, x1}, {y1, y1, y2, y2, y1}, {0.0, 0.0, 0.0, 0.0, 0.0}}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(dir, True)
    End Sub

    ' Each pin gets the same shape: from the pad's edge (x 1120) it tapers outward to the trace
    ' width at 1125, runs one trace width to 1135 and ends in a half circle of radius 5.
    <Fact>
    Public Sub SelectedPinsGetAnExitShapeOnTheirNet()
        Using f As New Main_Form()
            f.go()
        End Using
        Dim cas = M.doc.ConductiveAreas().Cast(Of MGCPCB.ConductiveArea)().ToList()
        Assert.Equal(3, cas.Count)
        Dim xs = {1098, 1120, 1125, 1135, 1135, 1135, 1125, 1120, 1098, 1098}
        Dim ys = {10, 10, 5, 5, 0, -5, -5, -10, -10, 10}
        For i = 0 To 2
            Assert.Same(pins(i).Net, cas(i).Net)
            Assert.True(cas(i).Selected)
            Dim p = cas(i).Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Assert.Equal(9, UBound(p, 2))
            For j = 0 To 9
                Assert.Equal(xs(j), CDbl(p(0, j)), 3)
                Assert.Equal(pins(i).Y + ys(j), CDbl(p(1, j)), 3)
            Next
        Next
        Assert.Equal(1.0, M.extension)
        Assert.Equal(3, M.doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, "ARX_SANDBOX").Count)
    End Sub

    <Fact>
    Public Sub SelectedAreasTakeTheSelectedPinsNet()
        Dim ca = M.doc.PutConductiveArea(1, Nothing, 5, Rect(0, 0, 10, 10))
        ca.Selected = True
        Using f As New Main_Form()
            f.go()
        End Using
        Assert.Same(pins(0).Net, ca.Net)
        Assert.Equal(1, M.doc.ConductiveAreas().Count)
    End Sub
End Class
