' Lets the user edit, reflow to a column width and merge the text objects selected in a document
' reached through the MGCPCB automation interface, then write the edits back. get_texts reads the
' selected user-layer, fabrication-layer and conductor-layer texts into the shared txts
' dictionary, keyed by unique id, and orders them by y and then by x within a row. resize then
' builds one multiline TextBox per entry, named by that id. justify and combine rewrite txts and
' the boxes, and put_texts copies each box's text to the document text whose unique id matches the
' box name. The module-level doc, unit, mode, column_width, note_column_width_graphic and in_form
' are shared by these methods, and doc must be connected before any of them runs.
Imports MGCPCB

Public Class Main_Form
    ''' <summary>
    ''' Holds the most recently created note box; because it is declared WithEvents,
    ''' tbox_key_preview_down is also hooked to whichever box it currently holds.
    ''' </summary>
    Dim WithEvents tbox As New TextBox
    Public cells_good As Boolean
    Public dlg_save As SaveFileDialog
    Public dlg_open As OpenFileDialog

    Private Sub Main_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' IntPtr.Size is 4 in a 32-bit process and 8 in a 64-bit one, so the title shows which
        ' build is running.
        If (IntPtr.Size = 4) Then
            Me.Text = Me.Text + " X86"
        Else
            If (IntPtr.Size = 8) Then Me.Text = Me.Text + " X64"
        End If

        chk_keep_on_top.Checked = True
        Me.TopMost = True

        ' proceed starts True, and get_ver or get_mglaunch can clear it; the check below acts on
        ' that result.
        Automation_Module.proceed = True
        get_ver()
        get_mglaunch()

        If Not Automation_Module.proceed Then
            MsgBox("Unable to find registry keys needed for automation access to Drawing Editor.")
            Me.Close()
        End If

        ' Tries de_connect, then fab_connect, then pcb_connect, each only while proceed is still
        ' False; if none sets it, loading stops here with no texts read.
        de_connect()
        If Automation_Module.proceed = False Then fab_connect()
        If Automation_Module.proceed = False Then pcb_connect()
        If Automation_Module.proceed = False Then Exit Sub

        Dim unit As Integer
        unit = doc.CurrentUnit
        Automation_Module.unit = doc.CurrentUnit
        ' 5500 is in th; convert_units rescales it to the document's current unit before it is
        ' shown.
        column_width = 5500
        convert_units()
        connect()
        get_texts()
    End Sub
    Sub get_license()

    End Sub
    ''' <summary>
    ''' Every text is added under its UniqueId with Dictionary.Add, so an id seen twice would throw.
    ''' </summary>
    Sub get_texts()
        Dim utxts As UserLayerTexts
        Dim utxt As UserLayerText
        Dim ftxts As FabricationLayerTexts
        Dim ftxt As FabricationLayerText
        Dim etxts As ConductorLayerTexts
        Dim etxt As ConductorLayerText
        Dim atxt As textobj
        Dim ttext As String
        Dim ttext2 As String
        Dim tx As Integer
        Dim ty As Integer
        Dim uid As String
        Dim arr(2) As String
        Dim ns(2) As String
        Dim txt As String
        Dim alist As New ArrayList
        Dim i As Integer
        Dim hts As New Dictionary(Of String, Double)
        Dim ht As Double
        Dim ttyp As String
        Dim rev(2) As String
        Dim texts2 As New Dictionary(Of String, textobj)

        ' Only selected texts are read; delete_texts and put_texts repeat these queries, so they
        ' act on whatever is selected when they run.
        utxts = doc.UserLayerTexts(EPcbSelectionType.epcbSelectSelected, "*", True)
        ftxts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, True)
        etxts = doc.ConductorLayerTexts(EPcbSelectionType.epcbSelectSelected, 0, True)
        txts.Clear()
        hts.Clear()

        ttext = ""
        For Each utxt In utxts
            ' Positions go into Integer variables, so fractional coordinates in the current unit
            ' are rounded before sorting.
            tx = utxt.PositionX(EPcbUnit.epcbUnitCurrent)
            ty = utxt.PositionY(EPcbUnit.epcbUnitCurrent)
            uid = utxt.UniqueId
            ht = utxt.Format.Height(EPcbUnit.epcbUnitCurrent)
            ' Only user-layer text has its LF line ends turned into CRLF so the TextBox shows the
            ' breaks; put_texts turns CRLF back into LF for all three kinds.
            ttext = utxt.TextString.Replace(vbLf, vbCrLf)
            ttyp = utxt.Format.Font
            ' The row is a String array, so x and y are kept as text and converted back to numbers
            ' by sort_for_x.
            arr = {tx, ty, uid}
            alist.Add(arr)
            hts.Add(uid, ht)
            atxt = New textobj(tx, ty, uid, ht, ttext, ttyp)
            txts.Add(uid, atxt)
        Next

        For Each ftxt In ftxts
            tx = ftxt.PositionX(EPcbUnit.epcbUnitCurrent)
            ty = ftxt.PositionY(EPcbUnit.epcbUnitCurrent)
            uid = ftxt.UniqueId
            ht = ftxt.Format.Height(EPcbUnit.epcbUnitCurrent)
            ttext = ftxt.TextString
            ttyp = ftxt.Format.Font
            arr = {tx, ty, uid}
            alist.Add(arr)
            hts.Add(uid, ht)
            atxt = New textobj(tx, ty, uid, ht, ttext, ttyp)
            txts.Add(uid, atxt)
        Next

        For Each etxt In etxts
            tx = etxt.PositionX(EPcbUnit.epcbUnitCurrent)
            ty = etxt.PositionY(EPcbUnit.epcbUnitCurrent)
            uid = etxt.UniqueId
            ht = etxt.Format.Height(EPcbUnit.epcbUnitCurrent)
            ttext = etxt.TextString
            ttyp = etxt.Format.Font
            arr = {tx, ty, uid}
            alist.Add(arr)
            hts.Add(uid, ht)
            atxt = New textobj(tx, ty, uid, ht, ttext, ttyp)
            txts.Add(uid, atxt)
        Next

        ' The 1 passed here is the index of y in each row, as in combine, so the rows are ordered
        ' by y before sort_for_x fixes the x order within a row.
        quicksort_arrlist_of_arrays_alphanumeric(alist, 1, 0, alist.Count - 1, 0)
        For i = 0 To alist.Count - 1
            arr = alist.Item(i)
            tx = arr(0)
            ty = arr(1)
            uid = arr(2)

        Next

        alist = sort_for_x(alist, hts)
        For i = 0 To alist.Count - 1
            arr = alist.Item(i)
            tx = arr(0)
            ty = arr(1)
            uid = arr(2)
        Next

        ' txts is rebuilt in sorted order, and resize enumerates txts to stack the boxes, so this
        ' order becomes the top-to-bottom order on the form.
        texts2.Clear()
        For i = 0 To alist.Count - 1
            arr = alist.Item(i)
            uid = arr(2)
            texts2.Add(uid, txts(uid))
        Next
        txts.Clear()
        txts = texts2
        resize()
    End Sub

    ''' <summary>
    ''' dif is the width of the window frame, added so the client area, not the outer window, fits
    ''' the widest box.
    ''' </summary>
    Sub resize()
        Dim htxt As Integer
        Dim y As Integer
        Dim ro As Integer
        Dim x As Integer
        Dim dif As Integer
        dif = Me.Width - Me.ClientSize.Width
        Dim kvpair As KeyValuePair(Of String, textobj)
        Dim atext As String
        Dim uid As String
        Dim ttext As TextBox
        Dim ref As TextBox
        Dim atextobj As textobj

        Dim i As Integer = 0
        ' Every TextBox except txt_column_width is hidden and disposed; disposing takes a box out
        ' of Me.Controls during the walk, so the pass is repeated five times.
        Do While i <= 4
            For Each ctrl As Control In Me.Controls
                If ctrl.Name = "txt_column_width" Then Continue For
                If ctrl.GetType Is GetType(TextBox) Then
                    With CType(ctrl, TextBox)
                        .Visible = False
                        .Dispose()
                    End With
                End If
            Next
            i = i + 1
        Loop
        ' htxt is the top of the next box: it starts at 30 and each box adds its height plus a
        ' 15-pixel gap, so boxes of height 40 and 60 get tops 30 and 85.
        htxt = 30

        i = 0
        For Each kvpair In txts
            atextobj = kvpair.Value
            tbox = New TextBox
            tbox.Multiline = True
            tbox.WordWrap = False
            ' The name is the text's UniqueId; put_texts and justify find the document text and
            ' the txts entry through it.
            tbox.Name = kvpair.Key
            Dim asize As New Size
            asize.Width = 655
            asize.Height = 100
            tbox.Size = asize
            tbox.Text = atextobj.text
            tbox.Font = New Font(atextobj.font, 10)

            If i = 0 Then ref = tbox

            Dim g As Graphics = Me.CreateGraphics
            Dim asize2 As New Point
            asize2.X = 15
            asize2.Y = htxt
            tbox.Location = asize2
            ' Boxes start 655 wide and grow to the measured text width plus 30, so long unwrapped
            ' lines stay visible; the form then widens to the box's right edge plus 15 and the
            ' frame width.
            x = Int(g.MeasureString(tbox.Text, tbox.Font, asize2, Nothing).Width) + 30
            If x > tbox.Width Then tbox.Width = x

            Dim rsz As Integer
            rsz = tbox.Left + tbox.Width + 15 + dif
            If Me.Width < rsz Then Me.Width = rsz
            ' Height is the measured text height at the box's final width plus 10, so every line
            ' shows without scrolling.
            tbox.Height = Int(g.MeasureString(tbox.Text, tbox.Font, tbox.Width).Height) + 10

            Me.Controls.Add(tbox)
            AddHandler tbox.PreviewKeyDown, AddressOf tbox_key_preview_down
            y = tbox.Top + tbox.Height
            htxt = htxt + tbox.Height + 15

            i = i + 1
        Next

        ' Keeps the buttons below the keep-on-top check box even when there are no boxes, where y
        ' is still 0.
        If y < chk_keep_on_top.Top + chk_keep_on_top.Height Then y = chk_keep_on_top.Top + chk_keep_on_top.Height
        cmd_ok.Top = y + 15
        cmd_cancel.Top = y + 15

        cmd_fablink.Top = cmd_ok.Top + 2
        cmd_expedition.Top = cmd_ok.Top + 2
        cmd_de.Top = cmd_ok.Top + 2
        Me.Height = cmd_ok.Top + cmd_ok.Height + 50

        Me.BringToFront()
        ' ref is the first box, if any; it gets focus with its text selected.
        If ref Is Nothing = False Then
            ref.Focus()
            ref.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Mode 0 calls pcb_connect, 1 fab_connect and 2 de_connect, and the matching button is shaded
    ''' Gainsboro while the other two are WhiteSmoke; any other mode value only disconnects.
    ''' </summary>
    Sub connect()
        disconnect()

        Select Case mode
            Case 0
                pcb_connect()
                Me.cmd_expedition.BackColor = System.Drawing.Color.Gainsboro
                Me.cmd_fablink.BackColor = System.Drawing.Color.WhiteSmoke
                Me.cmd_de.BackColor = System.Drawing.Color.WhiteSmoke
            Case 1
                fab_connect()
                Me.cmd_expedition.BackColor = System.Drawing.Color.WhiteSmoke
                Me.cmd_fablink.BackColor = System.Drawing.Color.Gainsboro
                Me.cmd_de.BackColor = System.Drawing.Color.WhiteSmoke
            Case 2
                de_connect()
                Me.cmd_expedition.BackColor = System.Drawing.Color.WhiteSmoke
                Me.cmd_fablink.BackColor = System.Drawing.Color.WhiteSmoke
                Me.cmd_de.BackColor = System.Drawing.Color.Gainsboro
        End Select
    End Sub

    ''' <summary>
    ''' Discards the boxes and txts and rereads the current selection, but does nothing while
    ''' in_form is True.
    ''' </summary>
    Sub refresh()
        Dim x As TextBox
        If in_form Then Exit Sub
        txts.Clear()
        Dim i As Integer = 0
        Do While i <= 4
            For Each ctrl As Control In Me.Controls
                If ctrl.Name = "txt_column_width" Then Continue For
                If ctrl.GetType Is GetType(TextBox) Then
                    x = CType(ctrl, TextBox)
                    x.Visible = False
                    x.Dispose()
                End If
            Next
            i = i + 1
        Loop
        Me.Invalidate()
        get_texts()
    End Sub

    ''' <summary>
    ''' Reflows every note box to note_column_width_graphic, measuring with the box's own font.
    ''' Original line breaks are joined with spaces, so each box becomes one paragraph wrapped at
    ''' word boundaries.
    ''' </summary>
    Sub justify()
        get_note_column_width_graphic()
        Dim words() As String
        Dim aword As String
        Dim alines() As String
        Dim linetxt As String = Nothing
        Dim htxt As String
        Dim prevtxt As String
        Dim alinetxt As String
        Dim i As Integer
        Dim g As Graphics = Me.CreateGraphics
        For Each ctrl As Control In Me.Controls
            If ctrl.GetType Is GetType(TextBox) Then
                If ctrl.Name = "txt_column_width" Then Continue For
                With CType(ctrl, TextBox)
                    Dim uid As String = .Name
                    Dim ofont As System.Drawing.Font = .Font
                    alines = Split(.Text, vbCrLf)
                    htxt = ""
                    For Each alinetxt In alines
                        words = Split(alinetxt)
                        ' The first word of each original line is joined with a space and moved to
                        ' a new line if that makes the text too wide. MeasureString on multiline
                        ' text gives the widest line, so this in effect tests the line being
                        ' built.
                        If htxt = "" Then
                            htxt = words(0) + " "
                        Else
                            htxt = htxt + " " + words(0) + " "
                        End If
                        If g.MeasureString(htxt, ofont).Width > note_column_width_graphic Then
                            htxt = htxt.Substring(0, htxt.Length - (words(0) + " ").Length)
                            htxt = htxt + vbCrLf + words(0) + " "
                        End If
                        ' An overflowing word is taken off, a break is added and i steps back so
                        ' the word goes on the new line; the EndsWith test lets a word wider than
                        ' the column stand alone instead of repeating forever. Example: width 528,
                        ' "alpha beta gamma " measures 540, so "gamma " starts the next line.
                        For i = 1 To UBound(words)
                            prevtxt = htxt
                            htxt = htxt + words(i) + " "
                            If g.MeasureString(htxt, ofont).Width > note_column_width_graphic AndAlso Not prevtxt.EndsWith(vbCrLf) Then
                                htxt = prevtxt
                                htxt = htxt + vbCrLf
                                i = i - 1
                            End If
                        Next
                    Next

                    ' Joining with a space after a trailing one leaves double spaces, also from an
                    ' empty line, whose Split gives one empty word; they are collapsed until none
                    ' remain.
                    Do While InStr(htxt, "  ") > 0
                        htxt = htxt.Replace("  ", " ")
                    Loop

                    .Text = htxt

                    ' txts is updated too, so the resize below keeps the reflowed text and new
                    ' sizes.
                    txts.Item(uid).text = htxt
                End With
            End If
        Next
        resize()

    End Sub

    ''' <summary>
    ''' Merges all texts in txts into the one that sorts first by y, joining them in y order with
    ''' line breaks and deleting the others from the document.
    ''' </summary>
    Sub combine()
        Dim kvpair As KeyValuePair(Of String, textobj)
        Dim uid As String
        Dim arr(1) As String
        Dim alist As New ArrayList
        Dim atextobj As textobj
        Dim ctext As String
        Dim texts2 As New Dictionary(Of String, textobj)

        alist.Clear()
        For Each kvpair In txts
            uid = kvpair.Key
            atextobj = kvpair.Value
            ReDim arr(1)
            arr(0) = uid
            arr(1) = atextobj.y
            alist.Add(arr)
        Next

        ' With no texts there is nothing to keep, so it returns before alist is indexed.
        If alist.Count = 0 Then Exit Sub

        quicksort_arrlist_of_arrays_alphanumeric(alist, 1, 0, alist.Count - 1, 0)

        ' uid stays the first row's id; that text is kept and receives the combined string.
        arr = alist.Item(0)
        uid = arr(0)
        atextobj = txts.Item(uid)
        ctext = atextobj.text
        Dim i As Integer
        For i = 1 To alist.Count - 1
            arr = alist.Item(i)
            atextobj = txts.Item(arr(0))
            ctext = ctext + vbCrLf + atextobj.text
        Next

        atextobj = txts.Item(uid)
        ' The kept text is not deleted, so put_texts below can still find it.
        delete_texts(uid)

        ' txts is cut to the kept entry so resize shows one box, put_texts writes it back, and
        ' refresh rereads the selection unless in_form is True.
        txts.Clear()
        atextobj.text = ctext
        txts.Add(uid, atextobj)

        resize()
        put_texts()
        refresh()
    End Sub

    ''' <summary>
    ''' Deletes every selected user, fabrication and conductor text whose UniqueId differs from id.
    ''' Any exception ends the deletion without a message, leaving texts already deleted gone.
    ''' </summary>
    Sub delete_texts(ByVal id As String)
        Dim utxt As UserLayerText
        Dim utxts As UserLayerTexts
        Dim ftxt As FabricationLayerText
        Dim ftxts As FabricationLayerTexts
        Dim etxt As ConductorLayerText
        Dim etxts As ConductorLayerTexts

        utxts = doc.UserLayerTexts(EPcbSelectionType.epcbSelectSelected, "*", True)
        ftxts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, True)
        etxts = doc.ConductorLayerTexts(EPcbSelectionType.epcbSelectSelected, 0, True)
        Try
            Dim uid As String
            For Each utxt In utxts

                If (Not (utxt.UniqueId = id)) Then utxt.Delete()
            Next
            For Each ftxt In ftxts
                If (Not (ftxt.UniqueId = id)) Then ftxt.Delete()
            Next
            For Each etxt In etxts
                If (Not (etxt.UniqueId = id)) Then etxt.Delete()
            Next

        Catch ex As Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Writes each box's text to the selected document text with the same UniqueId; unselected
    ''' texts are untouched, every matching box is written, and an exception stops the write-back
    ''' without a message.
    ''' </summary>
    Sub put_texts()
        Dim utxt As UserLayerText
        Dim utxts As UserLayerTexts
        Dim ftxt As FabricationLayerText
        Dim ftxts As FabricationLayerTexts
        Dim etxt As ConductorLayerText
        Dim etxts As ConductorLayerTexts

        utxts = doc.UserLayerTexts(EPcbSelectionType.epcbSelectSelected, "*", True)
        ftxts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, True)
        etxts = doc.ConductorLayerTexts(EPcbSelectionType.epcbSelectSelected, 0, True)
        Try
            Dim uid As String
            Dim itm As Control
            For Each utxt In utxts
                uid = utxt.UniqueId
                If txts.ContainsKey(uid) Then
                    For Each itm In Me.Controls
                        If itm.GetType Is GetType(TextBox) Then
                            With CType(itm, TextBox)
                                If .Name = uid Then
                                    ' CRLF from the box is turned back into LF, so "A" CRLF "B" is
                                    ' stored as "A" LF "B".
                                    utxt.TextString = .Text.Replace(vbCrLf, vbLf)
                                End If
                            End With
                        End If
                    Next
                End If
            Next

            For Each ftxt In ftxts
                uid = ftxt.UniqueId
                If txts.ContainsKey(uid) Then
                    For Each itm In Me.Controls
                        If itm.GetType Is GetType(TextBox) Then
                            With CType(itm, TextBox)
                                If .Name = uid Then
                                    ftxt.TextString = .Text.Replace(vbCrLf, vbLf)
                                End If
                            End With
                        End If
                    Next
                End If
            Next

            For Each etxt In etxts
                uid = etxt.UniqueId
                If txts.ContainsKey(uid) Then
                    For Each itm In Me.Controls
                        If itm.GetType Is GetType(TextBox) Then
                            With CType(itm, TextBox)
                                If .Name = uid Then
                                    etxt.TextString = .Text.Replace(vbCrLf, vbLf)
                                End If
                            End With
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Converts the starting 5500 th and sets the label: unit 2 keeps 5500, 3 gives 5.5 in, 4 gives
    ''' 139.7 mm and 5 gives 139700 um; any other unit keeps 5500 and the existing label.
    ''' </summary>
    Sub convert_units()
        Select Case unit
            Case 2
                lbl_column_width.Text = "Column Width (th)"
            Case 3
                lbl_column_width.Text = "Column Width (in)"
                column_width = column_width * 0.001
            Case 4
                lbl_column_width.Text = "Column Width (mm)"
                column_width = column_width * 0.0254
            Case 5
                lbl_column_width.Text = "Column Width (um)"
                column_width = column_width * 25.4
        End Select
        txt_column_width.Text = column_width
    End Sub

    ''' <summary>
    ''' Reverses convert_units to get th, then scales by 96.012/1000 into the width justify compares
    ''' with MeasureString. Example: 139.7 mm × 39.37007874 = 5500 th, and 5500 × 96.012 / 1000 ≈
    ''' 528.07.
    ''' </summary>
    Sub get_note_column_width_graphic()
        Dim nfigure As Double = column_width
        Select Case unit
            Case 2
            Case 3
                nfigure = nfigure * 1000
            Case 4
                nfigure = nfigure * 39.37007874015748
            Case 5
                nfigure = nfigure * 0.03937007874015748
        End Select
        note_column_width_graphic = nfigure * 96.012 / 1000

    End Sub


    ''' <summary>
    ''' put_texts runs before exit so the edits reach the document; Cancel exits without writing.
    ''' </summary>
    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        put_texts()
        System.Windows.Forms.Application.Exit()
        Me.Close()
    End Sub

    Private Sub chk_keep_on_top_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_keep_on_top.CheckedChanged
        If chk_keep_on_top.Checked Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    Private Sub cmd_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        refresh()
    End Sub

    Private Sub cmd_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_cancel.Click
        System.Windows.Forms.Application.Exit()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The implicit conversion throws on non-numeric text, which clears the field and refocuses it.
    ''' The value is in the label's unit and is only converted when justify runs.
    ''' </summary>
    Private Sub txt_column_width_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_column_width.Leave
        Try
            column_width = txt_column_width.Text
        Catch ex As Exception
            Dim tcol As String = txt_column_width.Text
            MsgBox(tcol + " is not a number. Please try again with a number.")
            txt_column_width.Text = ""
            txt_column_width.Focus()
        End Try
    End Sub

    Private Sub cmd_justify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_justify.Click
        justify()
    End Sub
    ''' <summary>
    ''' Each mode button sets mode and reconnects; the loaded texts are not reread.
    ''' </summary>
    Private Sub cmd_expedition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_expedition.Click
        mode = 0
        connect()
    End Sub

    Private Sub cmd_fablink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_fablink.Click
        mode = 1
        connect()
    End Sub

    Private Sub cmd_de_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_de.Click
        mode = 2
        connect()
    End Sub

    Private Sub cmd_combine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_combine.Click
        combine()
    End Sub

    ''' <summary>
    ''' Makes texts on the same line read left to right: two neighbouring rows count as one line
    ''' when their y values differ by less than 1.05 times the first one's height, and such a pair
    ''' with the second further left is swapped.
    ''' </summary>
    Function sort_for_x(ByVal alist As ArrayList, ByVal hts As Dictionary(Of String, Double)) As ArrayList
rep:
        Dim split As Boolean = False
        Dim i As Integer
        Dim arr1() As String
        Dim arr2() As String
        Dim bb() As String
        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim uid As String
        Dim j As Double
        Dim k As Double
        Dim l As Double


        ' This pass only checks whether any such pair is out of order; the swap pass runs only if
        ' one is found.
        For i = 0 To alist.Count - 2
            arr1 = alist.Item(i)
            x1 = arr1(0)
            y1 = arr1(1)
            uid = arr1(2)
            j = hts.Item(uid) * 1.05
            arr2 = alist.Item(i + 1)
            x2 = arr2(0)
            y2 = arr2(1)

            l = Math.Abs(y2 - y1)
            ' Example: height 100 gives a tolerance of 105, so A at (500, 1000) then B at (200,
            ' 1050) is swapped to B, A, while B at (200, 1200) would stay.
            If Math.Abs(y2 - y1) < j Then
                If x2 < x1 Then split = True
            End If
        Next

        If split Then
            For i = 0 To alist.Count - 2
                arr1 = alist.Item(i)
                x1 = arr1(0)
                y1 = arr1(1)
                uid = arr1(2)
                j = hts.Item(uid) * 1.05
                arr2 = alist.Item(i + 1)
                x2 = arr2(0)
                y2 = arr2(1)
                k = y1
                l = y2
                l = Math.Abs(y2 - y1)
                If l < j Then
                    If x2 < x1 Then
                        bb = arr1
                        arr1 = arr2
                        arr2 = bb
                        alist.Item(i) = arr1
                        alist.Item(i + 1) = arr2
                        y1 = alist.Item(i)(1)
                        y2 = alist.Item(i + 1)(1)
                    End If
                End If
            Next
        End If

        ' The check is repeated and, while a same-line pair is still reversed, everything restarts
        ' at rep, like repeated bubble-sort passes.
        split = False
        For i = 0 To alist.Count - 2
            arr1 = alist.Item(i)
            x1 = arr1(0)
            y1 = arr1(1)
            uid = arr1(2)
            j = hts.Item(uid) * 1.05
            arr2 = alist.Item(i + 1)
            x2 = arr2(0)
            y2 = arr2(1)
            If Math.Abs(y2 - y1) < j Then
                If x2 < x1 Then split = True
            End If
        Next
        If split = True Then GoTo rep
        Return alist
    End Function

    ''' <summary>
    ''' Tab writes every box back, so moving between boxes commits the edits before OK.
    ''' </summary>
    Sub tbox_key_preview_down(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles tbox.PreviewKeyDown
        If e.KeyCode = Keys.Tab Then
            put_texts()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the form rereads the selection, but refresh returns at once while in_form is True.
    ''' </summary>
    Private Sub Main_Form_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        refresh()
    End Sub

    ''' <summary>
    ''' Clearing in_form lets the next MouseEnter's refresh run.
    ''' </summary>
    Private Sub Main_Form_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        in_form = False
    End Sub

    ''' <summary>
    ''' refresh runs before in_form is set, so returning to the form picks up a changed selection,
    ''' while refresh stays suppressed as long as the pointer is inside.
    ''' </summary>
    Private Sub Main_Form_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        refresh()
        in_form = True
    End Sub
End Class
