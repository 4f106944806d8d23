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

    <Fact>
    Public Sub CreateModelsWritesADxfForEachSelectedOutput()
        Dim doc = Design(layers:=2)
        Dim hn = Models(doc)
        Try
            Using d As New Dialogs(DialogResult.Yes)
                hn.Cmd_create_hot_net_dataClick(Nothing, EventArgs.Empty)
                Console.WriteLine(String.Join("|", d.Shown))
            End Using
            Console.WriteLine(String.Join(vbLf, IO.Directory.GetFiles(support_docs_path)))
            Console.WriteLine(hn.Controls.Find("lbl_status", True).Single().Text)
        Finally
            hn.Close()
        End Try
    End Sub
End Class
