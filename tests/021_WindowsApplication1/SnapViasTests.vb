Imports System.Reflection
Imports WindowsApplication1
Imports MGCPCB

' Each test puts a stand-in design behind the licence check (the module's app/doc/gui) and runs a
' job of the real form.
Public Class SnapViasTests
    Private Shared Function Design() As Main_Form
        app = New ExpeditionPCBApplication()
        doc = app.ActiveDocument
        Automation_Module.gui = app.Gui
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        doc.Add(New Net With {.Name = "GND"})
        doc.LibraryPadstacks.Add(New Padstack With {.Name = "via20"})
        doc.LibraryPadstacks.Add(New Padstack With {.Name = "via30"})
        Return New Main_Form()
    End Function

    Private Shared Function Field(Of T)(f As Main_Form, name As String) As T
        Return CType(GetType(Main_Form).GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    Private Shared Sub Click(b As System.Windows.Forms.Button)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
    End Sub

    ' Runs the job and closes each message box it shows; returns the texts the boxes held.
    Private Shared Function Messages(job As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each box As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                                   If box.GetType().Name.Contains("MessageBox") Then
                                       texts.AddRange(box.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(box))))
                                       box.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        job()
        t.Stop()
        Return texts
    End Function

    Private Shared Function Circle(x As Double, y As Double, selected As Boolean) As UserLayerGfx
        Dim pts = app.Utility.CreateCircleXYR(x, y, 10)
        Dim g = doc.PutUserLayerGfx(doc.SetupParameter.PutUserLayer("VIA_SPOTS"), 0, UBound(pts, 2) + 1, pts, False)
        g.Selected = selected
        Return g
    End Function

    <Fact>
    Public Sub AddViasPutsALockedViaAtEachSelectedCircle()
        Using f = Design()
            f.load_vias()
            f.load_nets()
            Circle(100, 200, True)
            Circle(300, 50, True)
            Circle(500, 500, False)
            Field(Of System.Windows.Forms.ComboBox)(f, "cbo_select_net").SelectedItem = "GND"
            Field(Of System.Windows.Forms.ComboBox)(f, "cbo_select_via").SelectedItem = "via30"

            Click(Field(Of System.Windows.Forms.Button)(f, "cmd_add_vias_to_selected_circles"))

            Dim vias = doc.Vias().Cast(Of Via)().OrderBy(Function(v) v.X).ToList()
            Assert.Equal(2, vias.Count)
            Assert.Equal({100.0, 200.0, 300.0, 50.0}, {vias(0).X, vias(0).Y, vias(1).X, vias(1).Y})
            Assert.All(vias, Sub(v)
                                 Assert.Equal("GND", v.Net.Name)
                                 Assert.Equal("via30", v.CurrentPadstack.Name)
                                 Assert.Equal(EPcbAnchorType.epcbAnchorLocked, v.Anchor)
                             End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AddViasWantsANetFirst()
        Using f = Design()
            Circle(100, 200, True)
            Dim shown = Messages(Sub() Click(Field(Of System.Windows.Forms.Button)(f, "cmd_add_vias_to_selected_circles")))
            Assert.Contains("You must select a net first.", shown)
            Assert.Equal(0, doc.Vias().Count)
        End Using
    End Sub

    <Fact>
    Public Sub NoViaPadstackLeavesThePickerEmpty()
        Using f = Design()
            doc.LibraryPadstacks.Clear()
            f.load_vias()
            Assert.Equal(-1, Field(Of System.Windows.Forms.ComboBox)(f, "cbo_select_via").SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub GoSnapsTwoSelectedViasToTheClearanceRule()
        Using f = Design()
            Dim net = doc.FindNet("GND")
            For Each x In {0.0, 32.0}
                Dim v = doc.PutVia(x, 3, doc.Padstacks("via20")(1), net)
                v.Geometry = New Geometry(app.Utility.CreateCircleXYR(x, 3, 10))
                v.Selected = True
            Next

            f.go()

            Dim vias = doc.Vias().Cast(Of Via)().OrderBy(Function(v) v.X).ToList()
            ' 20 mil pads 8 mil apart (the via rule), snapped level about their midpoint (16, 3).
            Assert.Equal(2, vias(0).X, 6)
            Assert.Equal(30, vias(1).X, 6)
            Assert.Equal(3, vias(0).Y, 6)
            Assert.Equal(3, vias(1).Y, 6)
        End Using
    End Sub
End Class
