''' <summary>
''' Writes a text string to a file, asking for a path through the main form's save dialog when none
''' is given, and reads a text file back as a list of its lines. The main form stores its one-line
''' license record with the first function and reads it back at load with the second.
''' </summary>
Module Automation_Module
    Public Function save_file(tmp As String, title As String, filename As String) As Boolean
        ' An empty name makes the dialog choose one; cancelling the dialog leaves it empty, so the
        ' next check shows a message and returns False.
        If filename = "" Then
            With Main_Form.dlg_save
                .Title = title
                .DefaultExt = ".txt"
                .Filter = "Text Files (*.txt)|*.txt"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    filename = .FileName
                End If
            End With
        End If
        If filename = "" Then
            MsgBox("You have not set a file name.  Cancelling.")
            Return False
        Else
            ' The file is deleted first and then recreated; the writer's False argument also makes
            ' it overwrite rather than append.
            If IO.File.Exists(filename) Then
                IO.File.Delete(filename)
            End If
            Using objWriter As New IO.StreamWriter(filename, False)
                objWriter.Write(tmp)
                objWriter.Close()
            End Using
            Return True
        End If
    End Function
    Public Function read_file(ByVal file As String) As ArrayList
        Dim data As New ArrayList
        Dim sLine As String
        data.Clear()
        Using objReader As New IO.StreamReader(file)
            ' Peek returns -1 at end of stream, so an empty file gives an empty list; each line is
            ' added without its line break.
            Do While objReader.Peek() <> -1
                sLine = objReader.ReadLine()
                data.Add(sLine)
            Loop
        End Using
        Return data
    End Function
End Module
