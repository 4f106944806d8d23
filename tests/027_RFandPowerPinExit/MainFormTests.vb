Imports RF_and_Power_Pin_Exit
Imports M = RF_and_Power_Pin_Exit_Configuration.Automation_Module

Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "rfexit" & Guid.NewGuid().ToString("N"))
    Private ReadOnly pin As MGCPCB.Pin

    ' A licensed design behind both checks: the configuration tool's settings file, and a part at
    ' (1000, 1000) whose right pin at (1100, 1000) has a 40 x 20 pad and a 44 x 24 mask pad.
    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "Config"))
        IO.File.WriteAllLines(IO.Path.Combine(dir, "Config", "RF_and_Power_Pin_Exit_Configuration.txt"), {"mode" & vbTab & "1", "0", "Extension" & vbTab & "1", "end_cap" & vbTab & "0", "include_sm_pad" & vbTab & "0", "taper_down" & vbTab & "0"})
        M.app = New MGCPCB.Application()
        M.doc = M.app.ActiveDocument
        M.doc.FullName = IO.Path.Combine(dir, "design.pcb")
        M.gui = M.app.Gui
        M.proceed = True
        Dim comp = M.doc.Add(New MGCPCB.Component() With {.Layer = 1})
        comp.X = 1000 : comp.Y = 1000
        M.doc.Add(New MGCPCB.PlacementOutline() With {.Component = comp, .Layer = 1, .Geometry = New MGCPCB.Geometry(Rect(880, 980, 1120, 1020))})
        Dim net = M.doc.Add(New MGCPCB.Net() With {.Name = "RF1"})
        net.NetClass.TraceWidthValue = 20
        pin = M.doc.Add(New MGCPCB.Pin() With {.Component = comp, .Net = net, .X = 1100, .Y = 1000, .Selected = True})
        Dim pad As New MGCPCB.Pad() With {.Layer = 1}
        pad.GeometryList.Add(New MGCPCB.Geometry(Rect(1080, 990, 1120, 1010)))
        pin.PadList.Add(pad)
        Dim mask As New MGCPCB.FabricationPad() With {.Type = MGCPCB.EPcbFabricationPadType.epcbFabPadSoldermask}
        mask.GeometryList.Add(New MGCPCB.Geometry(Rect(1078, 988, 1122, 1012)))
        pin.FabricationPadList.Add(mask)
    End Sub

    Private Shared Function Rect(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Object
        Return New Object(,) {{x1, x2, x2, x1, x1}, {y1, y1, y2, y2, y1}, {0.0, 0.0, 0.0, 0.0, 0.0}}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub SelectedPinsGetAnExitShapeOnTheirNet()
        Using f As New Main_Form()
            f.go()
        End Using
        Dim ca = M.doc.ConductiveAreas().Cast(Of MGCPCB.ConductiveArea)().Single()
        Assert.Same(pin.Net, ca.Net)
        Assert.True(ca.Selected)
        Dim e = ca.Geometry.Extrema
        Assert.Equal(1140.0, e.MaxX, 3)
        Assert.Equal(990.0, e.MinY, 3)
        Assert.Equal(1010.0, e.MaxY, 3)
        Assert.Equal(1, M.doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, "ARX_SANDBOX").Count)
    End Sub

    <Fact>
    Public Sub SelectedAreasTakeTheSelectedPinsNet()
        Dim ca = M.doc.PutConductiveArea(1, Nothing, 5, Rect(0, 0, 10, 10))
        ca.Selected = True
        Using f As New Main_Form()
            f.go()
        End Using
        Assert.Same(pin.Net, ca.Net)
        Assert.Equal(1, M.doc.ConductiveAreas().Count)
    End Sub
End Class
