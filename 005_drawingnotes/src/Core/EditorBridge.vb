Imports drawing_notes
Imports System.IO
Imports System.Text.RegularExpressions

Imports Microsoft.Win32

Namespace Global.Core
Module EditorBridge
#Region "Public Variables"

    Public EditorApp As MGCPCB.DrawingEditorApplication
    Public ActiveDocument As MGCPCB.Document

    Public EditorReady As Boolean

    Public EditorGui As MGCPCB.Gui
    Public DocumentAttached As Boolean

    Public PcbEnvironment As MGCPCB.Environment
    Public Sheets As MGCPCB.Sheets
    Public CurrentSheet As MGCPCB.Sheet
    Public Boards As MGCPCB.Boards
    Public CurrentBoard As MGCPCB.Board

    Public IsAvailable As Boolean

    Public OfficeVersion As Integer
    Public InstallPath As String
    Public ConfigFilePath As String
    Public AppDataFolder As String

    Public ScratchText As String
    Public ReportText As String
    Public LayerLabel As String
    Public DefaultUnitText As String

    Public NoteIndex As Integer
    Public NoteRowCount As Integer
    Public FirstRow As Integer
    Public LastRow As Integer
    Public LeaderCount As Integer
    Public FlagId As Integer

    Public NotesByKey As New Dictionary(Of String, drawing_notes.NoteEntry)
    Public TextByKey As New Dictionary(Of String, String)
    Public ImpedancesByKey As New Dictionary(Of String, drawing_notes.impedance)

    Public RuleAreas As New List(Of drawing_notes.rule_area)
    Public LeaderXValues As New List(Of Double)
    Public LeaderYValues As New List(Of Double)

    Public ClickLocation As New Point

    ''' <summary>
    ''' A two-dimensional array indexed (row, point) with rows 0 to 2. Both Put methods size their
    ''' copies from UBound(ShapePoints, 2).
    ''' </summary>
    Public ShapePoints As Object

    Public DrawingUnitCode As Integer
    Public FontName As String
    Public TextHeight As Double
    Public TextLineCount As Integer
    Public SpacingValue As Double
    Public LineWidth As Double
    Public LeaderLength As Double
    Public UnitName As String
    ''' <summary>
    ''' Set by ApplyUnitScale and temporarily replaced, text by text, in RepositionNoteTexts.
    ''' </summary>
    Public ScaleFactor As Double
    Public UnitDivisor As Double
    Public ColumnWidth As Double
    Public ColumnWidthPixels As Integer
    Public TextWidth As Double
    Public RowHeight As Double
    Public MarginX As Double
    Public OffsetX As Double
    Public MarginY As Double
    Public LabelText As String
    Public ColumnHeight As Double
    Public ColumnHeightPixels As Integer
    Public UserLayerName As String
    Public PositionStep As Double
    Public GfxWidth As Double
    Public OriginX As Double
    Public OriginY As Double
    Public OffsetY As Double
    Public NudgeDistance As Double
    Public GapDistance As Double
    ''' <summary>
    ''' Keyed by String; PutLeaderGraphics looks it up with FlagId.
    ''' </summary>
    Public FlagsByKey As New Dictionary(Of String, drawing_notes.flag)
    Public UnitCode As Integer
    Public AngleUnitCode As Integer

    Public NoteFont As Font
    Public NoteText As String
    Public PageWidth As Double
    Public PageHeight As Double
    Public BorderWidth As Double
    Public BorderHeight As Double
    Public HeaderHeight As Double
    Public FooterHeight As Double
    Public AnchorX As Double
    Public AnchorY As Double
    Public NoteCount As Integer
    Public TextValue As String
    Public CurrentFlag As drawing_notes.flag

    Public ColumnIndex As Integer
    Public RowIndex As Integer
    Public SelectedNoteRow As DataGridViewRow
    Public FlagRow As DataGridViewRow

    Public NoteKey As String
    Public FlagKey As String
    Public ImpedanceKey As String

    Public DefaultPointIndex As Integer = -1

    ' share for misc menus
    Public NoteRows As New List(Of DataGridViewRow)
    Public FlagRows As New List(Of DataGridViewRow)

#End Region

#Region "Public Subroutines"
    ''' <summary>
    ''' GetObject with an empty path only attaches to an editor that is already running and never
    ''' starts one. The plain ProgID is tried first, then one suffixed with OfficeVersion, which
    ''' LoadSettings sets just before.
    ''' </summary>
    Public Sub ConnectToEditor()

        LoadSettings()

        Try
            EditorApp = GetObject(, "MGCPCB.ExpeditionPCBApplication")
            ActiveDocument = EditorApp.ActiveDocument
            ' Any result other than 1 discards the document, so the next attempt or the Nothing
            ' check below treats it as not connected.
            If (ValidateDocument(ActiveDocument) <> 1) Then
                ActiveDocument = Nothing
            End If
        Catch ex As Exception
        End Try
        If (ActiveDocument Is Nothing) Then
            Try
                EditorApp = GetObject(, "MGCPCB.ExpeditionPCBApplication." + OfficeVersion.ToString)
                ActiveDocument = EditorApp.ActiveDocument
                If (ValidateDocument(ActiveDocument) <> 1) Then
                    ActiveDocument = Nothing
                End If
            Catch ex As Exception
            End Try
        End If
        ' IsAvailable is only ever cleared here and DocumentAttached only ever set True; neither
        ' is reset on the other branch.
        If (ActiveDocument Is Nothing) Then
            IsAvailable = False
        Else
            DocumentAttached = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike DetachDocument, this also clears EditorReady. Neither one resets DocumentAttached.
    ''' </summary>
    Public Sub ReleaseEditor()
        ActiveDocument = Nothing
        EditorApp = Nothing
        EditorReady = False
    End Sub

    ''' <summary>
    ''' Same sequence as ConnectToEditor, but with the MGCPCB.DrawingEditorApplication ProgIDs.
    ''' </summary>
    Public Sub ConnectToEditorByVersion()

        LoadSettings()

        Try
            EditorApp = GetObject(, "MGCPCB.DrawingEditorApplication")
            ActiveDocument = EditorApp.ActiveDocument
            If (ValidateDocument(ActiveDocument) <> 1) Then
                ActiveDocument = Nothing
            End If
        Catch ex As Exception
        End Try
        If (ActiveDocument Is Nothing) Then
            Try
                EditorApp = GetObject(, "MGCPCB.DrawingEditorApplication." + OfficeVersion.ToString)
                ActiveDocument = EditorApp.ActiveDocument
                If (ValidateDocument(ActiveDocument) <> 1) Then
                    ActiveDocument = Nothing
                End If
            Catch ex As Exception
            End Try
        End If
        If (ActiveDocument Is Nothing) Then
            IsAvailable = False
        Else
            DocumentAttached = True
        End If
    End Sub

    Public Sub DetachDocument()
        ActiveDocument = Nothing
        EditorApp = Nothing
    End Sub

    ''' <summary>
    ''' Reads Version and Datapath from datapath.txt in the local application data folder, one
    ''' key=value pair per line. Keys match case-sensitively, and a value containing "=" keeps only
    ''' the text before its second "=".
    ''' </summary>
    Public Sub LoadSettings()

        Dim lines As New ArrayList

        ConfigFilePath = ""
        OfficeVersion = -1
        InstallPath = ""
        AppDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + "\Z_AutoUpdate"

        If System.IO.Directory.Exists(AppDataFolder) = True Then
            ConfigFilePath = AppDataFolder + "\datapath.txt"
        End If
        If ConfigFilePath <> "" Then
            If File.Exists(ConfigFilePath) = True Then
                ' This is the one-argument ReadLines, so lines are 0-based with no leading blank
                ' entry.
                lines = ReadLines(ConfigFilePath)
                For h As Integer = 0 To lines.Count - 1
                    If InStr(lines(h), "=", CompareMethod.Binary) > 0 Then
                        Dim parts() As String = Split(lines(h), "=", -1, CompareMethod.Binary)

                        If parts(0) = "Version" Then
                            ' CInt raises on a non-numeric Version value, and nothing here handles
                            ' it.
                            OfficeVersion = CInt(parts(1))
                        End If

                        If parts(0) = "Datapath" Then
                            InstallPath = parts(1)
                        End If
                    End If
                Next
            End If
        End If

        ' if something went wrong
        If OfficeVersion = -1 Or InstallPath = "" Then
            ' If either value is missing, both registry reads run, and each one overwrites its
            ' value even when the file supplied it.
            ReadVersionFromRegistry()
            ReadInstallPathFromRegistry()
        End If
    End Sub

    Public Sub ReadVersionFromRegistry()
        ' The key is opened read-only under HKEY_LOCAL_MACHINE. A missing key shows the warning
        ' and clears IsAvailable.
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Mentor Graphics\Shared Python and MGC_Translate", False)

        If key Is Nothing Then
            Dim result As MsgBoxResult = MsgBox("Warning: An unexpected installation of IxteVio has been detected on this machine." + vbCrLf _
                                                + "IxteVio may not be used without a valid installation." + vbCrLf _
                                                + "Please follow the links on the IxteVio web page and install IxteVio for your platform and HyperLynx version.")
            IsAvailable = False
        Else
            Dim value As String = key.GetValue("")
            ' The version is the text after the last "-" in the key's default value. Example:
            ' "abc-12" gives InStrRev 4, and Substring(4) is "12". Without a "-", InStrRev is 0
            ' and the whole string goes to CInt.
            OfficeVersion = CInt(value.Substring(InStrRev(value, "-", -1, CompareMethod.Binary)))
            key.Close()
        End If
    End Sub

    Public Sub ReadInstallPathFromRegistry()
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Mentor Graphics\Shared Python and MGC_Translate", False)

        If key Is Nothing Then
            Dim result As MsgBoxResult = MsgBox("Warning: An unexpected installation of IxteVio has been detected on this machine." + vbCrLf _
                                                + "IxteVio may not be used without a valid installation." + vbCrLf _
                                                + "Please follow the links on the IxteVio web page and install IxteVio for your platform and HyperLynx version.")
            IsAvailable = False
        Else
            InstallPath = key.GetValue("")
            key.Close()
        End If
    End Sub


    ''' <summary>
    ''' Returns 1 on success and -1, -2 or -3 for the failing step. It returns 0 when doc is
    ''' Nothing, because a Short result defaults to 0. Each error shows a message box before
    ''' returning.
    ''' </summary>
    Public Function ValidateDocument(ByRef doc As MGCPCB.Document) As Short
        On Error GoTo ErrHandle
        Dim xmlDoc As Object
        Dim validateKey As Integer
        Dim modifiedKey As Integer
        Dim message As String
        Dim msgStyle As Integer

        If Not doc Is Nothing Then
            ' The key from Validate(0) goes through the XML object, and the result is handed back
            ' to Validate.
            validateKey = doc.Validate(0)

            ' Each On Error line picks the handler, and so the message and the return code, that
            ' covers the following step.
            On Error GoTo ErrHandle2

            ' Create the XML object
            xmlDoc = CreateObject("Msxml2.DOMDocument")

            ' Check its created
            If xmlDoc Is Nothing Then GoTo ErrHandle2

            On Error GoTo ErrHandle

            ' Connect the xml object to the xml representing the board
            modifiedKey = xmlDoc.loadXML(validateKey)

            ' If we successfully modified the xml, update the PCB
            On Error GoTo ErrHandle1
            doc.Validate(modifiedKey)

            On Error GoTo ErrHandle
            ValidateDocument = 1
        End If
' Every path, the error handlers included, leaves through here.
ExitHere:
        xmlDoc = Nothing
        Exit Function

ShowError:
        msgStyle = 16
        MsgBox(message, msgStyle, "Error!")
        GoTo ExitHere

ErrHandle:
        message = "Error modifying the board XML." + vbCrLf + "API Error: " + ErrorToString()
        ValidateDocument = -1
        GoTo ShowError

ErrHandle2:
        message = "Unable to create the XML object."
        ValidateDocument = -2
        GoTo ShowError

ErrHandle1:
        message = "Unable to update the board using the modified XML." + vbCrLf
        message = message + "Modified key: " + Trim(Str(modifiedKey))
        message = message + ", original key: " + Trim(Str(validateKey))
        ValidateDocument = -3
        GoTo ShowError
    End Function

    ''' <summary>
    ''' Returns True on every path. A cancelled dialog or a failed write jumps to ExitHere through
    ''' On Error, so the result cannot report failure.
    ''' </summary>
    Public Function SaveTextToFile(ByVal text As String, ByVal title As String) As Boolean

        Dim fileName As String

        On Error GoTo ExitHere

        My.Forms.Main_Form.dlg_save.Title = title


        If My.Forms.Main_Form.dlg_save.ShowDialog() = Windows.Forms.DialogResult.OK Then
            fileName = My.Forms.Main_Form.dlg_save.FileName
        End If


        ' An existing file is deleted first, although StreamWriter with False would overwrite it
        ' anyway.
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If

        Using writer As StreamWriter = New StreamWriter(fileName, False)
            writer.Write(text)
            writer.Close()
        End Using
ExitHere:

        Return True

    End Function

    ''' <summary>
    ''' Index 0 always holds an empty string, so the file's first line is at index 1. An empty path
    ''' opens the dialog; if it is cancelled, the path stays empty and StreamReader raises.
    ''' </summary>
    Public Function ReadLines(ByVal title As String, ByVal path As String) As ArrayList

        Dim lines As New ArrayList

        If path = "" Then
            My.Forms.Main_Form.dlg_open.Title = title
            My.Forms.Main_Form.dlg_open.FileName = ""
            path = ""
            If My.Forms.Main_Form.dlg_open.ShowDialog = Windows.Forms.DialogResult.OK Then
                path = My.Forms.Main_Form.dlg_open.FileName
            End If
        End If

        lines.Clear()
        lines.Add("")

        Using reader As StreamReader = New StreamReader(path)
            While reader.Peek <> -1

                lines.Add(reader.ReadLine)

            End While
        End Using

        Return lines

    End Function


    Public Sub RepositionNoteTexts(ByVal propertyValue As String)
        Dim texts As MGCPCB.UserLayerTexts
        Dim noteText As MGCPCB.UserLayerText
        Dim layer As MGCPCB.UserLayer

        Dim positionY As Double
        Dim noteHeight As Double
        Dim savedScale As Double = ScaleFactor

        ' Only the currently selected user-layer texts are processed; with nothing selected the
        ' loop does nothing.
        texts = ActiveDocument.UserLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectSelected, "", True)

        For Each noteText In texts
            ' For this userlayertext (source text to be vectored), find associated userlayer

            layer = ActiveDocument.FindUserLayer(UserLayerName)

            noteText.Format.HorizontalJust = MGCPCB.EPcbHorizontalJustification.epcbJustifyHCenter
            noteHeight = noteText.Format.Height
            ' Switching to bottom justification moves PositionY by the part of the height that sat
            ' below the anchor, so the text stays where it was drawn. Example: a top-justified
            ' text of height 0.1 at Y 5 moves to Y 4.9.
            Select Case noteText.Format.VerticalJust
                Case MGCPCB.EPcbVerticalJustification.epcbJustifyTop ' Top
                    noteText.PositionY = noteText.PositionY - noteHeight
                Case MGCPCB.EPcbVerticalJustification.epcbJustifyVCenter ' Center
                    noteText.PositionY = noteText.PositionY - (noteHeight / 2)
                Case MGCPCB.EPcbVerticalJustification.epcbJustifyBottom ' Bottom
                    ' Nothing changes
            End Select
            noteText.Format.VerticalJust = MGCPCB.EPcbVerticalJustification.epcbJustifyBottom
            Dim textProperty As MGCPCB.[Property] = noteText.PutProperty("Version", propertyValue)

            ' PutUserLayerGraphics reads the global ScaleFactor, so it is set from this text's
            ' height just before the call and restored right after, once per text.
            ScaleFactor = noteHeight / UnitDivisor
            Dim positionX As Double = noteText.PositionX
            positionY = noteText.PositionY
            PutUserLayerGraphics(positionX, positionY, propertyValue, layer)

            ScaleFactor = savedScale
        Next

    End Sub

    Public Sub PutUserLayerGraphics(ByVal x As Double, ByVal y As Double, ByVal propertyValue As String, ByVal layer As MGCPCB.UserLayer)
        Dim pointCount As Integer
        Dim i As Integer

        ' ShapePoints must be a 3-row array with one column per point, and points copies that
        ' shape. All three rows are scaled, but only rows 0 and 1 are translated.
        Dim points(2, UBound(ShapePoints, 2)) As Object

        ' filling new coords from ShapePoints to points
        For i = 0 To UBound(ShapePoints, 2)
            points(0, i) = ShapePoints(0, i) * ScaleFactor        ' convert model to drawing units
            points(1, i) = ShapePoints(1, i) * ScaleFactor
            points(2, i) = ShapePoints(2, i) * ScaleFactor        ' convert model to drawing units
        Next

        ' translate to new location
        For i = 0 To UBound(points, 2)
            points(0, i) = points(0, i) + x
            points(1, i) = points(1, i) + y
        Next

        pointCount = UBound(points, 2) + 1

        ' Coordinates are given in the document's current unit.
        Dim gfx As MGCPCB.UserLayerGfx = ActiveDocument.PutUserLayerGfx(layer, GfxWidth, pointCount, points, False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim gfxProperty As MGCPCB.[Property] = gfx.PutProperty("Version", propertyValue)

    End Sub

    ''' <param name="layer">=user layer where node is created; ==nothing when node is created in motion mode</param>
    Public Sub PutNoteText(ByVal layer As MGCPCB.UserLayer, ByVal x As Double, ByVal y As Double, ByVal side As String)
        ' This should be called when user clicks on "Left", "Right", "Center" inside adjusted userlayer text
        ' Define leader side
        Dim justification As Integer


        ' Left and Right move the text inward by NudgeDistance scaled by ScaleFactor and set
        ' justification to -1 or 1. Any other side keeps x and leaves justification at 0.
        If side = "Left" Then
            x = x + (NudgeDistance * ScaleFactor)
            justification = -1
        ElseIf side = "Right" Then
            x = x - (NudgeDistance * ScaleFactor)
            justification = 1
        End If

        If layer Is Nothing Then
            ' when text is created in motion mode, origin is defined by mouse pointer. To account for user left click on exact point of userlayer text, translate vector to that point.
            ActiveDocument.ActiveView.MotionGfxPutText(TextValue, x, y, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointMoveXY, TextHeight, 0, 0, FontName, 0, justification, MGCPCB.EPcbVerticalJustification.epcbJustifyVCenter, DefaultPointIndex, Nothing, True, UnitCode, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)


        Else

            ActiveDocument.PutUserLayerText(TextValue, x, y, layer, TextHeight, 0, 0, FontName, 0, justification, MGCPCB.EPcbVerticalJustification.epcbJustifyVCenter, Nothing, UnitCode, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)

        End If

    End Sub

    ''' <param name="layer">=user layer where node is created; ==nothing when node is created in motion mode</param>
    Public Sub PutLeaderGraphics(ByVal layer As MGCPCB.UserLayer, ByVal x As Double, ByVal y As Double, ByVal side As String)
        ' This should be called when user clicks on "Left", "Right", "Center" inside not adjusted userlayer text
        ' Define leader side
        Dim justification As Integer

        ' FlagsByKey is keyed by String, so the Integer FlagId is looked up in its text form (4
        ' becomes "4"). A missing key raises KeyNotFoundException.
        Dim flagEntry As drawing_notes.flag = FlagsByKey.Item(FlagId)

        Dim pointCount As Integer
        Dim points(2, UBound(ShapePoints, 2)) As Object
        Dim leaderPoint As drawing_notes.pt_dbl
        Dim startX As Object
        Dim startY As Object

        Dim i As Integer

        ' Scale ShapePoints by the scale factor, store in points
        For i = 0 To UBound(ShapePoints, 2)

            ' convert model to drawing units
            points(0, i) = ShapePoints(0, i) * ScaleFactor
            points(1, i) = ShapePoints(1, i) * ScaleFactor
            points(2, i) = ShapePoints(2, i) * ScaleFactor

        Next

        ' Define distance to translated point, then translate array points
        If side = "Left" Then
            leaderPoint = flagEntry.left_leader_point
        ElseIf side = "Right" Then
            leaderPoint = flagEntry.right_leader_point
        End If

        ' Leader text uses justification 0 and bottom vertical justification at the start point,
        ' unlike the centred text in PutNoteText.
        justification = 0
        ' The shape is shifted so that its scaled leader point lands on (AnchorX, AnchorY).
        ' Example: AnchorX 10, leader x 2 and ScaleFactor 0.5 give startX 9, and the leader point
        ' then sits at 9 + 2 × 0.5 = 10.
        startX = AnchorX - (leaderPoint.x * ScaleFactor) ' Multiply delta by ratio of modelunits in 1 drawing unit
        startY = AnchorY - (leaderPoint.y * ScaleFactor) ' Multiply delta by ratio of modelunits in 1 drawing unit

        ' translate to new location
        For i = 0 To UBound(points, 2)
            points(0, i) = points(0, i) + startX
            points(1, i) = points(1, i) + startY
        Next

        pointCount = UBound(points, 2) + 1

        ' With no layer, the text and the shape follow the pointer in motion mode. Otherwise both
        ' are placed on the layer at the computed start point.
        If layer Is Nothing Then


            ActiveDocument.ActiveView.MotionGfxPutText(TextValue, startX, startY, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointMoveXY, TextHeight, 0, 0, FontName, 0, justification, MGCPCB.EPcbVerticalJustification.epcbJustifyBottom, DefaultPointIndex, Nothing, True, UnitCode, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
            ActiveDocument.ActiveView.MotionGfxPutPointsArray(points, MGCPCB.EPcbMotionGfxPointType.epcbMotionGfxPointMoveXY, DefaultPointIndex, GfxWidth, Nothing, UnitCode)

        Else
            ' Place text based at point of active userlayer first
            Dim placedText As MGCPCB.UserLayerText = ActiveDocument.PutUserLayerText(TextValue, startX, startY, layer, TextHeight, 0, 0, FontName, 0, justification, MGCPCB.EPcbVerticalJustification.epcbJustifyBottom, Nothing, UnitCode, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)


            Dim gfx As MGCPCB.UserLayerGfx = ActiveDocument.PutUserLayerGfx(layer, GfxWidth, pointCount, points, False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)
        End If

    End Sub

    Public Sub ApplyUnitScale()
        ' depending on selected unit, convert font size and x/y coordinates
        Dim currentUnit As Integer

        ' The first pass brings every size from UnitName into thou: "in" ×1000, "mm"
        ' ×39.37007874015748, "UNIT_PLACEHOLDER" ×39370.07874015748, "um" ÷25.4. Any other
        ' UnitName, including "mils" and "thou", leaves the values as they are.
        Select Case UnitName

            Case "mils"
            Case "in"
                TextHeight = TextHeight * 1000
                LineWidth = LineWidth * 1000
                LeaderLength = LeaderLength * 1000
                ColumnWidth = ColumnWidth * 1000
                TextWidth = TextWidth * 1000
                RowHeight = RowHeight * 1000
                MarginX = MarginX * 1000
                MarginY = MarginY * 1000
                ColumnHeight = ColumnHeight * 1000
            Case "mm"
                TextHeight = TextHeight * 39.37007874015748
                LineWidth = LineWidth * 39.37007874015748
                LeaderLength = LeaderLength * 39.37007874015748
                ColumnWidth = ColumnWidth * 39.37007874015748
                TextWidth = TextWidth * 39.37007874015748
                RowHeight = RowHeight * 39.37007874015748
                MarginX = MarginX * 39.37007874015748
                MarginY = MarginY * 39.37007874015748
                ColumnHeight = ColumnHeight * 39.37007874015748
            Case "UNIT_PLACEHOLDER"
                TextHeight = TextHeight * 39370.07874015748
                LineWidth = LineWidth * 39370.07874015748
                LeaderLength = LeaderLength * 39370.07874015748
                ColumnWidth = ColumnWidth * 39370.07874015748
                TextWidth = TextWidth * 39370.07874015748
                RowHeight = RowHeight * 39370.07874015748
                MarginX = MarginX * 39370.07874015748
                MarginY = MarginY * 39370.07874015748
                ColumnHeight = ColumnHeight * 39370.07874015748
            Case "um"
                TextHeight = TextHeight / 25.4
                LineWidth = LineWidth / 25.4
                LeaderLength = LeaderLength / 25.4
                ColumnWidth = ColumnWidth / 25.4
                TextWidth = TextWidth / 25.4
                RowHeight = RowHeight / 25.4
                MarginX = MarginX / 25.4
                MarginY = MarginY / 25.4
                ColumnHeight = ColumnHeight / 25.4
        End Select

        ' convert font size from thousandths to points
        TextLineCount = CInt(TextHeight / 13.8)

        ' Convert note column width and leader column width from thou to points for drawing
        ColumnWidthPixels = CInt(ColumnWidth * 96.012 / 1000)
        ' Widths are still in thou here, before the second pass rescales them. Example: 1000 thou
        ' gives CInt(96.012) = 96 pixels.
        ColumnHeightPixels = CInt(ColumnHeight * 96.012 / 1000)

        currentUnit = ActiveDocument.CurrentUnit
        ' The second pass converts thou into the document's current unit and rewrites UnitName to
        ' match, so the next call's first pass starts from that unit. Code 2 leaves the values
        ' unscaled; any code outside 2 to 5 leaves UnitName and UnitDivisor unchanged.
        Select Case currentUnit
            Case 2
                UnitName = "mils"
                UnitDivisor = 80
            Case 3
                TextHeight = TextHeight * 0.001
                LineWidth = LineWidth * 0.001
                LeaderLength = LeaderLength * 0.001
                ColumnWidth = ColumnWidth * 0.001
                TextWidth = TextWidth * 0.001
                RowHeight = RowHeight * 0.001
                MarginX = MarginX * 0.001
                MarginY = MarginY * 0.001
                ColumnHeight = ColumnHeight * 0.001
                UnitDivisor = 0.08
                UnitName = "in"
            Case 4
                TextHeight = TextHeight * 0.0254
                LineWidth = LineWidth * 0.0254
                LeaderLength = LeaderLength * 0.0254
                ColumnWidth = ColumnWidth * 0.0254
                TextWidth = TextWidth * 0.0254
                RowHeight = RowHeight * 0.0254
                MarginX = MarginX * 0.0254
                MarginY = MarginY * 0.0254
                ColumnHeight = ColumnHeight * 0.0254
                UnitDivisor = 2.032
                UnitName = "mm"
            Case 5
                TextHeight = TextHeight * 25.4
                LineWidth = LineWidth * 25.4
                LeaderLength = LeaderLength * 25.4
                ColumnWidth = ColumnWidth * 25.4
                TextWidth = TextWidth * 25.4
                RowHeight = RowHeight * 25.4
                MarginX = MarginX * 25.4
                MarginY = MarginY * 25.4
                ColumnHeight = ColumnHeight * 25.4
                UnitDivisor = 2032
                UnitName = "um"
        End Select

        ' For unit codes 2 to 5, UnitDivisor is 80 times the factor just applied (80, 0.08, 2.032,
        ' 2032 against 1, 0.001, 0.0254, 25.4), so ScaleFactor is the thou height divided by 80
        ' whatever the unit. Example: 80 thou under code 4 becomes 2.032, and 2.032 / 2.032 = 1.
        ScaleFactor = TextHeight / UnitDivisor

        ' The box shows the width after conversion to the document's unit.
        My.Forms.Main_Form.txt_note_column_width.Text = ColumnWidth
        My.Forms.Main_Form.lbl_font_size_unit.Text = "Units: " + UnitName + " (thou)"

        My.Forms.Main_Form.lbl_note_column_width.Text = "Column width: " + UnitName + " (thou)"

    End Sub

#Region "Pictures"


    ''' <summary>
    ''' The new size is the source size times ScaleFactor, rounded by CInt. A factor that rounds
    ''' either side to 0 makes the Bitmap constructor raise.
    ''' </summary>
    Public Function ScaleBitmap(ByVal source As Bitmap) As Bitmap
        Dim scaled As New Bitmap(CInt(source.Width * ScaleFactor), CInt(source.Height * ScaleFactor))
        Dim g As Graphics
        g = Graphics.FromImage(scaled)

        g.DrawImage(source, 0, 0, scaled.Width, scaled.Height)
        g.Dispose()

        Return scaled
    End Function

    ''' <summary>
    ''' Returns {x, y} in pixels for text centred under a column 32 × ScaleFactor pixels wide.
    ''' Per-flag factors set how far the text width shifts it left and how many line units it drops.
    ''' </summary>
    Public Function MeasureTextPosition(ByVal text As String, ByVal textFont As Font, ByVal x As Integer, ByVal y As Integer, ByVal g As Graphics) As Integer()
        Dim position(1) As Integer

        Dim textX As Integer
        Dim textY As Integer
        Dim columnPixels As Integer = 32 * ScaleFactor
        Dim xIndent As Double
        Dim yIndent As Double

        Select Case FlagId
            Case 4
                xIndent = 0.35
                yIndent = 1.4
            Case 5
                xIndent = 0.35
                yIndent = 1.4
            Case 6
                xIndent = 0.8
                yIndent = 1.4

            Case 7
                xIndent = 0.8
                yIndent = 1.4
            Case 8
                xIndent = 0.5
                yIndent = 2.2

            Case 9
                xIndent = 0.5
                yIndent = 2.2


            Case Else
                xIndent = 0.5
                yIndent = 1.4

        End Select

        ' Find needed x/y coordinates, depending on origin, to make text centered and just below the column
        textX = x + (columnPixels / 2) - (CInt(g.MeasureString(text, textFont).Width) * xIndent)
        ' TextLineCount is set by ApplyUnitScale, which must run first.
        textY = y + (TextLineCount * yIndent)
        position(0) = textX
        position(1) = textY
        Return position
    End Function
#End Region


    ''' <summary>
    ''' Sorts list in place between indexes first and last, inclusive. Order 1 runs only the
    ''' ascending pass and order 0 only the descending pass, because the two If blocks are
    ''' independent.
    ''' </summary>
    Public Sub QuickSortStrings(ByVal list As ArrayList, ByVal first As Long, ByVal last As Long, ByVal order As Integer)

        Dim low As Long
        Dim high As Long
        Dim pivotIndex As Integer
        Dim pivot As String
        Dim swap As String

        ' This runs on every recursive call, so the form keeps processing messages during a long
        ' sort.
        Application.DoEvents()
        If (list.Count() <= 1) Then
            Return
        End If

        low = first
        high = last
        ' Example: first 0 and last 5 give pivot index 2, since Int truncates 2.5. The pivot value
        ' is copied, so later swaps of that slot do not move it.
        pivotIndex = Int((first + last) / 2) ' Determine the pivot point
        pivot = list.Item(pivotIndex)

        ' ascending order
        If order <> 0 Then

            ' move all elements less than pivot to the left of the pivot
            ' move all elements greater than pivot values to right of pivot
            Do ' Locate a pair of items that need to be switched
                ' increase the lower element pointer
                While Not IsVersionLess(CStr(list.Item(low)), pivot, "ASC")
                    ' Skips items that IsVersionLess places before the pivot; an equal item stops
                    ' this scan.
                    low = low + 1
                End While
                ' decrease the higher element pointer
                While IsVersionLess(CStr(list.Item(high)), pivot, "DESC")
                    ' Skips items that IsVersionLess does not place before the pivot; with "DESC",
                    ' equal strings return False, so the pivot itself stops this scan.
                    high = high - 1
                End While

                ' Does the pivot element mean we still have to swap?
                If (low <= high) Then
                    ' If pivots dont cross, exchange the items
                    swap = list.Item(low)
                    list.Item(low) = list.Item(high)
                    list.Item(high) = swap
                    low = low + 1
                    high = high - 1
                End If
                ' Do swaps remain?
            Loop Until (low > high)

            ' If the lower index is > then the lowest index, then there are items to sort on the left of pv
            If (first < high) Then
                QuickSortStrings(list, first, high, order)
            End If
            ' if upper index > lower index, then there are elements on the right of pv
            If (low < last) Then
                QuickSortStrings(list, low, last, order)
            End If
        End If


        ' descending order
        If (order <> 1) Then
            Do ' Locate a pair of items that need to be switched
                ' increase the lower element pointer
                While IsVersionLess(CStr(list.Item(low)), pivot, "DESC")
                    low = low + 1
                End While
                ' decrease the higher element pointer
                While Not IsVersionLess(CStr(list.Item(high)), pivot, "ASC")
                    high = high - 1
                End While
                ' Does the pivot element mean we still have to swap?
                If (low <= high) Then
                    ' If pivots dont cross, exchange the items
                    swap = list.Item(low)
                    list.Item(low) = list.Item(high)
                    list.Item(high) = swap
                    low = low + 1
                    high = high - 1
                End If
                ' Do swaps remain?
            Loop Until (low > high)

            ' If the lower index is > then the lowest index, then there are items to sort on the left of pv
            If (first < high) Then
                QuickSortStrings(list, first, high, order)
            End If
            ' if upper index > lower index, then there are elements on the right of pv
            If (low < last) Then
                QuickSortStrings(list, low, last, order)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Same partitioning as QuickSortStrings, keyed on element column of each list item. Whole
    ''' items are swapped, so rows stay intact, and Application.DoEvents is not called here.
    ''' </summary>
    Public Sub QuickSortRows(ByVal list As ArrayList, ByVal column As Integer, ByVal first As Long, ByVal last As Long, ByVal order As Integer)

        ' Top to bottom field on which to sort the object.
        Dim low As Long
        Dim high As Long
        Dim pivotIndex As Integer
        Dim pivot As String
        Dim swap() As Object

        If (list.Count() <= 1) Then
            Return
        End If

        low = first
        high = last
        pivotIndex = Int((first + last) / 2) ' Determine the pivot point
        ' Each list item must be indexable by column; its value is compared as a String.
        pivot = list.Item(pivotIndex)(column)

        ' ascending order
        If (order <> 0) Then

            ' move all elements less than pivot to the left of the pivot
            ' move all elements greater than pivot values to right of pivot
            Do ' Locate a pair of items that need to be switched
                ' increase the lower element pointer
                While Not IsVersionLess(CStr(list.Item(low)(column)), pivot, "ASC")
                    low = low + 1
                End While
                ' decrease the higher element pointer
                While IsVersionLess(CStr(list.Item(high)(column)), pivot, "DESC")
                    high = high - 1
                End While
                ' Does the pivot element mean we still have to swap?
                If (low <= high) Then
                    ' If pivots dont cross, exchange the items
                    swap = list.Item(low)
                    list.Item(low) = list.Item(high)
                    list.Item(high) = swap
                    low = low + 1
                    high = high - 1
                End If
                ' Do swaps remain?
            Loop Until (low > high)

            ' If the lower index is > then the lowest index, then there are items to sort on the left of pv
            If (first < high) Then
                QuickSortRows(list, column, first, high, order)
            End If
            ' if upper index > lower index, then there are elements on the right of pv
            If (low < last) Then
                QuickSortRows(list, column, low, last, order)
            End If
        End If

        ' descending order
        If (order <> 1) Then
            Do ' Locate a pair of items that need to be switched
                ' increase the lower element pointer
                While IsVersionLess(CStr(list.Item(low)(column)), pivot, "DESC")
                    low = low + 1
                End While
                ' decrease the higher element pointer
                While Not IsVersionLess(CStr(list.Item(high)(column)), pivot, "ASC")
                    high = high - 1
                End While
                ' Does the pivot element mean we still have to swap?
                If (low <= high) Then
                    ' If pivots dont cross, exchange the items
                    swap = list.Item(low)
                    list.Item(low) = list.Item(high)
                    list.Item(high) = swap
                    low = low + 1
                    high = high - 1
                End If
                ' Do swaps remain?
            Loop Until (low > high)

            ' If the lower index is > then the lowest index, then there are items to sort on the left of pv
            If (first < high) Then
                QuickSortRows(list, column, first, high, order)
            End If
            ' if upper index > lower index, then there are elements on the right of pv
            If (low < last) Then
                QuickSortRows(list, column, low, last, order)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns False when first sorts before second at the first differing ";" segment, and True
    ''' otherwise. Equal strings give True unless direction is "DESC", which is what stops the scans
    ''' in the sort loops at items equal to the pivot.
    ''' </summary>
    Public Function IsVersionLess(ByVal first As String, ByVal second As String, ByVal direction As String) As Boolean
        ' Returns False if the first differing segment of first is less than that of second

        Dim pattern As New Regex( _
           "(?<Start>.*)" & _
           "(?<Num>\d+)" & _
           "(?<End>.*)")
        Dim result As Boolean

        If first = second Then
            If direction <> "DESC" Then
                Return True
            Else
                Return False
            End If
        Else

            ' "H001A" is removed from both strings before splitting, so it never affects the
            ' order.
            first = first.Replace("H001A", "")
            second = second.Replace("H001A", "")
            Dim firstParts() As String = Regex.Split(first, ";")
            Dim secondParts() As String = Regex.Split(second, ";")

            Dim index As Integer
            ' Segments are compared in order up to the shorter string's last. Example: "1;2;x"
            ' against "1;3;y" returns False at 2 < 3, and "1" against "2" returns False.
            For index = 0 To (Math.Min(UBound(firstParts), UBound(secondParts)))

                If firstParts(index) <> secondParts(index) Then
                    ' Only first's segment is tested with IsNumeric, so CDbl raises if second's
                    ' segment at the same index is not numeric. Numeric segments compare by value,
                    ' so "9" sorts before "10".
                    If IsNumeric(firstParts(index)) Then ' numeric comparison
                        If CDbl(firstParts(index)) < CDbl(secondParts(index)) Then
                            result = False
                            GoTo ExitFunction
                        Else
                            Exit For
                        End If
                    Else ' non-numeric comparison
                        If (firstParts(index) < secondParts(index)) Then
                            result = False
                            GoTo ExitFunction
                        Else
                            Exit For
                        End If
                    End If
                End If
            Next index
            result = True
        End If
ExitFunction:

        Return result
    End Function

    Public Sub PopulateFontList()
        Dim fonts As New Drawing.Text.InstalledFontCollection
        Dim family As Drawing.FontFamily


        My.Forms.Main_Form.cbo_select_font.Items.Clear()
        For Each family In fonts.Families
            My.Forms.Main_Form.cbo_select_font.Items.Add(family.Name)
        Next

        ' Only an exact family name matches FontName.
        If My.Forms.Main_Form.cbo_select_font.Items.Contains(FontName) Then
            My.Forms.Main_Form.cbo_select_font.SelectedText = FontName
        Else
            MsgBox("The user layer font name in the Data sheet (" + FontName + ") is not installed on your system.")
        End If

    End Sub

    Public Sub PopulateUserLayerList()
        Dim layers As MGCPCB.UserLayers
        Dim layer As MGCPCB.UserLayer
        Dim matchIndex As Integer = -1

        ' Populate notes userlayer combo, match against userlayer defined in datasheet
        My.Forms.Main_Form.cbo_notes_userlayer.Items.Clear()
        layers = ActiveDocument.UserLayers
        Dim index As Integer = 0
        For Each layer In layers
            My.Forms.Main_Form.cbo_notes_userlayer.Items.Add(layer.Name)
            If layer.Name = UserLayerName Then
                matchIndex = index
            End If
            index = index + 1
        Next
        ' With duplicate names the last match is selected; with no match the selection is left
        ' unchanged.
        If Not matchIndex = -1 Then
            My.Forms.Main_Form.cbo_notes_userlayer.SelectedIndex = matchIndex
        End If
    End Sub

    ''' <summary>
    ''' A lone "-" or empty text counts as valid, so a field can be cleared or begin a negative
    ''' number while it is being typed.
    ''' </summary>
    Public Function IsBlankOrNumeric(ByVal inputControl As System.Windows.Forms.Control) As Boolean
        Dim isValid As Boolean = True
        If inputControl.Text = "-" Then
            Return isValid
        ElseIf inputControl.Text = "" Then
            Return isValid
        End If
        If Not IsNumeric(inputControl.Text) Then isValid = False
        Return isValid
    End Function

    ''' <summary>
    ''' Unlike the two-argument overload, no blank entry is added, so the first line is at index 0.
    ''' </summary>
    Public Function ReadLines(ByVal path As String) As ArrayList

        Dim lines As New ArrayList

        lines.Clear()

        Using reader As StreamReader = New StreamReader(path)
            While reader.Peek <> -1
                lines.Add(reader.ReadLine)

            End While
        End Using

        Return lines
    End Function

#End Region

End Module
End Namespace
