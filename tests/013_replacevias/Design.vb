' A stand-in design put in place behind the licence checks: 4 layers, spans 1 - 4 and 1 - 2, via padstacks
' in the library and the padstack editor's database, nets GND and VCC, three GND vias and a mounting hole.
Module Design
    Public ReadOnly Names As String() = {"VIA_A", "VIA_B", "VIA_NOSM", "VIA_SMT", "VIA_SMB", "VIA_BOTH"}

    Function Box(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Object
        Dim p(,) As Object = {{x1, x2, x2, x1, x1}, {y1, y1, y2, y2, y1}, {0.0, 0.0, 0.0, 0.0, 0.0}}
        Return p
    End Function

    Function Via(d As Document, x As Double, y As Double, name As String, last As Integer) As Via
        Dim v = d.PutVia(x, y, d.PutPadstack(1, last, name), d.FindNet("GND"))
        For Each l In {1, last}
            Dim p As New Pad() With {.Layer = l}
            p.GeometryList.Add(New Geometry(Box(x - 10, y - 10, x + 10, y + 10)))
            v.PadList.Add(p)
        Next
        Return v
    End Function

    ' Connects the part's module variables to a fresh design and runs what Main_Form_Shown runs once connected.
    Function Open() As Main_Form
        app = New MGCPCB.Application()
        doc = app.ActiveDocument
        Dim d = doc
        d.CurrentUnit = EPcbUnit.epcbUnitMils
        d.LayerCount = 4
        d.FullName = IO.Path.Combine(IO.Path.GetTempPath(), "rv" & Guid.NewGuid().ToString("N"), "PCB", "board.pcb")
        IO.Directory.CreateDirectory(d.Path & "Config")
        d.LayerRangeList.Add(New LayerRange() With {.StartLayer = 1, .EndLayer = 4, .ViaPadstackName = "VIA_A"})
        d.LayerRangeList.Add(New LayerRange() With {.StartLayer = 1, .EndLayer = 2, .ViaPadstackName = "VIA_B"})
        Dim db As PadstackEditorLib.PadstackDB = CType(d.PadstackEditor, PadstackEditorLib.PadstackEditorDlg).ActiveDatabase
        For Each n In Names
            Dim ps As New MGCPCB.Padstack() With {.Name = n, .Type = EPcbPadstackObjectType.epcbPadstackObjectVia}
            ps.HoleList.Add(New Hole() With {.Name = "H10"})
            d.LibraryPadstacks.Add(ps)
            db.AllPadstacks.List.Add(New PadstackEditorLib.Padstack() With {.Name = n, .Type = PadstackEditorLib.EPsDBPadstackType.epsdbPadstackTypeVia})
        Next
        d.Add(New Net() With {.Name = "GND"})
        d.Add(New Net() With {.Name = "VCC"})
        Via(d, 100, 100, "VIA_A", 4)
        Via(d, 500, 100, "VIA_A", 4)
        Via(d, 900, 100, "VIA_B", 2)
        d.Add(New MountingHole() With {.X = 2000, .Y = 2000, .Net = d.FindNet("GND")})
        Dim f As New Main_Form()
        Dim h = f.Handle
        Automation_Module.gui = app.Gui
        ps_connect()
        f.load_vias()
        f.load_vias2()
        f.get_via_spans()
        ps_disconnect()
        f.load_nets()
        f.load_cbo_vias_used()
        via_replacement_sets.Clear()
        Return f
    End Function

    Function Vias() As List(Of Via)
        Return doc.Vias().Cast(Of Via)().OrderBy(Function(v) v.X).ToList()
    End Function

    Function Cbo(f As Form, name As String) As ComboBox
        Return Ctl(Of ComboBox)(f, name)
    End Function

    ' Runs one of the form's own (private) event handlers, as a click or change would.
    Sub Fire(f As Form, handler As String)
        f.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Module
