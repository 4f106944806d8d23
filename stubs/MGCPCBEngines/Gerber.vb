' Stand-in for the CAD program's Gerber output engine (ProgID MGCPCBEngines.Gerber). Go writes one
' Gerber file per conductor layer (L1.gdo ...) with the layer's traces as draws, into the setup file's
' .GerberOutputDir, beside the design and setup copies (.dsn, .gpf) the engine leaves behind.
Namespace MGCPCBEngines
    Public Class Gerber
        Public Property DesignFileName As String
        Public Property SetupFileName As String

        Public Sub Go()
            Dim doc As MGCPCB.Document = EngineDesign.Open(DesignFileName)
            Dim dir As String = EngineDesign.Folder(EngineDesign.Setting(SetupFileName, "GerberOutputDir"))
            System.IO.Directory.CreateDirectory(dir)
            For layer As Integer = 1 To doc.LayerCount
                Dim sb As New System.Text.StringBuilder()
                sb.AppendLine("%FSLAX24Y24*%").AppendLine("%MOIN*%").AppendLine("%ADD10C,0.0100*%").AppendLine("D10*")
                For Each t As MGCPCB.Trace In doc.Traces(MGCPCB.EPcbSelectionType.epcbSelectAll, layer)
                    Dim pts = t.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    For i As Integer = 0 To UBound(pts, 2)
                        sb.AppendLine(String.Format(Globalization.CultureInfo.InvariantCulture, "X{0:0}Y{1:0}D0{2}*", pts(0, i) * 10, pts(1, i) * 10, If(i = 0, 2, 1)))
                    Next
                Next
                sb.AppendLine("M02*")
                System.IO.File.WriteAllText(dir & "L" & layer & ".gdo", sb.ToString())
            Next
            System.IO.File.WriteAllText(dir & System.IO.Path.GetFileNameWithoutExtension(DesignFileName.Replace("\", "/")) & ".dsn", DesignFileName)
            System.IO.File.Copy(SetupFileName, dir & "GerberPlot.gpf", True)
        End Sub
    End Class
End Namespace
