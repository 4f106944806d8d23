''' <summary>
''' The snap job on a stand-in design put in place behind the licence check; the angle prompt is
''' answered as the user would, by a timer that types into the InputBox.
''' </summary>
Public Class SnapTests
    Private Shared ReadOnly replies As New Queue(Of String)
    Private Shared ReadOnly prompts As New List(Of String)
    Private Shared WithEvents dialogTimer As New Timer() With {.Interval = 100}

    Private Shared Sub dialogTimer_Tick(sender As Object, e As EventArgs) Handles dialogTimer.Tick
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is Main_Form OrElse Not f.Modal OrElse f.Tag Is "answered" Then Continue For
            f.Tag = "answered"
            prompts.Add(f.Text)
            Dim box = f.Controls.OfType(Of TextBox)().FirstOrDefault()
            If box IsNot Nothing Then box.Text = If(replies.Count > 0, replies.Dequeue(), "")
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    Private Shared Function Design(ParamArray answers As String()) As Document
        Dim app As New ExpeditionPCBApplication()
        Automation_Module.app = app
        Automation_Module.doc = app.ActiveDocument
        replies.Clear() : prompts.Clear()
        For Each a In answers
            replies.Enqueue(a)
        Next
        dialogTimer.Start()
        Return app.ActiveDocument
    End Function

    ' A quadrilateral whose sides are a few degrees off 0 and 90 degrees.
    Private Shared Function Skewed() As Object
        Return New Object(,) {{0.0, 100.0, 103.0, -2.0, 0.0}, {0.0, 4.0, 60.0, 58.0, 0.0}, {0.0, 0.0, 0.0, 0.0, 0.0}}
    End Function

    Private Shared Sub AssertSidesOnTheGrid(pts As Object, grid As Double)
        For i = 0 To UBound(pts, 2) - 1
            Dim a = Math.Atan2(CDbl(pts(1, i + 1)) - CDbl(pts(1, i)), CDbl(pts(0, i + 1)) - CDbl(pts(0, i))) * 180 / Math.PI
            Dim off = Math.Abs(a / grid - Math.Round(a / grid))
            Assert.True(off < 0.000001, "side " & i & " at " & a & " degrees")
        Next
        Assert.Equal(CDbl(pts(0, 0)), CDbl(pts(0, UBound(pts, 2))), 6)
    End Sub

    <Fact>
    Public Sub SelectedShapesAreSnappedToTheAngleGridInOneTransaction()
        Dim doc = Design("not a number", "90")
        Dim ul = doc.SetupParameter.PutUserLayer("notes")
        Dim g = doc.PutUserLayerGfx(ul, 2, 5, Skewed(), False) : g.Selected = True
        doc.PutUserLayerGfx(ul, 2, 5, Skewed(), True).Selected = True
        Dim gnd = doc.Add(New Net() With {.Name = "GND"})
        Dim p = doc.PutPlaneShape(2, 5, Skewed(), gnd) : p.Selected = True : p.FixLock = 2
        Dim o = doc.PutObstruct(3, 0, 5, Skewed(), EPcbObstructType.epcbObstructPlane) : o.Selected = True
        Dim kept = doc.PutConductiveArea(1, gnd, 5, Skewed())
        Dim f As New Main_Form()
        f.SnapSelectedToAngle()
        ' The non-numeric answer is asked again.
        Assert.Equal(3, prompts.Count)
        Dim gfx = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "*")
        Assert.Equal(2, gfx.Count)
        Assert.NotSame(g, gfx(1))
        Assert.Same(ul, gfx(1).UserLayer)
        AssertSidesOnTheGrid(gfx(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 90)
        ' Each graphic keeps its own fill, the plane its lock.
        Assert.False(gfx(1).Geometry.Filled)
        Assert.True(gfx(2).Geometry.Filled)
        Assert.Equal(1, doc.PlaneShapes().Count)
        Assert.Same(gnd, doc.PlaneShapes()(1).Net)
        Assert.Equal(2, doc.PlaneShapes()(1).FixLock)
        AssertSidesOnTheGrid(doc.PlaneShapes()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 90)
        Assert.Equal(3, doc.Obstructs()(1).Layer)
        Assert.Equal(EPcbObstructType.epcbObstructPlane, doc.Obstructs()(1).ObstructType)
        AssertSidesOnTheGrid(doc.Obstructs()(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 90)
        ' What is not selected stays as it is.
        Assert.Same(kept, doc.ConductiveAreas()(1))
        Assert.Equal(103.0, CDbl(kept.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)(0, 2)))
    End Sub

    <Fact>
    Public Sub AZeroAngleIsAskedAgainAndAnEmptyAnswerChangesNothing()
        Dim doc = Design("0", "90", "", "90")
        Dim ul = doc.SetupParameter.PutUserLayer("notes")
        doc.PutUserLayerGfx(ul, 2, 5, Skewed(), False).Selected = True
        Dim f As New Main_Form()
        f.SnapSelectedToAngle()
        Assert.Equal(3, prompts.Count)
        Dim g = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "*")(1)
        AssertSidesOnTheGrid(g.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent), 90)
        ' An empty answer (Cancel) ends the job at once.
        g.Selected = True
        f.SnapSelectedToAngle()
        Assert.Equal(4, prompts.Count)
        Assert.Same(g, doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "*")(1))
    End Sub

    <Fact>
    Public Sub TwoSidesSnappedToTheSameAngleMeetOnTheirLine()
        Dim doc = Design("90")
        Dim ul = doc.SetupParameter.PutUserLayer("notes")
        ' The bottom side is split by a point 1 off its line; both halves snap to 0 degrees.
        doc.PutUserLayerGfx(ul, 2, 6, New Object(,) {{0.0, 50.0, 100.0, 103.0, -2.0, 0.0}, {0.0, 1.0, 0.0, 60.0, 58.0, 0.0}, {0.0, 0.0, 0.0, 0.0, 0.0, 0.0}}, False).Selected = True
        ' The same outline begun at that point, so the closing vertex sits between the two halves.
        doc.PutUserLayerGfx(ul, 2, 6, New Object(,) {{50.0, 100.0, 103.0, -2.0, 0.0, 50.0}, {1.0, 0.0, 60.0, 58.0, 0.0, 1.0}, {0.0, 0.0, 0.0, 0.0, 0.0, 0.0}}, False).Selected = True
        Call New Main_Form().SnapSelectedToAngle()
        Dim pts = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "*")(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        AssertSidesOnTheGrid(pts, 90)
        Assert.Equal(50.0, CDbl(pts(0, 1)), 6)
        Assert.Equal(0.5, CDbl(pts(1, 1)), 6)
        Assert.Equal(101.5, CDbl(pts(0, 2)), 6)
        pts = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "*")(2).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        AssertSidesOnTheGrid(pts, 90)
        Assert.Equal(50.0, CDbl(pts(0, 0)), 6)
        Assert.Equal(0.5, CDbl(pts(1, 5)), 6)
    End Sub

    <Fact>
    Public Sub AnOpenLineKeepsItsEndsOnItsSnappedEndSegments()
        Dim doc = Design("90")
        Dim ul = doc.SetupParameter.PutUserLayer("notes")
        doc.PutUserLayerGfx(ul, 2, 3, New Object(,) {{0.0, 100.0, 103.0}, {0.0, 4.0, 60.0}, {0.0, 0.0, 0.0}}, False).Selected = True
        Call New Main_Form().SnapSelectedToAngle()
        Dim pts = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, "*")(1).Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Dim got As New List(Of Double)
        For i = 0 To 2
            got.Add(Math.Round(CDbl(pts(0, i)), 6)) : got.Add(Math.Round(CDbl(pts(1, i)), 6))
        Next
        Assert.Equal({0.0, 2.0, 101.5, 2.0, 101.5, 60.0}, got)
    End Sub
End Class
