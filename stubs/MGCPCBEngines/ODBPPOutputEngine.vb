' Stand-in for the CAD program's ODB++ output engine (ProgID MGCPCBEngines.ODBPPOutputEngine). Go
' writes the job named in the setup file (.OutputDirectory, .OutputJobName): a job folder with the
' design's layer matrix and components, and the same packed as <job>.tgz.
Namespace MGCPCBEngines
    Public Class ODBPPOutputEngine
        Public Property DesignFileName As String
        Public Property SetupFileName As String

        Public Sub Go()
            Dim doc As MGCPCB.Document = EngineDesign.Open(DesignFileName)
            Dim dir As String = EngineDesign.Folder(EngineDesign.Setting(SetupFileName, "OutputDirectory"))
            Dim job As String = EngineDesign.Setting(SetupFileName, "OutputJobName")
            Dim sb As New System.Text.StringBuilder()
            For layer As Integer = 1 To doc.LayerCount
                sb.AppendLine("LAYER signal_" & layer)
            Next
            For Each c As MGCPCB.Component In doc.Components()
                sb.AppendLine(String.Format(Globalization.CultureInfo.InvariantCulture, "CMP {0} {1} {2} {3}", c.RefDes, c.CellName, c.X, c.Y))
            Next
            System.IO.Directory.CreateDirectory(dir & job)
            System.IO.File.WriteAllText(dir & job & "\matrix", sb.ToString())
            Using f = System.IO.File.Create(dir & job & ".tgz"), z As New System.IO.Compression.GZipStream(f, System.IO.Compression.CompressionMode.Compress)
                Dim bytes = System.Text.Encoding.ASCII.GetBytes(sb.ToString())
                z.Write(bytes, 0, bytes.Length)
            End Using
        End Sub
    End Class
End Namespace
