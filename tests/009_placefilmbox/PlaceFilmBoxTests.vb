Imports System.Reflection
Imports MGCPCB
Imports place_film_box

Public Class PlaceFilmBoxTests
    ' A design behind the licence check: a 2000 x 1000 board, an SMD part on the top only, the
    ' 1000 x 500 film-box cell (with its user-layer frame) in the library, and a Design_Info file.
    Private Shared Function Design() As Document
        app = New ExpeditionPCBApplication()
        doc = app.ActiveDocument
        app_mode = 0
        film_box_text_items.Clear()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "PCB", "Config"))
        doc.FullName = IO.Path.Combine(folder, "PCB", "design.pcb")
        IO.File.WriteAllLines(IO.Path.Combine(folder, "PCB", "Config", "Design_Info.txt"), {"<non-variant data>", "board_pn" & vbTab & "PCB-1", "</non-variant data>", "<Variant_datatable>", "ASSY-9" & vbTab & "C", "</Variant_datatable>"})
        Dim rect = app.Utility.CreateRectXYR(-500, -250, 500, 250)
        doc.LibraryCells.Add("FILMBOX2")
        doc.LibraryCellTypes("FILMBOX2") = EPcbCelltype.epcbCelltypeDrawing
        doc.LibraryCellObjects("FILMBOX2") = New List(Of DesignObject) From {
            New PlacementOutline() With {.Geometry = New Geometry(rect)},
            New UserLayerGfx() With {.Geometry = New Geometry(rect), .UserLayer = doc.SetupParameter.PutUserLayer("FILM")}}
        doc.PutBoardOutline(5, app.Utility.CreateRectXYR(0, 0, 2000, 1000))
        doc.Add(New Component() With {.RefDes = "U1", .CellName = "SOIC8", .IsSMD = True, .Side = EPcbSide.epcbSideTop, .X = 100, .Y = 100})
        ' The setup file ships beside the exe; the program reads it from its start folder.
        Dim setup = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "setup.txt")
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Main_Form).Assembly.Location), "setup.txt"), setup, True)
        Return doc
    End Function

    <Fact>
    Public Sub PlaceFilmBoxCentresTheCellBelowTheBoardWithItsTexts()
        Dim d = Design()
        Using f As New Main_Form()
            f.setup()
            Assert.True(f.verify_cells())
            d.PutComponent("FILMBOX2", "", 0, -5000)     ' an old film box, replaced
            GetType(Main_Form).GetMethod("cmd_place_film_box_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
        End Using
        Dim box = d.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeDrawing).Cast(Of Component).Single()
        ' Centred on the board (x 1000), its top edge 200 (the gap) below the board's bottom edge.
        Assert.Equal({1000.0, -450.0}, {box.X, box.Y})
        Assert.Equal({500.0, 1500.0, -700.0, -200.0}, {box.Extrema.MinX, box.Extrema.MaxX, box.Extrema.MinY, box.Extrema.MaxY})
        Dim texts = d.UserLayerTexts(EPcbSelectionType.epcbSelectAll, "FILM").Cast(Of UserLayerText).ToDictionary(Function(t) t.TextString)
        Assert.Equal({"ASSY-9", "C"}, texts.Keys.OrderBy(Function(k) k))
        Assert.Equal({600.0, -300.0}, {texts("ASSY-9").X, texts("ASSY-9").Y})
        Assert.Equal({"LAYER 1", "LAYER 2", "LAYER 3", "LAYER 4"}, d.Objects.OfType(Of ConductorLayerText).Select(Function(t) t.TextString))
        Assert.Equal({"SILKSCREEN TOP", "SILKSCREEN BOTTOM", "SOLDER MASK TOP", "SOLDER MASK BOTTOM", "SOLDER PASTE TOP"}, d.Objects.OfType(Of FabricationLayerText).Select(Function(t) t.TextString))
    End Sub

    ' Runs a job while a timer closes each message box it opens; gives their titles.
    Private Shared Function Dismissed(job As Action) As List(Of String)
        Dim shown As New List(Of String)
        Using t As New System.Windows.Forms.Timer() With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each m In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Where(Function(x) x.Modal).ToList()
                                       shown.Add(m.Text) : m.Close()
                                   Next
                               End Sub
            t.Start()
            job()
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub WithoutALayerTextItemOnlyTheDesignInfoTextsArePlaced()
        Dim d = Design()
        Dim setup = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "setup.txt")
        IO.File.WriteAllLines(setup, IO.File.ReadAllLines(setup).Where(Function(l) Not l.StartsWith("layer_text")))
        Using f As New Main_Form()
            f.setup()
            Assert.True(f.verify_cells())
            f.go()
        End Using
        Assert.Equal({"ASSY-9", "C"}, d.UserLayerTexts(EPcbSelectionType.epcbSelectAll, "FILM").Cast(Of UserLayerText).Select(Function(t) t.TextString).OrderBy(Function(k) k))
        Assert.Empty(d.Objects.OfType(Of ConductorLayerText))
        Assert.Empty(d.Objects.OfType(Of FabricationLayerText))
    End Sub

    <Fact>
    Public Sub ADesignWithoutDesignInfoOrSupportDocumentsStillGetsItsFilmBox()
        Dim d = Design()
        d.FullName = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")) & "\PCB\Work\design.pcb"
        Using f As New Main_Form()
            Assert.Equal({"Design Info file not found"}, Dismissed(AddressOf f.setup))
            Assert.True(f.verify_cells())
            f.go()
        End Using
        Assert.Equal(1, d.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeDrawing).Count)
        Assert.Empty(d.Objects.OfType(Of UserLayerText))
        Assert.Equal(4, d.Objects.OfType(Of ConductorLayerText).Count())
    End Sub

    <Fact>
    Public Sub AVersionFileWithANonNumericIdStillRunsTheStartToItsLicenceCheck()
        Dim dataHome = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim before = System.Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        ' LocalApplicationData follows XDG_DATA_HOME under Mono: the version file goes in a folder of our own.
        System.Environment.SetEnvironmentVariable("XDG_DATA_HOME", dataHome)
        Try
            IO.Directory.CreateDirectory(IO.Path.Combine(dataHome, "ObroRix"))
            IO.File.WriteAllLines(IO.Path.Combine(dataHome, "ObroRix", "Selected_Version.txt"), {"id" & vbTab, "mglaunch_path" & vbTab & "mglaunch.exe"})
            app = New ExpeditionPCBApplication()
            doc = Nothing
            Assert.Contains("Retrieving license for document", Dismissed(AddressOf MGCPCB_Connect))
            Assert.False(proceed)
        Finally
            System.Environment.SetEnvironmentVariable("XDG_DATA_HOME", before)
        End Try
    End Sub
End Class
