Imports join_lines
Imports M = join_lines.Automation_Module

Public Class MainFormTests
    ' A licensed design behind the check, as the form's Load leaves it.
    Public Sub New()
        M.app = New MGCPCB.Application()
        M.doc = M.app.ActiveDocument
        M.gui = M.app.Gui
        M.lines.Clear()
    End Sub

    Private Shared Function Pts(ParamArray xy As Double()) As Object
        Dim p(2, xy.Length \ 2 - 1) As Object
        For i = 0 To xy.Length \ 2 - 1
            p(0, i) = xy(2 * i) : p(1, i) = xy(2 * i + 1) : p(2, i) = 0.0
        Next
        Return p
    End Function

    Private Shared Function Points(o As MGCPCB.DesignObject) As Double()
        Dim p = o.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Return Enumerable.Range(0, UBound(p, 2) + 1).SelectMany(Function(i) {CDbl(p(0, i)), CDbl(p(1, i))}).ToArray()
    End Function

    <Fact>
    Public Sub TwoUserLayerLinesMeetWhereTheirLinesCross()
        Dim notes = M.doc.SetupParameter.PutUserLayer("NOTES")
        Dim ul = M.doc.SetupParameter.PutUserLayer("FAB_MARK")
        M.doc.PutUserLayerGfx(notes, 5, 2, Pts(0, 0, 100, 0), False).Selected = True
        M.doc.PutUserLayerGfx(ul, 8, 2, Pts(200, 50, 200, 300), False).Selected = True
        M.ulgs = M.doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Using f As New Main_Form()
            f.cmd = M.gui.RegisterCommand("Join Lines")
            f.get_userlayergfxs()
            f.cmd.MouseClick(150, 10)
        End Using
        Dim g = M.doc.UserLayerGfxs().Cast(Of MGCPCB.UserLayerGfx)().ToList()
        Assert.Equal(2, g.Count)
        Assert.Equal({0.0, 0, 200, 0}, Points(g(0)))
        Assert.Equal({200.0, 0, 200, 300}, Points(g(1)))
        Assert.Equal(8.0, g(1).Geometry.LineWidth)
        Assert.Same(notes, g(0).UserLayer)
        Assert.Same(ul, g(1).UserLayer)
        Assert.Null(M.gui.ActiveCommand)
    End Sub

    <Fact>
    Public Sub TwoTracesMeetWhereTheirLinesCross()
        Dim gnd = M.doc.Add(New MGCPCB.Net() With {.Name = "GND"})
        Dim vcc = M.doc.Add(New MGCPCB.Net() With {.Name = "VCC"})
        M.doc.PutTrace(1, gnd, 5, 3, Pts(0, 100, 0, 0, 100, 0)).Selected = True
        M.doc.PutTrace(2, vcc, 5, 2, Pts(150, 50, 150, 200)).Selected = True
        M.traces = M.doc.Traces(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Using f As New Main_Form()
            f.cmd = M.gui.RegisterCommand("Join Lines")
            f.get_traces()
            f.cmd.MouseClick(120, 20)
        End Using
        Dim t = M.doc.Traces().Cast(Of MGCPCB.Trace)().ToList()
        Assert.Equal(2, t.Count)
        Assert.Equal({0.0, 100, 0, 0, 150, 0}, Points(t(0)))
        Assert.Equal({150.0, 0, 150, 200}, Points(t(1)))
        Assert.Same(gnd, t(0).Net)
        Assert.Equal(1, t(0).Layer)
        Assert.Same(vcc, t(1).Net)
        Assert.Equal(2, t(1).Layer)
    End Sub

    <Fact>
    Public Sub ParallelLinesAreLeftAsTheyWere()
        Dim ul = M.doc.SetupParameter.PutUserLayer("LINES")
        M.doc.PutUserLayerGfx(ul, 5, 2, Pts(0, 0, 100, 0), False).Selected = True
        M.doc.PutUserLayerGfx(ul, 5, 2, Pts(0, 50, 100, 50), False).Selected = True
        M.ulgs = M.doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Using f As New Main_Form()
            f.cmd = M.gui.RegisterCommand("Join Lines")
            f.get_userlayergfxs()
            f.cmd.MouseClick(100, 20)
        End Using
        Dim g = M.doc.UserLayerGfxs().Cast(Of MGCPCB.UserLayerGfx)().ToList()
        Assert.Equal({0.0, 0, 100, 0}, Points(g(0)))
        Assert.Equal({0.0, 50, 100, 50}, Points(g(1)))
    End Sub
End Class
