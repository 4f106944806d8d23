''' <summary>
''' Runs as a one-shot batch job: on load the form hides itself, connects, tidies the
''' forward-annotation log and then compares an old and a new netlist file, printing every result
''' with Debug.Print before ending the process. go reads the log into an ArrayList, blanks or
''' removes unwanted blocks and lines in three passes, prints what is left, then calls
''' compare_netlist. compare_netlist turns each netlist file into two dictionaries, nets to pins and
''' part numbers to components, through get_netlist_dictionary and get_partlist_dictionary, and
''' reports the differences. Both helpers rewrite the ArrayList they receive, so the part pass works
''' on the list as the net pass left it.
''' </summary>
Public Class Main_Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Main_FormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Visible = False

        MGCPCB_Connect()

        ' go does all the work; once it returns, the End statement stops the process, so the
        ' hidden form is never shown.
        Me.go()

        End

    End Sub

    Sub go()
        Dim sw As New Stopwatch()
        Dim elapsed_time As Long
        Dim time_in_seconds As Double

        sw.Start() ' Starting timer
        Dim f1, temp As String
        Dim temparr() As String
        Dim i, j As Integer


        f1 = doc.Path & "LogFiles\ForwardAnnotation.txt"

        Debug.Print("path: " & f1)

        Dim f1AList As New System.Collections.ArrayList
        f1AList = read_file(f1)

        Debug.Print("there are " & f1AList.Count & " lines in the file")

        Dim search As String

        'removing  problem lines
        For i = 0 To f1AList.Count - 1

            search = "Symbol / PartsDB property mismatch"

            ' A mismatch warning is cleared as a whole block: every line from the nearest earlier
            ' line containing "WARNING: Block" up to, but not including, the next line containing
            ' the packaging check message is blanked. Lines are blanked rather than removed so
            ' indexes stay valid while the loop runs.
            If InStr(f1AList(i), search) > 0 Then

                'remove previous lines at the start of this block
                j = i
                ' The mismatch line is blanked before the backward scan, so the scan really starts
                ' from the line above it; the block's start line stops the scan and is blanked
                ' just after the loop.
                f1AList(j) = ""
                While InStr(f1AList(j), "WARNING: Block") <= 0
                    f1AList(j) = ""
                    j = j - 1
                End While

                'remove the line that starts this block
                f1AList(j) = ""

                'remove current line and lines before the end of this block
                f1AList(i) = ""
                ' Advancing i inside the For loop also moves the outer loop on, so scanning
                ' resumes just past the closing message line, which is kept.
                While InStr(f1AList(i), "Checking the validity of the packaging of prepackaged schematic") <= 0
                    f1AList(i) = ""
                    i = i + 1
                End While
            End If
        Next

        'removing leading spaces and collapsing repeated spaces
        For i = 0 To f1AList.Count - 1
            temp = f1AList(i)

            ' Replace has to be repeated because one pass only halves a run of spaces: four spaces
            ' become two, then one.
            While InStr(temp, "  ") > 0
                temp = temp.Replace("  ", " ")
            End While

            ' After collapsing there is at most one leading space, so dropping a single character
            ' is enough.
            If InStr(temp, " ") = 1 Then temp = temp.Substring(1)
            f1AList(i) = temp

            'make Part Number lines look similar to others
            If InStr(f1AList(i), "Part Numb:") > 0 And InStr(f1AList(i), "Vend Part:") > 0 Then
                temp = f1AList(i)
                temp = temp.Replace("          ", "") 'remove spaces
                ' Splitting the collapsed line on single spaces puts the value after "Part Numb:"
                ' at index 2; "Part Numb: ABC123 Vend Part: X" becomes just "ABC123".
                temparr = Split(temp, " ")
                f1AList(i) = temparr(2) 'only get value
            End If


            'removing netclustering problem lines
            If InStr(f1AList(i), "Clustering") > 0 Then
                ' Everything from a line containing "Clustering" through the next such line is
                ' blanked, both marker lines included, and advancing i moves the outer loop past
                ' the block.
                f1AList(i) = ""
                i = i + 1
                While InStr(f1AList(i), "Clustering") <= 0
                    f1AList(i) = ""
                    i = i + 1
                End While
                f1AList(i) = ""
            End If
        Next

        'removing lines I don't care about

        For i = f1AList.Count - 1 To 0 Step -1

            ' After a RemoveAt the next line moves up to i; at the end of the list there is none.
            If InStr(f1AList(i), "ForwardAnnotation Page") > 0 Then f1AList.RemoveAt(i)
            If i < f1AList.Count AndAlso InStr(f1AList(i), "PartsDB Property: Description =") > 0 Then f1AList.RemoveAt(i)
            ' Walking backwards means a removal only shifts lines already visited; dropping the
            ' later of two adjacent blanks leaves a single blank wherever a run of blank lines
            ' was.
            If i > 0 AndAlso i < f1AList.Count AndAlso f1AList(i) = "" AndAlso f1AList(i - 1) = "" Then f1AList.RemoveAt(i)
        Next

        Debug.Print("there are " & f1AList.Count & " lines in the file")

        For i = 0 To f1AList.Count - 1
            Debug.Print(f1AList(i))
        Next

        compare_netlist()

        sw.Stop() ' Stopping timer
        elapsed_time = sw.ElapsedMilliseconds
        ' Milliseconds are turned into seconds rounded to four places, so 1234 ms prints as 1.234.
        time_in_seconds = Math.Round(elapsed_time / 1000, 4)
        Debug.Print("completion in " & time_in_seconds & " seconds")

    End Sub

    'compares the script's netlist files so I can see if something changed stupidly

    Sub compare_netlist()
        ' Each dictionary maps the first token of a line, a net name or part number, to the list
        ' of tokens that followed it.
        Dim net1, net2, part1, part2 As New Dictionary(Of String, List(Of String))
        Dim i As Integer

        Dim sb As New System.Text.StringBuilder
        sb.AppendLine(vbCrLf)

        Dim f1 = doc.Path & "LogFiles\KeyinNetList_old.txt"
        Dim f2 = doc.Path & "LogFiles\KeyinNetList.txt"

        Dim f1AList As New System.Collections.ArrayList
        Dim f2AList As New System.Collections.ArrayList

        f1AList = read_file(f1)
        f2AList = read_file(f2)

        ' An ArrayList is a reference type, so get_netlist_dictionary rewrites f1AList and f2AList
        ' in place, and get_partlist_dictionary below is given these already rewritten lists.
        net1 = get_netlist_dictionary(f1AList)
        net2 = get_netlist_dictionary(f2AList)

        Dim list1, list2 As List(Of String)
        Dim net1key As String
        Dim net As New KeyValuePair(Of String, List(Of String))


        sb.AppendLine("Nets removed from the design:" & vbCrLf)

        'compare keys and remove old nets
        For Each net In net1
            net1key = net.Key
            ' A net counts as removed when its name appears only in the old file; its pins are not
            ' compared here.
            If net2.ContainsKey(net1key) = False Then
                'remove net
                sb.AppendLine(net1key)

            End If
        Next


        sb.AppendLine(vbCrLf & "Nets added to the design:" & vbCrLf)

        'compare keys and add new nets
        For Each net In net2
            net1key = net.Key
            If net1.ContainsKey(net1key) = False Then
                'add net
                sb.AppendLine(net1key)
            End If
        Next

        sb.AppendLine(vbCrLf & "Net changes:" & vbCrLf)


        'look at keys in f1, if in f2 find difference in values
        Dim missing_pins, added_pins As List(Of String)
        Dim str As String
        For Each net In net1
            net1key = net.Key


            If net2.ContainsKey(net1key) = True Then

                ' The lists are rebuilt for each net so one net's differences don't carry into the
                ' next.
                missing_pins = New List(Of String)
                added_pins = New List(Of String)

                list1 = net.Value
                list2 = net2(net1key)
                ' Differences are by membership only: a pin only in the old list goes into
                ' added_pins and is printed under the removed heading, and a pin only in the new
                ' list goes into missing_pins and is printed as added. For old GND [U1-1, U2-3]
                ' and new [U1-1, U3-2] the report lists U3-2 as added and U2-3 as removed. A pin
                ' repeated in one list but present once in the other is not reported.
                For Each str In list1
                    If list2.Contains(str) = False Then
                        added_pins.Add(str)
                    End If
                Next

                For Each str In list2
                    If list1.Contains(str) = False Then
                        missing_pins.Add(str)
                    End If
                Next

                If missing_pins.Count > 0 Or added_pins.Count > 0 Then
                    sb.AppendLine(net1key & ": ")
                    If missing_pins.Count > 0 Then
                        sb.AppendLine(vbTab & "Pins added to this net: ")
                        For Each str In missing_pins
                            sb.AppendLine(vbTab & vbTab & str)
                        Next
                    End If

                    If added_pins.Count > 0 Then
                        sb.AppendLine(vbTab & "Pins removed from this net: ")
                        For Each str In added_pins
                            sb.AppendLine(vbTab & vbTab & str)
                        Next
                    End If


                End If
            End If
        Next


        'do the same step with the part numbers
        part1 = get_partlist_dictionary(f1AList)
        part2 = get_partlist_dictionary(f2AList)

        'loop through part keys and get a list of part numbers removed and added
        Dim part_removed As New List(Of String)
        Dim part_added As New List(Of String)

        For Each net In part1
            net1key = net.Key

            If part2.ContainsKey(net1key) = False Then
                part_removed.Add(net1key)
            End If

        Next

        ' Unlike the net sections, the part headings are printed only when there is something to
        ' list.
        If part_removed.Count > 0 Then
            sb.AppendLine("Part Numbers removed from the design:" & vbCrLf)

            For i = 0 To part_removed.Count - 1
                sb.AppendLine(vbTab & part_removed(i))
            Next
        End If

        For Each net In part2
            net1key = net.Key

            If part1.ContainsKey(net1key) = False Then
                part_added.Add(net1key)
            End If
        Next

        If part_added.Count > 0 Then
            sb.AppendLine(vbCrLf & "Part Numbers added to the design:" & vbCrLf)

            For i = 0 To part_added.Count - 1
                sb.AppendLine(vbTab & part_added(i))
            Next
        End If

        'look at keys in f1, if in f2 find difference in values
        Dim missing_comp, added_comp As List(Of String)

        sb.AppendLine(vbCrLf & "Component changes:" & vbCrLf)

        For Each net In part1
            net1key = net.Key

            If part2.ContainsKey(net1key) = True Then

                missing_comp = New List(Of String)
                added_comp = New List(Of String)

                list1 = net.Value
                list2 = part2(net1key)
                ' Here the names match the headings: missing_comp holds components only in the old
                ' list and added_comp those only in the new one.
                For Each str In list1
                    If list2.Contains(str) = False Then
                        missing_comp.Add(str)
                    End If
                Next

                For Each str In list2
                    If list1.Contains(str) = False Then
                        added_comp.Add(str)
                    End If
                Next

                If missing_comp.Count > 0 Or added_comp.Count > 0 Then
                    sb.AppendLine(net1key & ": ")
                    If added_comp.Count > 0 Then
                        sb.AppendLine(vbTab & "Components added to this Part Number: ")
                        For Each str In added_comp
                            sb.AppendLine(vbTab & vbTab & str)
                        Next
                    End If

                    If missing_comp.Count > 0 Then
                        sb.AppendLine(vbTab & "Components removed from this Part Number: ")
                        For Each str In missing_comp
                            sb.AppendLine(vbTab & vbTab & str)
                        Next
                    End If


                End If
            End If
        Next

        ' The whole report goes to Debug.Print only; nothing is written to a file or shown on the
        ' form.
        Debug.Print(sb.ToString)


    End Sub


    ''' <summary>
    ''' Changes the ArrayList passed in: continuation lines are folded up, lines before the part
    ''' section are cleaned or blanked, and every blank line is dropped before the net lines are
    ''' parsed into the dictionary.
    ''' </summary>
    Function get_netlist_dictionary(ByVal f1 As ArrayList) As Dictionary(Of String, List(Of String))

        Dim Dict As New Dictionary(Of String, List(Of String))

        Dim i, j As Integer
        Dim temp() As String

        Dim linestr, keystr As String
        Dim ValList As List(Of String)

        'combine multilines
        For i = f1.Count - 1 To 1 Step -1
            ' Going backwards folds a chain of continuation lines into the first one: for "A \1",
            ' "*\2", "*\3" the last joins the middle, which then joins the first, giving "A
            ' \1\2\3". Every "*" in a continuation line is removed, not only the leading one.
            If InStr(f1(i), "*") = 1 Then
                linestr = f1(i)
                linestr = linestr.Replace("*", "")
                f1(i - 1) = f1(i - 1) & linestr
                f1(i) = ""
            End If
        Next

        For i = 0 To f1.Count - 1
            'stop at the part section
            If InStr(f1(i), "%Part") > 0 Then
                ' Lines from the part section on keep their backslashes here, so
                ' get_partlist_dictionary can still tell them apart later.
                Exit For
            End If
            linestr = f1(i)
            ' Only lines holding a backslash are kept; they lose every backslash and have space
            ' runs collapsed so tokens are separated by single spaces, while all other lines are
            ' blanked.
            If InStr(linestr, "\") <= 0 Then
                f1(i) = ""
            Else
                While InStr(linestr, "  ") > 0
                    linestr = linestr.Replace("  ", " ")
                End While


                linestr = linestr.Replace("\", "")

                f1(i) = linestr

                If InStr(f1(i), "%page") > 0 Then
                    f1(i) = ""
                End If
            End If

        Next

        'remove blanks so file read will work
        For i = f1.Count - 1 To 0 Step -1
            ' Walking backwards keeps RemoveAt from skipping the line that shifts into the removed
            ' slot.
            If f1(i) = "" Then f1.RemoveAt(i)
        Next

        'read in data and create a dictionary 

        For i = 0 To f1.Count - 1

            If InStr(f1(i), "%Part") > 0 Then
                Exit For
            End If

            ' The first token is the key and every other non-empty token a value; "GND U1-1 U2-3"
            ' gives key GND with values U1-1 and U2-3.
            temp = Split(f1(i), " ")

            keystr = temp(0)

            ValList = New List(Of String)
            'pin/net numbers
            For j = 1 To UBound(temp)
                If temp(j) <> "" Then
                    ValList.Add(temp(j))
                End If
            Next

            'add value to dictionary based on key
            If Dict.ContainsKey(keystr) = False Then
                Dict.Add(keystr, ValList)
            Else
                ' A key seen again has its values appended to the list already stored, so a net
                ' spread over several lines ends up as one entry.
                Dim new_list As List(Of String)
                new_list = Dict(keystr)
                'append the new values
                For j = 0 To ValList.Count - 1
                    new_list.Add(ValList(j))
                Next
                Dict(keystr) = new_list
            End If

        Next

        'check dictionary
        Dim net As New KeyValuePair(Of String, List(Of String))


        For Each net In Dict
            ValList = net.Value
            keystr = ValList(0)
            For i = 1 To ValList.Count - 1
                keystr = keystr & ", " & ValList(i)
            Next
        Next


        Return Dict


    End Function


    ''' <summary>
    ''' Runs the same cleanup as get_netlist_dictionary but over the whole list, then parses only
    ''' the lines after the first "%Part" line into part numbers and their components.
    ''' </summary>
    Function get_partlist_dictionary(ByVal f1 As ArrayList) As Dictionary(Of String, List(Of String))

        Dim Dict As New Dictionary(Of String, List(Of String))

        Dim i, j, start_index As Integer
        Dim temp() As String

        Dim linestr, keystr As String
        Dim ValList As List(Of String)

        'combine multilines
        For i = f1.Count - 1 To 1 Step -1
            If InStr(f1(i), "*") = 1 Then
                linestr = f1(i)
                linestr = linestr.Replace("*", "")
                f1(i - 1) = f1(i - 1) & linestr
                f1(i) = ""
            End If
        Next

        For i = 0 To f1.Count - 1
            linestr = f1(i)
            ' When the list has already been through get_netlist_dictionary, its net lines have
            ' lost their backslashes, so this pass blanks them and only the part lines survive.
            If InStr(linestr, "\") <= 0 Then
                f1(i) = ""
            Else
                While InStr(linestr, "  ") > 0
                    linestr = linestr.Replace("  ", " ")
                End While


                linestr = linestr.Replace("\", "")

                f1(i) = linestr

                If InStr(f1(i), "%page") > 0 Then
                    f1(i) = ""
                End If
            End If

        Next

        'remove blanks so file read will work
        For i = f1.Count - 1 To 0 Step -1
            If f1(i) = "" Then f1.RemoveAt(i)
        Next

        'Removes the header
        i = 0
        While i <= f1.Count - 1
            If InStr(f1(i), "%Part") > 0 Then
                ' If no "%Part" line remains, start_index stays 0 and parsing starts at the top of
                ' the list.
                start_index = i + 1
                Exit While
            End If
            i = i + 1
        End While


        'read in data and create a dictionary 
        For i = start_index To f1.Count - 1


            ' Parsing matches the net version: the first token is the part number key and the
            ' other non-empty tokens are its components, appended when a key repeats.
            temp = Split(f1(i), " ")

            keystr = temp(0)

            ValList = New List(Of String)
            'pin/net numbers
            For j = 1 To UBound(temp)
                If temp(j) <> "" Then
                    ValList.Add(temp(j))
                End If
            Next

            'add value to dictionary based on key
            If Dict.ContainsKey(keystr) = False Then
                Dict.Add(keystr, ValList)
            Else
                Dim new_list As List(Of String)
                new_list = Dict(keystr)
                'append the new values
                For j = 0 To ValList.Count - 1
                    new_list.Add(ValList(j))
                Next
                Dict(keystr) = new_list
            End If

        Next

        'check dictionary
        Dim net As New KeyValuePair(Of String, List(Of String))


        For Each net In Dict
            ValList = net.Value
            keystr = ValList(0)
            For i = 1 To ValList.Count - 1
                keystr = keystr & ", " & ValList(i)
            Next
        Next


        Return Dict


    End Function

    Sub Cmd_quitClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

End Class
