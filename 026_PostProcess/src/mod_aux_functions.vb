Imports System.Security.Cryptography
Imports System.Text
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Ionic.Zip
Imports System.IO
Imports System.DirectoryServices
Imports LogicNP.CryptoLicensing

''' <summary>
''' Holds the state shared by the export routines. Most procedures here read and write these
''' module-level fields instead of taking parameters, so call order matters. get_object_hierarchy
''' must fill obj_lvl and max_lvl before create_copper_sketch reads them, and ulgs must keep its
''' order between the two, since both index it by position.
''' </summary>
Public Module mod_aux_functions
    Public mskeng As MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine
    Public msk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
    Public mskout As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
    Public tmsk As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
    Public shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
    Public shpsout As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
    Public tshps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
    Public shp As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
    Public item_ct As Integer
    Public board_thickness As Double
    Public ulgs As MGCPCB.UserLayerGfxs
    Public ent_ct As Integer
    Public pct As Integer
    Public dct As Integer
    Public max_lvl As Integer
    Public Part As PartDoc
    Public model As SolidWorks.Interop.sldworks.ModelDoc2
    Public boolstatus, single_feature As Boolean
    Public longstatus, longwarnings As Long
    Public copper_side As Integer
    Public part_output_type As String
    Public y_space, y_header, x_space, y_max, x_max, x_min As Double
    Public img_w, img_h As Integer
    Public dxf_file, prt_save_path As String
    Public design_units As Integer
    Public sw_part_thickness, sw_rf_wall_thickness As Double
    Public sw_ss_thickness As Double
    Public comp_1mm As Double
    Public comp_1_2mm As Double
    Public comp_2mm As Double
    Public cu As Integer
    Public mirrored_output As Boolean
    Public export_from_fablink, export_from_expedition As Boolean
    'Board setup dimension info.
    Public dim_unit As Integer
    Public basic_dims As Boolean
    ''' <summary>
    ''' dimension_pcb declares locals named ovs_factor and oversize, and dimension_pcb_old a local
    ''' ovs_factor, so those routines do not touch these fields.
    ''' </summary>
    Public ovs_factor As Double
    Public oversize As Double
    Public mask_test_ct As Integer
    Public net_dict As New Dictionary(Of String, String)
    Public idf As New Text.StringBuilder
    Public idf_out As New Text.StringBuilder
    Public mech As New Text.StringBuilder
    Public coords(2) As Double
    'For remembering object parent relationships:
    Public obj_prnt As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Holds the nesting depth of each object, keyed by its 1-based position in ulgs. Depth 0 means
    ''' no other copper mask shape contains it.
    ''' </summary>
    Public obj_lvl As New Dictionary(Of Integer, Integer)
    Public obj_sector As New Dictionary(Of Integer, ArrayList)
    ''' <summary>
    ''' Maps each graphic's UniqueId string to its 1-based position in ulgs. Adding a repeated
    ''' UniqueId throws.
    ''' </summary>
    Public uid_obj As New Dictionary(Of String, Integer)
    Public sector_1, sector_2, sector_3, sector_4 As New ArrayList
    Public sector_5, sector_6, sector_7, sector_8 As New ArrayList
    Public GALROZA_userlayers As ArrayList
    Public entd, entp As New Text.StringBuilder
    Public sw_part_color() As Double = New Double(2) {}
    Public copper As New sw_color, red As New sw_color, green As New sw_color
    Public white As New sw_color, blue As New sw_color, dark_blue As New sw_color
    Public dielectric_color As New sw_color
    Public net_teardrops As New Dictionary(Of String, List(Of MGCPCB.Teardrop))


    Sub create_copper_image_part()

    End Sub

    Sub create_copper_feature_part()

    End Sub

    ''' <summary>
    ''' When one of the two radio buttons is checked, sets exactly one of export_from_expedition and
    ''' export_from_fablink to True. With neither checked, both flags and all controls keep their
    ''' state. Each branch shows what the other hides, so both blocks must be updated together when
    ''' a control is added.
    ''' </summary>
    Sub configure_output_source()
        If MainForm.rb_export_from_expedition.Checked = True Then
            export_from_expedition = True
            export_from_fablink = False

            'Set some panelization settings for fablink.
            MainForm.cmd_update_panel.Visible = False
            MainForm.lbl_update_panel.Visible = False
            MainForm.cmd_fab_silkscreen_generator.Visible = False
            MainForm.lbl_fab_output_silkscreen_generator.Visible = False
            MainForm.lbl_fablink_output_ncdrill.Text = "Xpeditioon Output NC Drill"
            MainForm.lbl_fab_output_gerber.Text = "Xpedition Output Gerber"
            MainForm.lbl_clear_panel.Text = "Dimension PCB"
            MainForm.lbl_clear_panel.Width = 150
            MainForm.lbl_warning_clear_panel.Visible = False
            MainForm.cmd_kwickfit_setup.Visible = False
            MainForm.lbl_kwickfit_setup.Visible = False
            MainForm.lbl_panel_trouble.Visible = False
            MainForm.cmd_panel_help.Visible = False
            MainForm.grp_panel_setup.Text = "Board Setup"
            MainForm.lbl_add_legend.Text = "Add Legend to Board"
            MainForm.lbl_dim_units.Visible = True
            MainForm.rb_dim_unit_mil.Visible = True
            MainForm.rb_dim_unit_inch.Visible = True
            MainForm.rb_dim_unit_mm.Visible = True
            MainForm.rb_dim_unit_um.Visible = True
            MainForm.chk_basic_dims.Visible = True
            MainForm.cbo_select_userlayer.Visible = True
            MainForm.lbl_select_dim_userlayer.Visible = True
        End If

        If MainForm.rb_export_from_fablink.Checked Then
            export_from_fablink = True
            export_from_expedition = False
            MainForm.cmd_update_panel.Visible = True
            MainForm.lbl_update_panel.Visible = True
            MainForm.cmd_fab_silkscreen_generator.Visible = True
            MainForm.lbl_fab_output_silkscreen_generator.Visible = True
            MainForm.lbl_fablink_output_ncdrill.Text = "Fablink Output NC Drill"
            MainForm.lbl_fab_output_gerber.Text = "Fablink Output Gerber"
            MainForm.lbl_clear_panel.Text = "Clear Panel"
            MainForm.lbl_clear_panel.Width = 80
            MainForm.lbl_warning_clear_panel.Visible = True
            MainForm.cmd_kwickfit_setup.Visible = True
            MainForm.lbl_kwickfit_setup.Visible = True
            MainForm.lbl_panel_trouble.Visible = True
            MainForm.cmd_panel_help.Visible = True
            MainForm.grp_panel_setup.Text = "Panel Setup"
            MainForm.lbl_add_legend.Text = "Add Legend to Panel"
            MainForm.lbl_dim_units.Visible = False
            MainForm.rb_dim_unit_mil.Visible = False
            MainForm.rb_dim_unit_inch.Visible = False
            MainForm.rb_dim_unit_mm.Visible = False
            MainForm.rb_dim_unit_um.Visible = False
            MainForm.chk_basic_dims.Visible = False
            MainForm.cbo_select_userlayer.Visible = False
            MainForm.lbl_select_dim_userlayer.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the bitmap size and the offsets that map board coordinates to pixels at a scale of f /
    ''' 100 = 1. Int rounds down, so min_x = −12.7 and max_y = 840.3 give xfrm_x = 13 and xfrm_y =
    ''' −840. After the y flip, (min_x, max_y) lands near pixel (0, 0).
    ''' </summary>
    Sub resize_bitmap(ByVal x As Decimal, ByVal y As Decimal)
        With pcbdoc.BoardOutline
            With .Extrema
                Dim min_x, max_y As Decimal
                min_x = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                max_y = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                img_w = Int(x)
                img_h = Int(y)
                mod_panel_public_items.f = 100
                mod_panel_public_items.xfrm_x = -Int(min_x)
                mod_panel_public_items.xfrm_y = -Int(max_y)
            End With
        End With
    End Sub

    Sub create_copper_dxf_for_image_part(bl As board_layer)

    End Sub

    ''' <summary>
    ''' Scales a length in the current design unit to meters; 62 mils becomes 62 × 0.0000254 =
    ''' 0.0015748 m. A unit outside the four cases returns t unchanged.
    ''' </summary>
    Function convert_units_to_meters(ByVal t As Double) As Double
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                t *= 0.0000254  'we need to convert the image edge surface distance to meters. Thus multiply mils by 0.0000254
            Case MGCPCB.EPcbUnit.epcbUnitInch
                t *= 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitMM
                t *= 0.001
            Case MGCPCB.EPcbUnit.epcbUnitUM
                t *= 0.000001
        End Select
        Return t
    End Function

    ''' <summary>
    ''' Converts through mils: value × factor(unit_1) gives mils, then × factor(unit_2) gives the
    ''' target unit. The mm factors are rounded, so 1 mm becomes 39.37 mils and comes back as
    ''' 0.999998 mm. A unit_1 outside the four cases leaves factor at 0, and the result is 0.
    ''' </summary>
    Function convert_value_between_design_units(ByVal value As Double, ByVal unit_1 As Integer, ByVal unit_2 As Integer) As Double
        Dim factor As Double
        'first convert the value to mils.
        Select Case unit_1
            Case MGCPCB.EPcbUnit.epcbUnitMils
                factor = 1
            Case MGCPCB.EPcbUnit.epcbUnitInch
                factor = 1000
            Case MGCPCB.EPcbUnit.epcbUnitMM
                factor = 39.37
            Case MGCPCB.EPcbUnit.epcbUnitUM
                factor = 0.03937
        End Select
        value *= factor
        'then convert mils to the target unit.
        Select Case unit_2
            Case MGCPCB.EPcbUnit.epcbUnitMils
                factor = 1
            Case MGCPCB.EPcbUnit.epcbUnitInch
                factor = 0.001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                factor = 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitUM
                factor = 25.4
        End Select
        value *= factor
        Return value
    End Function
    ''' <summary>
    ''' Rescales every value in panel_setup_form in place from panel_setup_unit to the current
    ''' design unit, storing strings. Each value must parse with CDbl, or the call throws partway
    ''' and leaves earlier keys converted. Example from mm to mils: "2.5" becomes 98.425 in the
    ''' first pass and "98.4" after rounding in the second.
    ''' </summary>
    Sub convert_setup_units_to_design_units()
        Dim factor As Double
        Dim pr As KeyValuePair(Of String, String)
        Dim old_value, new_value As Double
        Dim key As String
        Dim keys As New List(Of String)
        'convert the setup values to mils first.
        Select Case panel_setup_unit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                factor = 1
            Case MGCPCB.EPcbUnit.epcbUnitInch
                factor = 1000
            Case MGCPCB.EPcbUnit.epcbUnitMM
                factor = 39.37
            Case MGCPCB.EPcbUnit.epcbUnitUM
                factor = 0.03937
        End Select
        ' Keys are copied first because assigning through the Dictionary indexer inside a For Each
        ' over the same Dictionary throws InvalidOperationException.
        For Each pr In panel_setup_form
            keys.Add(pr.Key)
        Next
        For Each key In keys
            ' The intermediate mils values are written back as strings and read again, so ToString
            ' and CDbl must agree on the current culture's decimal separator.
            old_value = CDbl(panel_setup_form(key))
            new_value = old_value * factor
            panel_setup_form(key) = new_value.ToString
        Next
        'now convert mils to the design units.
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                factor = 1
            Case MGCPCB.EPcbUnit.epcbUnitInch
                factor = 0.001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                factor = 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitUM
                factor = 25.4
        End Select
        For Each key In keys
            old_value = CDbl(panel_setup_form(key))
            new_value = old_value * factor
            ' Rounding depends only on the target unit: 0.1 mil, 0.0001 in, 0.01 mm (about 0.39
            ' mil) or 1 µm (about 0.04 mil).
            Select Case pcbdoc.CurrentUnit
                Case MGCPCB.EPcbUnit.epcbUnitMils
                    new_value = Math.Round(new_value, 1)
                Case MGCPCB.EPcbUnit.epcbUnitInch
                    new_value = Math.Round(new_value, 4)
                Case MGCPCB.EPcbUnit.epcbUnitMM
                    new_value = Math.Round(new_value, 2)
                Case MGCPCB.EPcbUnit.epcbUnitUM
                    new_value = Math.Round(new_value, 0)
            End Select
            panel_setup_form(key) = new_value.ToString
        Next
    End Sub
    Sub mirror_part(ByVal filename As String, ByVal plane_name As String, mirrored_part_path As String)

    End Sub
    ''' <summary>
    ''' Exports to DXF only the user graphics named in PutElementExport, with pads unfilled and no
    ''' mirroring.
    ''' </summary>
    Sub create_dxf_file(ByVal file As String)
        Dim dxf As MGCPCBEngines.DXFExport
        dxf = CreateObject("MGCPCBEngines.DXFExport")
        If dxf Is Nothing Then
            MsgBox("Unable to export DXF file " & file & ". The DXF Export Engine failed to start.")
        Else
            dxf.DesignFileName = pcbdoc.FullName
            dxf.FillPads = False
            dxf.MirrorOutput = False
            dxf.PutElementExport(MGCPCBEngines.EEnginesElementType.eengElementTypeUserElements, "0", "GALROZA_HOT_NET_DATA", True)
            dxf.OutputFileName = file
            dxf.Go()
            dxf = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when both the width and the height of the bounding box are under 5 mils; a
    ''' 100 × 1 mil sliver returns False. Extents are converted to mils first, so the threshold does
    ''' not depend on the design unit.
    ''' </summary>
    Function object_too_small(ByVal ulg As MGCPCB.UserLayerGfx) As Boolean
        Dim retval As Boolean = True
        Dim unit As Integer
        unit = pcbdoc.CurrentUnit
        Dim d As Double

        Dim x1, x2, y1, y2 As Double
        With ulg.Extrema
            If unit = MGCPCB.EPcbUnit.epcbUnitMils Then
                x1 = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                x2 = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                y1 = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                y2 = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Else
                x1 = pcbapp.Utility.ConvertUnit(.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), unit, MGCPCB.EPcbUnit.epcbUnitMils)
                x2 = pcbapp.Utility.ConvertUnit(.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), unit, MGCPCB.EPcbUnit.epcbUnitMils)
                y1 = pcbapp.Utility.ConvertUnit(.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent), unit, MGCPCB.EPcbUnit.epcbUnitMils)
                y2 = pcbapp.Utility.ConvertUnit(.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent), unit, MGCPCB.EPcbUnit.epcbUnitMils)
            End If

            Dim restot, resx, resy As Double
            resx = x2 - x1
            resy = y2 - y1
            Debug.Print("x is " & resx & vbTab & "y is: " & resy)
            If resx < 5 And resy < 5 Then
                retval = True
                Debug.Print("object too small" & vbNewLine)
            Else
                retval = False
            End If
        End With
        Return retval
    End Function

    ''' <summary>
    ''' Builds the copper one nesting level at a time, from 0 up to max_lvl: even levels are
    ''' extruded and odd levels are cut. The order matters. A hole (level 1) can only be cut after
    ''' the shape around it exists, and an island in that hole (level 2) must be extruded after the
    ''' cut, or the cut would remove it. Requires get_object_hierarchy to have filled obj_lvl for
    ''' every position in ulgs.
    ''' </summary>
    Sub create_copper_sketch()
        Dim ulg As MGCPCB.UserLayerGfx
        Dim nct, bct As Integer
        Dim geom As MGCPCB.Geometry
        Dim res, v As Object
        Dim x1, x2, y1, y2, t1, t2, rad As Decimal
        Dim dir As Integer
        Dim view As Object
        Dim sketchline As SolidWorks.Interop.sldworks.SketchLine
        Dim sketcharc As SolidWorks.Interop.sldworks.SketchArc
        Dim myFeature As SolidWorks.Interop.sldworks.Feature
        Dim status As Boolean
        Dim db_status As Boolean
        ' s1, s2, s3 and d1 to d24 are passed by position to FeatureExtrusion2 and FeatureCut3.
        ' Only s3 differs between the two: it is False before each extrusion and True before each
        ' cut.
        Dim s1 As Boolean = True
        Dim s2 As Boolean = False
        Dim s3 As Boolean = True
        Dim d1 As Integer = 0
        Dim d2 As Integer = 0
        ' d3 is the depth argument of both the extrusion and the cut, in meters: 0.00003556 m is
        ' 1.4 mils, or 35.56 µm.
        Dim d3 As Double = 0.00003556
        Dim d4 As Double = 0
        Dim d5 As Boolean = False
        Dim d6 As Boolean = False
        Dim d7 As Boolean = False
        Dim d8 As Boolean = False
        Dim d9 As Double = 0
        Dim d10 As Double = 0
        Dim d11 As Boolean = False
        Dim d12 As Boolean = False
        Dim d13 As Boolean = False
        Dim d14 As Boolean = False
        Dim d15 As Boolean = True
        Dim d16 As Boolean = False
        Dim d17 As Boolean = True
        Dim d18 As Integer = 0
        Dim d19 As Double = 0
        Dim d20 As Boolean = False
        Dim d21 As Boolean = False
        Dim d22 As Boolean = False
        Dim d23 As Boolean = True
        Dim d24 As Boolean = True

        view = model.ActiveView()
        For lvl = 0 To max_lvl
            If lvl Mod 2 = 0 Then
                'even level objects get their own feature.  Odd level objects get a cut.
                If single_feature Then
                    ' With single_feature, every object of this level goes into one sketch on the
                    ' Top Plane and becomes one feature at the end of the level. Otherwise each
                    ' object gets its own sketch and feature inside the loop.
                    boolstatus = model.Extension.SelectByID2("Top Plane", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
                    model.InsertSketch2(False)
                End If
                MainForm.lbl_status.Text = "Processing level " & lvl & " objects."
                MainForm.pb_status.Maximum = ulgs.Count
                For x = 1 To ulgs.Count
                    model.SketchManager.AutoSolve = True
                    ' obj_lvl.Item throws KeyNotFoundException for a position that has no entry,
                    ' so the hierarchy must have been built from this same ulgs collection.
                    If obj_lvl.Item(x) = lvl Then
                        If Not single_feature Then
                            boolstatus = model.Extension.SelectByID2("Top Plane", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
                            model.InsertSketch2(False)
                        End If
                        ulg = ulgs.Item(x)
                        geom = ulg.Geometry
                        Dim ptary As Object
                        ' Open outlines get their first point appended so the sketch profile
                        ' closes before it is extruded or cut.
                        If Not geom.IsClosed Then
                            ptary = close_ptary(geom)
                        Else
                            ptary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If

                        db_status = model.GetAddToDB
                        ' SetAddToDB(True) makes SolidWorks place sketch entities exactly at the
                        ' given coordinates, without snapping or inferred relations. The previous
                        ' setting is restored before the feature is built.
                        model.SetAddToDB(True)
                        ' Point arrays are 3 × N: row 0 holds x, row 1 y and row 2 r. A zero r
                        ' means a straight segment from the previous point. A nonzero r marks an
                        ' arc center: the point before it is the arc start, the point after it the
                        ' arc end, and the sign of r gives the direction.
                        For i = 1 To UBound(ptary, 2)
                            If ptary(2, i) = 0 Then
                                ' cmet scales by the mils-to-meters factor whatever
                                ' pcbdoc.CurrentUnit is, so the coordinates are treated as mils.
                                x1 = cmet(ptary(0, i - 1))
                                y1 = cmet(ptary(1, i - 1))
                                x2 = cmet(ptary(0, i))
                                y2 = cmet(ptary(1, i))

                                ' When the point after this one is also a line point and lies
                                ' within 0.0001 m (about 3.94 mils) of the segment start, a single
                                ' line is drawn straight to it and point i is skipped. The test
                                ' stops short of the last point, so the final point is never
                                ' merged into.
                                If i + 1 < UBound(ptary, 2) Then
                                    If ptary(2, i + 1) = 0 Then

                                        t1 = cmet(ptary(0, i + 1))
                                        t2 = cmet(ptary(1, i + 1))
                                        Dim ddist As Decimal = get_distance(x1, y1, t1, t2)
                                        If ddist < 0.0001 Then
                                            'this is some weird shit.  Looks like Fablink folks line segments dynamically into arc segments if you look closely.
                                            'they do this via some method which involves recording a starting point, then at various other points along an arc.
                                            'while drawing on the screen, the arc segments appear smooth, but they're composed of small lines.
                                            'The shortest line segments between two points ever recorded is now about 8/10000 of an inch.
                                            x2 = t1
                                            y2 = t2
                                            ' Changing i inside the For body is allowed in Visual
                                            ' Basic. After the loop's own step, the next segment
                                            ' starts at the merged end point.
                                            i += 1
                                        End If
                                    End If
                                End If


                                sketchline = model.SketchManager.CreateLine(x1, y1, 0, x2, y2, 0)
                            Else
                                'start Arc
                                i += 1
                                ' i now points at the arc end, with the start at i − 2 and the
                                ' center at i − 1. The loop's step then moves on to the segment
                                ' after the arc.
                                x1 = cmet(ptary(0, i - 2))
                                y1 = cmet(ptary(1, i - 2))
                                t1 = cmet(ptary(0, i - 1))
                                t2 = cmet(ptary(1, i - 1))
                                x2 = cmet(ptary(0, i))
                                y2 = cmet(ptary(1, i))
                                ' CreateArc takes +1 for counterclockwise and −1 for clockwise, so
                                ' a negative r draws counterclockwise.
                                If ptary(2, i - 1) < 0 Then
                                    dir = 1
                                Else
                                    dir = -1
                                End If
                                ' CreateArc takes the center, the start point, the end point, then
                                ' the direction.
                                sketcharc = model.SketchManager.CreateArc(t1, t2, 0, x1, y1, 0, x2, y2, 0, dir)
                            End If
                        Next
                        s3 = False
                        If Not single_feature Then
                            model.SetAddToDB(db_status)
                            model.ClearSelection2(True)
                            model.SketchManager.AutoSolve = True
                            myFeature = model.FeatureManager.FeatureExtrusion2(s1, s2, s3, d1, d2, d3, d4, d5, d6, d7, d8, d9, d10, d11, d12, d13, d14, d15, d16, d17, d18, d19, d20)
                            myFeature = Nothing
                        End If
                    End If
                    MainForm.pb_status.PerformStep()
                    ' DoEvents lets the progress bar and status label repaint during long levels.
                    ' It also lets queued form events run between objects.
                    Application.DoEvents()
                Next
                ' The bar steps once per graphic, not once per graphic of this level, so every
                ' level pass runs it from 0 to ulgs.Count.
                MainForm.pb_status.Value = 0
                If single_feature Then
                    model.SetAddToDB(db_status)
                    model.ClearSelection2(True)
                    model.SketchManager.AutoSolve = True
                    myFeature = model.FeatureManager.FeatureExtrusion2(s1, s2, s3, d1, d2, d3, d4, d5, d6, d7, d8, d9, d10, d11, d12, d13, d14, d15, d16, d17, d18, d19, d20)
                    myFeature = Nothing
                End If
            Else
                'even level objects get their own feature.  Odd level objects get a cut.
                If single_feature Then
                    boolstatus = model.Extension.SelectByID2("Top Plane", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
                    model.InsertSketch2(False)
                End If
                MainForm.lbl_status.Text = "Processing level " & lvl & " objects."
                MainForm.pb_status.Maximum = ulgs.Count
                For x = 1 To ulgs.Count
                    model.SketchManager.AutoSolve = True
                    If obj_lvl.Item(x) = lvl Then
                        If Not single_feature Then
                            boolstatus = model.Extension.SelectByID2("Top Plane", "PLANE", 0, 0, 0, False, 0, Nothing, 0)
                            model.InsertSketch2(False)
                        End If
                        ulg = ulgs.Item(x)
                        geom = ulg.Geometry
                        Dim ptary As Object
                        If Not geom.IsClosed Then
                            ptary = close_ptary(geom)
                        Else
                            ptary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If

                        db_status = model.GetAddToDB
                        model.SetAddToDB(True)
                        For i = 1 To UBound(ptary, 2)
                            ' Unlike the even-level pass, this pass draws every line segment as
                            ' stored, with no short-segment merge.
                            If ptary(2, i) = 0 Then
                                x1 = cmet(ptary(0, i - 1))
                                y1 = cmet(ptary(1, i - 1))
                                x2 = cmet(ptary(0, i))
                                y2 = cmet(ptary(1, i))

                                sketchline = model.SketchManager.CreateLine(x1, y1, 0, x2, y2, 0)
                            Else
                                'start Arc
                                i += 1
                                x1 = cmet(ptary(0, i - 2))
                                y1 = cmet(ptary(1, i - 2))
                                t1 = cmet(ptary(0, i - 1))
                                t2 = cmet(ptary(1, i - 1))
                                x2 = cmet(ptary(0, i))
                                y2 = cmet(ptary(1, i))
                                If ptary(2, i - 1) < 0 Then
                                    dir = 1
                                Else
                                    dir = -1
                                End If
                                sketcharc = model.SketchManager.CreateArc(t1, t2, 0, x1, y1, 0, x2, y2, 0, dir)
                            End If
                        Next
                        s3 = True
                        If Not single_feature Then
                            model.SetAddToDB(db_status)
                            model.ClearSelection2(True)
                            model.SketchManager.AutoSolve = True
                            myFeature = model.FeatureManager.FeatureCut3(s1, s2, s3, d1, d2, d3, d4, d5, d6, d7, d8, d9, d10, d11, d12, d13, d14, d21, d16, d17, d22, d23, d24, d18, d19, d20)
                            myFeature = Nothing
                        End If
                    End If
                    MainForm.pb_status.PerformStep()
                    Application.DoEvents()
                Next
                MainForm.pb_status.Value = 0
                If single_feature Then
                    model.SetAddToDB(db_status)
                    model.ClearSelection2(True)
                    model.SketchManager.AutoSolve = True
                    myFeature = model.FeatureManager.FeatureCut3(s1, s2, s3, d1, d2, d3, d4, d5, d6, d7, d8, d9, d10, d11, d12, d13, d14, d21, d16, d17, d22, d23, d24, d18, d19, d20)
                    myFeature = Nothing
                End If
            End If
        Next
        model.ClearSelection2(True)
    End Sub

    Sub create_copper_sketch_dxf()

    End Sub

    ''' <summary>
    ''' Returns all DXF entities of one graphic as a flat list of alternating group codes and
    ''' values. The codes are 0 type, 5 handle, 8 layer, 10/20/30 first point, 11/21/31 second
    ''' point, 40 radius, and 50/51 start and end angle. Coordinates are divided by 1000, which maps
    ''' mils to inches. The module-level counter ent_ct supplies the handle and advances once per
    ''' entity.
    ''' </summary>
    Function get_ulg_entity(ByVal ulg As MGCPCB.UserLayerGfx) As ArrayList
        Dim ar As New ArrayList
        ar.Clear()
        Dim geom As MGCPCB.Geometry
        geom = ulg.Geometry
        Dim ptary As Object
        ptary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
        If geom.IsCircle Then
            Dim x, y, r As Decimal
            ' For a circle, the second column holds the center and, in its r row, the radius. One
            ' CIRCLE entity is emitted and nothing else.
            x = ptary(0, 1) / 1000
            y = ptary(1, 1) / 1000
            r = ptary(2, 1) / 1000

            ar.Add("0")
            ar.Add("CIRCLE")
            ar.Add("5")
            ar.Add(ent_ct)
            ent_ct += 1
            ar.Add("8")
            ar.Add("0")
            ar.Add("10")
            ar.Add(x)
            ar.Add("20")
            ar.Add(y)
            ar.Add("30")
            ar.Add("0.0")
            ar.Add("40")
            ar.Add(r)
            Return ar
        End If

        If Not geom.IsClosed Then
            ptary = close_ptary(geom)
        Else
            ptary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End If
        Dim x1, y1, x2, y2 As Decimal
        For i = 1 To UBound(ptary, 2)
            Dim ddist As Decimal
            Dim lessthan As Boolean = False
            Dim skip As Integer
            x1 = ptary(0, i - 1) / 1000
            y1 = ptary(1, i - 1) / 1000
            x2 = ptary(0, i) / 1000
            y2 = ptary(1, i) / 1000
            ' Looks up to five points ahead, skipping arc markers and the final point. It keeps
            ' the last point in that window that lies within 0.002 (2 mils after the /1000) of the
            ' segment start. For example, if points 1, 2 and 4 ahead are in range, skip = 4.
            For x = 1 To 5
                If (i + x) < UBound(ptary, 2) Then
                    If ptary(2, i + x) <> 0 Then
                        Continue For
                    End If
                    Dim px, py As Decimal
                    px = ptary(0, i + x) / 1000
                    py = ptary(1, i + x) / 1000
                    ddist = get_distance(x1, y1, px, py)
                    If ddist < 0.002 Then
                        lessthan = True
                        skip = x
                        x2 = px
                        y2 = py
                    End If
                End If
            Next
            If lessthan Then
                ' The intermediate points are dropped, and one LINE runs from the segment start to
                ' the chosen point.
                i += skip
                'this is some weird shit.  Looks like Fablink folks line segments dynamically into arc segments if you look closely.
                'they do this via some method which involves recording a starting point, then at various other points along an arc.
                'while drawing on the screen, the arc segments appear smooth, but they're composed of small lines.
                'The shortest line segments between two points ever recorded is now about 8/10000 of an inch.
                ar.Add("0")
                ar.Add("LINE")
                ar.Add("5")
                ar.Add(ent_ct)
                ent_ct += 1
                ar.Add("8")
                ar.Add("0")
                ar.Add("10")
                ar.Add(x1)
                ar.Add("20")
                ar.Add(y1)
                ar.Add("30")
                ar.Add("0.0")
                ar.Add("11")
                ar.Add(x2)
                ar.Add("21")
                ar.Add(y2)
                ar.Add("31")
                ar.Add("0.0")
                Continue For
            End If
            If ptary(2, i) = 0 Then
                x1 = ptary(0, i - 1) / 1000
                y1 = ptary(1, i - 1) / 1000
                x2 = ptary(0, i) / 1000
                y2 = ptary(1, i) / 1000
                'create line.
                ar.Add("0")
                ar.Add("LINE")
                ar.Add("5")
                ar.Add(ent_ct)
                ent_ct += 1
                ar.Add("8")
                ar.Add("0")
                ar.Add("10")
                ar.Add(x1)
                ar.Add("20")
                ar.Add(y1)
                ar.Add("30")
                ar.Add("0.0")
                ar.Add("11")
                ar.Add(x2)
                ar.Add("21")
                ar.Add(y2)
                ar.Add("31")
                ar.Add("0.0")
            Else
                'start Arc
                i += 1
                x1 = ptary(0, i - 2) / 1000
                y1 = ptary(1, i - 2) / 1000
                Dim cx, cy, cr As Decimal
                cx = ptary(0, i - 1) / 1000
                cy = ptary(1, i - 1) / 1000
                x2 = ptary(0, i) / 1000
                y2 = ptary(1, i) / 1000
                cr = get_distance(cx, cy, x1, y1)
                Dim sa As Decimal = get_angle(cx, cy, x1, y1)
                Dim ea As Decimal = get_angle(cx, cy, x2, y2)
                Dim x As Decimal
                ' DXF arcs always run counterclockwise from code 50 to code 51, so a clockwise arc
                ' (positive r) swaps its start and end angles.
                If ptary(2, i - 1) > 0 Then
                    x = sa
                    sa = ea
                    ea = x
                End If
                ' sa and ea are compared with 360 and so are used as degrees. These checks keep
                ' the start angle below 360 and the end angle above 0.
                If ea = 0 Then
                    ea = 360
                End If
                If sa = 360 Then
                    sa = 0
                End If
                If ea = sa Then
                    ea = 360
                End If
                ar.Add("0")
                ar.Add("ARC")
                ar.Add("5")
                ar.Add(ent_ct)
                ent_ct += 1
                ar.Add("8")
                ar.Add("0")
                ar.Add("10")
                ar.Add(cx)
                ar.Add("20")
                ar.Add(cy)
                ar.Add("30")
                ar.Add("0.0")
                ar.Add("40")
                ar.Add(cr)
                ar.Add("50")
                ar.Add(sa)
                ar.Add("51")
                ar.Add(ea)
            End If
        Next
        Return ar
    End Function


    ''' <summary>
    ''' Multiplies by 0.0000254, the mils-to-meters factor; 100 becomes 0.00254.
    ''' </summary>
    Function cmet(ByVal num As Decimal) As Decimal
        num *= 0.0000254
        Return num
    End Function

    ''' <summary>
    ''' Returns a copy of the point array with one extra column equal to column 0, so the outline
    ''' ends where it starts; for example, 4 columns become 5. The r value of point 0 is copied too.
    ''' </summary>
    Function close_ptary(ByVal geom As MGCPCB.Geometry) As Object

        With geom
            Dim ptary As Object
            ptary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Dim n, bounds As Integer
            Dim new_ptary As Object
            bounds = UBound(ptary, 2) + 1
            new_ptary = New Object(2, bounds) {}
            For n = 0 To UBound(ptary, 2)
                new_ptary(0, n) = ptary(0, n)
                new_ptary(1, n) = ptary(1, n)
                new_ptary(2, n) = ptary(2, n)
            Next
            'close the ptary
            new_ptary(0, bounds) = ptary(0, 0)
            new_ptary(1, bounds) = ptary(1, 0)
            new_ptary(2, bounds) = ptary(2, 0)
            Return new_ptary
        End With
    End Function

    ''' <summary>
    ''' Works out how deeply each copper mask graphic is nested inside the others, storing the depth
    ''' in obj_lvl and the largest depth in max_lvl. For each graphic a, its outline is loaded into
    ''' a mask. The graphics picked in its bounding box are then tested, and a is recorded as a
    ''' container of each one whose first vertex lies inside. obj_prnt keeps every container, not
    ''' only the nearest, so the number of entries is the depth. Example: a pour (1) holding a hole
    ''' (2) holding an island (3) gives obj_prnt(2) = "1" and obj_prnt(3) = "1&lt;TAB&gt;2". The
    ''' levels are then 0, 1 and 2, and max_lvl = 2.
    ''' </summary>
    Sub get_object_hierarchy()
        Dim db As Long
        Dim sep() As String
        Dim a As Integer
        Dim pr As KeyValuePair(Of Integer, String)
        Dim ts As TimeSpan
        Dim s2 As String
        Dim sw As New Stopwatch
        sw.Start()
        Debug.Print("copper_side is " & CStr(copper_side))
        Dim ul As MGCPCB.UserLayer

        ' copper_side 1 selects the top copper mask layer, and any other value the bottom one. The
        ' LayerObject built from it filters Pick, so only graphics on that layer are tested as
        ' children.
        If copper_side = 1 Then
            ul = pcbdoc.UserLayers("copper_mask_top")
        Else
            ul = pcbdoc.UserLayers("copper_mask_bottom")
        End If
        Dim lo = pcbapp.Utility.NewLayerObject
        lo.UserLayer = ul
        Dim los = pcbapp.Utility.NewLayerObjects
        los.Add(lo)
        'create an empty userlayergfxs collection that will hold
        'the userlayergfxs found within the boundaries of each object
        For Each ul In pcbdoc.UserLayers
            Exit For
        Next
        Dim ulgses As MGCPCB.UserLayerGfxs
        ' This collection is emptied at once and then serves only as scratch space for each Pick
        ' result. lo.UserLayer was set above and is not affected by ul being reassigned.
        ulgses = pcbdoc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, ul.Name, True)
        ' Removing from the end keeps the remaining indices valid while items are removed.
        For a = ulgses.Count To 1 Step -1
            ulgses.Remove(a)
        Next
        Dim ulgse As Object
        With pcbdoc.BoardOutline
            With .Extrema
                Dim width, height As Decimal
                width = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                height = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                'so normally I wouldn't do the resize_ here, but the sweep part of this module is to create the 3D extruded bodies.
                'So the code in that part of this routine can still use code from sweep.
                resize_bitmap(width, height)


                Dim image As New System.Drawing.Bitmap(img_w, img_h, Imaging.PixelFormat.Format32bppArgb)
                Dim path As System.Drawing.Drawing2D.GraphicsPath
                Dim pen As System.Drawing.Pen
                Dim solidbrush As System.Drawing.SolidBrush
                Dim g As System.Drawing.Graphics = Graphics.FromImage(image)
                'The following settings change the coordinate system so that y increases from the bottom up, unlike
                'the top down y coordinates used in Windows
                'You must set resolution here, otherwise it will change to br.DpiX, br.DpiY
                g.ScaleTransform(mod_panel_public_items.f / 100, -mod_panel_public_items.f / 100)
                image.SetResolution(100, 100)
                g.TranslateTransform(xfrm_x, xfrm_y)
                '*****************************************************************************************************
                'Below is a sweep of the pcb objects.  It will create a dictionary of all objects and their parent objects.
                'This is done to set up the correct order in creating the 3D extruded copper shapes in SolidWorks.
                '*****************************************************************************************************
                'Set up a reference database of uids and ojectIds.  From this point forward, we'll work with object IDs only:
                Dim idx As Integer
                Dim ug As MGCPCB.UserLayerGfx
                uid_obj.Clear()
                ' Positions in ulgs are what obj_prnt and obj_lvl store, so uid_obj is rebuilt
                ' from the current collection each time.
                For idx = 1 To ulgs.Count
                    ug = ulgs.Item(idx)
                    uid_obj.Add(CStr(ug.UniqueId), idx)
                Next

                shps = Nothing
                msk = Nothing
                mskeng = Nothing
                mskeng = CreateObject("MGCPCBEngines.MaskEngine")
                ' The resolution is fixed before any mask is added.
                mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit1nm
                msk = mskeng.Masks.Add
                shps = msk.Shapes
                obj_prnt.Clear()
                obj_lvl.Clear()
                MainForm.pb_status.Maximum = ulgs.Count
                MainForm.pb_status.Minimum = 0
                MainForm.pb_status.Step = 1
                ts = sw.Elapsed
                s2 = pad_left_zeroes(ts.Seconds, 2)
                s2 = s2 & "." & ts.Milliseconds
                Debug.Print("ET at beginning of main compare loop: " & ts.Minutes & ":" & s2)
                For a = 1 To ulgs.Count
                    Dim ulg, ulgc As MGCPCB.UserLayerGfx
                    Dim test_ext As MGCPCB.Extrema
                    ulg = ulgs.Item(a)
                    test_ext = ulg.Extrema
                    Dim geom As MGCPCB.Geometry
                    geom = ulg.Geometry
                    Dim ptary As Object
                    ptary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)

                    ' The single mask is cleared and refilled with just the outline of graphic a,
                    ' so ContainsPoint below tests against that outline only.
                    shps.Delete()
                    'get the userlayergfxs within the ulg boundaries

                    shps.AddByPointsArray(UBound(ptary, 2) + 1, ptary, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

                    For p = ulgses.Count To 1 Step -1
                        ulgses.Remove(p)
                    Next

                    ' Pick narrows the candidates to the bounding box of graphic a before the mask
                    ' test. Graphic a itself is among them and is skipped by UniqueId.
                    ulgse = pcbdoc.Pick(test_ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent), test_ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent), test_ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent), test_ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent), MGCPCB.EPcbObjectClassType.epcbObjectClassUserLayerGfx, los, False, False, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    For Each ulgc In ulgse
                        ulgses.Add(ulgc)
                    Next

                    For y = 1 To ulgses.Count
                        Dim ulgp As MGCPCB.UserLayerGfx
                        ulgp = ulgses.Item(y)
                        'note how we are searching for parents that contain child objects
                        'this is so that we can put the copper in the right order when creating in sw
                        If ulgp.UniqueId = ulg.UniqueId Then
                            Continue For
                        End If
                        Dim g1 As MGCPCB.Geometry
                        g1 = ulgp.Geometry
                        Dim ary As Object
                        ary = g1(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        ' Containment is decided by the candidate's first vertex alone.
                        If msk.ContainsPoint(ary(0, 0), ary(1, 0), MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent) Then
                            If Not obj_prnt.ContainsKey(uid_obj(ulgp.UniqueId)) Then
                                obj_prnt.Add(uid_obj.Item(ulgp.UniqueId), CStr(a))
                            Else
                                ' A graphic inside several others collects their positions joined
                                ' by tabs, e.g. "1<TAB>2", in the order of the outer loop.
                                obj_prnt.Item(uid_obj.Item(ulgp.UniqueId)) = obj_prnt.Item(uid_obj.Item(ulgp.UniqueId)) & vbTab & CStr(a)
                            End If
                        End If
                    Next
                    MainForm.pb_status.PerformStep()
                    ts = sw.Elapsed
                    s2 = pad_left_zeroes(ts.Seconds, 2)
                    s2 = s2 & "." & ts.Milliseconds
                    MainForm.lbl_status.Text = "Processing " & a & " of " & ulgs.Count & " userlayer graphics. ET: " & ts.Minutes & ":" & s2
                    Application.DoEvents()
                Next
                MainForm.pb_status.Value = 0
                max_lvl = 0
                ' max_lvl is the largest number of containers of any graphic; a graphic with no
                ' containers gets level 0 below.
                For Each pr In obj_prnt
                    sep = Split(pr.Value, vbTab)
                    If UBound(sep) + 1 > max_lvl Then
                        max_lvl = UBound(sep) + 1
                    End If
                Next
                obj_lvl.Clear()
                For a = 1 To ulgs.Count
                    If Not obj_prnt.ContainsKey(a) Then
                        obj_lvl.Add(a, 0)
                    Else
                        sep = Split(obj_prnt.Item(a), vbTab)
                        obj_lvl.Add(a, UBound(sep) + 1)
                    End If
                Next
                MainForm.lbl_status.Text = "Processing object parent relationships is complete."
            End With
        End With

        shps = Nothing
        msk = Nothing
        mskeng = Nothing
        sw.Stop()
        ts = sw.Elapsed
        s2 = pad_left_zeroes(ts.Seconds, 2)
        s2 = s2 & "." & ts.Milliseconds
        Debug.Print("Get Object Hierarchy ET: " & ts.Minutes & ":" & s2)
    End Sub
    Sub find_parents(ByVal n As Integer, ByVal sector As ArrayList)
        Dim x As Integer
        Dim ul1, ul2 As MGCPCB.UserLayerGfx
        Dim geom As MGCPCB.Geometry
        Dim p As Object

        Dim ary As ArrayList = New ArrayList
        ul1 = ulgs.Item(n)

        geom = ul1.Geometry
        p = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
        For x = 0 To sector.Count - 1
            If n = sector(x) Then
                Continue For
            End If
            ul2 = ulgs.Item(sector(x))
            If ul1.UniqueId = ul2.UniqueId Then
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets idf_thickness to the sum of all layer thicknesses in the stack. Unless
    ''' use_total_board_thickness is set, it then takes off the outer insulation layers (when the
    ''' stack starts or ends with one) and the first and last conductor layers. Example: 0.5
    ''' insulation, 1.4 copper, 59 core, 1.4 copper, 0.5 insulation gives 62.8 − 0.5 − 1.4 − 0.5 −
    ''' 1.4 = 59.
    ''' </summary>
    Sub get_idf_thickness()
        Dim lo As MGCPCB.LayerObject
        Dim los As MGCPCB.LayerObjects
        Dim t As Double
        Dim pct As Integer
        Dim copper_start_side As Integer 'holds pct value of first copper layer
        Dim copper_end_side As Integer 'holds pct value of last copper layer.
        Dim t_ary As New Dictionary(Of Integer, MGCPCB.LayerObject)
        los = pcbdoc.LayerStack(True)
        t = 0
        t_ary.Clear()
        pct = 0
        copper_start_side = 0
        copper_end_side = 0
        For Each lo In los
            t += lo.LayerProperties(pcbdoc.CurrentUnit)
            ' t_ary keys are 0-based stack positions, so t_ary.Item(0) is the first layer and
            ' Item(Count − 1) the last.
            t_ary.Add(pct, lo)
            If copper_start_side = 0 Then
                If lo.Type = MGCPCB.EPcbLayerType.epcbLayerTypeConductor Then
                    copper_start_side = pct
                End If
            End If
            If lo.Type = MGCPCB.EPcbLayerType.epcbLayerTypeConductor Then
                If pct > copper_end_side Then
                    copper_end_side = pct
                End If
            End If
            pct += 1
        Next
        idf_thickness = t
        'use t_ary to figure out the position of the first and last copper layers.
        If Not use_total_board_thickness Then
            lo = t_ary.Item(0)
            If lo.Type = MGCPCB.EPcbLayerType.epcbLayerTypeInsulation Then
                idf_thickness -= lo.LayerProperties(pcbdoc.CurrentUnit)
            End If
            idf_thickness -= t_ary.Item(copper_start_side).LayerProperties(pcbdoc.CurrentUnit)
            lo = t_ary.Item(t_ary.Count - 1)
            If lo.Type = MGCPCB.EPcbLayerType.epcbLayerTypeInsulation Then
                idf_thickness -= lo.LayerProperties(pcbdoc.CurrentUnit)
            End If
            idf_thickness -= t_ary.Item(copper_end_side).LayerProperties(pcbdoc.CurrentUnit)
        End If
        Debug.Print("idf_thickness is " & CStr(idf_thickness))



    End Sub
    ''' <summary>
    ''' Fills the conductor, dielectric, via and solder mask tables from the layer stack and sets
    ''' where each is extruded. The bottom copper sits on the sketch plane and extrudes downward;
    ''' every layer above gets an offset equal to the thickness already stacked above the plane. All
    ''' values are in the current design unit.
    ''' </summary>
    Sub get_layer_thicknesses()
        Dim los As MGCPCB.LayerObjects
        Dim lo As MGCPCB.LayerObject
        Dim nct, dct, ndct As Integer
        Dim lo_type As Integer
        Dim t As Double
        Dim ts As New List(Of Integer)
        Dim layct As Integer
        Dim pr As KeyValuePair(Of Integer, board_layer)
        layct = pcbdoc.LayerCount
        c_layer_thicknesses.Clear()
        d_layer_thicknesses.Clear()
        sm_layers.Clear()
        c_layers.Clear()
        d_layers.Clear()
        v_layers.Clear()


        'Layer #1 start condition is sketch plane, Offset measured from layer 1 to the closest dielectric layer below.
        'Copper cut for layer 2 start condition is offset of negative(dielectric thickness) measured from Copper layer 1.
        los = pcbdoc.LayerStack(True)
        ts.Clear()
        layer_thicknesses.Clear()
        total_board_thickness = 0


        For Each lo In los
            ts.Add(lo.Type)
            layer_thicknesses.Add(lo.LayerProperties(pcbdoc.CurrentUnit))
            total_board_thickness += lo.LayerProperties(pcbdoc.CurrentUnit)
        Next
        idf_thickness = total_board_thickness
        sm_layer_thicknesses.Clear()
        ' A type 3 layer at either end of the stack is taken as solder mask, with key 1 for the
        ' top and 2 for the bottom. It is removed from ts and layer_thicknesses together so the
        ' two lists stay aligned. Both ends must qualify, because sm_layers(1), sm_layers(2) and
        ' sm_layer_thicknesses are read without checks further down. Type 3 layers inside the
        ' stack are handled as dielectric.
        If ts(0) = 3 Then
            'yes, top layer is solder mask.
            sm_layer_thicknesses.Add(1, layer_thicknesses(0))
            Dim my_layer As New board_layer
            my_layer.layer_number = 1
            my_layer.thickness = layer_thicknesses(0)
            If Not use_total_board_thickness Then
                idf_thickness -= layer_thicknesses(0)
            End If
            my_layer.type = layer_type.solder_mask
            my_layer.shapes = Nothing
            sm_layers.Add(1, my_layer)
            layer_thicknesses.RemoveAt(0)
            ts.RemoveAt(0)
        End If
        If ts(ts.Count - 1) = 3 Then
            sm_layer_thicknesses.Add(2, layer_thicknesses(layer_thicknesses.Count - 1))
            Dim my_layer As New board_layer
            my_layer.layer_number = 2
            my_layer.thickness = layer_thicknesses(layer_thicknesses.Count - 1)
            If Not use_total_board_thickness Then
                idf_thickness -= layer_thicknesses(layer_thicknesses.Count - 1)
            End If
            my_layer.type = layer_type.solder_mask
            my_layer.shapes = Nothing
            sm_layers.Add(2, my_layer)
            layer_thicknesses.RemoveAt(layer_thicknesses.Count - 1)
            ts.RemoveAt(ts.Count - 1)
        End If
        nct = 1
        dct = 1
        Dim d1, d2 As Double
        ' Runs of adjacent layers with the same type are merged into one entry whose thickness is
        ' their sum. For example, two type 3 layers of 10 and 5 become one dielectric of 15. x is
        ' advanced inside the For body to jump over the merged layers.
        For x = 0 To ts.Count - 1

            lo_type = ts(x)
            t = layer_thicknesses(x)
            If lo_type = 3 And x >= 1 Then
                'dielectric layer with a dielectric layer before it.
                d1 = layer_thicknesses(x - 1)
            End If
            'check of there are multiple layers of the same type after this one
            If x < ts.Count - 2 Then
                x = x + 1
                Do Until ts(x) <> lo_type
                    t += layer_thicknesses(x)
                    x += 1
                Loop
                x = x - 1
            End If
            If lo_type = 3 And x <= ts.Count - 2 Then
                d2 = layer_thicknesses(x + 1)
            End If

            Select Case lo_type
                ' Conductors are numbered 1, 2, ... from the top of the stack, and dielectrics
                ' likewise, so dielectric n sits between conductors n and n + 1.
                Case 0
                    c_layer_thicknesses.Add(nct, t)
                    Dim my_layer As New board_layer
                    my_layer.type = lo_type
                    my_layer.layer_number = nct
                    my_layer.thickness = t
                    my_layer.shapes = Nothing
                    c_layers.Add(nct, my_layer)
                    nct += 1
                Case 3 'dielectric.
                    d_layer_thicknesses.Add(dct, t)
                    Dim my_layer As New board_layer
                    my_layer.type = lo_type
                    my_layer.layer_number = dct
                    my_layer.thickness = t
                    my_layer.shapes = Nothing
                    d_layers.Add(dct, my_layer)

                    Dim v_layer As New board_layer
                    v_layer.type = layer_type.via
                    v_layer.layer_number = dct
                    ' The via spans the merged dielectric plus the layer just before it (d1) and
                    ' the layer just after it (d2): 1.4 + 15 + 1.4 = 17.8.
                    v_layer.thickness = t + d1 + d2
                    v_layer.shapes = Nothing
                    v_layers.Add(dct, v_layer)

                    dct += 1
            End Select

        Next
        ' Only the bottom conductor, c_layers(layct), starts on the sketch plane. Its extrusion is
        ' flipped so it grows below the plane. This requires the number of conductor entries to
        ' equal pcbdoc.LayerCount.
        c_layers(layct).start_condition = start_condition.sketch_plane
        c_layers(layct).offset = 0
        c_layers(layct).flip_offset = False
        c_layers(layct).flip_extrusion = True
        sm_layers(2).start_condition = start_condition.sketch_plane
        sm_layers(2).offset = 0
        ' The bottom mask is extruded from the same plane through the copper thickness as well, so
        ' it encloses the bottom copper: 1.4 + 0.5 = 1.9. bottom_ss_thickness is 1.25 times that,
        ' 2.375.
        bottom_sm_thickness = c_layers(layct).thickness + sm_layer_thicknesses(2)
        bottom_ss_thickness = bottom_sm_thickness * 1.25
        sm_layers(2).thickness = bottom_sm_thickness
        sm_layers(2).flip_offset = False
        sm_layers(2).flip_extrusion = True
        Dim running_offset As Double = 0
        ' Walks the dielectrics from the bottom one up. running_offset is the height already built
        ' above the sketch plane. Each dielectric starts at running_offset, and the conductor
        ' above it (except conductor 1) starts where that dielectric ends. Example for four layers
        ' with 1.4 copper and d1 = 10, d2 = 20, d3 = 10: d3 starts at 0, c3 at 10, d2 at 11.4, c2
        ' at 31.4 and d1 at 32.8. running_offset ends at 42.8, where conductor 1 is placed further
        ' down.
        If layct > 2 Then
            For x = d_layers.Count To 1 Step -1
                d_layers(x).flip_extrusion = False
                d_layers(x).flip_offset = False
                d_layers(x).offset = running_offset
                If x = d_layers.Count Then
                    d_layers(x).start_condition = start_condition.sketch_plane
                Else
                    d_layers(x).start_condition = start_condition.offset
                End If
                ' The via of dielectric x starts at the underside of conductor x + 1. For the
                ' bottom dielectric that conductor hangs below the sketch plane, so the offset is
                ' flipped by its thickness. Higher up, the offset is running_offset minus that
                ' conductor's thickness; in the example the via of d2 starts at 11.4 − 1.4 = 10.
                If x = d_layers.Count Then
                    v_layers(x).flip_offset = True
                    v_layers(x).offset = c_layers(x + 1).thickness
                Else
                    v_layers(x).flip_offset = False
                    v_layers(x).offset = running_offset - c_layers(x + 1).thickness
                End If
                running_offset += d_layers(x).thickness
                If x <> 1 Then
                    c_layers(x).flip_extrusion = False
                    c_layers(x).flip_offset = False
                    c_layers(x).offset = running_offset
                    c_layers(x).start_condition = start_condition.offset
                    running_offset += c_layers(x).thickness
                End If
                v_layers(x).flip_extrusion = False
                v_layers(x).start_condition = start_condition.offset
            Next
        Else
            ' On a two-layer board there is one dielectric on the sketch plane and one via. The
            ' via starts at the underside of the bottom copper and spans both coppers and the
            ' dielectric.
            d_layers(1).flip_extrusion = False
            d_layers(1).flip_offset = False
            d_layers(1).offset = 0
            d_layers(1).start_condition = start_condition.sketch_plane
            d_layers(1).thickness = d_layer_thicknesses(1)
            running_offset += d_layer_thicknesses(1)
            v_layers(1).flip_extrusion = False
            v_layers(1).flip_offset = True
            v_layers(1).offset = c_layers(2).thickness
            v_layers(1).start_condition = start_condition.offset
            v_layers(1).thickness = d_layer_thicknesses(1) + c_layers(1).thickness + c_layers(2).thickness

        End If
        ' With use_total_board_thickness, the top copper and top mask start at idf_thickness
        ' instead of the summed offsets. In that case idf_thickness still includes both solder
        ' mask layers.
        If use_total_board_thickness Then
            running_offset = idf_thickness
        End If
        c_layers(1).start_condition = start_condition.offset
        c_layers(1).offset = running_offset
        c_layers(1).flip_offset = False
        c_layers(1).flip_extrusion = False
        sm_layers(1).start_condition = start_condition.offset
        sm_layers(1).offset = running_offset
        ' The top mask starts at the same offset as conductor 1 and is thicker by the mask
        ' thickness, 1.4 + 0.5 = 1.9 in the example, so it covers that copper.
        top_sm_thickness = c_layers(1).thickness + sm_layer_thicknesses(1)
        top_ss_thickness = top_sm_thickness * 1.25
        sm_layers(1).thickness = top_sm_thickness
        sm_layers(1).flip_offset = False
        sm_layers(1).flip_extrusion = False

        ' Each row gives the same lengths in one unit. comp_1mm is 1 mm, comp_1_2mm 2 mm and
        ' comp_2mm 12.7 mm (500 mils). sw_rf_wall_thickness is 280 mils or 7 mm, but 280 mils is
        ' 7.112 mm, so the metric rows are not exact conversions of the mils row. A unit outside
        ' the four leaves these fields as they were.
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                sw_rf_wall_thickness = 280
                comp_1mm = 39.37
                comp_1_2mm = 78.74
                comp_2mm = 500

            Case MGCPCB.EPcbUnit.epcbUnitInch
                sw_rf_wall_thickness = 0.28
                comp_1mm = 0.03937
                comp_1_2mm = 0.07874
                comp_2mm = 0.5

            Case MGCPCB.EPcbUnit.epcbUnitMM
                sw_rf_wall_thickness = 7
                comp_1mm = 1
                comp_1_2mm = 2
                comp_2mm = 12.7

            Case MGCPCB.EPcbUnit.epcbUnitUM
                sw_rf_wall_thickness = 7000
                comp_1mm = 1000
                comp_1_2mm = 2000
                comp_2mm = 12700
        End Select
        Debug.Print(3)
        Debug.Print(vbNewLine & vbNewLine)
        Debug.Print("Layer Information:")
        Debug.Print(vbNewLine & vbNewLine)
        Debug.Print("Conductor Layers:")
        For Each pr In c_layers
            Debug.Print(vbNewLine)
            Debug.Print("Layer Number: " & CStr(pr.Value.layer_number))
            Debug.Print("Type: " & CStr(pr.Value.type))
            Debug.Print("Thickness: " & CStr(pr.Value.thickness))
            Debug.Print("Offset: " & CStr(pr.Value.offset))
            Debug.Print("Start Condition: " & CStr(pr.Value.start_condition))
        Next
        Debug.Print(vbNewLine & vbNewLine)
        Debug.Print("Dielectric Layers:")
        For Each pr In d_layers
            Debug.Print(vbNewLine)
            Debug.Print("Layer Number: " & CStr(pr.Value.layer_number))
            Debug.Print("Type: " & CStr(pr.Value.type))
            Debug.Print("Thickness: " & CStr(pr.Value.thickness))
            Debug.Print("Offset: " & CStr(pr.Value.offset))
            Debug.Print("Start Condition: " & CStr(pr.Value.start_condition))
        Next
        Debug.Print(vbNewLine & vbNewLine)
        Debug.Print("Solder Mask Layers:")
        For Each pr In sm_layers
            Debug.Print(vbNewLine)
            Debug.Print("Layer Number: " & CStr(pr.Value.layer_number))
            Debug.Print("Type: " & CStr(pr.Value.type))
            Debug.Print("Thickness: " & CStr(pr.Value.thickness))
            Debug.Print("Offset: " & CStr(pr.Value.offset))
            Debug.Print("Start Condition: " & CStr(pr.Value.start_condition))
        Next
    End Sub

    ''' <summary>
    ''' Places ordinate and overall dimensions of the board outline on the user layer chosen in
    ''' cbo_select_userlayer, in dim_unit when it is set. The origin must coincide with a padstack
    ''' or an outline vertex at (0, 0). All dimensions are created inside one transaction, which is
    ''' committed at the end and rolled back if an exception reaches the outer Catch.
    ''' </summary>
    Sub dimension_pcb()
        Debug.Print("In dimension_pcb")
        Dim obj, obj1, ary As Object
        Dim bop As MGCPCB.BoardOutline
        Dim o As Integer
        Dim x1, y1, maxx, maxy, miny, minx As Double
        Dim x2, y2 As Double
        Dim x, y As Double
        Dim nb, sb, tb As Integer
        Dim ovs_factor, oversize As Double
        Dim ntup As New List(Of pt_loc)
        Dim nhl As New List(Of pt_loc)
        Dim ntdown As New List(Of pt_loc)
        Dim nhr As New List(Of pt_loc)
        Dim pcbapp_ul As MGCPCB.UserLayer
        Dim pcbdoc_ulg As MGCPCB.UserLayerGfx
        Dim lo As MGCPCB.LayerObject
        Dim ds, dsr As MGCPCB.DimensionScheme
        Dim pet1, pet2 As pt2
        Dim origin_item, dim_reference_item As Object
        Dim mypd As MGCPCB.Dimension
        Dim nhl_x1, nhl_x2, nhr_x1, nhr_x2 As Double
        Dim ntup_y1, ntup_y2, ntdown_y1, ntdown_y2 As Double
        Dim sw As New Stopwatch
        sw.Start()
        PCB_Disconnect()

        PCB_Connect()
        filename = "GALROZA_Dimensions_Panel.dim"
        ' Scheme files are copied from setup_path only when absent, so edits to the copies in
        ' pcb_config_path survive later runs.
        If Not File.Exists(pcb_config_path & filename) Then
            File.Copy(setup_path & filename, pcb_config_path & filename)
        End If
        filename = "GALROZA_Dimensions_Panel_Basic.dim"
        If Not File.Exists(pcb_config_path & filename) Then
            File.Copy(setup_path & filename, pcb_config_path & filename)
        End If
        filename = "GALROZA_Dimensions_Panel_Overall.dim"
        If Not File.Exists(pcb_config_path & filename) Then
            File.Copy(setup_path & filename, pcb_config_path & filename)
        End If
        filename = "GALROZA_Dimensions_Scoring.dim"
        If Not File.Exists(pcb_config_path & filename) Then
            File.Copy(setup_path & filename, pcb_config_path & filename)
        End If
        sb = pcbdoc.CurrentUnit
        ' Changing pcbdoc.CurrentUnit here changes the unit of every coordinate read below,
        ' including the outline geometry and extrema. Only dim_unit values from 2 to 5 are
        ' applied.
        If dim_unit > 1 And dim_unit < 6 Then
            pcbdoc.CurrentUnit = dim_unit
        End If
        Dim doffv As Double
        ' doffv is 200 mils expressed in the current unit: 0.2 in, 5.08 mm or 5080 µm. tb is the
        ' number of decimals used to round coordinates. ovs_factor = doffv / 100 = 2 mils is the
        ' half-width of the pick window around the origin.
        doffv = 200 '200 mils
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                tb = 2
                oversize = 0.5
            Case MGCPCB.EPcbUnit.epcbUnitInch
                doffv *= 0.001
                tb = 5
                oversize = 0.0005
            Case MGCPCB.EPcbUnit.epcbUnitMM
                doffv *= 0.0254
                tb = 3
                oversize = 0.012
            Case MGCPCB.EPcbUnit.epcbUnitUM
                doffv *= 25.4
                tb = 1
                oversize = 12
        End Select
        ovs_factor = doffv / 100

        bop = pcbdoc.BoardOutline
        ' Only the first padstack found in the ±2 mil window is used.
        obj = pcbdoc.Pick(-ovs_factor, -ovs_factor, ovs_factor, ovs_factor, MGCPCB.EPcbObjectClassType.epcbObjectClassPadstackObject, Nothing, False, True, MGCPCB.EPcbUnit.epcbUnitCurrent)

        For Each pcb_obj In obj
            obj1 = pcb_obj
            Exit For
        Next
        Dim eio As Object

        If obj1 IsNot Nothing Then
            eio = obj1
        Else
            bop = pcbdoc.BoardOutline
            ary = bop.Geometry(MGCPCB.EPcbUnit.epcbUnitCurrent)
            ' Without a padstack, the outline must have a vertex at exactly (0, 0); the comparison
            ' has no tolerance.
            For nb = 0 To UBound(ary, 2)
                x1 = ary(0, nb) : y1 = ary(1, nb)
                If x1 = 0 And y1 = 0 Then
                    eio = bop
                End If
            Next
        End If
        If eio Is Nothing Then
            MsgBox("There is no padstack or board outline present at the origin location.  Please move the origin to a hole or a poine on the board outline, then try again.")
            Exit Sub
        End If
        ary = bop.Geometry(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim points As List(Of pt_loc)
        ' The outline is resampled into closely spaced points, so straight sides and arcs both
        ' supply points on the extremes.
        points = get_spaced_locations_from_pointsarray(ary, oversize)
        With bop.Extrema
            Dim hlpd, vlpd As Double
            hlpd = (.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)) * 5
            vlpd = (.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)) * 5
            maxx = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + hlpd
            maxy = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) + vlpd
            minx = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - hlpd
            miny = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - vlpd
            'if two or more points on the board outline are on the max extrema, then we need to alter our search for the different sides of the 
            'board to account for the fact that a contigous chunk of the board has the same coordinate.
            'I want the dimensions to reference the outermost points of these items, so the value of our search for these items is set further out
            'This is why the search starts at 5X the board size.
            For Each p In points
                ' After this loop the names are inverted: maxx holds the smallest x of all points
                ' and minx the largest, maxy holds the smallest y and miny the largest. Every test
                ' below depends on that reading.
                x = p.x
                y = p.y
                If x < maxx Then
                    maxx = x
                End If
                If x > minx Then
                    minx = x
                End If
                If y < maxy Then
                    maxy = y
                End If
                If y > miny Then
                    miny = y
                End If
            Next
            ' ntup collects the points on the smallest x, ntdown those on the largest x, nhl those
            ' on the smallest y and nhr those on the largest y. Equality is exact, so only points
            ' lying exactly on an extreme are collected.
            For Each p In points
                x = p.x
                y = p.y
                If x = maxx Then
                    ntup.Add(p)
                End If
                If x = minx Then
                    ntdown.Add(p)
                End If
                If y = miny Then
                    nhr.Add(p)
                End If
                If y = maxy Then
                    nhl.Add(p)
                End If
            Next


            Dim fminx, fminy, fmaxx, fmaxy As Double
            fmaxx = maxx
            fmaxy = maxy
            fminx = minx
            fminy = miny


            'now let's locate the outermost points for each side of the board.
            maxx = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + hlpd
            minx = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - hlpd
            ' The same inverted search runs along each side to find its two ends. nhl_x1 is the
            ' smallest x and nhl_x2 the largest x among the points on the smallest-y side. The
            ' other three pairs follow the same pattern, with _1 the smaller and _2 the larger
            ' coordinate.
            For Each p In nhl
                x = p.x
                If x < maxx Then
                    maxx = x
                End If
                If x > minx Then
                    minx = x
                End If
            Next
            nhl_x1 = Math.Round(maxx, tb)
            nhl_x2 = Math.Round(minx, tb)

            maxx = .MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) + hlpd
            minx = .MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) - hlpd
            For Each p In nhr
                x = p.x
                If x < maxx Then
                    maxx = x
                End If
                If x > minx Then
                    minx = x
                End If
            Next
            nhr_x1 = Math.Round(maxx, tb)
            nhr_x2 = Math.Round(minx, tb)

            maxy = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) + vlpd
            miny = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - vlpd
            For Each p In ntup
                y = p.y
                If y < maxy Then
                    maxy = y
                End If
                If y > miny Then
                    miny = y
                End If
            Next
            ntup_y1 = Math.Round(maxy, tb)
            ntup_y2 = Math.Round(miny, tb)

            maxy = .MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) + vlpd
            miny = .MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) - vlpd
            For Each p In ntdown
                y = p.y
                If y < maxy Then
                    maxy = y
                End If
                If y > miny Then
                    miny = y
                End If
            Next
            ntdown_y1 = Math.Round(maxy, tb)
            ntdown_y2 = Math.Round(miny, tb)

            ' These are the inverted extremes again, rounded to tb decimals: maxx and maxy are the
            ' smallest x and y, minx and miny the largest.
            maxx = Math.Round(fmaxx, tb)
            maxy = Math.Round(fmaxy, tb)
            minx = Math.Round(fminx, tb)
            miny = Math.Round(fminy, tb)
        End With

        Try
            If pcbdoc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                pcbapp_ul = pcbdoc.FindUserLayer(MainForm.cbo_select_userlayer.Text)
                If pcbapp_ul Is Nothing Then
                    MessageBox.Show(MainForm, "Please select a valid userlayer from the Select Dimensions UserLayer dropdown.", "Invalid Layer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                clear_dimensions_from_userlayer(pcbapp_ul.Name, pcbdoc)

                'create a layerobject containing the dimensions user layer
                lo = pcbapp.Utility.NewLayerObject
                lo.UserLayer = pcbapp_ul

                ds = Nothing
                If basic_dims Then
                    ds = pcbdoc.GetDimensionScheme("GALROZA_Dimensions_Panel_Basic", False)
                Else
                    ds = pcbdoc.GetDimensionScheme("GALROZA_Dimensions_Panel", False)
                End If
                Debug.Print("basic_dims: " & basic_dims)
                ' ds, basic or not, is used for the edge ordinates. dsr, always the non-basic
                ' scheme, is used for the two overall dimensions.
                ds = setup_dim_schemes_pcb(ds)
                dsr = pcbdoc.GetDimensionScheme("GALROZA_Dimensions_Panel", False)
                dsr = setup_dim_schemes_pcb(dsr)

                'both x and y of the pcb origin are 0.
                x1 = 0
                y1 = 0
                x2 = maxx - doffv
                y2 = maxy - doffv
                Try

                    ' The origin ordinates always hang off a new circle at (0, 0) on the dimension
                    ' layer with radius ovs_factor / 100 (0.02 mils), not off the padstack or
                    ' outline found above. y2 and x2 place them 200 mils beyond the smallest y and
                    ' the smallest x.
                    ary = pcbapp.Utility.CreateCircleXYR(0, 0, ovs_factor / 100)
                    pcbdoc_ulg = pcbdoc.PutUserLayerGfx(pcbapp_ul, 0, 3, ary)
                    eio = pcbdoc_ulg
                    pcbdoc.PutOrdinateDimension(eio, x1, y1, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, ds, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    pcbdoc.PutOrdinateDimension(eio, x1, y1, x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, ds, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Catch ex As Exception

                    MsgBox("Unable to create dimensions at origin.  Aborting Dimension Board function. ")
                    Exit Sub
                End Try


                obj1 = bop
                o = 0

                x1 = maxx
                y1 = ntup_y1
                y2 = maxy - doffv - ntup_y1

                Try
                    ' Each edge dimension attaches to a short stub drawn by get_dim_obj_at_point
                    ' at the measured point. A failure on one edge is swallowed so the other edges
                    ' are still dimensioned.
                    origin_item = get_dim_obj_at_point(x1, y1, 1, pcbapp_ul)
                    mypd = pcbdoc.PutOrdinateDimension(origin_item, x1, y1, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, ds, MGCPCB.EPcbUnit.epcbUnitCurrent)

                    Debug.Print("name: " & ds.Name)
                Catch ex As Exception
                End Try

                x1 = minx
                y1 = ntdown_y1
                Try
                    origin_item = get_dim_obj_at_point(x1, y1, 1, pcbapp_ul)
                    y2 = maxy - doffv - y1

                    mypd = pcbdoc.PutOrdinateDimension(origin_item, x1, y1, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, ds, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Catch ex As Exception
                End Try

                x1 = nhl_x1
                y1 = maxy
                x2 = maxx - doffv - nhl_x1
                Try
                    origin_item = get_dim_obj_at_point(x1, y1, 0, pcbapp_ul)

                    mypd = pcbdoc.PutOrdinateDimension(origin_item, x1, y1, x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, ds, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Catch ex As Exception
                End Try

                x1 = nhr_x1
                y1 = miny
                x2 = maxx - doffv - nhr_x1
                Try
                    origin_item = get_dim_obj_at_point(x1, y1, 0, pcbapp_ul)
                    x2 = maxx - doffv - x1
                    mypd = pcbdoc.PutOrdinateDimension(origin_item, x1, y1, x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, ds, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Catch ex As Exception
                End Try
                o = 1
                y2 = miny - ntup_y2 + doffv

                'overall horizontal dimension.
                Try
                    x1 = maxx
                    y1 = ntup_y2
                    origin_item = get_dim_obj_at_point(x1, y1, 3, pcbapp_ul)
                    pet1 = New pt2
                    pet1.x = x1
                    pet1.y = y1
                    x1 = minx
                    y1 = ntdown_y2
                    dim_reference_item = get_dim_obj_at_point(x1, y1, 3, pcbapp_ul)
                    pet2 = New pt2
                    pet2.x = x1
                    pet2.y = y1
                    y2 = miny + doffv - pet1.y
                    ' The overall width runs between the upper ends of the smallest-x and
                    ' largest-x sides. y2 is the distance from pet1 to 200 mils beyond the largest
                    ' y.
                    pcbdoc.PutPointToPointDimension(origin_item, pet1.x, pet1.y, dim_reference_item, pet2.x, pet2.y, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dsr, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Catch ex As Exception
                End Try
                x2 = minx - nhl_x2 + doffv
                'overall vertical dimension.
                Try
                    ' The overall height runs between the right ends of the smallest-y and
                    ' largest-y sides. x2 is the distance from pet1 to 200 mils beyond the largest
                    ' x and is passed negated.
                    x1 = nhl_x2
                    y1 = maxy
                    origin_item = get_dim_obj_at_point(x1, y1, 2, pcbapp_ul)
                    pet1 = New pt2
                    pet1.x = x1
                    pet1.y = y1
                    x1 = nhr_x2
                    y1 = miny
                    dim_reference_item = get_dim_obj_at_point(x1, y1, 2, pcbapp_ul)
                    pet2 = New pt2
                    pet2.x = x1
                    pet2.y = y1
                    pcbdoc.PutPointToPointDimension(origin_item, pet1.x, pet1.y, dim_reference_item, pet2.x, pet2.y, -x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dsr, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Catch ex As Exception

                End Try
                pcbdoc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' If an exception escapes, the whole batch of dimensions is rolled back.
            pcbdoc.TransactionEnd(False)
        End Try
        sw.Stop()
        Dim dts As TimeSpan
        dts = sw.Elapsed
        Debug.Print("Drawing the dimensions took " & dts.TotalMilliseconds.ToString & " milliseconds")
    End Sub
    ''' <summary>
    ''' Dimensions the outline from its own vertices rather than from resampled points. Each
    ''' dimension is first tried on the board outline and then, if the API throws, on a stub from
    ''' get_dim_obj_at_point; an exception in that second attempt is not caught.
    ''' </summary>
    Sub dimension_pcb_old()
        PCB_Disconnect()

        PCB_Connect()

        Dim obj, obj1, ary As Object
        Dim bop As MGCPCB.BoardOutline
        Dim o As Integer
        Dim x1, y1 As Double
        Dim x2, y2 As Double
        Dim nb, sb, tb As Integer
        Dim ovs_factor As Double
        Dim p1 As pt2
        Dim pet1, pet2 As pt2
        Dim o_ref_obj, e_ref_obj As Object

        sb = pcbdoc.CurrentUnit
        If dim_unit > 1 And dim_unit < 6 Then
            pcbdoc.CurrentUnit = dim_unit
        End If
        Dim doffv As Double
        doffv = 200 '200 mils
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                tb = 2
            Case MGCPCB.EPcbUnit.epcbUnitInch
                doffv *= 0.001
                tb = 5
            Case MGCPCB.EPcbUnit.epcbUnitMM
                doffv *= 0.0254
                tb = 3
            Case MGCPCB.EPcbUnit.epcbUnitUM
                doffv *= 25.4
                tb = 1
        End Select
        ovs_factor = doffv / 100
        bop = pcbdoc.BoardOutline
        obj = pcbdoc.Pick(-ovs_factor, -ovs_factor, ovs_factor, ovs_factor, MGCPCB.EPcbObjectClassType.epcbObjectClassPadstackObject, Nothing, False, True, MGCPCB.EPcbUnit.epcbUnitCurrent)
        For Each pcb_obj In obj
            obj1 = pcb_obj
            Exit For
        Next
        Dim eio As Object
        If obj1 IsNot Nothing Then
            eio = obj1
        Else
            bop = pcbdoc.BoardOutline
            ary = bop.Geometry(MGCPCB.EPcbUnit.epcbUnitCurrent)
            For nb = 0 To UBound(ary, 2)
                x1 = ary(0, nb) : y1 = ary(1, nb)
                If x1 = 0 And y1 = 0 Then
                    eio = bop
                End If
            Next
        End If
        Dim pcbapp_ul As MGCPCB.UserLayer
        Dim pcbdoc_ulg As MGCPCB.UserLayerGfx
        If eio Is Nothing Then
            MsgBox("There is no padstack or board outline present at the origin location.  Please move the origin to a hole or a poine on the board outline, then try again.")
            Exit Sub
        End If
        ary = bop.Geometry(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim my_ex As New extrema
        my_ex.ptary = ary
        my_ex.get_extremas()
        Dim fminx, fminy, fmaxx, fmaxy As Double
        fminx = my_ex.minx
        fminy = my_ex.miny
        fmaxx = my_ex.maxx

        fmaxy = my_ex.maxy
        'round all 4 variables just to be sure.
        fminx = Math.Round(fminx, tb)
        fminy = Math.Round(fminy, tb)
        fmaxx = Math.Round(fmaxx, tb)
        fmaxy = Math.Round(fmaxy, tb)

        'if two or more points on the board outline are on the max extrema, then we need to alter our search for the different sides of the 
        'board to account for the fact that a contigous chunk of the board has the same coordinate.

        Dim nhl, nhr As Double
        nhl = fmaxy
        nhr = fmaxy
        Dim neu As Double
        neu = fmaxx
        Dim nmu As Double
        nmu = fmaxx
        Dim nml As Double
        nml = fminy
        Dim nmr As Double
        nmr = fminy
        Dim nel As Double
        nel = fminx
        Dim nmd As Double
        nmd = fminx
        ' Only vertices with r = 0 are considered here, so a side reached only by an arc keeps its
        ' start value. That case is resolved below.
        For nb = 0 To UBound(ary, 2)
            If ary(2, nb) = 0 Then
                x1 = Math.Round(ary(0, nb), tb) : y1 = Math.Round(ary(1, nb), tb)
                Debug.Print("y: " & y1 & vbTab & "miny: " & fminy)
                If x1 = fminx Then
                    'all points with x = fminx
                    If y1 < nhl Then
                        nhl = y1
                    End If
                    If y1 > nml Then
                        nml = y1
                    End If
                End If
                If x1 = fmaxx Then
                    'all points with x = fmaxx
                    If y1 < nhr Then
                        nhr = y1
                    End If
                    If y1 > nmr Then
                        nmr = y1
                    End If
                End If
                If y1 = fminy Then
                    'all points with y = fminy
                    Debug.Print("y = miny")
                    If x1 < neu Then
                        neu = x1
                    End If
                    If x1 > nel Then
                        nel = x1
                    End If
                End If
                If y1 = fmaxy Then
                    'all points with y = fmaxy
                    If x1 < nmu Then
                        nmu = x1
                    End If
                    If x1 > nmd Then
                        nmd = x1
                    End If
                End If
            End If
        Next

        ' A value still equal to its start value means no plain vertex lay on that side, so the
        ' tangent point of an arc on that side is used instead.
        If nhl = fmaxy Then
            p1 = get_bo_line_intersection_point_on_arc(2, 0)
            nhl = p1.y
        End If
        If nhr = fmaxy Then
            p1 = get_bo_line_intersection_point_on_arc(0, 0)
            nhr = p1.y
        End If
        If neu = fmaxx Then
            p1 = get_bo_line_intersection_point_on_arc(3, 0)
            neu = p1.x
        End If
        If nmu = fmaxx Then
            p1 = get_bo_line_intersection_point_on_arc(1, 0)
            nmu = p1.x
        End If
        If nml = fminy Then
            p1 = get_bo_line_intersection_point_on_arc(2, 0)
            nml = p1.y
        End If
        If nmr = fminy Then
            p1 = get_bo_line_intersection_point_on_arc(0, 0)
            nmr = p1.y
        End If
        If nel = fminx Then
            p1 = get_bo_line_intersection_point_on_arc(3, 0)
            nel = p1.x
        End If
        If nmd = fminx Then
            p1 = get_bo_line_intersection_point_on_arc(1, 0)
            nmd = p1.x
        End If

        pcbapp_ul = pcbdoc.UserLayers("GALROZA_Dimensions_Panel")
        If pcbapp_ul Is Nothing Then
            CreateUserLayer("GALROZA_Dimensions_Panel", pcbdoc)
        End If


        'clear user graphics on the GALROZA_Dimensions_Panel layer.
        clear_user_layer("GALROZA_Dimensions_Panel", pcbdoc)
        'create a layerobject representing that layer.
        Dim lo As MGCPCB.LayerObject
        lo = pcbapp.Utility.NewLayerObject
        lo.UserLayer = pcbapp_ul
        'The two dimschems below are used for the outer dimension colors.
        Dim dimds, dimds_m As MGCPCB.DimensionScheme
        If basic_dims Then
            dimds = pcbdoc.GetDimensionScheme("GALROZA_Dimensions_Panel_Basic", False)
        Else
            dimds = pcbdoc.GetDimensionScheme("GALROZA_Dimensions_Panel", False)
        End If
        'setup dimension scheme properties to reflect current board units settings.
        dimds = setup_dim_schemes_pcb(dimds)
        dimds_m = pcbdoc.GetDimensionScheme("GALROZA_Dimensions_Panel", False)
        dimds_m = setup_dim_schemes_pcb(dimds_m)

        '***************************************************************************
        '              Dimension pcb origin
        '***************************************************************************
        Dim x0, y0, dx, dy As Double
        x0 = 0
        y0 = 0
        dx = fminx - doffv
        dy = fminy - doffv
        Dim cat As Boolean = False
        Try

            'eio is an AMUserLayerGfx here if the padstack origin is made up exclusively of user layer gfxs.
            pcbdoc.PutOrdinateDimension(eio, x0, y0, dy, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
            pcbdoc.PutOrdinateDimension(eio, x0, y0, dx, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Catch ex As Exception
            cat = True
        End Try
        If cat Then
            'creating dimensions on an origin that is composed of drill holes and user layer gfxs errors.
            'So here we create a user layer gfx containing a circle.  Then create all origin dimensions from this newly created circle.
            Try

                ary = pcbapp.Utility.CreateCircleXYR(0, 0, ovs_factor / 100)
                pcbdoc_ulg = pcbdoc.PutUserLayerGfx(pcbapp_ul, 0, 3, ary)
                eio = pcbdoc_ulg
                pcbdoc.PutOrdinateDimension(eio, x0, y0, dy, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
                pcbdoc.PutOrdinateDimension(eio, x0, y0, dx, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
            Catch ex As Exception
                MsgBox("Unable to create dimensions at origin.  Aborting Dimension Board function. ")
                Exit Sub
            End Try
        End If
        '***************************************************************************
        '              Dimension top, bottom, left, right edges
        '***************************************************************************
        eio = bop
        o = 0
        x1 = fminx
        y1 = nhl
        y2 = fminy - doffv - nhl
        Try
            pcbdoc.PutOrdinateDimension(eio, x1, y1, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Catch ex As Exception
            o_ref_obj = get_dim_obj_at_point(x1, y1, 1, pcbapp_ul)
            pcbdoc.PutOrdinateDimension(o_ref_obj, x1, y1, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Try

        x1 = fmaxx
        y1 = nhr
        Try
            pcbdoc.PutOrdinateDimension(eio, x1, y1, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Catch ex As Exception
            o_ref_obj = get_dim_obj_at_point(x1, y1, 1, pcbapp_ul)
            y2 = fminy - doffv - y1
            pcbdoc.PutOrdinateDimension(o_ref_obj, x1, y1, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Try

        x1 = neu
        y1 = fminy
        x2 = fminx - doffv - neu
        Try
            pcbdoc.PutOrdinateDimension(eio, x1, y1, x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Catch ex As Exception
            o_ref_obj = get_dim_obj_at_point(x1, y1, 0, pcbapp_ul)
            pcbdoc.PutOrdinateDimension(o_ref_obj, x1, y1, x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Try

        x1 = nmu
        y1 = fmaxy
        x2 = fminx - doffv - nmu
        Try
            pcbdoc.PutOrdinateDimension(eio, x1, y1, x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Catch ex As Exception
            o_ref_obj = get_dim_obj_at_point(x1, y1, 0, pcbapp_ul)
            x2 = fminx - doffv - x1
            pcbdoc.PutOrdinateDimension(o_ref_obj, x1, y1, x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Try

        '***************************************************************************************************************************
        '          Overall dimensions
        '***************************************************************************************************************************
        o = 1
        y2 = fmaxy - nml + doffv
        Try
            pcbdoc.PutPointToPointDimension(eio, fminx, nml, eio, fmaxx, nmr, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds_m, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Catch ex As Exception
            x1 = fminx
            y1 = nml
            o_ref_obj = get_dim_obj_at_point(x1, y1, 3, pcbapp_ul)
            pet1 = New pt2
            pet1.x = x1
            pet1.y = y1
            x1 = fmaxx
            y1 = nmr
            e_ref_obj = get_dim_obj_at_point(x1, y1, 3, pcbapp_ul)
            pet2 = New pt2
            pet2.x = x1
            pet2.y = y1
            y2 = fmaxy + doffv - pet1.y
            pcbdoc.PutPointToPointDimension(o_ref_obj, pet1.x, pet1.y, e_ref_obj, pet2.x, pet2.y, y2, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, lo, dimds_m, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Try
        x2 = fmaxx - nel + doffv
        Debug.Print(vbNewLine)
        Debug.Print("maxx: " & fmaxx)
        Debug.Print("max_miny: " & nel)
        Debug.Print("offset: " & doffv)
        Debug.Print("xo: " & x2)
        Try
            pcbdoc.PutPointToPointDimension(eio, nel, fminy, eio, nmd, fmaxy, -x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds_m, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Catch ex As Exception
            x1 = nel
            y1 = fminy
            o_ref_obj = get_dim_obj_at_point(x1, y1, 2, pcbapp_ul)
            pet1 = New pt2
            pet1.x = x1
            pet1.y = y1
            x1 = nmd
            y1 = fmaxy
            e_ref_obj = get_dim_obj_at_point(x1, y1, 2, pcbapp_ul)
            pet2 = New pt2
            pet2.x = x1
            pet2.y = y1
            pcbdoc.PutPointToPointDimension(o_ref_obj, pet1.x, pet1.y, e_ref_obj, pet2.x, pet2.y, -x2, MGCPCB.EPcbOrientationType.epcbOrientationVertical, lo, dimds_m, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Try


    End Sub
    ''' <summary>
    ''' Only a checked button changes dim_unit; with none checked, the earlier value stays.
    ''' </summary>
    Sub evaluate_dim_unit_radiobuttons()
        If MainForm.rb_dim_unit_inch.Checked Then
            dim_unit = MGCPCB.EPcbUnit.epcbUnitInch
        End If
        If MainForm.rb_dim_unit_mil.Checked Then
            dim_unit = MGCPCB.EPcbUnit.epcbUnitMils
        End If
        If MainForm.rb_dim_unit_mm.Checked Then
            dim_unit = MGCPCB.EPcbUnit.epcbUnitMM
        End If
        If MainForm.rb_dim_unit_um.Checked Then
            dim_unit = MGCPCB.EPcbUnit.epcbUnitUM
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-point straight segment in the 3 × N layout, with r = 0 at both ends.
    ''' </summary>
    Function get_line_ptary(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Object
        Dim ptary(2, 1) As Object
        ptary(0, 0) = x1
        ptary(1, 0) = y1
        ptary(2, 0) = 0
        ptary(0, 1) = x2
        ptary(1, 1) = y2
        ptary(2, 1) = 0
        Return ptary
    End Function

    ''' <summary>
    ''' Draws a two-point stub on ulr from (x, y) towards q (0 = +x, 1 = +y, 2 = −x, 3 = −y) and
    ''' returns it, so a dimension can reference that exact point. The stub is 0.001 long in mils
    ''' and the same length in other units: 0.000001 in, 0.0000254 mm or 0.0254 µm. Each call adds a
    ''' graphic to ulr.
    ''' </summary>
    Function get_dim_obj_at_point(ByVal x As Double, ByVal y As Double, ByVal q As Integer, ByVal ulr As MGCPCB.UserLayer) As Object
        Dim ulro As MGCPCB.UserLayerGfx
        Dim dx, x1, y1 As Double
        Dim ptary(2, 1) As Object
        dx = 0.001 ' set to 1 mil, then convert to pcbdoc.currentunit.
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
            Case MGCPCB.EPcbUnit.epcbUnitInch
                dx *= 0.001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                dx *= 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitUM
                dx *= 25.4
        End Select
        Select Case q
            Case 0
                x1 = x + dx : y1 = y
            Case 1
                x1 = x : y1 = y + dx
            Case 2
                x1 = x - dx : y1 = y
            Case 3
                x1 = x : y1 = y - dx
        End Select
        ptary(0, 0) = x
        ptary(1, 0) = y
        ptary(2, 0) = 0
        ptary(0, 1) = x1
        ptary(1, 1) = y1
        ptary(2, 1) = 0
        With pcbdoc
            ulro = .PutUserLayerGfx(ulr, 0, 2, ptary)
            get_dim_obj_at_point = ulro
        End With
    End Function

    ''' <summary>
    ''' Resamples a point array into points evenly spaced along the path, lines and arcs alike. The
    ''' leftover distance is carried across vertices so spacing does not restart at each corner. The
    ''' spacing argument is replaced by a per-unit value: 0.1 mil, 0.0001 in, 0.0025 mm or 2.5 µm.
    ''' Example with spacing 0.1: a 0.25 segment yields points at 0, 0.1 and 0.2 and leaves 0.05.
    ''' The next segment's first point then sits 0.05 from its start.
    ''' </summary>
    Function get_spaced_locations_from_pointsarray(ByVal ptary As Object, ByVal spacing As Double) As List(Of pt_loc)
        Dim newpts As New List(Of pt_loc)
        Dim i As Integer
        Dim num As Integer
        Dim p1, p2, p3 As pt_loc
        Dim rem_spacings As Double
        Dim rem_area As Double
        Dim qual, type As Integer
        Dim stuff(1) As Double
        Dim x1, y1, x2, y2, x3, y3, x4, y4, x5, y5, x6, y6, r1 As Double
        Dim ang, r2, r3 As Double
        Dim hold_pt As Integer
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                spacing = 0.1
            Case MGCPCB.EPcbUnit.epcbUnitInch
                spacing = 0.0001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                spacing = 0.0025
            Case MGCPCB.EPcbUnit.epcbUnitUM
                spacing = 2.5
        End Select
        Dim tct, osct As Integer
        Dim leftover_stuff, area_spacing As Double
        leftover_stuff = 0
        Dim tarycl As New List(Of Integer)
        For i = 0 To UBound(ptary, 2)
            ' The last column has no following point, so the walk stops there.
            If i = UBound(ptary, 2) Then
                Exit For
            End If
            p1 = New pt_loc
            'num contains the number of newly added vertices.
            If ptary(2, i) = 0 And ptary(2, i + 1) = 0 Then
                p1.x = ptary(0, i) : p1.y = ptary(1, i)
                p2 = New pt_loc
                p2.x = ptary(0, i + 1) : p2.y = ptary(1, i + 1)
                x1 = p1.x : y1 = p1.y : x2 = p2.x : y2 = p2.y
                area_spacing = get_distance_between_points(p1, p2)
                ' ang must be in degrees, since get_rotated_coordinate converts it from degrees.
                ang = get_angle(p1.x, p1.y, p2.x, p2.y)
                If leftover_stuff + area_spacing < spacing Then
                    leftover_stuff += area_spacing
                Else
                    If leftover_stuff <> 0 Then 'you need to start a new boundary setter.
                        rem_spacings = spacing - leftover_stuff
                        rem_area = (area_spacing) - (rem_spacings)
                    Else
                        rem_spacings = 0
                        rem_area = area_spacing
                    End If
                    ' Int rounds down, so num counts the whole spacings that fit after the first
                    ' point. rem_area − num × spacing becomes the new leftover.
                    num = Int(rem_area / spacing)

                    'now do a for for the number of spacings available.
                    If leftover_stuff <> 0 Then
                        'first create a new pt that is based on leftover_stuff + rem_spacing.  This is the first point.
                        r1 = rem_spacings
                        stuff = get_rotated_coordinate(r1, 0, ang)
                        r1 = stuff(0) : r2 = stuff(1)
                        p1.x += r1 : p1.y += r2
                    Else
                        'p1 remains the same.
                    End If
                    newpts.Add(p1)
                    leftover_stuff = rem_area - (num * spacing)
                    For j = 1 To num
                        r1 = spacing : r2 = 0
                        stuff = get_rotated_coordinate(r1, r2, ang)
                        p2 = New pt_loc
                        p2.x = stuff(0) : p2.y = stuff(1)
                        p2.x += p1.x : p2.y += p1.y
                        newpts.Add(p2)
                        p1 = New pt_loc
                        p1.x = p2.x : p1.y = p2.y
                    Next
                End If
            Else
                'line and arc
                'the hard case.
                p1 = New pt_loc
                ' An arc is read as start at i, center and radius at i + 1, and end at i + 2. Its
                ' length comes from the start and end angles about the center and from the sign of
                ' r. i += 1 skips the center so the loop's own step lands on the arc end, which
                ' starts the next segment.
                p1.x = ptary(0, i) : p1.y = ptary(1, i)
                r1 = ptary(2, i + 1)
                ang = get_angle(ptary(0, i + 1), ptary(1, i + 1), ptary(0, i), ptary(1, i))
                r2 = get_angle(ptary(0, i + 1), ptary(1, i + 1), ptary(0, i + 2), ptary(1, i + 2))
                area_spacing = get_arc_length(ang, r2, r1)
                If leftover_stuff + area_spacing < spacing Then
                    leftover_stuff += area_spacing
                    i += 1
                Else
                    If leftover_stuff <> 0 Then 'you need to start a new boundary setter.
                        rem_spacings = spacing - leftover_stuff
                        rem_area = (area_spacing) - (rem_spacings)
                    Else
                        rem_spacings = 0
                        rem_area = area_spacing
                    End If
                    num = Int(rem_area / spacing)
                    x5 = ptary(0, i + 1) : y5 = ptary(1, i + 1)
                    If leftover_stuff <> 0 Then
                        'first create a new pt that is based on leftover_stuff + rem_spacing.  This is the first point.
                        r2 = get_angle_of_rotation_for_arclength(rem_spacings, r1)
                        ' The first point on the arc is the current point turned about the center
                        ' by the angle that covers the remaining distance. Each further point
                        ' turns by the angle for one full spacing.
                        x3 = p1.x - x5 : y3 = p1.y - y5
                        stuff = get_rotated_coordinate(x3, y3, r2)
                        x3 = stuff(0) : y3 = stuff(1) : x3 += x5 : y3 += y5
                        p1 = New pt_loc
                        p1.x = x3 : p1.y = y3
                    End If
                    newpts.Add(p1)

                    leftover_stuff = rem_area - (num * spacing)
                    For j = 1 To num
                        r2 = get_angle_of_rotation_for_arclength(spacing, r1)
                        x3 = p1.x - x5 : y3 = p1.y - y5 : stuff = get_rotated_coordinate(x3, y3, r2)
                        x3 = stuff(0) : y3 = stuff(1) : x3 += x5 : y3 += y5
                        p2 = New pt_loc
                        p2.x = x3 : p2.y = y3
                        newpts.Add(p2)
                        p1 = New pt_loc
                        p1.x = p2.x : p1.y = p2.y
                    Next
                    i += 1
                End If
            End If

        Next
        Return newpts
    End Function
    ''' <summary>
    ''' Returns the Euclidean distance; (0, 0) to (3, 4) gives 5.
    ''' </summary>
    Function get_distance_between_points(ByVal p1 As pt_loc, ByVal p2 As pt_loc) As Double
        Dim a, b, c As Double
        a = Math.Abs(p2.x - p1.x)
        b = Math.Abs(p2.y - p1.y)
        c = ((a ^ 2) + (b ^ 2)) ^ 0.5
        Return c
    End Function
    ''' <summary>
    ''' Turns (x, y) counterclockwise about the origin by r degrees; (1, 0) turned by 90 gives
    ''' (about 6E-17, 1) because of rounding in Cos.
    ''' </summary>
    Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()
        Dim stuff(1) As Double
        Dim x1, y1 As Double
        Dim angle As Double
        angle = r * Math.PI / 180 'in radians
        x1 = x * Math.Cos(angle) - y * Math.Sin(angle)
        y1 = x * Math.Sin(angle) + y * Math.Cos(angle)
        stuff = New Double(1) {}
        stuff(0) = x1
        stuff(1) = y1
        Return stuff
    End Function
    ''' <summary>
    ''' Returns the sweep length of an arc from angle a1 to a2, in degrees, with signed radius r.
    ''' Negative r runs counterclockwise and positive r clockwise, wrapping through 0/360. Example:
    ''' r = −10, a1 = 350, a2 = 10 gives a 20° sweep, and 20/360 × 62.83 = 3.49. Equal angles give
    ''' 0, except a1 = a2 = 0 with positive r, which gives 360.
    ''' </summary>
    Function get_arc_length(ByVal a1 As Double, ByVal a2 As Double, ByVal r As Double) As Double
        Dim result, cir, a3 As Double
        If r < 0 Then
            If a1 > a2 Then
                a3 = a2 + (360 - a1)
            Else
                a3 = a2 - a1
            End If
        Else
            ' For positive r, a start angle of 0 is read as 360, so a clockwise sweep from 0 to
            ' 270 gives 90 and not 270.
            If a1 = 0 Then
                a1 = 360
            End If
            If a2 > a1 Then
                a3 = (a1) + (360 - a2)
            Else
                a3 = a1 - a2

            End If
        End If
        cir = Math.Abs(r) * 2 * Math.PI
        result = ((a3 / 360) * cir)
        Return result
    End Function
    ''' <summary>
    ''' Inverse of get_arc_length: returns the angle in degrees that covers length l on radius r; l
    ''' = 1 on r = 10 gives 5.73°. The result is negated for positive r so the rotation runs
    ''' clockwise, matching get_arc_length.
    ''' </summary>
    Function get_angle_of_rotation_for_arclength(ByVal l As Double, ByVal r As Double) As Double
        Dim circ, result As Double
        circ = Math.Abs(r) * 2 * Math.PI
        result = ((l / circ) * 360)
        If r > 0 Then
            result = -result    'reverse sign for positive r values.  convexes.
        End If
        Return result
    End Function
    ''' <summary>
    ''' Finds where the outline touches one side of its bounding box: side 0 is right, 1 top, 2 left
    ''' and 3 bottom. mode 0 returns the lower or left end along that side, mode 1 the upper or
    ''' right end. Arcs are checked first: an arc whose center plus |r| reaches exactly the extreme
    ''' is taken as touching, and the tangent point is returned. Plain vertices on the side are used
    ''' only when no arc touches.
    ''' </summary>
    Function get_bo_line_intersection_point_on_arc(ByVal side As Integer, ByVal mode As Integer) As pt2
        'This function is meant to locate the point on the board outline that interesect one of the four board outlilne lines.
        'I need to pass the side of the board that I'm interested in locating intersections with arcs on.
        Dim ary As Object
        Dim bop As MGCPCB.BoardOutline
        Dim geom As MGCPCB.Geometry
        bop = pcbdoc.BoardOutline
        geom = bop.Geometry
        ary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim e_ex As New extrema
        e_ex.ptary = ary
        e_ex.get_extremas()
        Dim minx, miny, maxx, maxy As Double
        minx = e_ex.minx
        miny = e_ex.miny
        maxx = e_ex.maxx
        maxy = e_ex.maxy
        'side 0 is the right side, 1 the top, 2 the left and 3 the bottom.
        Dim line(2, 1) As Object
        Select Case side
            Case 0
                line(0, 0) = maxx : line(1, 0) = maxy : line(2, 0) = 0
                line(0, 1) = maxx : line(1, 1) = miny : line(2, 1) = 0
            Case 1
                line(0, 0) = maxx : line(1, 0) = maxy : line(2, 0) = 0
                line(0, 1) = minx : line(1, 1) = maxy : line(2, 1) = 0
            Case 2
                line(0, 0) = minx : line(1, 0) = maxy : line(2, 0) = 0
                line(0, 1) = minx : line(1, 1) = miny : line(2, 1) = 0
            Case 3
                line(0, 0) = maxx : line(1, 0) = miny : line(2, 0) = 0
                line(0, 1) = minx : line(1, 1) = miny : line(2, 1) = 0
        End Select
        Dim f As Integer
        Dim e, y As Double
        Dim pp As pt2
        Dim cc As Double
        If mode = 1 Then
            Dim baf, bei, eoi, aof As Double
            baf = line(0, 1)
            bei = line(1, 1)
            eoi = line(0, 0)
            aof = line(1, 0)
            line(0, 0) = baf : line(1, 0) = bei
            line(0, 1) = eoi : line(1, 1) = aof
        End If
        Dim left_miny, left_maxy, right_miny, right_maxy As Double
        Dim top_minx, top_maxx, bottom_minx, bottom_maxx As Double
        left_miny = maxy : left_maxy = miny : right_miny = maxy : right_maxy = miny
        top_minx = maxx : top_maxx = minx : bottom_minx = maxx : bottom_maxx = minx
        pp = Nothing
        Select Case side
            Case 0
                right_miny = maxy : right_maxy = miny
                For f = 0 To UBound(ary, 2)
                    e = ary(0, f) : y = ary(1, f)
                    ' Only columns with nonzero r are arc centers. The comparison with the extreme
                    ' is exact, so an arc that reaches the side only after rounding is not found.
                    cc = Math.Abs(ary(2, f))
                    If cc <> 0 Then
                        If e + cc = maxx Then
                            pp = New pt2
                            pp.x = e + cc : pp.y = y
                            If y > right_maxy Then
                                right_maxy = y
                            End If
                            If y < right_miny Then
                                right_miny = y
                            End If
                        End If
                    End If
                Next
            Case 1
                For f = 0 To UBound(ary, 2)
                    e = ary(0, f) : y = ary(1, f)
                    cc = Math.Abs(ary(2, f))
                    If cc <> 0 Then
                        If y + cc = maxy Then
                            pp = New pt2
                            pp.x = e : pp.y = y + cc
                            If e > top_maxx Then
                                top_maxx = e
                            End If
                            If e < top_minx Then
                                top_minx = e
                            End If
                        End If
                    End If
                Next
            Case 2
                For f = 0 To UBound(ary, 2)
                    e = ary(0, f) : y = ary(1, f)
                    cc = Math.Abs(ary(2, f))
                    If cc <> 0 Then
                        If e - cc = minx Then
                            pp = New pt2
                            pp.x = e - cc : pp.y = y
                            If y > left_maxy Then
                                left_maxy = y
                            End If
                            If y < left_miny Then
                                left_miny = y
                            End If
                        End If
                    End If
                Next
            Case 3
                For f = 0 To UBound(ary, 2)
                    e = ary(0, f) : y = ary(1, f)
                    cc = Math.Abs(ary(2, f))
                    If cc <> 0 Then
                        If y - cc = miny Then
                            pp = New pt2
                            pp.x = e : pp.y = y - cc
                            If e > bottom_maxx Then
                                bottom_maxx = e
                            End If
                            If e < bottom_minx Then
                                bottom_minx = e
                            End If
                        End If
                    End If
                Next
        End Select
        If pp IsNot Nothing Then
            'we found an arc point.
            Select Case side
                Case 0
                    Select Case mode
                        Case 0
                            ' With several touching arcs, the coordinate across the side comes
                            ' from the last one found. The coordinate along the side is the
                            ' smallest or largest center among them.
                            pp.y = right_miny
                        Case 1
                            pp.y = right_maxy
                    End Select
                Case 1
                    Select Case mode
                        Case 0
                            pp.x = top_minx
                        Case 1
                            pp.x = top_maxx
                    End Select
                Case 2
                    Select Case mode
                        Case 0
                            pp.y = left_miny
                        Case 1
                            pp.y = left_maxy
                    End Select
                Case 3
                    Select Case mode
                        Case 0
                            pp.x = bottom_minx
                        Case 1
                            pp.x = bottom_maxx
                    End Select
            End Select
            Return pp
        Else
            'no arc found, so find the outermost vertices of the board outline along the requested side.
            left_miny = maxy : right_miny = maxy : bottom_minx = maxx : top_minx = maxx
            left_maxy = miny : right_maxy = miny : bottom_maxx = minx : top_maxx = minx
            For f = 0 To UBound(ary, 2)
                e = ary(0, f) : y = ary(1, f)
                If e = minx Then
                    'left side
                    If y < left_miny Then
                        left_miny = y
                    End If
                    If y > left_maxy Then
                        left_maxy = y
                    End If
                End If
                If e = maxx Then
                    'right
                    If y < right_miny Then
                        right_miny = y
                    End If
                    If y > right_maxy Then
                        right_maxy = y
                    End If
                End If
                If y = miny Then
                    'bottom
                    If e < bottom_minx Then
                        bottom_minx = e
                    End If
                    If e > bottom_maxx Then
                        bottom_maxx = e
                    End If
                End If
                If y = maxy Then
                    'top
                    If e < top_minx Then
                        top_minx = e
                    End If
                    If e > top_maxx Then
                        top_maxx = e
                    End If
                End If
            Next
            pp = New pt2
            Select Case mode
                Case 0
                    Select Case side
                        Case 0
                            pp.x = maxx : pp.y = right_miny
                        Case 1
                            pp.x = top_minx : pp.y = maxy
                        Case 2
                            pp.x = minx : pp.y = left_miny
                        Case 3
                            pp.x = bottom_minx : pp.y = miny
                    End Select
                Case 1
                    Select Case side
                        Case 0
                            pp.x = maxx : pp.y = right_maxy
                        Case 1
                            pp.x = top_maxx : pp.y = maxy
                        Case 2
                            pp.x = minx : pp.y = left_maxy
                        Case 3
                            pp.x = bottom_maxx : pp.y = miny
                    End Select
            End Select

            Return pp
        End If
    End Function
    ''' <summary>
    ''' Uses the selected graphics: the arced one is the arc and any other the line, with the last
    ''' of each kind winning. A circle of radius 0.25 is drawn at each intersection on the layer of
    ''' the last selected graphic.
    ''' </summary>
    Sub find_line_arc_intersection_point()
        Dim ulgs As MGCPCB.UserLayerGfxs
        Dim ulg As MGCPCB.UserLayerGfx
        Dim ptary As Object
        Dim my_line As line2
        Dim intersection_point As pt2
        Dim ulr As MGCPCB.UserLayer
        Dim arc2 As arc
        Dim geom As MGCPCB.Geometry
        Dim intersections() As pt2
        ulgs = pcbdoc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected, "*", True)
        For Each ulg In ulgs
            ulr = ulg.UserLayer
        Next

        For Each ulg In ulgs
            geom = ulg.Geometry
            ptary = geom(MGCPCB.EPcbUnit.epcbUnitCurrent)
            If geom.IsArced Then
                arc2 = get_arc_from_arced_userlayergfx(ptary)
            Else
                my_line = New line2(ptary(0, 0), ptary(1, 0), ptary(0, 1), ptary(1, 1))
            End If
        Next
        intersections = line_intersection_with_arc(arc2, my_line)
        For Each intersection_point In intersections
            ptary = pcbapp.Utility.CreateCircleXYR(intersection_point.x, intersection_point.y, 0.25)
            ulg = pcbdoc.PutUserLayerGfx(ulr, 0, UBound(ptary, 2) + 1, ptary)
        Next
    End Sub

    ''' <summary>
    ''' Arced graphics are read as three columns: start, center with signed radius, and end.
    ''' </summary>
    Function get_arc_from_arced_userlayergfx(ByVal ptary As Object) As arc
        Dim ar As New arc
        ar.cx = ptary(0, 1)
        ar.cy = ptary(1, 1)
        ar.r = ptary(2, 1)
        ar.x1 = ptary(0, 0)
        ar.y1 = ptary(1, 0)
        ar.x2 = ptary(0, 2)
        ar.y2 = ptary(1, 2)
        Return ar
    End Function

    ''' <summary>
    ''' Intersects a line segment with an arc. ip is the foot of the perpendicular from the center,
    ''' and d is its distance. Rounding d to dir decimals, chosen by unit, makes a near-tangent
    ''' count as one touching point. Returns Nothing when there is no intersection, so callers must
    ''' test for Nothing before iterating.
    ''' </summary>
    Function line_intersection_with_arc(ByVal arc As arc, ByVal line As line2) As pt2()
        'based on these instructions:
        'https://mathworld.wolfram.com/Circle-LineIntersection.htmls
        Dim r As Double
        Dim d As Double
        Dim ang As Double
        Dim d_vec As vector2
        Dim l_vec As vector2
        Dim ip_vec As vector2
        Dim ip As New pt2
        Dim px, py, l, um, uo As Double
        Dim ip1, ip2 As New pt2
        Dim oip1, oip2 As Boolean
        Dim ipa() As pt2
        Dim dir As Integer
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                dir = 2
            Case MGCPCB.EPcbUnit.epcbUnitInch
                dir = 5
            Case MGCPCB.EPcbUnit.epcbUnitMM
                dir = 2
            Case MGCPCB.EPcbUnit.epcbUnitUM
                dir = 0
        End Select

        arc.r = Math.Round(arc.r, 5)
        r = Math.Abs(arc.r)
        l_vec = line.vect
        'ip is the foot of the perpendicular from the arc center to the line.
        d_vec = New vector2
        d_vec.x = arc.cx - line.x1
        d_vec.y = arc.cy - line.y1
        ip = project_vector(d_vec, l_vec)
        ip.x += line.x1
        ip.y += line.y1
        d = get_distance(arc.cx, arc.cy, ip.x, ip.y)
        d = Math.Round(d, dir)
        If d > Math.Abs(r) Then
            Return Nothing
        Else
            If d = Math.Abs(r) Then
                ipa = New pt2(0) {}
                ipa(0) = ip
                Return ipa
            Else
                'there are two intersections.
                ang = Math.Acos(d / r)
                ' The two crossings lie um = r × sin(acos(d / r)) = √(r² − d²) either side of ip
                ' along the line; r = 5 and d = 3 give um = 4.
                um = r * Math.Sin(ang)
                uo = um / line.length

                ip1.x = ip.x - line.vect.x * uo
                ip1.y = ip.y - line.vect.y * uo
                ip2.x = ip.x + line.vect.x * uo
                ip2.y = ip.y + line.vect.y * uo
                oip1 = False : oip2 = False
                Dim rlx1, rlx2 As Double
                rlx1 = Math.Round(get_distance(line.x1, line.y1, arc.cx, arc.cy), 5)
                rlx2 = Math.Round(get_distance(line.x2, line.y2, arc.cx, arc.cy), 5)
                ' ip1 lies towards the line start and ip2 towards the end. When a segment end is
                ' inside the circle, the crossing on that side lies beyond that end of the
                ' segment, so a candidate is only considered when its end is on or outside the
                ' circle.
                If rlx1 >= r Then
                    If is_point_on_arc(ip1, arc) Then
                        If is_point_on_line(ip1, line) Then
                            oip1 = True
                        End If
                    End If
                End If
                If rlx2 >= r Then
                    If is_point_on_arc(ip2, arc) Then
                        If is_point_on_line(ip2, line) Then
                            oip2 = True
                        End If
                    End If
                End If
                'is it on both the arc
                'and is the point on the line
                If oip1 And oip2 Then
                    ipa = New pt2(1) {}
                    ipa(0) = ip1
                    ipa(1) = ip2
                    Return ipa
                ElseIf oip1 = False And oip2 = False Then
                    Return Nothing
                Else
                    ipa = New pt2(0) {}
                    If oip1 Then ipa(0) = ip1
                    If oip2 Then ipa(0) = ip2
                    Return ipa
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Intersects two segments using line equations a·x + b·y + c = 0. If both ends of one segment
    ''' lie strictly on the same side of the other segment's line, they do not intersect. A zero
    ''' side value passes, so touching at an endpoint counts. Example: (0,0)–(2,2) with (0,2)–(2,0)
    ''' gives denom = −8 and x = y = −8 / −8 = 1.
    ''' </summary>
    Function line_intersection_with_line(ByVal l1 As line2, ByVal l2 As line2) As line_intersection
        Dim ax, ay, bx, by, cx, cy, dx, dy As Double
        Dim a1, b1, c1, a2, b2, c2 As Double
        Dim r1, r2, r3, r4 As Double
        Dim denom, num, x, y As Double
        Dim fudge_factor As Double
        Dim pt As pt2 : pt = Nothing
        Dim li As New line_intersection
        ax = l1.x1 : ay = l1.y1 : bx = l1.x2 : by = l1.y2
        cx = l2.x1 : cy = l2.y1 : dx = l2.x2 : dy = l2.y2
        a1 = by - ay
        b1 = ax - bx
        c1 = bx * ay - ax * by
        r3 = a1 * cx + b1 * cy + c1
        r4 = a1 * dx + b1 * dy + c1
        'if both end points of the second line are on the same side of the first line
        If r3 <> 0 And r4 <> 0 And same_sign(r3, r4) Then
            li.status = "DON'T INTERSECT"
            Return li
        End If
        a2 = dy - cy
        b2 = cx - dx
        c2 = dx * cy - cx * dy
        r1 = a2 * ax + b2 * ay + c2
        r2 = a2 * bx + b2 * by + c2
        'if both end points of the first line are on the same side of the second line
        If r1 <> 0 And r2 <> 0 And same_sign(r1, r2) Then
            li.status = "DON'T INTERSECT"
            Return li
        End If
        denom = a1 * b2 - a2 * b1
        ' Parallel segments on distinct lines already fail the side tests above, so denom = 0 here
        ' means both lie on one line.
        If denom = 0 Then
            li.status = "COLLINEAR"
            Return li
        End If
        If denom < 0 Then
            fudge_factor = -denom / 2
        Else
            fudge_factor = denom / 2
        End If
        'intersect line segments
        fudge_factor = 0
        num = b1 * c2 - b2 * c1
        If num < 0 Then
            x = (num - fudge_factor) / denom
        Else
            x = (num + fudge_factor) / denom
        End If
        num = a2 * c1 - a1 * c2
        If num < 0 Then
            y = (num - fudge_factor) / denom
        Else
            y = (num + fudge_factor) / denom
        End If
        pt = New pt2
        pt.x = x : pt.y = y
        li.status = "INTERSECTION" : li.pt = pt
        Return li
    End Function

    ''' <summary>
    ''' Intersects two arcs through their circles. a = (cd² − r2² + r1²) / (2 cd) is the distance
    ''' from center 1 to the chord's midpoint, and h = √(r1² − a²) is half the chord. Example: r1 =
    ''' r2 = 5 and cd = 8 give a = 4 and h = 3. Circles that do not meet make r1² − a² negative, so
    ''' h becomes NaN. Each candidate must also lie within the angular span of both arcs.
    ''' </summary>
    Function arc_intersection_with_arc(ByVal arc1 As arc, ByVal arc2 As arc) As pt2()
        Dim r1, r2, cd, a, h As Double
        Dim l As line2
        Dim xhiy1cc, yhiy1cc As pt2
        Dim iepa(1) As pt2
        Dim dir As Integer
        r1 = Math.Abs(arc1.r)
        r2 = Math.Abs(arc2.r)
        cd = get_distance(arc1.cx, arc1.cy, arc2.cx, arc2.cy)
        a = ((cd ^ 2) - (r2 ^ 2) + (r1 ^ 2)) / (cd * 2)
        h = Math.Sqrt((((r1 ^ 2) - (a ^ 2))))
        l = New line2(arc1.cx, arc1.cy, arc2.cx, arc2.cy)
        l.set_vector()
        Dim s, t As Double
        s = a / cd
        Dim lh As line2
        lh = New line2(0, 0, 0, 0)
        lh.vect = l.vect
        ' The vector along the center line is scaled by a / cd to reach the chord's midpoint; the
        ' center-to-center vector, turned 90 degrees, is scaled by h / cd. The two candidates are
        ' taken on either side of it.
        lh.vect.x = lh.vect.x * s : lh.vect.y = lh.vect.y * s
        lh.x1 = l.x1 + lh.vect.x : lh.y1 = l.y1 + lh.vect.y
        lh.set_x2y2()
        t = arc2.cx - arc1.cx
        lh.vect.x = -(arc2.cy - arc1.cy) : lh.vect.y = t
        s = h / cd
        lh.vect.x = lh.vect.x * s : lh.vect.y = lh.vect.y * s
        lh.set_x2y2()
        xhiy1cc = New pt2
        xhiy1cc.x = lh.x2 : xhiy1cc.y = lh.y2
        lh.vect.x = -lh.vect.x : lh.vect.y = -lh.vect.y
        lh.set_x2y2()
        yhiy1cc = New pt2
        yhiy1cc.x = lh.x2 : yhiy1cc.y = lh.y2
        Dim on1a1, on1a2 As Boolean
        on1a1 = False : on1a2 = False
        If is_point_on_arc(xhiy1cc, arc1) And is_point_on_arc(xhiy1cc, arc2) Then
            on1a1 = True
        End If
        If is_point_on_arc(yhiy1cc, arc1) And is_point_on_arc(yhiy1cc, arc2) Then
            on1a2 = True
        End If
        iepa = Nothing
        If xhiy1cc.x.ToString = "NaN" Or xhiy1cc.y.ToString = "NaN" Then
            on1a1 = False
        End If
        If yhiy1cc.x.ToString = "Nan" Or yhiy1cc.y.ToString = "NaN" Then
            on1a2 = False
        End If
        If on1a1 = False And on1a2 = False Then
            'infinity points.
            Return Nothing
        Else
            If on1a1 And on1a2 Then
                iepa = New pt2(1) {}
                iepa(0) = xhiy1cc
                iepa(1) = yhiy1cc
            Else
                iepa = New pt2(0) {}
                If on1a1 Then
                    iepa(0) = xhiy1cc
                End If
                If on1a2 Then
                    iepa(0) = yhiy1cc
                End If
            End If
            Return iepa
        End If
    End Function

    ''' <summary>
    ''' Returns (vec·shadow / shadow·shadow) × shadow; for example, (2, 3) onto (1, 0) gives (2, 0).
    ''' A zero shadow returns (0, 0) instead of dividing by zero.
    ''' </summary>
    Function project_vector(ByVal vec As vector2, ByVal shadow As vector2) As pt2
        Dim s, x, y As Double
        Dim vdp, gma As Double
        Dim t As pt2
        'project vec onto shadow.
        'This is the dot product of shadow by itself.
        'as you might expect it is used in the denominator.
        vdp = vector_dot_product(shadow, shadow)
        If vdp > 0 Then
            gma = vector_dot_product(vec, shadow)
            'The following statement calculates the magnitude of the projection.
            s = gma / vdp
            x = shadow.x * s
            y = shadow.y * s
            t = New pt2
            t.x = x : t.y = y
        Else
            t = New pt2
            t.x = 0 : t.y = 0
        End If
        Return t
    End Function

    ''' <summary>
    ''' Tests only the angle of pt about the center, not its distance, so pt must already lie on the
    ''' circle. When the start equals the end, the arc is treated as a full circle. Angles are
    ''' rounded to 5 decimals so endpoints with float error still count. Positive r runs clockwise
    ''' from r1 down to r2, negative r counterclockwise from r1 up to r2; when the span crosses 0
    ''' the test uses Or.
    ''' </summary>
    Function is_point_on_arc(ByVal pt As pt2, ByVal arc As arc) As Boolean
        Dim r1, r2, rp, ia As Double
        If arc.x1 = arc.x2 And arc.y1 = arc.y2 Then
            'it's a circle
            Return True
        End If
        r1 = get_angle_in_radians(arc.cx, arc.cy, arc.x1, arc.y1)
        r2 = get_angle_in_radians(arc.cx, arc.cy, arc.x2, arc.y2)
        rp = get_angle_in_radians(arc.cx, arc.cy, pt.x, pt.y)
        r1 = Math.Round(r1, 5)
        r2 = Math.Round(r2, 5)
        rp = Math.Round(rp, 5)
        Dim ipoarc As Boolean = False
        If arc.r > 0 Then
            If r2 > r1 Then
                If rp <= r1 Or rp >= r2 Then
                    ipoarc = True
                End If
            Else
                If rp <= r1 And rp >= r2 Then
                    ipoarc = True
                End If
            End If
        Else
            If r2 < r1 Then
                If rp <= r2 Or rp >= r1 Then
                    ipoarc = True
                End If
            Else
                If rp <= r2 And rp >= r1 Then
                    ipoarc = True
                End If
            End If
        End If

        Return ipoarc
    End Function
    ''' <summary>
    ''' pt is on the line when its direction from the line start matches the line's direction and it
    ''' is no farther from the start than the end is. The angle tolerance is 0.001 in mils, 0.000001
    ''' in inches, 0.0000254 in mm and 0.0254 in µm.
    ''' </summary>
    Function is_point_on_line(ByVal pt As pt2, ByVal line As line2) As Boolean
        Dim r1, r2, rd, rt, [error] As Double
        r1 = get_angle_in_radians(line.x1, line.y1, line.x2, line.y2)
        r2 = get_angle_in_radians(line.x1, line.y1, pt.x, pt.y)
        rd = Math.Abs(r1 - r2)
        [error] = 0.001
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                [error] = [error]
            Case MGCPCB.EPcbUnit.epcbUnitInch
                [error] /= 1000
            Case MGCPCB.EPcbUnit.epcbUnitMM
                [error] *= 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitUM
                [error] *= 25.4
        End Select
        If rd < [error] Then
            'angle's close enough.
            Dim lr, pr As Double
            lr = get_distance(line.x1, line.y1, line.x2, line.y2)
            pr = get_distance(line.x1, line.y1, pt.x, pt.y)
            If pr <= lr Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns the direction from (x1, y1) to (x2, y2) in radians, from 0 to 2π, counterclockwise
    ''' from +x. Axis-aligned cases are set directly to avoid dividing by zero, and identical points
    ''' return 0. Example: (0,0) to (−1,1) gives 135°, which is 2.356.
    ''' </summary>
    Function get_angle_in_radians(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim angle As Double
        Dim q As Integer
        Dim dx, dy As Double
        dx = x2 - x1 : dy = y2 - y1
        If dx = 0 And dy > 0 Then
            angle = 90
        ElseIf dx = 0 And dy < 0 Then
            angle = 270
        ElseIf dx > 0 And dy = 0 Then
            angle = 0
        ElseIf dx < 0 And dy = 0 Then
            angle = 180
        Else
            q = 0
            If dx > 0 And dy > 0 Then
                q = 1
            ElseIf dx < 0 And dy > 0 Then
                q = 2
            ElseIf dx < 0 And dy < 0 Then
                q = 3
            ElseIf dx > 0 And dy < 0 Then
                q = 4
            End If
            If q = 0 Then
            End If
            Select Case q

                Case 1
                    angle = Math.Atan((y2 - y1) / (x2 - x1)) * 180 / Math.PI
                Case 2
                    angle = (180) - Math.Atan((y2 - y1) / (x1 - x2)) * 180 / Math.PI
                Case 3
                    angle = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * 180 / Math.PI
                Case 4
                    angle = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * 180 / Math.PI
            End Select
        End If
        angle = (Math.PI * angle) / 180
        Return angle
    End Function
    ''' <summary>
    ''' Works like get_angle_in_radians but returns degrees in [0, 360).
    ''' </summary>
    Function get_angle_in_degrees(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim angle As Double
        Dim q As Integer
        Dim dx, dy As Double
        dx = x2 - x1 : dy = y2 - y1
        If dx = 0 And dy > 0 Then
            angle = 90
        ElseIf dx = 0 And dy < 0 Then
            angle = 270
        ElseIf dx > 0 And dy = 0 Then
            angle = 0
        ElseIf dx < 0 And dy = 0 Then
            angle = 180
        Else
            q = 0
            If dx > 0 And dy > 0 Then
                q = 1
            ElseIf dx < 0 And dy > 0 Then
                q = 2
            ElseIf dx < 0 And dy < 0 Then
                q = 3
            ElseIf dx > 0 And dy < 0 Then
                q = 4
            End If
            If q = 0 Then
            End If
            Select Case q

                Case 1
                    angle = Math.Atan((y2 - y1) / (x2 - x1)) * 180 / Math.PI
                Case 2
                    angle = (180) - Math.Atan((y2 - y1) / (x1 - x2)) * 180 / Math.PI
                Case 3
                    angle = 180 + Math.Atan((y1 - y2) / (x1 - x2)) * 180 / Math.PI
                Case 4
                    angle = 360 - Math.Atan((y1 - y2) / (x2 - x1)) * 180 / Math.PI
            End Select
        End If
        If angle = 360 Then
            angle = 0
        End If
        Return angle
    End Function
    Function convert_to_degrees(ByVal rad As Double) As Double
        convert_to_degrees = rad * (180 / Math.PI)
    End Function
    Function convert_to_radians(ByVal deg As Double) As Double
        convert_to_radians = deg * (Math.PI / 180)
    End Function
    ''' <summary>
    ''' A zero on either side counts as the same sign, so callers must exclude zeros themselves, as
    ''' line_intersection_with_line does.
    ''' </summary>
    Function same_sign(ByVal a As Double, ByVal b As Double) As Boolean
        Dim rb As Boolean = False
        If a * b >= 0 Then
            rb = True
        End If
        Return rb
    End Function
    Function vector_dot_product(ByVal vec1 As vector2, ByVal vec2 As vector2) As Double
        vector_dot_product = vec1.x * vec2.x + vec1.y * vec2.y
    End Function
    Sub add_edge_contours()
        '  This sub will help the board designer create closed-loop contours inside of a board outline simply by drawing closed-loop freeforms inside the board.
        '   It cannot create an object that intersects the board outline and terminates on the board outline.
        '   Instructions for adding edge contours that extend beyond the board outline:
        '   (1) make sure the current board unit is set to MILS.
        '   (2) draw a closed_loop freeform on a userlayer in the area you want to add material.  On clicking add edge contours the function
        '       will intersect the material you added with the board outline.  Every shape drawn to extend past the board outline has to intersect it.
        'Create 4 masks:
        MainForm.lbl_status.Text = "Add Board Outline Contours in progress . . . "
        MainForm.cmd_status_light.BackColor = Color.Red
        Application.DoEvents()
        Dim ct As Integer
        ' The current unit is saved and switched to mils because the mask calls below declare
        ' their points as mils. It is put back when nothing is selected and at the end of the
        ' routine.
        Dim tunit As Integer = pcbdoc.CurrentUnit
        pcbdoc.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        Dim bop As MGCPCB.BoardOutline
        Dim bops_o, bops_m, ulgse_e As Object
        Dim geom_m As MGCPCB.Geometry
        Dim ulgi As MGCPCB.UserLayerGfx
        Dim ulgs, ulgse As MGCPCB.UserLayerGfxs
        Dim ul As MGCPCB.UserLayer
        Dim hole As MGCPCB.Hole
        Dim j, txt As String
        ulgse = Nothing
        Dim iprf As Boolean
        Dim mask_xy As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim mask_x1 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim mask_x2 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim mask_x3 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim mask_xy_shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim mask_x1_shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim mask_x2_shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Dim mask_x3_shps As MASKENGINEAUTOMATIONCONTROLLERLib.Shapes
        Try
            mskeng = Nothing
            mskeng = CreateObject("MGCPCBEngines.MaskEngine")
            mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit1nm
            mskeng.CurrentUnit = pcbdoc.CurrentUnit
        Catch ex As Exception
            mask_engine_load_failure()
            Exit Sub
        End Try
        mask_xy = Nothing
        mask_xy = mskeng.Masks.Add
        mask_xy_shps = mask_xy.Shapes
        mask_xy_shps.Delete()
        mask_x1 = Nothing
        mask_x1 = mskeng.Masks.Add
        mask_x1_shps = mask_x1.Shapes
        mask_x1_shps.Delete()
        mask_x2 = Nothing
        mask_x2 = mskeng.Masks.Add
        mask_x2_shps = mask_x2.Shapes
        mask_x2_shps.Delete()
        mask_x3 = Nothing
        mask_x3 = mskeng.Masks.Add
        mask_x3_shps = mask_x3.Shapes
        mask_x3_shps.Delete()
        ulgs = pcbdoc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected, "*", True)

        If ulgs.Count = 0 Then
            j = "You need to select some closed-loop User Layer objects that intersect whatever "
            j = j & "parts of the board outline you'd like to add the contours to."
            j = j & vbNewLine & vbNewLine
            j = j & "Please select some objects and try again."
            MsgBox(j, MsgBoxStyle.SystemModal)
            If tunit <> pcbdoc.CurrentUnit Then
                pcbdoc.CurrentUnit = tunit
            End If
            Exit Sub
        End If
        Dim rv As Boolean
        ' Each selected graphic is processed alone against the full board outline, and the masks
        ' are emptied at the end of every pass. Only circles, closed outlines and rectangles are
        ' used; open graphics are skipped without a message.
        For Each ulgi In ulgs
            geom_m = ulgi.Geometry
            rv = False
            If geom_m.IsCircle Then
                rv = True
            End If
            If geom_m.IsClosed Then
                rv = True
            End If
            If geom_m.IsRect Then
                rv = True
            End If
            If rv = False Then
                Continue For
            End If
            bops_o = geom_m(MGCPCB.EPcbUnit.epcbUnitCurrent)
            ct = UBound(bops_o, 2) + 1
            mask_xy_shps.AddByPointsArray(ct, bops_o, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitMils)
            mask_x1_shps.AddByPointsArray(ct, bops_o, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitMils)
            bop = pcbdoc.BoardOutline
            geom_m = bop.Geometry
            bops_m = geom_m(MGCPCB.EPcbUnit.epcbUnitCurrent)
            ct = UBound(bops_m, 2) + 1
            mask_x2_shps.AddByPointsArray(ct, bops_m, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitMils)
            mask_x3_shps.AddByPointsArray(ct, bops_m, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitMils)
            ' With r = hole_size / 2, mask_x2 is the board grown by r, mask_x3 the board grown by
            ' r + 10 mils, and mask_x1 the drawn shape grown by 10. After the three Boolean steps,
            ' mask_xy holds the part of the drawn shape lying between r and r + 10 mils outside
            ' the board outline. With hole_size 100 that is the band from 50 to 60 mils out.
            mask_x2.Oversize((hole_size / 2), MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            mask_x3.Oversize(((hole_size / 2) + 10), MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            mask_xy.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_x2)
            mask_x1.Oversize(10, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            mask_x1.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_x3)
            mask_xy.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpSubtract, mask_x1)
            ' The hole returned for hole_name is passed to every contour made for this graphic.
            hole = pcbdoc.PutHole(hole_name)

            ' Each graphic's contours are committed in their own transaction. If the transaction
            ' cannot start, that graphic adds nothing.
            If pcbdoc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                For Each shp In mask_xy.Shapes
                    bops_o = shp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    ct = UBound(bops_o, 2) + 1
                    ul = pcbdoc.FindUserLayer("GALROZA_TEMP")

                    ' Each resulting shape becomes a board contour through layers 1 to LayerCount
                    ' with center compensation.
                    pcbdoc.PutContourEx(ct, bops_o, 1, pcbdoc.LayerCount, hole, MGCPCB.EPcbCompensationType.epcbCompensationCenter, MGCPCB.EPcbContourType.epcbContourBoard)
                Next
                pcbdoc.TransactionEnd(True)
            End If
            mask_xy_shps.Delete()
            mask_x1_shps.Delete()
            mask_x2_shps.Delete()
            mask_x3_shps.Delete()
        Next
        pcbdoc.CurrentUnit = tunit
        mask_xy = Nothing
        mask_x1 = Nothing
        mask_x2 = Nothing
        mask_x3 = Nothing
        shp = Nothing
        mskeng = Nothing
        j = "Changes to contours outside the board outline could affect the Manufacturing Outline.  Review the Manufacturing Outline and adjust as necessary."
        j = j & vbNewLine & vbNewLine
        j = j & "Failure to do this could result in data loss at the time of drill & contour file creation."
        MsgBox(j, MsgBoxStyle.Critical, title:="Warning!")
        MsgBox("Add Edge Contours is complete.")
    End Sub

    Sub get_hole_name()
        frm_get_hole_name.Show()
    End Sub
    ''' <summary>
    ''' Converts a length given in mils to the current unit: 10 becomes 0.01 in, 0.254 mm or 254 µm.
    ''' Other units return o unchanged.
    ''' </summary>
    Function calculate_oversize_factor_by_currentunit(ByVal o As Double) As Double
        Select Case pcbdoc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
            Case MGCPCB.EPcbUnit.epcbUnitInch
                o = o / 1000
            Case MGCPCB.EPcbUnit.epcbUnitMM
                o = o * 0.0254
            Case MGCPCB.EPcbUnit.epcbUnitUM
                o = o * 25.4
        End Select
        Return o
    End Function
    Sub print_ptary(ByVal ptary As Object)
        Dim i As Integer
        Dim l As Integer
        For i = 0 To UBound(ptary, 2)
            Debug.Print("x: " & ptary(0, i))
            Debug.Print("y: " & ptary(1, i))
            Debug.Print("r: " & ptary(2, i))
            For l = 0 To 2
            Next
        Next
    End Sub
    ''' <summary>
    ''' Each channel ranges from 0.001 to 0.999, since Random.Next excludes its upper bound.
    ''' </summary>
    Function get_random_color() As sw_color
        Dim r, g, b As Double
        Dim col As New sw_color
        r = GetRandom(1, 1000) / 1000
        g = GetRandom(1, 1000) / 1000
        b = GetRandom(1, 1000) / 1000
        col.r = r : col.g = g : col.b = b
        col.set_array()
        Return col
    End Function

    Function GetRandom(Min As Integer, Max As Integer) As Integer
        ' Static keeps one Random for all calls. Instances created in quick succession can share a
        ' clock-based seed and repeat values.
        Static Generator As System.Random = New System.Random()
        Return Generator.Next(Min, Max)
    End Function

    ''' <summary>
    ''' The smallest and largest x and y of a points array (x in row 0, y in row 1), as get_extremas finds them.
    ''' </summary>
    Private Class extrema
        Public ptary As Object
        Public minx, miny, maxx, maxy As Double

        Public Sub get_extremas()
            minx = ptary(0, 0) : maxx = minx : miny = ptary(1, 0) : maxy = miny
            For i As Integer = 1 To UBound(ptary, 2)
                minx = Math.Min(minx, ptary(0, i)) : maxx = Math.Max(maxx, ptary(0, i))
                miny = Math.Min(miny, ptary(1, i)) : maxy = Math.Max(maxy, ptary(1, i))
            Next
        End Sub
    End Class

End Module
