' A stand-in design put in place behind the licence check: a 4000 x 3000 board with parts R1, R2 (top)
' and TP1 (bottom test point), each with a placement outline, pins and silk and assembly refdes texts.
Module Design
    Function Rect(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Object
        Dim p(,) As Object = {{x1, x2, x2, x1, x1}, {y1, y1, y2, y2, y1}, {0.0, 0.0, 0.0, 0.0, 0.0}}
        Return p
    End Function

    Function Part(d As Document, ref As String, x As Double, y As Double, w As Double, h As Double, Optional side As EPcbSide = EPcbSide.epcbSideTop, Optional type As EPcbComponentType = EPcbComponentType.epcbCompGeneral) As Component
        Dim c = d.Add(New Component() With {.RefDes = ref, .Name = ref, .X = x, .Y = y, .Side = side, .Type = type, .Layer = If(side = EPcbSide.epcbSideTop, 1, 4)})
        d.Add(New PlacementOutline() With {.Component = c, .Geometry = New Geometry(Rect(x - w / 2, y - h / 2, x + w / 2, y + h / 2))})
        Dim gnd = If(d.FindNet("GND"), d.Add(New Net() With {.Name = "GND", .NetClass = New NetClass() With {.Name = "Power"}}))
        d.Add(New Pin() With {.Component = c, .Name = "1", .X = x - w / 4, .Y = y, .Net = gnd})
        d.Add(New Pin() With {.Component = c, .Name = "2", .X = x + w / 4, .Y = y, .Net = gnd})
        d.PutFabricationLayerGfx(EPcbFabricationType.epcbFabSilkscreen, side, 5, 5, Rect(x - w / 2, y - h / 2, x + w / 2, y + h / 2), False, c)
        For Each t In {EPcbFabricationType.epcbFabSilkscreen, EPcbFabricationType.epcbFabAssembly}
            d.PutFabricationLayerText(ref, x, y, t, side, 50, 0, 5, "VeriBest Gerber 0", 0, EPcbHorizontalJustification.epcbJustifyHCenter, EPcbVerticalJustification.epcbJustifyVCenter, c)
        Next
        Return c
    End Function

    ' Connects the part's module variables to a fresh stand-in design and makes the form's handle.
    Function Open() As Main_Form
        Automation_Module.app = New MGCPCB.Application()
        Automation_Module.doc = Automation_Module.app.ActiveDocument
        Dim d = Automation_Module.doc
        d.CurrentUnit = EPcbUnit.epcbUnitMils
        d.PutBoardOutline(5, Rect(0, 0, 4000, 3000))
        Part(d, "R1", 1000, 1000, 120, 60)
        Part(d, "R2", 2000, 1000, 120, 60)
        Part(d, "TP1", 3000, 2000, 40, 40, EPcbSide.epcbSideBottom, EPcbComponentType.epcbCompTestPoint)
        d.FullName = IO.Path.Combine(IO.Path.GetTempPath(), "pd" & Guid.NewGuid().ToString("N"), "PCB", "board.pcb")
        IO.Directory.CreateDirectory(d.Path & "Config")
        ' What Main_Form_Shown does once connected: fonts, values, lists, display and paths.
        sdd_home = IO.Path.Combine(IO.Path.GetTempPath(), "pd_sdd") & "\"
        IO.Directory.CreateDirectory(sdd_home & "standard/config/pcb")
        IO.File.WriteAllText(sdd_home & "standard/config/pcb/stroke.fnt", "")
        log_path = d.Path & "run.log"
        ' The program's own (default) instance, which the interactive form reads as Main_Form.
        Dim f = place_designators.My.MyProject.Forms.Main_Form
        Dim h = f.Handle, h2 = f.lst_need_to_fix.Handle
        For Each rb In {"rb_all_designators", "rb_silk_all_refdes"}
            CType(f.Controls.Find(rb, True)(0), RadioButton).Checked = True
        Next
        f.list_fonts()
        f.setup_initial_values()
        f.get_reflist_to_show(d.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*"))
        Automation_Module.gui = app.Gui : Module_Public_Items.view = d.ActiveView : dsp = d.ActiveView.DisplayControl : board_geom = d.BoardOutline.Geometry
        set_error_file_path()
        terminate = False : one_comp = False : comp_selected = 0 : lock_when_placed = True : side = 1 : old_side = 0
        quadrant_only = False : ignore_if_good = False : on_failure_use_defaults = False : avoid_nets = False
        txt_location = 0 : txt_orientation = 0 : comps_to_ignore = New List(Of String) : need_to_fix.Clear()
        Return f
    End Function

    Function Text(ref As String, type As EPcbFabricationType) As FabricationLayerText
        Return doc.FindComponent(ref).FabricationLayerTexts(type).Item(1)
    End Function

    ' Runs one of the form's own (private) event handlers, as a click or change would.
    Sub Fire(f As Form, handler As String)
        f.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ' Answers the next input box the program opens with the given text.
    Sub Answer(text As String)
        Dim tm As New System.Windows.Forms.Timer() With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each box As Form In System.Windows.Forms.Application.OpenForms
                                    Dim tb = box.Controls.OfType(Of TextBox)().FirstOrDefault()
                                    If tb IsNot Nothing AndAlso TypeOf box.AcceptButton Is System.Windows.Forms.Button Then
                                        tm.Stop()
                                        tb.Text = text
                                        CType(box.AcceptButton, System.Windows.Forms.Button).PerformClick()
                                        Exit Sub
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ' Pumps messages until the status label says what a finished run says.
    Sub WaitFor(f As Main_Form, words As String)
        Dim until = Now.AddSeconds(60)
        Do While Not f.Controls.Find("lbl_status", True)(0).Text.Contains(words) AndAlso Now < until
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Module
