Imports active_layer_display

Public Class MainFormTests
    ' Closes every message box the part opens (registry and licence messages) while a test waits on it.
    Private Shared Function Dismisser() As Timer
        Dim d As New Timer With {.Interval = 50}
        AddHandler d.Tick, Sub()
                               For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                   box.Close()
                               Next
                           End Sub
        d.Start()
        Return d
    End Function

    Private Shared Sub Raise(target As Object, name As String, ParamArray args As Object())
        target.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, args)
    End Sub

    ' A form that is open on a stand-in design put in place behind the licence check.
    Private Shared Function Opened() As Main_Form
        Dim f As New Main_Form()
        Using Dismisser()
            f.Show()
        End Using
        app = New MGCPCB.Application()
        doc = app.ActiveDocument
        pcb_running = True
        Return f
    End Function

    <Fact>
    Public Sub StartConnectsToTheRunningProgramAndStopsAtTheLicence()
        Dim running = GetObject(, "MGCPCB.ExpeditionPCBApplication.1")
        Using d = Dismisser(), f As New Main_Form()
            f.Show()
            Assert.Same(running, app)
            Assert.Null(doc)
            Assert.False(pcb_running)
            Assert.True(f.TopMost)
            Assert.True(f.t.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveLayerChangeIsShown()
        Using f = Opened()
            f.doc_onactivelayerchange(3)
            Assert.Equal("3", f.lbl_layer.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TimerReconnectsOnlyWhenTheDesignIsNoLongerValid()
        Using f = Opened()
            Dim design = doc
            Raise(f.t, "OnTick", EventArgs.Empty)
            Assert.Same(design, doc)
            design.IsValid = False
            Using Dismisser()
                Raise(f.t, "OnTick", EventArgs.Empty)
            End Using
            Assert.Null(doc)
            Assert.False(pcb_running)
        End Using
    End Sub

    <Fact>
    Public Sub TimerConnectsWhenNoSessionIsHeld()
        Dim running = GetObject(, "MGCPCB.ExpeditionPCBApplication.1")
        Using f = Opened()
            ' The program was not running at start, or has gone: nothing is held.
            MGCPCB_Disconnect()
            Using Dismisser()
                Raise(f.t, "OnTick", EventArgs.Empty)
            End Using
            Assert.Same(running, app)
        End Using
    End Sub

    <Fact>
    Public Sub DraggingWithTheLeftButtonMovesTheWindow()
        Using f = Opened()
            Dim start = f.Location
            f.MoveForm_MouseDown(f, New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
            f.MoveForm_MouseMove(f, New MouseEventArgs(MouseButtons.Left, 0, 15, 8, 0))
            Assert.Equal(start + New Size(5, 3), f.Location)
            f.MoveForm_MouseUp(f, New MouseEventArgs(MouseButtons.Left, 1, 15, 8, 0))
            f.MoveForm_MouseMove(f, New MouseEventArgs(MouseButtons.None, 0, 40, 40, 0))
            Assert.Equal(start + New Size(5, 3), f.Location)
            f.MoveForm_MouseDown(f, New MouseEventArgs(MouseButtons.Right, 1, 10, 5, 0))
            Assert.False(f.MoveForm)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickClosesAndDisconnects()
        Dim f = Opened()
        Raise(f, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        Assert.True(f.IsDisposed)
        Assert.False(f.t.Enabled)
        Assert.Null(doc)
        Assert.Null(app)
    End Sub
End Class
