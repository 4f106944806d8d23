' Reads a list of setup text lines into the shared EditorBridge settings and rebuilds its table of
' note definitions. Each line is checked against a series of marker strings from StringTable. When
' a line matches, the marker, a closing string and usually a third string are removed, and what
' remains is stored as text, Double or Integer. A line that begins with the note-start marker
' starts a nested read-ahead up to an end marker. That read collects a name, multi-line default
' text, named option lists, a flag and a number into a NoteEntry, which is added to
' EditorBridge.NotesByKey. Entries are numbered from 1 in the order they appear.
Imports System.Text
Imports System.Windows.Forms
Imports Core
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every item in data is cast to String, so any item that is not a string throws. Values are
    ''' written straight into EditorBridge as they are parsed, so an exception part way through
    ''' leaves the earlier settings applied and the note table only partly rebuilt.
    ''' </summary>
    Public Sub process_setup_info(ByVal data As ArrayList)
        Dim i As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim txt As String
        Dim txt2 As String
        Dim txt3 As String
        For i = 0 To data.Count - 1

        Next i
        ' Clearing the table first means it holds only the notes from this call, not notes from an
        ' earlier setup.
        EditorBridge.NotesByKey.Clear()
        ' q is the running note counter, so the first note read is given number 1.
        q = 1
        For i = 0 To data.Count - 1
            ' InStr is 1-based and returns 0 when the marker is absent, so "> 0" matches the
            ' marker anywhere in the line. These checks are independent Ifs, not ElseIf, so a line
            ' that contains several markers sets several fields.
            If InStr(CType(data.Item(i), String), StringTable.GetString(9970)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(9970), "")
                txt = txt.Replace(StringTable.GetString(9993), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.FontName = txt
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10018)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10018), "")
                txt = txt.Replace(StringTable.GetString(10041), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                ' CType from String to Double follows the current culture's number format. Text
                ' that cannot be converted throws InvalidCastException and stops the rest of the
                ' parse.
                EditorBridge.TextHeight = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10066)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10066), "")
                txt = txt.Replace(StringTable.GetString(10089), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.UnitName = txt
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10114)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10114), "")
                txt = txt.Replace(StringTable.GetString(10145), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.LineWidth = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10178)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10178), "")
                txt = txt.Replace(StringTable.GetString(10209), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.LeaderLength = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10242)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10242), "")
                txt = txt.Replace(StringTable.GetString(10281), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.ColumnWidth = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10322)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10322), "")
                txt = txt.Replace(StringTable.GetString(10361), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.TextWidth = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10402)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10402), "")
                txt = txt.Replace(StringTable.GetString(10443), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.RowHeight = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10486)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10486), "")
                txt = txt.Replace(StringTable.GetString(10525), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                ' The remaining text is split on a separator. The first part becomes MarginX and
                ' the second MarginY. A value with no separator yields one part, so reading
                ' strarr(1) throws IndexOutOfRangeException.
                Dim strarr() As String = Split(txt, StringTable.GetString(3108))
                EditorBridge.MarginX = CType(strarr(0), Double)
                EditorBridge.MarginY = CType(strarr(1), Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10566)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10566), "")
                txt = txt.Replace(StringTable.GetString(10601), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.UserLayerName = txt
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10638)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10638), "")
                txt = txt.Replace(StringTable.GetString(10679), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.ColumnHeight = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10722)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10722), "")
                txt = txt.Replace(StringTable.GetString(10751), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                ' The stored code is one less than the number read, so a value of 3 is stored as
                ' 2.
                EditorBridge.DrawingUnitCode = CType(txt, Integer) - 1
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10782)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10782), "")
                txt = txt.Replace(StringTable.GetString(10807), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.PositionStep = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10834)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10834), "")
                txt = txt.Replace(StringTable.GetString(10863), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.GfxWidth = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10894)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10894), "")
                txt = txt.Replace(StringTable.GetString(10927), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.OriginX = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(10962)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(10962), "")
                txt = txt.Replace(StringTable.GetString(10993), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.OriginY = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(11026)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(11026), "")
                txt = txt.Replace(StringTable.GetString(11063), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.GapDistance = CType(txt, Double)
            End If
            If InStr(CType(data.Item(i), String), StringTable.GetString(11102)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(11102), "")
                txt = txt.Replace(StringTable.GetString(11133), "")
                txt = txt.Replace(StringTable.GetString(1612), "")
                EditorBridge.NudgeDistance = CType(txt, Double)
            End If
            ' Only the marker and closing string are removed here, not the third string, so the
            ' label keeps any occurrence of that third string.
            If InStr(CType(data.Item(i), String), StringTable.GetString(11166)) > 0 Then
                txt = CType(data.Item(i), String)
                txt = txt.Replace(StringTable.GetString(11166), "")
                txt = txt.Replace(StringTable.GetString(11195), "")
                EditorBridge.LabelText = txt
            End If
            ' "= 1" requires the note-start marker at the very start of the line, unlike the
            ' settings checks, which accept the marker anywhere.
            If InStr(CType(data.Item(i), String), StringTable.GetString(11226)) = 1 Then

                ' o walks the lines after the start marker. The outer loop does not skip these
                ' lines afterwards, so each one is also tested against the settings markers above.
                o = i + 1
                Dim nv As New NoteEntry
                ' The inner loops have no bound on the list length. If the end marker is missing,
                ' data.Item reads past the end and throws ArgumentOutOfRangeException.
                Do Until InStr(CType(data.Item(o), String), StringTable.GetString(11435)) = 1
                    ' A name is taken only from a line that holds both markers. The quoting string
                    ' (407) is also removed from the name.
                    If InStr(CType(data.Item(o), String), StringTable.GetString(11239)) > 0 And InStr(CType(data.Item(o), String), StringTable.GetString(11252)) > 0 Then
                        txt = CType(data.Item(o), String)
                        txt = txt.Replace(StringTable.GetString(11239), "")
                        txt = txt.Replace(StringTable.GetString(11252), "")
                        txt = txt.Replace(StringTable.GetString(407), "")
                        nv.name = txt
                    End If
                    If InStr(CType(data.Item(o), String), StringTable.GetString(11267)) > 0 Then
                        ' The default text is every following line up to the one that contains the
                        ' terminator. Each line gets a separator string appended, so the text ends
                        ' with a trailing separator.
                        p = o + 1
                        txt = ""
                        Do Until InStr(CType(data.Item(p), String), StringTable.GetString(11295)) > 0
                            txt2 = CType(data.Item(p), String)
                            ' The replacements run as a three-step swap. First the escape string
                            ' is turned into a placeholder. Then the quoting string is removed.
                            ' Finally the placeholder becomes the quoting string, so only escaped
                            ' quotes survive in the text.
                            txt2 = txt2.Replace(StringTable.GetString(11280), StringTable.GetString(11287))
                            txt2 = txt2.Replace(StringTable.GetString(407), "")
                            txt2 = txt2.Replace(StringTable.GetString(11287), StringTable.GetString(407))
                            txt = txt + txt2 + StringTable.GetString(11290)
                            p = p + 1
                        Loop
                        nv.default_text = txt
                        ' o is left on the terminator line, so the checks below also test that
                        ' line before o + 1 moves past it.
                        o = p
                    End If
                    ' An option block has a name taken from its heading line. Each line until the
                    ' terminator becomes one value, with the quoting string removed.
                    If InStr(CType(data.Item(o), String), StringTable.GetString(11310)) > 0 Then
                        txt3 = CType(data.Item(o), String)
                        txt3 = txt3.Replace(StringTable.GetString(11325), "")
                        txt3 = txt3.Replace(StringTable.GetString(11342), "")
                        txt3 = txt3.Replace(StringTable.GetString(407), "")
                        Dim v As New NoteOption
                        v.name = txt3
                        p = o + 1
                        Dim thetextlist As New List(Of String)
                        Do Until InStr(CType(data.Item(p), String), StringTable.GetString(11345)) > 0
                            txt = CType(data.Item(p), String)
                            txt = txt.Replace(StringTable.GetString(407), "")
                            thetextlist.Add(txt)
                            p = p + 1
                        Loop
                        v.values = thetextlist
                        ' The options list is created when the first option is found, and later
                        ' options are appended to it in order.
                        If nv.options Is Nothing Then
                            Dim newthing As New List(Of NoteOption)
                            newthing.Add(v)
                            nv.options = newthing
                        Else
                            Dim existing As List(Of NoteOption) = nv.options
                            existing.Add(v)
                            nv.options = existing
                        End If
                        o = p
                    End If
                    If InStr(CType(data.Item(o), String), StringTable.GetString(11362)) > 0 Then
                        txt = CType(data.Item(o), String)
                        txt = txt.Replace(StringTable.GetString(11362), "")
                        txt = txt.Replace(StringTable.GetString(11375), "")
                        ' The flag compares an upper-cased copy of the value, so the match ignores
                        ' the letter case of the input. Any value that does not contain the string
                        ' sets the flag to False.
                        If InStr(UCase(txt), StringTable.GetString(11390)) > 0 Then
                            nv.flag = True
                        Else
                            nv.flag = False
                        End If
                    End If
                    If InStr(CType(data.Item(o), String), StringTable.GetString(11399)) > 0 Then
                        txt = CType(data.Item(o), String)
                        txt = txt.Replace(StringTable.GetString(11399), "")
                        txt = txt.Replace(StringTable.GetString(11416), "")
                        ' The number parsed here is replaced by the running counter after the loop
                        ' ends.
                        nv.number = CType(txt, Integer)
                    End If


                    ' Each pass moves o one line forward, including after a multi-line block has
                    ' set o to that block's terminator line.
                    o = o + 1
                Loop

                nv.used = True
                ' The final number comes from q, so notes are numbered 1, 2, 3 by their order in
                ' data, whatever number the input gave.
                nv.number = q

                q = q + 1
                ' The note is keyed by the name parsed from its name line.
                EditorBridge.NotesByKey.Add(nv.name, nv)

            End If

        Next i



    End Sub

End Class
