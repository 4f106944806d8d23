Imports MGCPCB
Imports Post_Process

' The "Create 3D Board Models" form, opened from the main form on a stand-in design.
Public Class HotNetTests
    Private Shared Function Models(ByVal doc As Document) As frm_create_hot_net_data
        doc.PutBoardOutline(5, Rect(0, 0, 1000, 800))
        ' Stack-up from the top: mask, copper, dielectric, copper, mask.
        For Each l In {(3, 0.5), (0, 1.4), (3, 10.0), (0, 1.4), (3, 0.5)}
            doc.LayerStackList.Add(New LayerObject() With {.Type = l.Item1, .Thickness = l.Item2})
        Next
        doc.Add(New Trace() With {.Layer = 1, .Net = Net(doc, "CHASSIS"), .Geometry = New Geometry(New Object(,) {{100.0, 900.0}, {100.0, 100.0}, {0.0, 0.0}}, 10)})
        doc.Add(New Trace() With {.Layer = 2, .Net = Net(doc, "N1"), .Geometry = New Geometry(New Object(,) {{100.0, 900.0}, {400.0, 400.0}, {0.0, 0.0}}, 10)})
        Form().Cmd_create_hot_net_dataClick(Nothing, EventArgs.Empty)
        Return Post_Process.My.MyProject.Forms.frm_create_hot_net_data
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        CType(f.Controls.Find(name, True).Single(), System.Windows.Forms.Button).PerformClick()
    End Sub

    <Fact>
    Public Sub CreateModelsWritesADxfForEachSelectedOutput()
        Dim doc = Design(layers:=2)
        Dim hn = Models(doc)
        doc.Add(New Trace() With {.Layer = 1, .Net = Net(doc, "N1"), .Geometry = New Geometry(New Object(,) {{100.0, 900.0}, {600.0, 600.0}, {0.0, 0.0}}, 10)})
        Try
            ' The RF walls ask for their user layer in an input box.
            For Each name In {"chk_rf_walls_1", "chk_rf_walls_2"}
                CType(hn.Controls.Find(name, True).Single(), CheckBox).Checked = False
            Next
            Using d As New Dialogs(DialogResult.Yes)
                hn.Cmd_create_hot_net_dataClick(Nothing, EventArgs.Empty)
                Assert.Equal({"Are you sure the selected Chassis Connection Net is correct?"}, d.Shown)
            End Using
        Finally
            hn.Close()
        End Try
        ' Each output keeps its own file, holding the top edges of its traces: the chassis net on top
        ' (105), N1 on top (605) and on the bottom (405); the soldermask holds the board (800).
        Assert.Equal(8, IO.Directory.GetFiles(support_docs_path, "dxf_*.dxf").Length)
        Dim holds As New Dictionary(Of String, String()) From {
            {"hot_copper_layer_1", {"605"}}, {"gnd_copper_1", {"105"}}, {"all_copper_layer_1", {"105", "605"}},
            {"hot_copper_2", {"405"}}, {"gnd_copper_2", {}}, {"all_copper_layer_2", {"405"}},
            {"soldermask_1", {"800"}}, {"soldermask_2", {"800"}}}
        For Each kv In holds
            Dim dxf = IO.File.ReadAllText(support_docs_path & "dxf_" & kv.Key & ".dxf").Replace(vbCr, "")
            Assert.Equal(kv.Value, {"105", "405", "605", "800"}.Where(Function(y) dxf.Contains(vbLf & "20" & vbLf & y & vbLf)))
        Next
        Assert.NotNull(doc.FindUserLayer("ARX_SANDBOX"))
    End Sub

    <Fact>
    Public Sub ExportIdfWritesTheBoardAndLibraryFiles()
        Dim doc = Design(layers:=2)
        flow = "SSP"
        doc.PutComponent("CELL_A", 0, 100, 100, 0, "U1", "PN1")
        Dim hn = Models(doc)
        Using d As New Dialogs()
            Click(hn, "cmd_export_IDF")
            Assert.Empty(d.Shown)
        End Using
        hn.Close()
        Assert.Equal("Export IDF is complete.", Form().lbl_status.Text)
        Assert.Contains("U1", IO.File.ReadAllText(assy_dir_path & "900_B.emn"))
        Assert.True(IO.File.Exists(assy_dir_path & "900_B.emp"))
    End Sub

    <Fact>
    Public Sub TestWritesTheSelectedPlaneShapes()
        Dim doc = Design(layers:=2)
        Dim hn = Models(doc)
        Dim plane = doc.Add(New PlaneShape() With {.Layer = 1, .Net = Net(doc, "GND"), .Selected = True, .Geometry = New Geometry(Rect(0, 0, 300, 200))})
        plane.GeneratedPlaneList.Add(New GeneratedPlane() With {.Geometry = New Geometry(Rect(10, 10, 290, 190))})
        Using New Dialogs()
            Click(hn, "cmd_test")
        End Using
        hn.Close()
        ' The poured plane, not the drawn outline, goes to the plane layer.
        Dim dxf = IO.File.ReadAllText(support_docs_path & "test_b.dxf").Replace(vbCr, "")
        Assert.Contains("POLYLINE" & vbLf & "8" & vbLf & "plane", dxf)
        Assert.Contains(vbLf & "10" & vbLf & "290" & vbLf & "20" & vbLf & "190" & vbLf, dxf)
        Assert.DoesNotContain(vbLf & "300" & vbLf, dxf)
    End Sub

    <Fact>
    Public Sub InnerLayersTakeTheTotalBoardThicknessAway()
        Dim hn = Models(Design(layers:=2))
        Dim chk = Function(n As String) CType(hn.Controls.Find(n, True).Single(), CheckBox)
        ' Load turns all outputs on, the inner layers with them.
        Assert.False(chk("chk_use_total_board_thickness").Enabled)
        chk("chk_all_on_off").Checked = False
        Assert.True(chk("chk_use_total_board_thickness").Enabled)
        Assert.True(use_total_board_thickness)
        chk("chk_dielectric_layers").Checked = True
        Assert.False(use_total_board_thickness)
        chk("chk_flip_output").Checked = True
        Assert.True(mirrored_output)
        hn.Close()
    End Sub

    <Fact>
    Public Sub ExportIdfInTheDxFlowMarksTheVariantsUnplacedParts()
        Dim doc = Design(layers:=2)
        flow = "DX"
        doc.PutComponent("CELL_A", 0, 100, 100, 0, "U1", "PN1")
        Dim vm = CType(pcbapp.Addins.Item("Variant Manager").Control, MGCVARIANTGUI.AddinControl).VariantGUIApplication
        doc.PutComponent("CELL_A", 0, 300, 100, 0, "U2", "PN1")
        ' The running program's Variant Manager holds only this variant while the export runs.
        Dim others = vm.VMDocument.Variants().Cast(Of MGCVARIANTGUI.IMGCVMVariant)().ToList()
        others.ForEach(Sub(o) vm.VMDocument.DeleteVariant(o))
        Dim v = vm.VMDocument.PutVariant("900", "", "")
        Dim unplace As New MGCVARIANTGUI.VMComponentModification() With {.Operation = MGCVARIANTGUI.EVMOperation.eVMOperUnplace, .variant = v, .Component = New MGCVARIANTGUI.VMComponent() With {.Name = "U1"}}
        vm.VMDocument.Modifications.Add(unplace)
        Dim hn = Models(doc)
        Try
            Using d As New Dialogs()
                Click(hn, "cmd_export_IDF")
                Assert.Empty(d.Shown)
            End Using
        Finally
            hn.Close()
            vm.VMDocument.DeleteVariant(v)
            vm.VMDocument.Modifications.Remove(unplace)
        End Try
        ' The variant's unplaced parts are marked in its board file.
        Dim emn = IO.File.ReadAllLines(assy_dir_path & "900_B.emn")
        Assert.EndsWith("UNPLACED", emn(Array.IndexOf(emn, """CELL_A"" ""PN1"" U1") + 1))
        Assert.EndsWith(" PLACED", emn(Array.IndexOf(emn, """CELL_A"" ""PN1"" U2") + 1))
    End Sub

    <Fact>
    Public Sub RfWallsComeFromTheUserLayerNamedInTheInputBox()
        Dim doc = Design(layers:=2)
        doc.PutUserLayerGfx(doc.SetupParameter.PutUserLayer("RF_TOP"), 1, 5, Rect(200, 300, 700, 650), False)
        Dim hn = Models(doc)
        Try
            CType(hn.Controls.Find("chk_rf_walls_2", True).Single(), CheckBox).Checked = False
            Using d As New Dialogs(DialogResult.Yes)
                d.Inputs.Enqueue("NOPE") : d.Inputs.Enqueue("RF_TOP")
                hn.Cmd_create_hot_net_dataClick(Nothing, EventArgs.Empty)
                Assert.Contains("NOPE is not a valid userlayer.  Try again.", d.Shown)
            End Using
        Finally
            hn.Close()
        End Try
        Dim dxf = IO.File.ReadAllText(support_docs_path & "dxf_rf_walls_top.dxf").Replace(vbCr, "")
        Assert.Contains(vbLf & "10" & vbLf & "700" & vbLf & "20" & vbLf & "650" & vbLf, dxf)
    End Sub
End Class
