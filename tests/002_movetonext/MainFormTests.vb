Imports move_to_next
Imports H = App.Holders.HostSession

Public Class MainFormTests
    Private Shared Function Part(doc As MGCPCB.Document, name As String, x1 As Double, y1 As Double, x2 As Double, y2 As Double, selected As Boolean) As MGCPCB.Component
        Dim c = doc.Add(New MGCPCB.Component() With {.Layer = 1, .Selected = selected, .RefDes = name})
        c.X = (x1 + x2) / 2 : c.Y = (y1 + y2) / 2
        doc.Add(New MGCPCB.PlacementOutline() With {.Component = c, .Layer = 1, .Geometry = New MGCPCB.Geometry(New Object(,) {{x1, x2, x2, x1, x1}, {y1, y1, y2, y2, y1}, {0.0, 0.0, 0.0, 0.0, 0.0}})})
        Return c
    End Function

    ' Two selected 200 x 200 parts, U1 and C5 behind it, and U2 200 mils ahead of U1 in direction
    ' a: both selected parts move up to U2, less the 25 mil clearance rule.
    <Theory>
    <InlineData(0, 400, 0, 175, 0)>
    <InlineData(90, 0, 400, 0, 175)>
    <InlineData(180, -400, 0, -175, 0)>
    <InlineData(270, 0, -400, 0, -175)>
    Public Sub SelectionMovesToTheNextPartLessTheClearance(a As Double, bx As Double, by As Double, dx As Double, dy As Double)
        Dim app As New MGCPCB.Application()
        H.ActiveDocument = app.ActiveDocument
        H.ActiveDocument.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        Dim sel = Part(H.ActiveDocument, "U1", 0, 0, 200, 200, True)
        Dim behind = Part(H.ActiveDocument, "C5", -bx, -by, 200 - bx, 200 - by, True)
        Dim other = Part(H.ActiveDocument, "U2", bx, by, bx + 200, by + 200, False)
        Using f As New Main_Form()
            f.go(a)
        End Using
        Assert.Equal(100 + dx, sel.X, 6)
        Assert.Equal(100 + dy, sel.Y, 6)
        Assert.Equal(100 - bx + dx, behind.X, 6)
        Assert.Equal(100 - by + dy, behind.Y, 6)
        Assert.Equal(bx + 100, other.X)
    End Sub

    ' An L-shaped U1 (200 wide below y 100, 100 wide above) and a thin U2 ahead of its upper half
    ' only, listed before U1 in the design: U1 moves until its upper half is the 25 mil clearance
    ' short of U2.
    <Fact>
    Public Sub LShapedSelectionMovesUpToTheBlockerFacingItsNearestEdge()
        Dim app As New MGCPCB.Application()
        H.ActiveDocument = app.ActiveDocument
        H.ActiveDocument.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        Part(H.ActiveDocument, "U2", 210, 115, 410, 130, False)
        Dim sel = H.ActiveDocument.Add(New MGCPCB.Component() With {.Layer = 1, .Selected = True, .RefDes = "U1"})
        H.ActiveDocument.Add(New MGCPCB.PlacementOutline() With {.Component = sel, .Layer = 1, .Geometry = New MGCPCB.Geometry(New Object(,) {{0.0, 200.0, 200.0, 100.0, 100.0, 0.0, 0.0}, {0.0, 0.0, 100.0, 100.0, 200.0, 200.0, 0.0}, {0.0, 0.0, 0.0, 0.0, 0.0, 0.0, 0.0}})})
        Using f As New Main_Form()
            f.go(0)
        End Using
        Assert.Equal(85.0, sel.X, 6)
        Assert.Equal(0.0, sel.Y, 6)
    End Sub

    ' A locked selection with no clearance rule: the move fails, and the job still ends.
    <Fact>
    Public Sub LockedSelectionEndsTheJobWithoutMoving()
        Dim app As New MGCPCB.Application()
        H.ActiveDocument = app.ActiveDocument
        H.ActiveDocument.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        H.ActiveDocument.Clearance.ComponentToComponent = Double.MinValue
        Dim sel = Part(H.ActiveDocument, "U1", 0, 0, 200, 200, True)
        sel.FixLock = 1
        Part(H.ActiveDocument, "U2", 400, 0, 600, 200, False)
        Using f As New Main_Form()
            Dim job As New Threading.Thread(Sub() f.go(0)) With {.IsBackground = True}
            job.Start()
            Assert.True(job.Join(20000), "the move job did not end")
        End Using
        Assert.Equal(100.0, sel.X)
    End Sub

    <Fact>
    Public Sub NothingInTheWayMovesNothing()
        Dim app As New MGCPCB.Application()
        H.ActiveDocument = app.ActiveDocument
        Dim sel = Part(H.ActiveDocument, "U1", 0, 0, 200, 200, True)
        Using f As New Main_Form()
            f.go(0)
        End Using
        Assert.Equal(100.0, sel.X)
    End Sub
End Class
