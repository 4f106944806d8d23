' Paints the notes panel. It clears the panel, draws a title, then draws each note marked as used
' in ascending order of number, with an optional image beside it. Each note's text is wrapped to
' EditorBridge.ColumnWidthPixels, and the wrapped result, with its markers, is stored on the note.
' Lines tagged <n> get a short dash and a deeper indent, and lines tagged <b> are indented one
' step further. After drawing, the panel, its container and the form are resized to fit the
' content. A second routine reads layer lines to set UnitName and the X and Y margins.
Imports System.Text
Imports Core
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    Private Sub PaintNotes(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnl_notes.Paint
        Dim sb As New StringBuilder
        Dim nt As NoteEntry

        With pnl_notes
            Dim g As Graphics = e.Graphics
            ' The size is TextLineCount times 1.5, rounded by CInt using banker's rounding. For
            ' example, 10 gives 15, and 7 gives 10.5, which rounds to 10.
            Dim drawFont As New Font(EditorBridge.FontName, CInt(EditorBridge.TextLineCount * 1.5), FontStyle.Regular)

            Dim x As Integer = 20
            Dim y As Integer = 20
            ' The image square is 32 pixels times ScaleFactor, narrowed to Integer. For example, a
            ' scale of 1.5 gives 48.
            Dim blank_side As Integer = 32 * EditorBridge.ScaleFactor
            Dim note_x As Integer
            Dim note_y As Integer
            Dim divider_space As Integer = 10
            Dim spacer As Integer
            Dim x_spacer As Integer
            Dim line_height As Integer
            Dim x2() As String
            Dim lines() As String
            Dim line_start As String
            Dim line_sub As String
            Dim line_sub_horz As String
            Dim key_val_pair As KeyValuePair(Of String, NoteEntry)
            Dim dict_score As New Dictionary(Of String, NoteEntry)
            Dim arr_keys As New ArrayList

            ' Clearing first stops text from an earlier paint showing through.
            g.Clear(.BackColor)

            ' draw the title
            Dim blank_src As Bitmap = CType(imglist_blanks.Images(EditorBridge.FlagId), Bitmap)
            ' The source bitmap and its scaled copy are both disposed at the end of this paint.
            Dim blank_img As Bitmap = EditorBridge.ScaleBitmap(blank_src)
            g.DrawString(EditorBridge.LabelText, drawFont, Brushes.Black, x, y)
            ' The title takes 30 pixels (10 times 3), so y goes from 20 to 50. divider_space is
            ' then set to 0, so the gap between notes added later is 0.
            y = y + divider_space * 3
            divider_space = 0

            Dim n As Integer
            dict_score.Clear()
            arr_keys.Clear()
            n = 0
            ' Only used notes are collected, keyed by their number as text. Two used notes with
            ' the same number make Dictionary.Add throw.
            For Each key_val_pair In EditorBridge.NotesByKey
                nt = key_val_pair.Value
                If nt.used = True Then
                    dict_score.Add(CStr(nt.number), nt)
                    Dim idx As Integer = arr_keys.Add(nt.number)
                End If

                n = n + 1
            Next
            ' The sort covers the whole list. With no used notes, the call receives 0 and -1.
            EditorBridge.QuickSortStrings(arr_keys, 0, arr_keys.Count - 1, 1)
            Dim key As String
            Dim sos() As Integer
            Dim placeholder As Integer
            For Each key In arr_keys
                nt = dict_score(key)
                ' For a flagged note, the top-left blank_side square of the scaled image is drawn
                ' at the note's start.
                If nt.flag Then
                    g.DrawImage(blank_img, New Rectangle(x, y, blank_side, blank_side), New Rectangle(0, 0, blank_side, blank_side), GraphicsUnit.Pixel)
                End If

                ' The note's top is kept so the minimum height check after the text can be
                ' applied.
                note_y = y

                ' The first element of the result is used as the x of the number, and the second
                ' replaces y.
                sos = EditorBridge.MeasureTextPosition(CStr(nt.number), drawFont, x, y, g)
                x_spacer = sos(0)
                y = sos(1)

                g.DrawString(nt.number, drawFont, Brushes.Black, x_spacer, y)

                ' Text starts one scaled column height right of the number. For example, with
                ' x_spacer 20, ColumnHeightPixels 30 and scale 1, note_x is 50 and spacer is 10.
                note_x = CInt(x_spacer + EditorBridge.ColumnHeightPixels * EditorBridge.ScaleFactor)
                spacer = CInt(EditorBridge.ColumnHeightPixels * EditorBridge.ScaleFactor / 3)

                ' draw the dashes and the text
                sb.Length = 0
                ' Each CRLF-separated line of the note is wrapped and drawn as its own block,
                ' below the previous one.
                lines = Split(nt.text, vbCrLf)
                For Each line_start In lines
                    ' The <n> tag is removed before splitting, so it is never measured or drawn.
                    If InStr(line_start, "<n>") > 0 Then
                        line_start = line_start.Replace("<n>", "")
                        x2 = Split(line_start, ff)

                        ' For <b> lines, the output starts empty and only pieces from index 1 on
                        ' are appended. line_sub_horz opens with the tags so the stored text keeps
                        ' them.
                        If InStr(line_start, "<b>") > 0 Then
                            line_sub = ""
                            line_sub_horz = "<n><b>" & vbCrLf
                        Else
                            line_sub = x2(0) & ff
                            line_sub_horz = "<n>" & x2(0) & ff
                        End If
                        ' When a piece pushes the block past the column, it is taken back out, a
                        ' line break is added and placeholder steps back, so that piece is tried
                        ' again on the new line. Only the current line is measured, and a piece
                        ' alone on its line stays there even when wider than the column.
                        For placeholder = 1 To UBound(x2)
                            line_sub = line_sub & x2(placeholder) & ff
                            line_sub_horz = line_sub_horz & x2(placeholder) & ff
                            If InStr(line_start, "<b>") > 0 Then
                                Dim cur_line As String = line_sub.Substring(line_sub.LastIndexOf(ControlChars.Lf) + 1)
                                Dim sizing As SizeF = g.MeasureString(cur_line, drawFont)
                                ' For <b> lines, only the bare text width is compared with the
                                ' column. Other <n> lines also reserve two spacers, so with spacer
                                ' 10 they break once the width exceeds the column minus 20.
                                If sizing.Width > EditorBridge.ColumnWidthPixels AndAlso cur_line <> (x2(placeholder) & ff) Then
                                    line_sub = line_sub.Substring(0, line_sub.Length - (x2(placeholder) & ff).Length)
                                    line_sub_horz = line_sub_horz.Substring(0, line_sub_horz.Length - (x2(placeholder) & ff).Length)
                                    line_sub = line_sub & vbCrLf
                                    ' Each inserted break in the stored text repeats the tag, so
                                    ' every wrapped line keeps its marker.
                                    line_sub_horz = line_sub_horz & "<b>" & vbCrLf
                                    placeholder = placeholder - 1
                                End If
                            Else
                                Dim cur_line As String = line_sub.Substring(line_sub.LastIndexOf(ControlChars.Lf) + 1)
                                Dim sizing As SizeF = g.MeasureString(cur_line, drawFont)
                                If sizing.Width + spacer * 2 > EditorBridge.ColumnWidthPixels AndAlso cur_line <> (x2(placeholder) & ff) Then
                                    line_sub = line_sub.Substring(0, line_sub.Length - (x2(placeholder) & ff).Length)
                                    line_sub_horz = line_sub_horz.Substring(0, line_sub_horz.Length - (x2(placeholder) & ff).Length)
                                    line_sub = line_sub & vbCrLf
                                    line_sub_horz = line_sub_horz & "<n>" & vbCrLf
                                    placeholder = placeholder - 1
                                End If
                            End If
                        Next

                        Dim pen As New Pen(Brushes.Black)
                        pen.Width = 2
                        If InStr(line_start, "<b>") > 0 Then
                            ' A 4-pixel dash is drawn halfway down the height of blank_only. For
                            ' <b> it sits at note_x plus 2 spacers and the text at plus 3;
                            ' otherwise it sits at plus 1 and the text at plus 2.
                            g.DrawLine(pen, note_x + spacer * 2, CInt(y + g.MeasureString(blank_only, drawFont).Height / 2), note_x + spacer * 2 + 4, CInt(y + g.MeasureString(blank_only, drawFont).Height / 2))

                            Dim rng3 As New Rectangle(note_x + spacer * 3, y, EditorBridge.ColumnWidthPixels, g.MeasureString(line_sub, drawFont).Height)
                            g.DrawString(line_sub, drawFont, Brushes.Black, rng3)
                        Else
                            g.DrawLine(pen, note_x + spacer, CInt(y + g.MeasureString(blank_only, drawFont).Height / 2), note_x + spacer + 4, CInt(y + g.MeasureString(blank_only, drawFont).Height / 2))

                            Dim rng3 As New Rectangle(note_x + spacer * 2, y, EditorBridge.ColumnWidthPixels, g.MeasureString(line_sub, drawFont).Height)
                            g.DrawString(line_sub, drawFont, Brushes.Black, rng3)
                        End If
                        pen.Dispose()

                        ' y advances by the full height of the wrapped block, however many lines
                        ' it has.
                        line_height = CInt(g.MeasureString(line_sub, drawFont).Height)
                        y = y + line_height


                        ' line_sub_horz, not the drawn text, goes into justified_text, so the tags
                        ' survive alongside the inserted breaks.
                        sb.AppendLine(line_sub_horz)
                    Else
                        ' Untagged lines wrap the same way but with no dash and no spacer
                        ' allowance in the width test.
                        x2 = Split(line_start, ff)

                        If InStr(line_start, "<b>") > 0 Then
                            line_sub = ""
                            line_sub_horz = "<b>" & vbCrLf
                        Else
                            line_sub = x2(0) & ff
                            line_sub_horz = x2(0) & ff
                        End If

                        For placeholder = 1 To UBound(x2)
                            line_sub = line_sub & x2(placeholder) & ff
                            line_sub_horz = line_sub_horz & x2(placeholder) & ff
                            If InStr(line_start, "<b>") > 0 Then
                                Dim cur_line As String = line_sub.Substring(line_sub.LastIndexOf(ControlChars.Lf) + 1)
                                Dim sizing As SizeF = g.MeasureString(cur_line, drawFont)
                                If sizing.Width > EditorBridge.ColumnWidthPixels AndAlso cur_line <> (x2(placeholder) & ff) Then
                                    line_sub = line_sub.Substring(0, line_sub.Length - (x2(placeholder) & ff).Length)
                                    line_sub_horz = line_sub_horz.Substring(0, line_sub_horz.Length - (x2(placeholder) & ff).Length)
                                    line_sub = line_sub & vbCrLf
                                    line_sub_horz = line_sub_horz & "<b>" & vbCrLf
                                    placeholder = placeholder - 1
                                End If
                            Else
                                Dim cur_line As String = line_sub.Substring(line_sub.LastIndexOf(ControlChars.Lf) + 1)
                                Dim sizing As SizeF = g.MeasureString(cur_line, drawFont)
                                If sizing.Width > EditorBridge.ColumnWidthPixels AndAlso cur_line <> (x2(placeholder) & ff) Then
                                    line_sub = line_sub.Substring(0, line_sub.Length - (x2(placeholder) & ff).Length)
                                    line_sub_horz = line_sub_horz.Substring(0, line_sub_horz.Length - (x2(placeholder) & ff).Length)
                                    line_sub = line_sub & vbCrLf
                                    ' Breaks inserted in plain untagged lines carry no tag.
                                    line_sub_horz = line_sub_horz & vbCrLf
                                    placeholder = placeholder - 1
                                End If
                            End If
                        Next

                        If InStr(line_start, "<b>") > 0 Then
                            ' A <b> line without <n> starts two spacers in; other plain lines
                            ' start right at note_x.
                            Dim rng3 As New Rectangle(note_x + spacer * 2, y, EditorBridge.ColumnWidthPixels, g.MeasureString(line_sub, drawFont).Height)
                            g.DrawString(line_sub, drawFont, Brushes.Black, rng3)
                        Else
                            Dim rng3 As New Rectangle(note_x, y, EditorBridge.ColumnWidthPixels, g.MeasureString(line_sub, drawFont).Height)
                            g.DrawString(line_sub, drawFont, Brushes.Black, rng3)
                        End If

                        line_height = g.MeasureString(line_sub, drawFont).Height
                        y = y + line_height

                        sb.AppendLine(line_sub_horz)
                    End If
                Next
                ' The stored text holds only this note's lines, because sb was emptied before the
                ' note's text was split.
                nt.justified_text = sb.ToString
                ' Each note takes at least 43 scaled pixels. For example, at scale 1 a note whose
                ' text used 30 pixels moves y to note_y plus 43.
                If (y - note_y) < 43 * EditorBridge.ScaleFactor Then
                    y = note_y + CInt(43 * EditorBridge.ScaleFactor)
                End If
                y = y + CInt(divider_space * EditorBridge.ScaleFactor)

            Next

            ' The panel is sized to the content plus a 20-pixel bottom margin. With no used notes,
            ' note_x stays 0 and the width equals the column width.
            .Height = y + 20
            .Width = EditorBridge.ColumnWidthPixels + note_x

            ' The container is at least RowIndex wide. Otherwise it takes the panel width plus 2
            ' plus the vertical scrollbar width.
            If .Width + 2 + SystemInformation.VerticalScrollBarWidth > EditorBridge.RowIndex Then
                pnl_notes_container.Width = .Width + 2 + SystemInformation.VerticalScrollBarWidth
            Else
                pnl_notes_container.Width = EditorBridge.RowIndex
            End If

            ' The horizontal scrollbar appears only when the panel is wider than the container
            ' minus its vertical scrollbar.
            If .Width > pnl_notes_container.Width - SystemInformation.VerticalScrollBarWidth Then
                pnl_notes_container.HorizontalScroll.Visible = True
            Else
                pnl_notes_container.HorizontalScroll.Visible = False

            End If

            ' The form is widened to 30 pixels past the container's right edge only when that is
            ' greater than ColumnIndex. It is never narrowed here.
            Dim relative_to_window As Integer = pnl_notes_container.Left + pnl_notes_container.Width + 30

            If relative_to_window > EditorBridge.ColumnIndex Then
                Me.Width = relative_to_window
            End If

            drawFont.Dispose()
            blank_img.Dispose()
            blank_src.Dispose()

        End With

    End Sub

    ''' <summary>
    ''' Later matching lines overwrite values set by earlier ones. Lines with neither tag are
    ''' ignored.
    ''' </summary>
    Public Sub get_notes_start_x_location()
        Dim container As New ArrayList
        Dim counter As Integer
        Dim cords() As String
        ' get the coordinates
        container = EditorBridge.ReadLines("", EditorBridge.LayerLabel)
        For counter = 0 To container.Count - 1
            If InStr(container(counter), "<cords>") > 0 Then
                ' UnitName becomes the line with both cords tags and every ff removed.
                EditorBridge.UnitName = CStr(container(counter)).Replace("<cords>", "").Replace("</cords>", "").Replace(ff, "")
            End If
            If InStr(container(counter), "<notes_left>") > 0 Then
                ' The value is split on x, so a stripped value of 12.5x40 sets MarginX to 12.5 and
                ' MarginY to 40. A value without x leaves no second element, and a non-numeric
                ' part makes CDbl throw.
                cords = Split(CStr(container(counter)).Replace("<notes_left>", "").Replace("</notes_left>", "").Replace(ff, ""), "x")
                EditorBridge.MarginX = CDbl(cords(0))
                EditorBridge.MarginY = CDbl(cords(1))
            End If
        Next
    End Sub
End Class
