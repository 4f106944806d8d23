Imports System.Reflection

' Each test puts a stand-in design in doc (behind both licence checks), selects in it and runs go(),
' the job Main_FormLoad runs once connected.
Public Class AlignTests
    Shared Sub New()
        ' LocalApplicationData follows XDG_DATA_HOME under Mono: keep the licence file in a folder of our own.
        System.Environment.SetEnvironmentVariable("XDG_DATA_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "align_tests"))
    End Sub

    Private Shared Sub Design()
        app = New ExpeditionPCBApplication()
        doc = app.ActiveDocument
        Automation_Module.gui = app.Gui
    End Sub

    Private Shared Function Box(x As Double, y As Double, w As Double, h As Double) As Object
        Return app.Utility.CreateRectXYR(x - w / 2, y - h / 2, x + w / 2, y + h / 2)
    End Function

    Private Shared Function Pad(points As Object, Optional layer As Integer = 1) As MGCPCB.Pad
        Dim p As New MGCPCB.Pad() With {.Layer = layer}
        p.GeometryList.Add(New Geometry(points))
        Return p
    End Function

    ' A part at (x, y) with pins at the given offsets; pin n is named n.
    Private Shared Function Part(ref As String, x As Double, y As Double, ParamArray offsets As Double()) As Component
        Dim c = doc.PutComponent("cell", "part", x, y, refdes:=ref)
        For i = 0 To offsets.Length - 1 Step 2
            Dim px = x + offsets(i), py = y + offsets(i + 1)
            doc.Add(New Pin() With {.Name = CStr(i \ 2 + 1), .X = px, .Y = py, .Component = c, .Layer = 1, .Geometry = New Geometry(Box(px, py, 4, 4))})
        Next
        Return c
    End Function

    Private Shared Sub [Select](c As Component, ParamArray names As String())
        For Each n In names
            c.Pins(n)(1).Selected = True
        Next
    End Sub

    Private Shared Function Via(x As Double, y As Double, r As Double, Optional selected As Boolean = True) As Via
        Dim v = doc.Add(New Via() With {.X = x, .Y = y, .Selected = selected})
        v.PadList.Add(Pad(app.Utility.CreateCircleXYR(x, y, r)))
        Return v
    End Function

    ' A net whose class uses a via padstack of pad radius 5 on layer 1.
    Private Shared Function ViaNet() As Net
        Dim ps As New Padstack() With {.Name = "via10"}
        ps.PadList.Add(Pad(app.Utility.CreateCircleXYR(0, 0, 5)))
        Return doc.Add(New Net() With {.Name = "GND", .NetClass = New NetClass() With {.ViaPadstack = ps}})
    End Function

    ' Runs go() (or the given job) and closes each message box it shows; returns the texts the boxes held.
    Private Shared Function Go(Optional job As Action(Of Main_Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Using f As New Main_Form(), t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each m In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       texts.AddRange(m.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(m))))
                                       m.Close()
                                   Next
                               End Sub
            t.Start()
            If job Is Nothing Then f.go() Else job(f)
        End Using
        Return texts
    End Function

    Private Shared Function At(v As Via) As Double()
        Return {Math.Round(v.X, 2), Math.Round(v.Y, 2)}
    End Function

    Private Shared Function Placed() As List(Of Via)
        Return doc.Vias().Cast(Of Via)().OrderBy(Function(v) Math.Round(v.Y, 3)).ThenBy(Function(v) Math.Round(v.X, 3)).ToList()
    End Function

    <Fact>
    Public Sub StartStopsAtTheLicenceCheck()
        Dim dir = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "ObroRix")
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "Obrorix_License.txt"), "lic_code" & vbTab & "CODE" & vbLf)
        app = Nothing : doc = Nothing
        Dim closed As Boolean
        Assert.Contains("License validation failed.", Go(Sub(f)
                                                             AddHandler f.FormClosed, Sub() closed = True
                                                             f.Show()
                                                         End Sub))
        Assert.True(closed)
        Assert.Null(doc)
    End Sub

    <Fact>
    Public Sub TwoPinsMoveTheSmallerPartOntoA45DegreeLine()
        Design()
        Dim u1 = Part("U1", 0, 0, 0, 0, 0, 50, 0, 100), r1 = Part("R1", 200, 30, -10, 0, 10, 0)
        [Select](r1, "1") : [Select](u1, "1")
        Go()
        Assert.Equal({0.0, 0.0}, {u1.X, u1.Y})
        Assert.Equal({200.0, 0.0}, {Math.Round(r1.X, 6), Math.Round(r1.Y, 6)})
    End Sub

    <Fact>
    Public Sub TwoOverlappingPinsOnOppositeSidesAreStacked()
        Design()
        Dim u1 = Part("U1", 0, 0, 0, 0, 0, 50, 0, 100), r1 = Part("R1", 11, 2, -10, 0, 10, 0)
        r1.Side = EPcbSide.epcbSideBottom
        [Select](u1, "1") : [Select](r1, "1")
        Go()
        Assert.Equal({10.0, 0.0}, {r1.X, r1.Y})
    End Sub

    <Fact>
    Public Sub FourPinsCentreTheMovingPartOnTheAnchorPair()
        Design()
        Dim u1 = Part("U1", 0, 5, 0, -5, 0, 5, -20, -5, -20, 5), u2 = Part("U2", 50, 8, -5, -5, -5, 5)
        [Select](u1, "1", "2") : [Select](u2, "1", "2")
        Go()
        Assert.Equal({0.0, 5.0}, {u1.X, u1.Y})
        Assert.Equal({50.0, 5.0}, {Math.Round(u2.X, 6), Math.Round(u2.Y, 6)})
    End Sub

    <Fact>
    Public Sub FourPinsTakeThePartWithMorePinsAsAnchorWhenItIsListedSecond()
        Design()
        Dim u2 = Part("U2", 50, 8, -5, -5, -5, 5), u1 = Part("U1", 0, 5, 0, -5, 0, 5, -20, -5, -20, 5)
        [Select](u2, "1", "2") : [Select](u1, "1", "2")
        Go()
        Assert.Equal({0.0, 5.0}, {u1.X, u1.Y})
        Assert.Equal({50.0, 5.0}, {Math.Round(u2.X, 6), Math.Round(u2.Y, 6)})
    End Sub

    <Fact>
    Public Sub ThreePinsOnOnePartOnlyTellTheUser()
        Design()
        Dim u1 = Part("U1", 0, 0, 0, 0, 0, 50, 0, 100)
        [Select](u1, "1", "2", "3")
        Assert.Contains("You have selected 3 pins in the same part. It makes no sense to align a part to itself.", Go())
        Assert.Equal({0.0, 0.0}, {u1.X, u1.Y})
    End Sub

    <Fact>
    Public Sub FivePinsAreTheWrongNumber()
        Design()
        Dim u1 = Part("U1", 0, 0, 0, 0, 0, 50, 0, 100, 0, 150, 0, 200)
        [Select](u1, "1", "2", "3", "4", "5")
        Assert.Contains("wrong number of pins. 2 or 4 must be selected.", Go())
    End Sub

    <Fact>
    Public Sub OnePinFillsItsRectangularPadWithAGridOfVias()
        Design()
        Dim u1 = Part("U1", 100, 100, 0, 0)
        Dim pin As Pin = u1.Pins("1")(1)
        pin.Selected = True
        pin.Net = ViaNet()
        pin.Geometry = New Geometry(Box(100, 100, 60, 30))
        pin.PadList.Add(Pad(Box(100, 100, 60, 30)))
        pin.OriginalPadstack = New Padstack()
        pin.OriginalPadstack.PadList.Add(Pad(Box(0, 0, 60, 30)))
        Go()
        ' 3 x 2 vias of diameter 10, 8 apart (the via-to-via rule), spread evenly over the 60 x 30 pad.
        Assert.Equal({75.0, 90.0, 100.0, 90.0, 125.0, 90.0, 75.0, 110.0, 100.0, 110.0, 125.0, 110.0}, Placed().SelectMany(Function(v) At(v)))
        Assert.All(Placed(), Sub(v) Assert.Same(pin.Net, v.Net))
    End Sub

    <Fact>
    Public Sub OnePinWithARoundPadGetsARingOfEightVias()
        Design()
        Dim u1 = Part("U1", 200, 100, 0, 0)
        Dim pin As Pin = u1.Pins("1")(1)
        pin.Selected = True
        pin.Net = ViaNet()
        pin.CurrentPadstack = New Padstack()
        pin.CurrentPadstack.HoleList.Add(New Hole() With {.DiameterValue = 20})
        pin.OriginalPadstack = New Padstack()
        pin.OriginalPadstack.PadList.Add(Pad(app.Utility.CreateCircleXYR(0, 0, 30)))
        Go()
        ' Midway between the hole's edge (10) and the pad's (30).
        Assert.Equal(8, Placed().Count)
        Assert.All(Placed(), Sub(v) Assert.Equal(20.0, Math.Round(Math.Sqrt((v.X - 200) ^ 2 + (v.Y - 100) ^ 2), 6)))
    End Sub

    <Fact>
    Public Sub MountingHoleGetsARingOfEightVias()
        Design()
        Dim mh = doc.Add(New MountingHole() With {.X = 500, .Y = 500, .Net = ViaNet(), .Selected = True, .OriginalPadstack = New Padstack()})
        mh.Holes.Add(New Hole() With {.DiameterValue = 40, .X = 500, .Y = 500})
        mh.OriginalPadstack.PadList.Add(Pad(app.Utility.CreateCircleXYR(0, 0, 50)))
        Go()
        Assert.Equal(8, Placed().Count)
        Assert.All(Placed(), Sub(v) Assert.Equal(35.0, Math.Round(Math.Sqrt((v.X - 500) ^ 2 + (v.Y - 500) ^ 2), 6)))
    End Sub

    <Fact>
    Public Sub TwoPinsAndTwoViasCentreTheViasBetweenThePins()
        Design()
        Dim u1 = Part("U1", 20, 0, -20, 0, 20, 0)
        [Select](u1, "1", "2")
        Dim v1 = Via(10, 50, 5), v2 = Via(30, 70, 5)
        Go()
        Assert.Equal({5.86, 60.0}, At(v1))
        Assert.Equal({34.14, 60.0}, At(v2))
    End Sub

    <Fact>
    Public Sub PinsAndViasOfDifferentCountsOnlyTellTheUser()
        Design()
        Dim u1 = Part("U1", 20, 0, -20, 0, 20, 0)
        [Select](u1, "1", "2")
        Dim v1 = Via(10, 50, 5)
        Assert.Contains("wrong number of vias. as many vias as pins must be selected.", Go())
        u1.Pins("2")(1).Selected = False
        Dim v2 = Via(30, 70, 5)
        Assert.Contains("wrong number of vias. as many vias as pins must be selected.", Go())
        Assert.Equal({10.0, 50.0, 30.0, 70.0}, At(v1).Concat(At(v2)))
    End Sub

    <Fact>
    Public Sub OnePinAndOneViaSnapTheViaToA45DegreeRay()
        Design()
        Dim u1 = Part("U1", 0, 0, 0, 0)
        [Select](u1, "1")
        Dim v = Via(10 * Math.Cos(Math.PI / 6), 5, 5)
        Go()
        Dim d = 10 * Math.Cos(Math.PI / 12) / Math.Sqrt(2)
        Assert.Equal({Math.Round(d, 2), Math.Round(d, 2)}, At(v))
    End Sub

    <Fact>
    Public Sub TwoViasCloseUpToTheClearanceAboutTheirMidpoint()
        Design()
        Dim v1 = Via(0, 0, 5), v2 = Via(20, 5, 5)
        Go()
        Assert.Equal({1.0, 2.5}, At(v1))
        Assert.Equal({19.0, 2.5}, At(v2))
    End Sub

    <Fact>
    Public Sub TwoViasWithALockedOneMoveOnlyTheOther()
        Design()
        Dim v1 = Via(0, 0, 5), v2 = Via(20, 18, 8)
        v1.Anchor = EPcbAnchorType.epcbAnchorLocked
        Go()
        ' 5 + 8 (the via-to-via rule) + 8 from the locked via, at 45 degrees.
        Dim d = Math.Round(21 / Math.Sqrt(2), 2)
        Assert.Equal({0.0, 0.0}, At(v1))
        Assert.Equal({d, d}, At(v2))
    End Sub

    <Fact>
    Public Sub ManyViasWithALockedOneGoOnRaysFromIt()
        Design()
        Dim v1 = Via(25, 2, 8), lv = Via(0, 0, 5), v2 = Via(2, -22, 8)
        lv.Anchor = EPcbAnchorType.epcbAnchorLocked
        Go()
        Assert.Equal({21.0, 0.0}, At(v1))
        Assert.Equal({0.0, -21.0}, At(v2))
    End Sub

    <Fact>
    Public Sub ManyViasLockTheLeftmostAndLineUpTheOthers()
        Design()
        Dim v1 = Via(0, 0, 5), v2 = Via(20, 1, 5), v3 = Via(40, 0, 5)
        Go()
        Assert.Equal(EPcbAnchorType.epcbAnchorLocked, v1.Anchor)
        Assert.Equal({-0.01, 0.5}, At(v1))
        Assert.Equal({17.99, 0.5}, At(v2))
        Assert.Equal({40.0, 0.5}, At(v3))
    End Sub
End Class
