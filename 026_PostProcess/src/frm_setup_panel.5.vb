Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Math
Imports Microsoft
Imports Microsoft.Win32
Partial Public Class frm_setup_panel
    Inherits System.Windows.Forms.Form

    Sub calculate_possible_arrays()
        Dim i, j As Integer
        Dim x, y As Double
        Dim x1 As Double
        Dim y1 As Double
        Dim array_points(1) As Double
        Dim min_bd As Double
        Dim max_panel As Double
        Dim a_border_x As Double
        Dim a_border_y As Double
        Dim okay As Boolean

        Debug.Print(vbCrLf + vbCrLf + "in calculate_possible_arrays")

        arrays.Clear()
        array_groups.Clear()
        array_list.Clear()

        Debug.Print("panel_x: " & CStr(panel_x))
        Debug.Print("panel_border_l: " & CStr(panel_border_l))
        Debug.Print("panel_border_r: " & CStr(panel_border_r))

        Debug.Print("panel_y: " & CStr(panel_y))
        Debug.Print("panel_border_t: " & CStr(panel_border_t))
        Debug.Print("panel_border_b: " & CStr(panel_border_b))

        panel_x1 = panel_x - panel_border_l - panel_border_r
        panel_y1 = panel_y - panel_border_t - panel_border_b

        Debug.Print("panel_x1: " & CStr(panel_x1))
        Debug.Print("panel_y1: " & CStr(panel_y1))


        Debug.Print("1")

        Debug.Print("all_x: " & CStr(all_x))
        Debug.Print("all_y: " & CStr(all_y))
        If all_x > all_y Then
            min_bd = all_y
        Else
            min_bd = all_x
        End If

        If panel_x1 > panel_y1 Then
            max_panel = panel_x1
        Else
            max_panel = panel_y1
        End If


        Debug.Print("max_panel: " & CStr(max_panel) & vbTab & "min_bd: " & CStr(min_bd))

        ' Upper bound on boards per side: the longest usable panel side over the shortest board
        ' side, truncated; e.g. 300 / 40 gives 7.
        max_boards = CInt(Int(max_panel / min_bd))
        Debug.Print("1")
        Debug.Print("max_boards is " & CStr(max_boards))

        For i = 1 To max_boards
            For j = 1 To max_boards

                x = (i - 1) * array_bd_spacing_x
                y = (j - 1) * array_bd_spacing_y

                a_border_x = array_border_l + overhang_l_width + array_border_r + overhang_r_width
                a_border_y = array_border_t + overhang_t_width + array_border_b + overhang_b_width
                ' Array width is i boards, (i - 1) gaps and both borders with overhangs; e.g.
                ' all_x 50, i 3, spacing 2, borders 10 gives 150 + 4 + 10 = 164.
                x1 = all_x * (i) + x + a_border_x
                y1 = all_y * (j) + y + a_border_y

                okay = False
                ' Limits are strict; a size equal to array_max_x or array_max_y is rejected.
                If x1 < array_max_x Then
                    If y1 < array_max_y Then
                        okay = True
                    End If
                Else
                    If x1 < array_max_y Then
                        If y1 < array_max_x Then
                            okay = True
                        End If
                    End If
                End If

                ' Catches the rotated fit when x fits but y does not, which the block above never
                ' tries, so okay means the array fits as-is or turned 90°.
                If y1 < array_max_y Then
                    If x1 < array_max_x Then
                        okay = True
                    End If
                Else
                    If y1 < array_max_x Then
                        If x1 < array_max_y Then
                            okay = True
                        End If
                    End If

                End If



                If okay Then
                    ' Keys take the form "iXj"; optimize_arrays and populate_array_list split them
                    ' on "X".
                    If Not arrays.ContainsKey(CStr(i) & "X" & CStr(j)) Then
                        Debug.Print("nXi: " & CStr(i) & "X" & CStr(j) & vbTab & CStr(x1) & vbTab & CStr(y1))
                        ' ReDim makes a new array, so each dictionary entry holds its own points.
                        ReDim array_points(1)
                        array_points(0) = x1
                        array_points(1) = y1
                        arrays.Add(CStr(i) & "X" & CStr(j), array_points)
                    End If
                End If
            Next
        Next

        For Each kvp As KeyValuePair(Of String, Double()) In arrays
            array_points = kvp.Value
        Next

    End Sub

    Public Sub optimize_arrays()
        Dim i As Integer
        Dim j As Integer
        Dim i1 As Double
        Dim i2 As Double
        Dim kvp As KeyValuePair(Of String, Double())
        Dim x As Integer()
        Dim y() As String
        Dim my1 As Integer
        Dim my1b As Integer
        Dim my2 As Integer = 0
        Dim my2b As Integer = 0
        Dim geo_dict As New Dictionary(Of String, Boolean)
        Dim max_count As Integer = 0

        For Each kvp In arrays
            y = Split(kvp.Key, "X")
            i = CInt(y(0))
            j = CInt(y(1))
            array_bd_qty = i * j


            my1 = 0 : my1b = 0
            array_x = kvp.Value(0)
            array_y = kvp.Value(1)
            ' A main block at 0°, then arrays turned 90° in the strip above it and in the strip to
            ' its right.
            x = try_rect(panel_x1, panel_y1, array_x, array_y, array_spacing_x, array_spacing_y)

            i = x(0) : j = x(1)
            my1 = i * j

            i1 = i * array_x
            i2 = j * array_y

            array_x = kvp.Value(1)
            array_y = kvp.Value(0)
            x = try_rect(panel_x1, panel_y1 - i2, array_x, array_y, array_spacing_x, array_spacing_y)
            i = x(0) : j = x(1)
            my1 = my1 + i * j

            x = try_rect(panel_x1 - i1, panel_y1, array_x, array_y, array_spacing_x, array_spacing_y)
            i = x(0) : j = x(1)
            my1 = my1 + i * j

            ' The 90° count swaps the roles: turned arrays form the main block and 0° arrays fill
            ' the leftover strips.
            array_x = kvp.Value(1)
            array_y = kvp.Value(0)
            x = try_rect(panel_x1, panel_y1, array_x, array_y, array_spacing_x, array_spacing_y)
            i = x(0) : j = x(1)
            my1b = i * j

            i1 = i * array_x
            i2 = j * array_y

            array_x = kvp.Value(0)
            array_y = kvp.Value(1)

            x = try_rect(panel_x1, panel_y1 - i2, array_x, array_y, array_spacing_x, array_spacing_y)
            i = x(0) : j = x(1)
            my1b = my1b + i * j

            x = try_rect(panel_x1 - i1, panel_y1, array_x, array_y, array_spacing_x, array_spacing_y)
            i = x(0) : j = x(1)
            my1b = my1b + i * j


            my2 = my1 * array_bd_qty
            max_str1 = kvp.Key & vbTab & "0" & vbTab & CStr(my1)

            ' Keys run 1, 2, 3 in insertion order; each value is "iXj", tab, angle, tab, arrays
            ' per panel.
            array_list.Add(array_list.Count + 1, max_str1)
            max_str = max_str1

            my2b = my1b * array_bd_qty
            max_str2 = kvp.Key & vbTab & "90" & vbTab & CStr(my1b)

            array_list.Add(array_list.Count + 1, max_str2)
            max_str = max_str2
        Next

    End Sub

    Public Sub populate_array_list()
        Dim kvp As KeyValuePair(Of Integer, String)
        Dim x() As String
        Dim x1() As String
        Dim mx As Integer
        Dim mxa As Integer = 0

        Dim obj14 As ListViewItem

        clear_list_of_array_options()

        For Each kvp In array_list
            x = Split(kvp.Value, vbTab)
            x1 = Split(x(0), "X")
            ' Total boards is rows times columns times arrays per panel; "3X2" with 4 arrays gives
            ' 24.
            mx = CInt(CDbl(x1(0)) * CDbl(x1(1)) * CDbl(x(2)))

            obj14 = lst_array_options.Items.Add(x(0) & ",   " & x(1) & "°")

            obj14.SubItems.Add(x(2))
            obj14.SubItems.Add(CStr(mx))
            If mx > mxa Then mxa = mx
        Next

        For Each obj14 In lst_array_options.Items
            ' Every row equal to the best total turns red, so ties all show, and if every total is
            ' 0 every row does.
            If CDbl(obj14.SubItems.Item(2).Text) = mxa Then
                ' A sub-item only shows its own ForeColor when this is False.
                obj14.UseItemStyleForSubItems = False
                obj14.SubItems.Item(2).ForeColor = Color.Red
            Else
                obj14.UseItemStyleForSubItems = True
            End If
        Next

    End Sub

    Public Sub draw_arrays()
        panel_setup.Clear()
        array_bd_ct = 1
        array_ct = 0
        bdx = 0
        bdy = 0
        ' Any draw_view other than 0 or 1 exits before get_object_names runs.
        If draw_view = 1 Then
            Call draw_panel_view()
        ElseIf draw_view = 0 Then
            Call draw_array_view()
        Else
            Exit Sub
        End If
        Call get_object_names()

    End Sub
End Class
