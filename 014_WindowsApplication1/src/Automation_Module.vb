Imports Microsoft.Win32
''' <summary>
''' Connection state of the editor (Expedition PCB, FablinkXE or Drawing Editor) and the values the
''' form shares. proceed is set False by any lookup or connect step that fails.
''' </summary>
Module Automation_Module
    Public app As Object
    Public doc As MGCPCB.Document
    Public proceed As Boolean
    Public prog_id As Integer
    Public mglaunch_path As String
    ' mode: 0 Expedition PCB, 1 FablinkXE, 2 Drawing Editor. unit: the document's unit code.
    Public mode As Integer
    Public unit As Integer
    ' The shown texts by UniqueId; the column width in the document's unit and in pixels; the mouse is over the form.
    Public txts As New Dictionary(Of String, textobj)
    Public column_width As Double
    Public note_column_width_graphic As Double
    Public in_form As Boolean

    Sub pcb_connect()
        connect_to("MGCPCB.ExpeditionPCBApplication", 0)
    End Sub

    Sub fab_connect()
        connect_to("MGCPCB.FablinkXEApplication", 1)
    End Sub

    Sub de_connect()
        connect_to("MGCPCB.DrawingEditorApplication", 2)
    End Sub

    ' Attaches to the running program of that ProgID and licenses its open document. On success doc
    ' is that document, proceed is True and mode says which program it is.
    Private Sub connect_to(ByVal prog As String, ByVal m As Integer)
        proceed = False
        Try
            app = GetObject(, prog)
            doc = app.ActiveDocument
        Catch ex As Exception
            doc = Nothing
        End Try
        If licenseDoc(doc) <> 1 Then
            doc = Nothing
            Exit Sub
        End If
        proceed = True
        mode = m
    End Sub

    Sub disconnect()
        doc = Nothing
        app = Nothing
    End Sub

    Sub get_ver()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim retMsg As String
        Dim pos As Integer
        Dim sValue As String

        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\MGCPCB.ExpeditionPCBApplication\CurVer", False)
        If regKey Is Nothing Then
            ' If registry keys are missing then it is probably because the installation didn't go well.
            retMsg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            retMsg = retMsg & "tools have not been installed properly." & vbCrLf & vbCrLf
            retMsg = retMsg & "Try to correct that then start over. "
            MsgBox(retMsg)
            proceed = False
        Else
            sValue = regKey.GetValue("")
            ' For "MGCPCB.ExpeditionPCBApplication.2" InStrRev gives the 1-based dot position, and
            ' the 0-based Substring then starts just after the dot, giving "2". A non-numeric
            ' suffix makes CInt throw.
            pos = InStrRev(sValue, ".")
            sValue = sValue.Substring(pos)
            prog_id = CInt(sValue)
            regKey.Close()
        End If ' of registry key lookups
    End Sub

    Sub get_mglaunch()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim retMsg As String
        ' Find the installation path for the MGC Automation tools.
        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\mglaunch.exe", False)
        If regKey Is Nothing Then
            ' If registry keys are missing then it is probably because the installation didn't go well.
            retMsg = "Critical registry keys are missing.  This most likely means that the Mentor Graphics "
            retMsg = retMsg & "tools have not been installed properly." & vbCrLf & vbCrLf
            retMsg = retMsg & "Try to correct that then start over. "
            MsgBox(retMsg)
            proceed = False
        Else
            ' The default value of the App Paths key is the executable's full path.
            mglaunch_path = regKey.GetValue("")
            regKey.Close()
        End If ' of registry key lookups
    End Sub
    ''' <summary>
    ''' Returns 1 on success, 0 when docObj is Nothing, -1 on a general error, -2 if the license
    ''' server cannot be created, and -3 if revalidation fails. Each failure shows a message box.
    ''' </summary>
    Public Function licenseDoc(ByRef docObj As MGCPCB.Document) As Short
        Dim licToken As Integer
        Dim objLicSrv As Object
        Dim msg As String
        Dim BUTTON As Integer
        Dim docKey As Integer
        Dim retVal As Integer

        On Error GoTo errHandler

        If docObj Is Nothing Then
            'Check docObj parameter
        Else
            ' Get key from Expedition MegaWare document object
            docKey = docObj.Validate(0)

            ' The handler is switched around each call so the error label reports which step
            ' failed.
            On Error GoTo failed_objLicSrv

            ' Create license server object
            objLicSrv = CreateObject("MGCPCBAutomationLicensing.Application")

            If objLicSrv Is Nothing Then GoTo failed_objLicSrv

            On Error GoTo errHandler

            licToken = objLicSrv.GetToken(docKey)

            On Error GoTo failed_licDoc

            'Revalidate the document using the license token
            retVal = docObj.Validate(licToken)

            On Error GoTo errHandler

            licenseDoc = 1
        End If

' Every path, including the error paths, ends here and releases objLicSrv.
exit_licenseDoc:
        'This sample doesn't keep track of a license server object so it should be told to release
        'its tokens.
        objLicSrv = Nothing

        Exit Function

show_error:
        BUTTON = MsgBoxStyle.Critical + MsgBoxStyle.OkOnly
        MsgBox(msg, BUTTON, "Retrieving license for document")
        GoTo exit_licenseDoc

errHandler:

        msg = "** Error ** " & ErrorToString()
        licenseDoc = -1
        GoTo show_error

failed_objLicSrv:
        msg = "** Error ** Could not create license server object"
        licenseDoc = -2
        GoTo show_error

failed_licDoc:
        msg = "** Error ** Failed to validate document object"
        ' Str pads positive numbers with a leading space, and Trim removes it.
        msg = msg & vbCrLf & "    License token : " & Trim(Str(licToken))
        msg = msg & vbCrLf & "    Document key  : " & Trim(Str(docKey))

        licenseDoc = -3
        GoTo show_error
    End Function

    ''' <summary>
    ''' Same partitioning as the numeric sort, but ordered by compare_strings on element idx. dir 1
    ''' sorts ascending in natural order (R2 before R10) and dir 0 sorts descending.
    ''' </summary>
    Public Sub quicksort_arrlist_of_arrays_alphanumeric(ByVal alist As ArrayList, ByVal idx As Integer, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)
        If alist.Count <= 1 Then
            Exit Sub
        End If
        Dim low As Long
        Dim high As Long
        low = first
        high = last

        Dim pivot As Integer = Int((first + last) / 2)
        Dim pivotval As String = alist(pivot)(idx)

        If dir <> 0 Then

            Do
                Do While Not compare_strings(alist(low)(idx), pivotval, "down")
                    low = low + 1
                Loop

                Do While compare_strings(alist(high)(idx), pivotval, "up")
                    high = high - 1
                Loop

                If low <= high Then
                    Dim tempArrObj As Object()
                    tempArrObj = alist(low)
                    alist(low) = alist(high)
                    alist(high) = tempArrObj
                    low = low + 1
                    high = high - 1
                End If

            Loop Until low > high

            If first < high Then
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, high, dir)
            End If
            If low < last Then
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, low, last, dir)
            End If

            If dir = 1 Then
                Exit Sub
            End If

        End If

        Do
            Do While compare_strings(alist(low)(idx), pivotval, "up")
                low = low + 1
            Loop

            Do While Not compare_strings(alist(high)(idx), pivotval, "down")
                high = high - 1
            Loop

            If low <= high Then
                Dim tempArrObj As Object()
                tempArrObj = alist(low)
                alist(low) = alist(high)
                alist(high) = tempArrObj
                low = low + 1
                high = high - 1
            End If

        Loop Until low > high
        If first < high Then
            quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, high, dir)
        End If
        If low < last Then
            quicksort_arrlist_of_arrays_alphanumeric(alist, idx, low, last, dir)
        End If

    End Sub

    ''' <summary>
    ''' Natural order compare. It returns False when s1 sorts before s2, and also when the strings
    ''' are equal and up_down is "up". Otherwise it returns True. The sort routines use "down" to
    ''' test "before" and "up" to test "after".
    ''' </summary>
    Public Function compare_strings(ByVal s1 As String, ByVal s2 As String, ByVal up_down As String) As Boolean
        Dim r As New System.Text.RegularExpressions.Regex("regularexpression")

        If s1 = s2 Then
            If up_down = "up" Then
                Return False
            End If
        Else
            s1 = s1.Replace(" ", "")
            s2 = s2.Replace(" ", "")
            ' The capturing group keeps the digit runs in the result. "R10" splits into "R", "10",
            ' "" and "R9" into "R", "9", "", so R9 sorts before R10 because 9 < 10 is compared
            ' numerically.
            Dim split_s1() As String = System.Text.RegularExpressions.Regex.Split(s1, "([0-9]+)")
            Dim split_s2() As String = System.Text.RegularExpressions.Regex.Split(s2, "([0-9]+)")
            ' The -1 stops the loop before the last piece, which is the empty string after a
            ' trailing digit run.
            Dim ub1 As Integer = UBound(split_s1) - 1
            Dim ub2 As Integer = UBound(split_s2) - 1
            Dim lowest_ub As Integer
            If ub1 < ub2 Then
                lowest_ub = ub1
            Else
                lowest_ub = ub2
            End If

            For i As Integer = 0 To lowest_ub
                If split_s1(i) = split_s2(i) Then
                    Continue For
                End If

                'The first n segments are identical. Determine which one to return.
                If IsNumeric(split_s1(i)) Then
                    If CDbl(split_s1(i)) < CDbl(split_s2(i)) Then
                        GoTo string1IsBefore
                    Else
                        Exit For
                    End If
                Else
                    If split_s1(i) < split_s2(i) Then
                        GoTo string1IsBefore
                    Else
                        Exit For
                    End If
                End If

            Next
        End If

        ' This is also reached when every compared piece matches, for example "R" against "R1", so
        ' both argument orders return True.
        Return True

string1IsBefore:

        Return False

    End Function
End Module
