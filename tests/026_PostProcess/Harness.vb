Imports MGCPCB
Imports Post_Process

' The part's main form (its modules reach it as MainForm), and a stand-in design in a fresh design
' folder, put where PCB_Connect puts the running program behind the licence check; the paths and the
' Design_Info file are then loaded as setup does after connecting.
Friend Module Harness
    Function Form() As MainForm
        Return Post_Process.My.MyProject.Forms.MainForm
    End Function

    Function Design(Optional ByVal layers As Integer = 4) As Document
        ' The part reads its setup_files beside the running exe, here the test runner's.
        Dim setup As String = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "setup_files")
        IO.Directory.CreateDirectory(setup)
        For Each src As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup_files"))
            IO.File.Copy(src, IO.Path.Combine(setup, IO.Path.GetFileName(src)), True)
        Next
        Dim root As String = IO.Path.Combine(IO.Path.GetTempPath(), "pp_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(root, "PCB", "Config"))
        IO.Directory.CreateDirectory(IO.Path.Combine(root, "Support_Documents"))
        IO.File.WriteAllLines(IO.Path.Combine(root, "Support_Documents", "123_Design_Info.txt"), {
            "pcb_pn" & vbTab & "123", "pcb_pn_rev" & vbTab & "A", "description" & vbTab & "TEST BOARD",
            "assy_material" & vbTab & "900", "assy_material_rev" & vbTab & "B", "assy_dir" & vbTab & "900",
            "pcb_drawing" & vbTab & "800", "pcb_drawing_rev" & vbTab & "C", "sch_dir" & vbTab & "700",
            "pcb_dir" & vbTab & "123", "pcb_dir_rev" & vbTab & "A", "pcb_designer" & vbTab & "Ann Lee",
            "assy_dir_rev" & vbTab & "B", "sch_dir_rev" & vbTab & "D", "design_dir" & vbTab & "600", "pcb_dir_version" & vbTab & "1",
            "pcb_material" & vbTab & "123", "pcb_material_rev" & vbTab & "A"})
        pcbapp = GetObject(, "MGCPCB.Application")
        pcbapp.ActiveDocument = New Document() With {.FullName = root & "\PCB\board.pcb", .LayerCount = layers}
        pcbdoc = pcbapp.ActiveDocument
        pcb_running = True
        fabdoc = Nothing
        fab_running = False
        export_from_expedition = True
        export_from_fablink = False
        Form().setup_paths()
        find_design_info_file()
        design_info_path = filename
        Form().read_design_info_file()
        Return pcbdoc
    End Function

    ' The folder the design's file lies in, with forward slashes.
    Function Folder(ByVal doc As Document) As String
        Return doc.FullName.Substring(0, doc.FullName.IndexOf("\PCB\")) & "/"
    End Function

    Function Net(ByVal doc As Document, ByVal name As String) As Net
        Return If(doc.FindNet(name), doc.Add(New Net() With {.Name = name}))
    End Function

    ' A through via with a round w x w pad on every layer and a hole of the given diameter.
    Function Via(ByVal doc As Document, ByVal x As Double, ByVal y As Double, ByVal netName As String, Optional ByVal w As Double = 20, Optional ByVal drill As Double = 10) As Via
        Dim ps As New Padstack() With {.Name = "VIA" & w}
        ps.HoleList.Add(New Hole() With {.Name = "Rnd " & drill, .DiameterValue = drill})
        Dim v As Via = doc.PutVia(x, y, ps, Net(doc, netName))
        For l As Integer = 1 To doc.LayerCount
            Dim p As New Pad() With {.Layer = l}
            p.GeometryList.Add(New Geometry(Rect(x - w / 2, y - w / 2, x + w / 2, y + w / 2)))
            v.PadList.Add(p)
        Next
        Return v
    End Function

    ' A closed rectangle as the program's points array.
    Function Rect(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Object
        Dim pts(2, 4) As Object
        Dim xs() As Double = {x1, x2, x2, x1, x1}
        Dim ys() As Double = {y1, y1, y2, y2, y1}
        For i As Integer = 0 To 4
            pts(0, i) = xs(i) : pts(1, i) = ys(i) : pts(2, i) = 0.0
        Next
        Return pts
    End Function
End Module

' Answers the part's message boxes while a test runs: each one's text is noted and it is closed with
' the next queued answer (Answer when none is queued); an input box gets the next of Inputs typed in.
Friend Class Dialogs
    Implements IDisposable
    Public ReadOnly Shown As New List(Of String)
    Public ReadOnly Queue As New Queue(Of DialogResult)
    Public ReadOnly Inputs As New Queue(Of String)
    Public Property Answer As DialogResult = DialogResult.OK
    Private WithEvents ticker As New Timer() With {.Interval = 50}

    Public Sub New(ParamArray answers() As DialogResult)
        For Each a In answers
            Queue.Enqueue(a)
        Next
        ticker.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles ticker.Tick
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Shown.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                f.DialogResult = If(Queue.Count > 0, Queue.Dequeue(), Answer)
            ElseIf f.Modal AndAlso Inputs.Count > 0 AndAlso f.DialogResult = DialogResult.None Then
                f.Controls.OfType(Of TextBox)().First().Text = Inputs.Dequeue()
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class
