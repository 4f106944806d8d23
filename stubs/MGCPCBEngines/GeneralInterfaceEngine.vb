' Stand-in for the CAD program's general interface engine (ProgID MGCPCBEngines.GeneralInterfaceEngine).
' Go writes gencad.cad into OutputDir: the design's components and nets as GenCAD sections.
Namespace MGCPCBEngines
    Public Class GeneralInterfaceEngine
        Public Property DesignFileName As String
        Public Property OutputDir As String
        Public Property OutputType As EEnginesGeneralInterfaceOutputType

        Public Sub Go()
            Dim doc As MGCPCB.Document = EngineDesign.Open(DesignFileName)
            Dim sb As New System.Text.StringBuilder()
            sb.AppendLine("$HEADER").AppendLine("GENCAD 1.4").AppendLine("$ENDHEADER")
            sb.AppendLine("$COMPONENTS")
            For Each c As MGCPCB.Component In doc.Components()
                sb.AppendLine("COMPONENT " & c.RefDes)
                sb.AppendLine(String.Format(Globalization.CultureInfo.InvariantCulture, "PLACE {0} {1}", c.X, c.Y))
                sb.AppendLine("SHAPE " & c.CellName)
            Next
            sb.AppendLine("$ENDCOMPONENTS").AppendLine("$SIGNALS")
            For Each n As MGCPCB.Net In doc.Nets()
                sb.AppendLine("SIGNAL " & n.Name)
                For Each p As MGCPCB.Pin In n.Pins()
                    sb.AppendLine("NODE " & If(p.Component Is Nothing, "", p.Component.RefDes) & " " & p.Name)
                Next
            Next
            sb.AppendLine("$ENDSIGNALS")
            System.IO.Directory.CreateDirectory(OutputDir)
            System.IO.File.WriteAllText(EngineDesign.Folder(OutputDir) & "gencad.cad", sb.ToString())
        End Sub
    End Class
End Namespace
