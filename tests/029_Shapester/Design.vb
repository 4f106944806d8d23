Imports System.Reflection

''' <summary>
''' A stand-in design put in place behind the licence check, where Main_Form's Shown handler would
''' have put the connection, the mask engine and the start values; and small makers of its objects.
''' </summary>
Public Class Design
    Public ReadOnly Doc As Document
    Public ReadOnly Form As Main_Form

    Public Sub New()
        Dim app As New ExpeditionPCBApplication()
        Automation_Module.app = app
        Automation_Module.doc = app.ActiveDocument
        Automation_Module.gui = app.Gui
        Doc = app.ActiveDocument
        mod_public_items.mskeng = CreateObject("MGCPCBEngines.MaskEngine")
        Form = Global.Shapester.My.MyProject.Forms.Main_Form
        ' The shared form's check boxes, corner mode and slider go back to how the form opened.
        If opened.Count = 0 Then
            For Each c In Controls(Form).Where(Function(k) TypeOf k Is CheckBox OrElse TypeOf k Is RadioButton)
                opened(c) = CType(c, Object).Checked
            Next
        End If
        For Each kv In opened
            CType(kv.Key, Object).Checked = kv.Value
        Next
        mod_public_items.corner_mode = 0 : Form.PadHugTrackBar.Value = 1
        Form.fill_start_values()
        Shown.Clear() : replies.Clear()
        dialogTimer.Start()
    End Sub

    ' Each check box's and radio button's state when the form opened.
    Private Shared ReadOnly opened As New Dictionary(Of Control, Boolean)

    ' The dialogs the job showed (their text), answered with the replies given to Answer in turn
    ' (an InputBox gets the reply typed in; "No" picks No), else with OK / Yes.
    Public Shared ReadOnly Shown As New List(Of String)
    Private Shared ReadOnly replies As New Queue(Of Object)
    Private Shared WithEvents dialogTimer As New Timer() With {.Interval = 100}

    ' Answers the next dialog with OK after doing what the user does while it is open.
    Public Sub AnswerAfter(userAction As Action)
        replies.Enqueue(userAction)
    End Sub

    Public Sub Answer(ParamArray texts As String())
        For Each t In texts
            replies.Enqueue(t)
        Next
    End Sub

    Private Shared Sub dialogTimer_Tick(sender As Object, e As EventArgs) Handles dialogTimer.Tick
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is Main_Form OrElse Not f.Modal OrElse f.Tag Is "answered" Then Continue For
            f.Tag = "answered"
            Dim all = Controls(f).ToList()
            Dim msg = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Shown.Add(If(msg IsNot Nothing, CStr(msg.GetValue(f)), String.Join(" ", all.Where(Function(c) TypeOf c Is Label).Select(Function(c) c.Text))))
            Dim reply As Object = If(replies.Count > 0, replies.Dequeue(), "")
            If TypeOf reply Is Action Then CType(reply, Action)() : reply = ""
            Dim box = all.OfType(Of TextBox)().FirstOrDefault()
            If box IsNot Nothing Then box.Text = reply
            Dim buttons = all.OfType(Of System.Windows.Forms.Button)().ToList()
            Dim yes = buttons.Any(Function(b) b.DialogResult = DialogResult.Yes OrElse b.Text.Replace("&", "") = "Yes")
            Dim want = If(reply = "No", DialogResult.No, If(yes, DialogResult.Yes, DialogResult.OK))
            Dim button = buttons.FirstOrDefault(Function(b) b.DialogResult = want OrElse b.Text.Replace("&", "") = want.ToString())
            If button IsNot Nothing Then button.PerformClick() Else f.DialogResult = want
        Next
    End Sub

    Private Shared Iterator Function Controls(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each g In Controls(k)
                Yield g
            Next
        Next
    End Function

    ' Runs a handler of the form the way its control's event would.
    Public Sub Click(handler As String)
        Dim m = GetType(Main_Form).GetMethod(handler, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase)
        m.Invoke(Form, If(m.GetParameters().Length = 0, Nothing, New Object() {Nothing, EventArgs.Empty}))
    End Sub

    Public Function Ctl(Of T As Control)(name As String) As T
        Dim f = If(GetType(Main_Form).GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase), GetType(Main_Form).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase))
        Return CType(f.GetValue(Form), T)
    End Function

    Public Shared Function Rect(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Object
        Return New Object(,) {{x1, x2, x2, x1, x1}, {y1, y1, y2, y2, y1}, {0.0, 0.0, 0.0, 0.0, 0.0}}
    End Function

    Public Function Net(name As String) As Net
        Dim n = Doc.FindNet(name)
        Return If(n, Doc.Add(New Net() With {.Name = name}))
    End Function

    ' An SMD pin with a square pad of half-size h on the layer, selected.
    Public Function Pin(x As Double, y As Double, h As Double, Optional netName As String = "GND", Optional layer As Integer = 1, Optional comp As Component = Nothing) As Pin
        If comp Is Nothing Then comp = Doc.Add(New Component() With {.RefDes = "U1", .Side = EPcbSide.epcbSideTop})
        Dim p = Doc.Add(New Pin() With {.Name = "1", .X = x, .Y = y, .IsSMD = True, .Layer = layer, .Selected = True, .Component = comp})
        p.Net = Net(netName)
        Dim pd As New Pad() With {.Layer = layer}
        pd.GeometryList.Add(New Geometry(Rect(x - h, y - h, x + h, y + h)))
        p.PadList.Add(pd)
        Return p
    End Function

    Public Function Area(pts As Object) As Double
        Dim a As Double = 0
        Dim n = UBound(pts, 2)
        For i = 0 To n - 1
            a += CDbl(pts(0, i)) * CDbl(pts(1, i + 1)) - CDbl(pts(0, i + 1)) * CDbl(pts(1, i))
        Next
        Return Math.Abs(a / 2)
    End Function
End Class
