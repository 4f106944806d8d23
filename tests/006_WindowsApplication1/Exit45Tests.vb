Imports WindowsApplication1
Imports MGCPCB

' Each test puts a stand-in design behind the licence check (the module's app/doc/gui), selects the
' pads and runs the form's go(), then reads the traces it put.
Public Class Exit45Tests
    Private Shared Function Design() As Main_Form
        app = New ExpeditionPCBApplication()
        doc = app.ActiveDocument
        Automation_Module.gui = app.Gui
        app.Gui.ActiveRouteLayer = 1
        proceed = True
        add_vias = False
        offset = False
        extend_traces = False
        fixlock_mode = EPcbAnchorType.epcbAnchorLocked
        Return New Main_Form()
    End Function

    ' Runs the job and closes each message box it shows; returns the texts the boxes held.
    Private Shared Function Messages(job As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each box As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                                   If box.GetType().Name.Contains("MessageBox") Then
                                       texts.AddRange(box.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(box))))
                                       box.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        job()
        t.Stop()
        Return texts
    End Function

    Private Shared Function NewNet(name As String) As Net
        Dim n = doc.Add(New Net With {.Name = name})
        n.NetClass.TraceWidthValue = 5
        n.NetClass.SpacingValue = 5
        Return n
    End Function

    Private Shared Function WithPad(Of T As PadstackObject)(o As T, r As Double) As T
        Dim p As New MGCPCB.Pad With {.Layer = 1}
        p.GeometryList.Add(New Geometry(app.Utility.CreateCircleXYR(o.X, o.Y, r)))
        o.PadList.Add(p)
        ' A pin's padstack holds the same round pad about its origin.
        Dim pin = TryCast(o, Pin)
        If pin IsNot Nothing Then
            Dim ps As New Padstack With {.Name = "RND16"}
            Dim q As New MGCPCB.Pad With {.Layer = 1}
            q.GeometryList.Add(New Geometry(app.Utility.CreateCircleXYR(0, 0, r)))
            ps.PadList.Add(q)
            pin.OriginalPadstack = ps
        End If
        Return doc.Add(o)
    End Function

    Private Shared Function Points(t As Trace) As Double(,)
        Dim p = t.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
        Dim r(1, UBound(p, 2)) As Double
        For i = 0 To UBound(p, 2)
            r(0, i) = p(0, i) : r(1, i) = p(1, i)
        Next
        Return r
    End Function

    ' Which side of the line from (ax, ay) to (bx, by) the point (x, y) lies on: 1 left, -1 right.
    Private Shared Function Side(ax As Double, ay As Double, bx As Double, by As Double, x As Double, y As Double) As Integer
        Return Math.Sign((bx - ax) * (y - ay) - (by - ay) * (x - ax))
    End Function

    ' Both traces start on their pads, turn 45 degrees at segment k and end parallel, one trace
    ' width plus one spacing apart, on the pads' side where their open connection (tx, ty) lies.
    Private Shared Sub AssertExitPair(a As Trace, b As Trace, ax As Double, ay As Double, bx As Double, by As Double, tx As Double, ty As Double, Optional k As Integer = 0)
        Dim p = Points(a), q = Points(b)
        Dim n = p.GetLength(1) - 1
        Assert.Equal(3 + k, n + 1)
        Assert.Equal(ax, p(0, 0), 6) : Assert.Equal(ay, p(1, 0), 6)
        Assert.Equal(bx, q(0, 0), 6) : Assert.Equal(by, q(1, 0), 6)
        Assert.Equal(Math.Abs(p(0, k + 1) - p(0, k)), Math.Abs(p(1, k + 1) - p(1, k)), 6)
        Assert.Equal(Math.Abs(q(0, k + 1) - q(0, k)), Math.Abs(q(1, k + 1) - q(1, k)), 6)
        Assert.Equal(10, Math.Sqrt((p(0, n) - q(0, n)) ^ 2 + (p(1, n) - q(1, n)) ^ 2), 6)
        Assert.Equal(Side(ax, ay, bx, by, tx, ty), Side(ax, ay, bx, by, p(0, n), p(1, n)))
        Assert.Equal(Side(ax, ay, bx, by, tx, ty), Side(ax, ay, bx, by, q(0, n), q(1, n)))
        Assert.Equal(EPcbAnchorType.epcbAnchorLocked, a.Anchor)
        Assert.Equal(1, a.Layer)
    End Sub

    <Fact>
    Public Sub TwoSelectedViasGetTwo45DegreeExitTraces()
        Using f = Design()
            Dim a = NewNet("A"), b = NewNet("B")
            WithPad(New Via With {.X = 0, .Y = 0, .Net = a, .Selected = True}, 8)
            WithPad(New Via With {.X = 40, .Y = 0, .Net = b, .Selected = True}, 8)
            doc.Add(New Pin With {.X = 20, .Y = 100, .Net = a})

            f.go()

            Assert.Equal(1, a.Traces().Count)
            Assert.Equal(1, b.Traces().Count)
            AssertExitPair(a.Traces()(1), b.Traces()(1), 0, 0, 40, 0, 20, 100)
        End Using
    End Sub

    <Fact>
    Public Sub TwoSelectedPinsGetDiffPairExitTraces()
        Using f = Design()
            Dim p = NewNet("P"), n = NewNet("N")
            WithPad(New Pin With {.X = 0, .Y = 0, .Net = p, .Selected = True}, 8)
            WithPad(New Pin With {.X = 0, .Y = 30, .Net = n, .Selected = True}, 8)
            doc.Add(New Pin With {.X = 100, .Y = 15, .Net = p})

            f.go()

            Assert.Equal(1, p.Traces().Count)
            Assert.Equal(1, n.Traces().Count)
            AssertExitPair(p.Traces()(1), n.Traces()(1), 0, 0, 0, 30, 100, 15, 1)
        End Using
    End Sub

    <Fact>
    Public Sub ManySelectedPinsArePairedByDiffPair()
        Using f = Design()
            ' Extend the traces two trace widths (10) past the 45 degree turn.
            extend_traces = True : extend_traces_distance_mode = 1 : extend_traces_distance = 2
            For x = 0 To 400 Step 200
                Dim p = NewNet("P" & x), n = NewNet("N" & x)
                p.DiffPair = n : n.DiffPair = p
                WithPad(New Pin With {.X = x, .Y = 0, .Net = p, .Selected = True}, 8)
                WithPad(New Pin With {.X = x + 40, .Y = 0, .Net = n, .Selected = True}, 8)
                doc.Add(New Pin With {.X = x + 20, .Y = 100, .Net = p})
            Next

            f.go()

            For x = 0 To 400 Step 200
                Dim p = doc.FindNet("P" & x), n = doc.FindNet("N" & x)
                AssertExitPair(p.Traces()(1), n.Traces()(1), x, 0, x + 40, 0, x + 20, 100, 1)
                ' Every pair ends 15 + 10 out from its pins, and the setting stays as it was.
                Assert.Equal(25, Points(p.Traces()(1))(1, 3), 6)
            Next
            Assert.Equal(2, extend_traces_distance)
        End Using
    End Sub
    ' With jog, the pair jogs 5 toward its second pin's side (offset direction 1) before the vias.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ConfiguredViasEndThePinExits(jog As Boolean)
        Using f = Design()
            doc.FullName = IO.Path.Combine(IO.Path.GetTempPath(), "exit45" & Guid.NewGuid().ToString("N"), "design.pcb")
            IO.Directory.CreateDirectory(IO.Path.Combine(doc.Path, "Config"))
            Dim config As New List(Of String) From {
                "<unit>" & CInt(doc.CurrentUnit) & "</unit>", "<vias>", "<add_vias>True</add_vias>", "<via_name>via20</via_name>",
                "<span_start>1</span_start>", "<span_end>4</span_end>", "<via_spacing_mode>2</via_spacing_mode>",
                "<via_spacing>30</via_spacing>", "<via_pin_spacing_mode>1</via_pin_spacing_mode>", "<via_pin_spacing>40</via_pin_spacing>", "</vias>"}
            If jog Then config.InsertRange(10, {"<offset>", "<offset_direction>1</offset_direction>", "<offset_distance>5</offset_distance>", "</offset>"})
            IO.File.WriteAllLines(IO.Path.Combine(doc.Path, "Config", "exit_45_configuration.txt"), config)
            Dim ps As New Padstack With {.Name = "via20"}
            ps.ViaList.Add(New Via With {.StartLayer = 1, .EndLayer = 4})
            Dim vpad As New MGCPCB.Pad With {.Layer = 1}
            vpad.GeometryList.Add(New Geometry(app.Utility.CreateCircleXYR(0, 0, 10)))
            ps.PadList.Add(vpad)
            doc.LibraryPadstacks.Add(ps)
            Dim p = NewNet("P"), n = NewNet("N")
            WithPad(New Pin With {.X = 0, .Y = 0, .Layer = 1, .Net = p, .Selected = True}, 8)
            WithPad(New Pin With {.X = 40, .Y = 0, .Layer = 1, .Net = n, .Selected = True}, 8)
            doc.Add(New Pin With {.X = 20, .Y = 100, .Net = p})

            f.go()

            Dim tp = Points(p.Traces()(1)), tn = Points(n.Traces()(1))
            Dim vp = p.Vias()(1), vn = n.Vias()(1), e = UBound(tp, 2)
            Assert.Same(ps, vp.CurrentPadstack)
            ' Each via sits on its trace's end; the two are the via spacing plus a pad apart.
            Assert.Equal(tp(0, e), vp.X, 6) : Assert.Equal(tp(1, e), vp.Y, 6)
            Assert.Equal(tn(0, e), vn.X, 6) : Assert.Equal(tn(1, e), vn.Y, 6)
            Assert.Equal(50, Math.Sqrt((vp.X - vn.X) ^ 2 + (vp.Y - vn.Y) ^ 2), 6)
            If jog Then
                ' Through the jog (points 3 to 4) the traces keep their pitch of 10.
                Dim dx = tp(0, 4) - tp(0, 3), dy = tp(1, 4) - tp(1, 3)
                Assert.Equal(10, Math.Abs(dx * (tn(1, 3) - tp(1, 3)) - dy * (tn(0, 3) - tp(0, 3))) / Math.Sqrt(dx ^ 2 + dy ^ 2), 6)
            End If
        End Using
    End Sub
    ' The configured via has no padstack for the configured span: the user is told, and the pin exits
    ' are drawn without vias.
    <Fact>
    Public Sub AViaNameWithoutPadstackForTheSpanDrawsTheExitsWithoutVias()
        Using f = Design()
            doc.FullName = IO.Path.Combine(IO.Path.GetTempPath(), "exit45" & Guid.NewGuid().ToString("N"), "design.pcb")
            IO.Directory.CreateDirectory(IO.Path.Combine(doc.Path, "Config"))
            IO.File.WriteAllLines(IO.Path.Combine(doc.Path, "Config", "exit_45_configuration.txt"), {
                "<unit>" & CInt(doc.CurrentUnit) & "</unit>", "<vias>", "<add_vias>True</add_vias>", "<via_name>via20</via_name>",
                "<span_start>1</span_start>", "<span_end>4</span_end>", "</vias>"})
            ' via20 exists, but only from layer 1 to layer 2.
            Dim ps As New Padstack With {.Name = "via20"}
            ps.ViaList.Add(New Via With {.StartLayer = 1, .EndLayer = 2})
            doc.LibraryPadstacks.Add(ps)
            Dim p = NewNet("P"), n = NewNet("N")
            WithPad(New Pin With {.X = 0, .Y = 0, .Layer = 1, .Net = p, .Selected = True}, 8)
            WithPad(New Pin With {.X = 40, .Y = 0, .Layer = 1, .Net = n, .Selected = True}, 8)
            doc.Add(New Pin With {.X = 20, .Y = 100, .Net = p})

            ' The message box may close unseen (see ThreeSelectedViasAreRefused); the design shows the outcome.
            Messages(AddressOf f.go)

            Assert.Equal(1, p.Traces().Count)
            Assert.Equal(1, n.Traces().Count)
            Assert.Equal(0, doc.Vias().Count)
        End Using
    End Sub
    <Fact>
    Public Sub ThreeSelectedViasAreRefused()
        Using f = Design()
            Dim a = NewNet("A")
            For Each x In {0.0, 40.0, 80.0}
                WithPad(New Via With {.X = x, .Y = 0, .Net = a, .Selected = True}, 8)
            Next

            ' The refusal is a message box; once a pin exit has called Application.Exit in this run,
            ' the box closes unseen, so the test reads the design: no exit traces are put.
            Messages(Sub() f.go())

            Assert.Equal(0, doc.Traces().Count)
        End Using
    End Sub
    <Fact>
    Public Sub AnAngledViaPairExitsSquareToItsAxis()
        Using f = Design()
            Dim a = NewNet("A"), b = NewNet("B")
            WithPad(New Via With {.X = 0, .Y = 0, .Net = a, .Selected = True}, 8)
            WithPad(New Via With {.X = 40, .Y = 10, .Net = b, .Selected = True}, 8)
            doc.Add(New Pin With {.X = 20, .Y = -100, .Net = a})

            f.go()

            Dim p = Points(a.Traces()(1))
            ' The last leg runs square to the via-to-via axis (40, 10), toward the connection below.
            Assert.Equal(0, (p(0, 2) - p(0, 1)) * 40 + (p(1, 2) - p(1, 1)) * 10, 6)
            Assert.Equal(-1, Side(0, 0, 40, 10, p(0, 2), p(1, 2)))
        End Using
    End Sub
End Class
