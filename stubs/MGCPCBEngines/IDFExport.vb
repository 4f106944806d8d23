' Stand-in for the CAD program's IDF export engine (ProgID MGCPCBEngines.IDFExport). Go writes the board
' file (outline, drilled holes, placed components) and the library file (one entry per cell).
Namespace MGCPCBEngines
    Public Class IDFExport
        Public Property DesignFileName As String
        Public Property BoardOutputFile As String
        Public Property LibraryOutputFile As String
        Public Property UseBoardThicknessFromStackup As Boolean
        Public Property ExcludeCellRouteObstructs As Boolean
        Public Property ExportComponentPinAndViaDrilledHoles As Boolean
        Private ReadOnly sections As New Dictionary(Of EEnginesIDFExportSectionsType, Boolean)
        Private height, thickness As Double

        Public Property ExportSection(ByVal section As EEnginesIDFExportSectionsType) As Boolean
            Get
                Return sections.ContainsKey(section) AndAlso sections(section)
            End Get
            Set(ByVal value As Boolean)
                sections(section) = value
            End Set
        End Property
        Public Property DefaultComponentHeight(Optional ByVal unit As EEnginesUnit = EEnginesUnit.eengUnitCurrent) As Double
            Get
                Return height
            End Get
            Set(ByVal value As Double)
                height = value
            End Set
        End Property
        Public Property IDFThickness(Optional ByVal unit As EEnginesUnit = EEnginesUnit.eengUnitCurrent) As Double
            Get
                Return thickness
            End Get
            Set(ByVal value As Double)
                thickness = value
            End Set
        End Property

        Public Sub Go()
            Dim doc As MGCPCB.Document = EngineDesign.Open(DesignFileName)
            Dim ci = Globalization.CultureInfo.InvariantCulture
            Dim emn As New System.Text.StringBuilder()
            emn.AppendLine(".HEADER").AppendLine("BOARD_FILE 3.0").AppendLine(".END_HEADER")
            emn.AppendLine(".BOARD_OUTLINE").AppendLine(thickness.ToString(ci))
            If doc.BoardOutline IsNot Nothing Then
                Dim pts = doc.BoardOutline.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                For i As Integer = 0 To UBound(pts, 2)
                    emn.AppendLine(String.Format(ci, "0 {0} {1} 0", pts(0, i), pts(1, i)))
                Next
            End If
            emn.AppendLine(".END_BOARD_OUTLINE")
            If ExportSection(EEnginesIDFExportSectionsType.eengDrillHoles) Then
                emn.AppendLine(".DRILLED_HOLES")
                For Each h As MGCPCB.Hole In doc.Holes("*")
                    emn.AppendLine(String.Format(ci, "{0} {1} {2} PTH BOARD VIA ECAD", h.DiameterValue, h.X, h.Y))
                Next
                emn.AppendLine(".END_DRILLED_HOLES")
            End If
            If ExportSection(EEnginesIDFExportSectionsType.eengComponents) Then
                emn.AppendLine(".PLACEMENT")
                For Each c As MGCPCB.Component In doc.Components()
                    emn.AppendLine(String.Format("""{0}"" ""{1}"" {2}", c.CellName, c.PartNumber, c.RefDes))
                    emn.AppendLine(String.Format(ci, "{0} {1} 0 {2} {3} PLACED", c.X, c.Y, c.OrientationValue, If(c.Side = MGCPCB.EPcbSide.epcbSideBottom, "BOTTOM", "TOP")))
                Next
                emn.AppendLine(".END_PLACEMENT")
            End If
            System.IO.File.WriteAllText(BoardOutputFile, emn.ToString())
            Dim emp As New System.Text.StringBuilder()
            For Each cell In doc.Components().Cast(Of MGCPCB.Component)().Select(Function(c) c.CellName).Distinct()
                emp.AppendLine(".ELECTRICAL").AppendLine(String.Format("""{0}"" ""{0}"" THOU {1}", cell, height.ToString(ci))).AppendLine(".END_ELECTRICAL")
            Next
            System.IO.File.WriteAllText(LibraryOutputFile, emp.ToString())
        End Sub
    End Class
End Namespace
