''' <summary>
''' Shared geometry helpers and board state. They give the angle in degrees between two points,
''' rotate a point about the origin, measure straight-line distance, and clear a named user layer.
''' The spans dictionary and the startup value are module-level, so every caller shares them.
''' </summary>
Public Module mod_public_items


    Public startup As Integer
    Public spans As New Dictionary(Of String, span)
    ''' <summary>
    ''' Directions along an axis return fixed angles. Otherwise the quadrant is found and the
    ''' arctangent of the positive slope is folded into 0 to 360; for example, (0,0) to (-1,1) is
    ''' quadrant 2, giving 180 - 45 = 135.
    ''' </summary>
    Public Function get_angle(ByVal x1 As Double, ByVal y1 As Double,
                           ByVal x2 As Double, ByVal y2 As Double) As Double
        'this gives the angle

        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1

        If dx = 0 And dy > 0 Then
            Return 90
        End If
        If dx = 0 And dy < 0 Then
            Return 270
        End If

        If dx > 0 And dy = 0 Then
            Return 0
        End If
        If dx < 0 And dy = 0 Then
            Return 180
        End If


        Dim q As Integer = 0

        If dx > 0 And dy > 0 Then q = 1
        If dx < 0 And dy > 0 Then q = 2
        If dx < 0 And dy < 0 Then q = 3
        If dx > 0 And dy < 0 Then q = 4
        ' q stays 0 only when both points coincide; after the message no case matches, so the
        ' function returns 0.
        If q = 0 Then
            MsgBox("something is wrong")
        End If
        Select Case q
            Case 1
                Return Math.Atan((y2 - y1) / (x2 - x1)) * (180 / Math.PI)

            Case 2
                Return 180 - Math.Atan((y2 - y1) / (x1 - x2)) * (180 / Math.PI)

            Case 3
                Return 180 + Math.Atan((y1 - y2) / (x1 - x2)) * (180 / Math.PI)

            Case 4
                Return 360 - Math.Atan((y1 - y2) / (x2 - x1)) * (180 / Math.PI)

        End Select


    End Function
    Public Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()
        ' this returns the coordinate of a point in the pad symbol

        Dim d(1) As Double
        Dim xr As Double
        Dim yr As Double
        ' A zero angle returns the input point unchanged, with no trigonometry.
        If r = 0 Then
            d(0) = x
            d(1) = y
            Return d
        End If
        ' Rotates counterclockwise about the origin by r degrees; (1,0) with r = 90 gives about
        ' (0,1).
        Dim rads As Double = r * Math.PI / 180
        xr = x * Math.Cos(rads) - y * Math.Sin(rads)
        yr = x * Math.Sin(rads) + y * Math.Cos(rads)
        d(0) = xr
        d(1) = yr

        Return d
    End Function
    Public Function get_distance_between_points(ByVal x1 As Double, ByVal y1 As Double,
                           ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Euclidean distance; for example, (0,0) to (3,4) gives 5.
        Return ((x2 - x1) ^ 2 + (y2 - y1) ^ 2) ^ 0.5
    End Function

    Public Sub clear_user_layer(ByVal userlayername As String, ByVal doc As MGCPCB.Document)
        Dim ulg As MGCPCB.UserLayerGfxs = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)
        Dim ult As MGCPCB.UserLayerTexts = doc.UserLayerTexts(MGCPCB.EPcbSelectionType.epcbSelectAll, userlayername, True)
        ' Both deletions run inside one transaction, so they are ended together.
        doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeDRC)
        ulg.Delete()
        ult.Delete()
        doc.TransactionEnd(True)
    End Sub

End Module
