' Stand-in for the CAD program's NC drill engine (ProgID MGCPCBEngines.NCDrill). Go writes one
' Excellon file (ThruHole + the output extension) into OutputDirectory: a tool per hole size and a
' hit per drilled hole of the design's pins, vias and mounting holes, in the machine format's digits.
Namespace MGCPCBEngines
    Public Class NCDrill
        Public Property DesignFileName As String
        Public Property OutputDirectory As String
        Public ReadOnly Property MachineFormat As New NCDrillMachineFormat()
        Public ReadOnly Property Parameters As New NCDrillParameters()
        Public ReadOnly Property Errors As New List(Of Object)

        Public Sub Go()
            Dim doc As MGCPCB.Document = EngineDesign.Open(DesignFileName)
            Dim hits As New List(Of MGCPCB.Hole)
            hits.AddRange(doc.Holes("*").Cast(Of MGCPCB.Hole)())
            For Each v As MGCPCB.Via In doc.Vias()
                hits.AddRange(v.Holes.Cast(Of MGCPCB.Hole)())
            Next
            For Each p As MGCPCB.Pin In doc.Pins()
                hits.AddRange(p.Holes.Cast(Of MGCPCB.Hole)())
            Next
            Dim digits As String = New String("0"c, MachineFormat.DataFormatTrailingDigits)
            Dim sb As New System.Text.StringBuilder()
            sb.AppendLine("M48")
            Dim sizes = hits.Select(Function(h) h.DiameterValue).Distinct().OrderBy(Function(d) d).ToList()
            For i As Integer = 0 To sizes.Count - 1
                sb.AppendLine(String.Format(Globalization.CultureInfo.InvariantCulture, "T{0:00}C{1}", i + 1, sizes(i)))
            Next
            sb.AppendLine("%")
            For i As Integer = 0 To sizes.Count - 1
                sb.AppendLine(String.Format("T{0:00}", i + 1))
                For Each h In hits.Where(Function(x) x.DiameterValue = sizes(i))
                    sb.AppendLine(String.Format(Globalization.CultureInfo.InvariantCulture, "X{0:0." & digits & "}Y{1:0." & digits & "}", h.X, h.Y))
                Next
            Next
            sb.AppendLine("M30")
            System.IO.Directory.CreateDirectory(OutputDirectory)
            System.IO.File.WriteAllText(EngineDesign.Folder(OutputDirectory) & "ThruHole" & Parameters.OutputFileExtension, sb.ToString())
        End Sub
        ' The drill symbol scheme (.dsf) the drill chart is drawn with.
        Public Property SymbolSchemeFileName As String
    End Class
End Namespace
