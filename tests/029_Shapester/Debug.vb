Imports System.Reflection
Public Class DebugProbe
    <Fact>
    Public Sub Probe()
        Dim d As New Design()
        Dim p = d.Pin(0, 0, 10) : d.Pin(25, 0, 10)
        d.Form.PadHugTrackBar.Value = 300 : d.Click("Tb_1Scroll")
        d.Ctl(Of CheckBox)("chk_bury_pins").Checked = True
        d.Click("Cmd_make_plane_shape_from_padsClick")
        Dim f = GetType(Document).GetField("transactionDepth", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim u = GetType(Document).GetField("undoStack", BindingFlags.NonPublic Or BindingFlags.Instance)
        Console.WriteLine("depth " & f.GetValue(d.Doc).ToString() & " undo " & u.GetValue(d.Doc).Count & " objs " & d.Doc.Objects.Count)
        Console.WriteLine(String.Join("|", d.Shown))
    End Sub
End Class
