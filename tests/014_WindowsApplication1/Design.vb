' A stand-in design put in place behind the licence check: three selected texts (user layer, silkscreen,
' conductor) one above the other, and one text that is not selected.
Module Design
    Function Open() As Main_Form
        Dim a As New MGCPCB.Application()
        doc = a.ActiveDocument
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        Dim u = doc.Add(New UserLayerText() With {.TextString = "NOTE 1" & vbLf & "SECOND LINE", .X = 100, .Y = 900, .Selected = True})
        Dim s = doc.Add(New FabricationLayerText() With {.TextString = "SILK A", .X = 100, .Y = 800, .Selected = True, .Type = EPcbFabricationType.epcbFabSilkscreen, .Side = EPcbSide.epcbSideTop})
        Dim c = doc.Add(New ConductorLayerText() With {.TextString = "CU", .X = 100, .Y = 700, .Selected = True})
        doc.Add(New UserLayerText() With {.TextString = "OTHER", .X = 100, .Y = 100})
        For Each f In {u.Format, s.Format, c.Format}
            f.Height = 50 : f.Font = "Sans"
        Next
        ' What Main_Form_Load does once connected.
        Dim form As New Main_Form()
        Dim h = form.Handle
        unit = doc.CurrentUnit
        column_width = 5500
        form.convert_units()
        in_form = False
        form.get_texts()
        Return form
    End Function

    Function Box(f As Form, uid As String) As TextBox
        Return f.Controls.OfType(Of TextBox)().First(Function(t) t.Name = uid)
    End Function

    Function Texts() As List(Of String)
        Return doc.UserLayerTexts().Cast(Of UserLayerText)().Select(Function(t) t.TextString).Concat(
            doc.FabricationLayerTexts().Cast(Of FabricationLayerText)().Select(Function(t) t.TextString)).Concat(
            doc.ConductorLayerTexts().Cast(Of ConductorLayerText)().Select(Function(t) t.TextString)).ToList()
    End Function

    ' Runs one of the form's own (private) event handlers, as a click or change would.
    Sub Fire(f As Form, handler As String, Optional e As EventArgs = Nothing)
        f.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Invoke(f, {Nothing, If(e, EventArgs.Empty)})
    End Sub

    ' Closes the message boxes the program opens (and counts them) until stopped.
    Function CloseMessages() As Func(Of Integer)
        Dim seen As Integer = 0
        Dim tm As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each m As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                    If TypeOf m IsNot Main_Form Then seen += 1 : m.Close()
                                Next
                            End Sub
        tm.Start()
        Return Function()
                   tm.Stop()
                   Return seen
               End Function
    End Function
End Module
