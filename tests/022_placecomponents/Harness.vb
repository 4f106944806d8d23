Imports Forms = System.Windows.Forms
Imports System.Reflection
Imports MGCPCB
Imports place_components

' The part's own form (its modules reach it as MainForm) with a fresh stand-in design put where its
' connect code puts the program, behind the licence check; a builder for the design; and a stand-in
' user who answers the part's modal dialogs.
Friend Module Harness
    Function Design() As Document
        pcbapp = New ExpeditionPCBApplication()
        PcbDocument = pcbapp.ActiveDocument
        PcbGui = pcbapp.Gui
        proceed = True
        saved_comp_groups_path = IO.Path.Combine(IO.Path.GetTempPath(), "saved_comp_groups_" & Guid.NewGuid().ToString("N") & ".txt")
        saved_comp_groups = New List(Of comp_group)
        comp_groups = New List(Of comp_group)
        Return PcbDocument
    End Function

    Function Form() As MainForm
        Dim f As MainForm = place_components.My.MyProject.Forms.MainForm
        ' It lives as long as the test run; Mono's finalizer thread must not tear it down at exit.
        GC.SuppressFinalize(f)
        Return f
    End Function

    ' Runs a control's event handler as a click on it would, with the user answering its dialogs;
    ' gives back the messages shown.
    Function Click(ByVal handler As String, ParamArray answers() As Object) As List(Of String)
        Using u As New User(answers)
            ' A fresh save dialog each time: Mono's file dialog can hang when shown a second time.
            Form().dlg_save = New Forms.SaveFileDialog()
            GetType(MainForm).GetMethod(handler, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Form(), {Nothing, EventArgs.Empty})
            Return u.Messages
        End Using
    End Function

    Function Net(ByVal doc As Document, ByVal name As String) As Net
        Return If(doc.FindNet(name), doc.Add(New Net() With {.Name = name}))
    End Function

    ' A package component with its origin at (x, y) and a w x h placement outline centred on it.
    Function Comp(ByVal doc As Document, ByVal refdes As String, ByVal x As Double, ByVal y As Double, Optional ByVal cell As String = "CELL", Optional ByVal w As Double = 100, Optional ByVal h As Double = 100, Optional ByVal part As String = Nothing, Optional ByVal height As Double = 0) As Component
        Dim c As Component = doc.Add(New Component() With {.RefDes = refdes, .Name = refdes, .X = x, .Y = y, .CellName = cell, .PartName = If(part, cell), .Height = height, .Layer = 1, .Side = EPcbSide.epcbSideTop})
        doc.Add(New PlacementOutline() With {.Component = c, .Geometry = New Geometry(pcbapp.Utility.CreateRectXYR(x - w / 2, y - h / 2, x + w / 2, y + h / 2))})
        Return c
    End Function

    Function Pin(ByVal doc As Document, ByVal c As Component, ByVal name As String, ByVal dx As Double, ByVal dy As Double, ByVal netName As String) As Pin
        Return doc.Add(New Pin() With {.Name = name, .X = c.X + dx, .Y = c.Y + dy, .Component = c, .Net = Net(doc, netName)})
    End Function
End Module

' Stands in for the user at the part's modal dialogs: each message box is recorded and answered with
' the next queued DialogResult, or OK after doing the next queued Action in the design (OK when none
' is queued); an input box gets the next queued text; a file dialog gets the next queued path.
Friend Class User
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of Object)
    Private WithEvents timer As New Forms.Timer() With {.Interval = 50, .Enabled = True}
    Private ReadOnly handled As New HashSet(Of Forms.Form)
    Private ReadOnly seen As New Dictionary(Of Forms.Form, Date)

    Sub New(ParamArray answers() As Object)
        For Each a In answers
            Me.Answers.Enqueue(a)
        Next
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs) Handles timer.Tick
        handled.RemoveWhere(Function(x) Not x.Visible)
        For Each f As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
            If f Is Form() OrElse Not f.Visible OrElse handled.Contains(f) Then Continue For
            ' A file dialog fills its folder view in the background: give it time to settle.
            If Not seen.ContainsKey(f) Then seen(f) = Date.Now
            If f.GetType().Name = "DialogForm" AndAlso Date.Now < seen(f).AddMilliseconds(500) Then Continue For
            seen.Remove(f)
            handled.Add(f)
            GC.SuppressFinalize(f)   ' as for the part's form: no teardown on Mono's finalizer thread
            Dim name As String = f.GetType().Name
            If name.Contains("MessageBox") Then
                Messages.Add(CStr(Field(f, "msgbox_text")))
                Dim answer As Object = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                ' An action is what the user does in the design before answering OK.
                If TypeOf answer Is Action Then CType(answer, Action)() : answer = DialogResult.OK
                f.DialogResult = CType(answer, DialogResult)
            ElseIf name = "DialogForm" Then
                Dim owner As Object = Field(f, "owner")
                CType(Field(owner, "fileNameComboBox"), Forms.Control).Text = CStr(Answers.Dequeue())
                CType(Field(owner, "openSaveButton"), Forms.Button).PerformClick()
            Else
                Dim box As Forms.TextBox = f.Controls.OfType(Of Forms.TextBox)().FirstOrDefault()
                If box IsNot Nothing Then box.Text = CStr(Answers.Dequeue())
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType()
        Do While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        Loop
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
