' Stand-in for the CAD program's user-interface object.
Namespace MGCPCB
    Public Class Gui
        Implements IMGCPCBGui
        Public Property SuppressTrivialDialogs As Boolean
        Public Property ActiveMode As EPcbMode
        Public Property ActiveRouteLayer As Integer = 1

        ' The interactive command the user is in, if any.
        Public Property ActiveCommand As Command

        ' The text of a status bar field (the prompt the user reads).
        Public ReadOnly StatusBar As New Dictionary(Of EPcbStatusField, String)

        Public Sub StatusBarText(ByVal text As String, Optional ByVal field As EPcbStatusField = EPcbStatusField.epcbStatusFieldPrompt)
            StatusBar(field) = text
        End Sub

        Public Function RegisterCommand(ByVal name As String) As Command
            ActiveCommand = New Command(name)
            Return ActiveCommand
        End Function

        Public Sub TerminateCommand()
            Dim c As Command = ActiveCommand
            ActiveCommand = Nothing
            If c IsNot Nothing Then c.Terminate()
        End Sub

        Friend App As Application

        ' Runs a menu command by name or number: Undo, Edit->Unhighlight All, and 33672, which gives the
        ' selected pins their thermal ties back.
        Public Function ProcessCommand(ByVal command As Object, Optional ByVal wait As Boolean = False) As Boolean Implements IMGCPCBGui.ProcessCommand
            CommandsRun.Add(CStr(command))
            Dim d As Document = App.ActiveDocument
            Select Case CStr(command)
                Case "Undo"
                    d.Undo()
                Case "Edit->Unhighlight All"
                    For Each o In d.Objects
                        o.Highlighted = False
                    Next
                Case "33672"
                    For Each p As Pin In d.Pins(EPcbSelectionType.epcbSelectSelected)
                        p.MakeThermallyRelieved()
                    Next
            End Select
            Return True
        End Function
        ' The menu commands run, in order; a command opens the dialog of the same name.
        Public ReadOnly CommandsRun As New List(Of String)
        Public Property SuppressNotepadDialogs As Boolean
        Public ReadOnly Property IsValid As Boolean = True
        ' The open dialog with that caption, if a command run opened it.
        Public Function FindDialog(ByVal caption As String) As Dialog
            If Not CommandsRun.Any(Function(c) c.Contains(caption)) Then Return Nothing
            Return New Dialog() With {.Caption = caption, .Owner = Me}
        End Function
    End Class
End Namespace
