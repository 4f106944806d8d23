' Stand-in for the CAD program's DXF export engine (ProgID MGCPCBEngines.DXFExport). Go writes the
' graphics of the user layers switched on by PutElementExport as DXF polylines to OutputFileName.
Namespace MGCPCBEngines
    Public Class DXFExport
        Public Property DesignFileName As String
        Public Property OutputFileName As String
        Public Property FillPads As Boolean
        Public Property MirrorOutput As Boolean
        Private ReadOnly userLayers As New List(Of String)

        Public Sub PutElementExport(ByVal type As EEnginesElementType, ByVal layer As String, ByVal name As String, ByVal export As Boolean)
            If export Then userLayers.Add(name) Else userLayers.Remove(name)
        End Sub

        Public Sub Go()
            Dim doc As MGCPCB.Document = EngineDesign.Open(DesignFileName)
            Dim ci = Globalization.CultureInfo.InvariantCulture
            Dim sb As New System.Text.StringBuilder()
            sb.AppendLine("0").AppendLine("SECTION").AppendLine("2").AppendLine("ENTITIES")
            For Each name In userLayers
                For Each g As MGCPCB.UserLayerGfx In doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, name)
                    Dim pts = g.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    sb.AppendLine("0").AppendLine("LWPOLYLINE").AppendLine("8").AppendLine(name).AppendLine("90").AppendLine((UBound(pts, 2) + 1).ToString())
                    For i As Integer = 0 To UBound(pts, 2)
                        sb.AppendLine("10").AppendLine(CDbl(If(MirrorOutput, -pts(0, i), pts(0, i))).ToString(ci)).AppendLine("20").AppendLine(CDbl(pts(1, i)).ToString(ci))
                    Next
                Next
            Next
            sb.AppendLine("0").AppendLine("ENDSEC").AppendLine("0").AppendLine("EOF")
            System.IO.File.WriteAllText(OutputFileName, sb.ToString())
        End Sub
    End Class
End Namespace
