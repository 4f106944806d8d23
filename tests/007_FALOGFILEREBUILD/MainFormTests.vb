Imports FA_LOG_FILE_REBUILD

Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly output As New IO.StringWriter()
    Private ReadOnly listener As New TextWriterTraceListener(output)

    ' A stand-in design whose folder holds the annotation log and the old and new netlists.
    Public Sub New()
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "falog_" & Guid.NewGuid().ToString("N"), "LogFiles")).Parent.FullName
        doc = New MGCPCB.Document() With {.FullName = IO.Path.Combine(dir, "design.pcb")}
        IO.File.WriteAllLines(IO.Path.Combine(dir, "LogFiles", "ForwardAnnotation.txt"), {
            "ForwardAnnotation Page 1", "Header line", "WARNING: Block abc", "  something",
            "  Symbol / PartsDB property mismatch on U1", "  more",
            "Checking the validity of the packaging of prepackaged schematic",
            "Part Numb:          PN-100          Vend Part:          V-1",
            "Net   Clustering start", "  junk", "  end Clustering", "   Keep    this   line", "",
            "PartsDB Property: Description = resistor", "", "", "Tail line", "PartsDB Property: Description = last"})
        IO.File.WriteAllLines(IO.Path.Combine(dir, "LogFiles", "KeyinNetList_old.txt"), {
            "%net", "\GND\ U1-1 U2-1", "\VCC\ U1-2", "* U2-2", "\SIG\ U1-3", "%Part", "\PN-100\ R1 R2", "\PN-200\ C1"})
        IO.File.WriteAllLines(IO.Path.Combine(dir, "LogFiles", "KeyinNetList.txt"), {
            "%net", "\GND\ U1-1 U2-1 R3-1", "\VCC\ U1-2", "\NEW\ U1-4", "%Part", "\PN-100\ R1 R3", "\PN-300\ D1"})
        Debug.Listeners.Add(listener)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Debug.Listeners.Remove(listener)
    End Sub

    Private Shared Function Lines(ParamArray l As String()) As String
        Return String.Join(Environment.NewLine, l) & Environment.NewLine
    End Function

    <Fact>
    Public Sub GoCleansTheForwardAnnotationLog()
        Using f As New Main_Form()
            f.go()
        End Using
        Assert.Contains(Lines("there are 18 lines in the file", "there are 8 lines in the file",
                              "Header line", "",
                              "Checking the validity of the packaging of prepackaged schematic",
                              "PN-100", "", "Keep this line", "", "Tail line"), output.ToString())
        Assert.Contains("Nets removed from the design:", output.ToString())
    End Sub

    <Fact>
    Public Sub CompareNetlistReportsNetPinAndPartChanges()
        Using f As New Main_Form()
            f.compare_netlist()
        End Using
        Dim report = output.ToString().Replace(vbCrLf, vbLf).Replace(vbLf, Environment.NewLine)
        Assert.Contains(Lines("Nets removed from the design:", "", "SIG"), report)
        Assert.Contains(Lines("Nets added to the design:", "", "NEW"), report)
        Assert.Contains(Lines("GND: ", vbTab & "Pins added to this net: ", vbTab & vbTab & "R3-1",
                              "VCC: ", vbTab & "Pins removed from this net: ", vbTab & vbTab & "U2-2"), report)
        Assert.Contains(Lines("Part Numbers removed from the design:", "", vbTab & "PN-200"), report)
        Assert.Contains(Lines("Part Numbers added to the design:", "", vbTab & "PN-300"), report)
        Assert.Contains(Lines("PN-100: ", vbTab & "Components added to this Part Number: ", vbTab & vbTab & "R3",
                              vbTab & "Components removed from this Part Number: ", vbTab & vbTab & "R2"), report)
    End Sub
End Class
