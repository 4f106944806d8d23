Imports MGCPCB
Public Class frm_compute_min_radius

    Public DesiredRadius As Double
    Public UnusedSliderValue As Double
    Public SliderValue As Integer

    ''' <summary>
    ''' Keeps the dialog above the main window and fills in defaults from the document's unit.
    ''' </summary>
    Private Sub frm_compute_min_radius_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = True
        ' Copying the text raises the TextChanged handler below, which also updates the shared
        ' oversize value.
        txt_oversize_value.Text = Main_Form.txt_oversize_value.Text

        ' place initial values based on doc units
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                lbl_oversize_value.Text = "Oversize Amount (mils)"
                DesiredRadius = 40.0
            Case EPcbUnit.epcbUnitInch
                DesiredRadius = 0.04
                lbl_oversize_value.Text = "Oversize Amount (inches)"
            Case EPcbUnit.epcbUnitMM
                DesiredRadius = 1.0
                lbl_oversize_value.Text = "Oversize Amount (mm)"
            Case EPcbUnit.epcbUnitUM
                DesiredRadius = 1000.0
                lbl_oversize_value.Text = "Oversize Amount (um)"
        End Select
        ' Assigning the text raises its TextChanged handler, which parses DesiredRadius again from
        ' the box. For a unit outside the four cases, DesiredRadius keeps its previous value.
        txt_desired_minimum_radius.Text = DesiredRadius
        txt_oversize_factor.Text = ovs_factor
    End Sub

    Public Sub get_slider_value()
        ' this function will return the lowest possible value that will achieve a radius greater than
        ' or equal to the desired radius.
        SliderValue = 1
        Dim test_radius As Double

        ' test_radius starts at 0, so a desired radius of zero or less skips the loop, leaving
        ' SliderValue at 1 and reporting 0.
        Do While test_radius < DesiredRadius
            ' Radius for a slider step is twice the factor times the step, less the oversize. For
            ' example, factor 2, oversize 4 and desired 40 stop at step 11, since 2*2*11-4 = 40.
            test_radius = (2 * ovs_factor * SliderValue) - oversize
            ' A factor of zero or less never grows the radius, so step 1 is reported as it stands.
            If ovs_factor <= 0 Then Exit Do
            If test_radius < DesiredRadius Then SliderValue += 1
        Loop
        txt_minimum_slider_value.Text = SliderValue
        lbl_result.Text = "Actual minimum radius will be " & test_radius
    End Sub

    Public Sub compute_values_for_radius()

        ' find the closest value / factor combination for the desired radius back to the 
        ' main form.

        DesiredRadius = txt_desired_minimum_radius.Text

        Dim t As Double
        Dim result As Double
        Dim local_ovs_factor As Integer
        Dim local_slider_value As Integer
        Dim m As String

        Dim closest_found As Double = 1000000000.0
        SliderValue = 1
        Dim difference As Double
        Do While SliderValue <= 10

            For i = 1 To 10

                ' Every step from 1 to 10 is tried with every factor from 1 to 10. The strict
                ' comparison below keeps the earliest combination on ties: lowest step first, then
                ' lowest factor.
                result = (2 * i * SliderValue) - oversize
                difference = Math.Abs(result - DesiredRadius)
                ' check if we have found a closer match than we had...
                If difference < closest_found Then
                    closest_found = difference
                    t = result
                    local_ovs_factor = i
                    local_slider_value = SliderValue
                End If

                If result = DesiredRadius Then
                    m = "Oversize Factor is " & i & " and Slider Value is " & SliderValue & vbCrLf & vbCrLf
                    m = m & "Do you want to use these values?"
                    If MsgBox(m, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ovs_factor = i
                        txt_oversize_factor.Text = i
                        txt_minimum_slider_value.Text = SliderValue
                        ' The main slider holds the step times 100, so step 3 becomes 300.
                        Main_Form.PadHugTrackBar.Value = SliderValue * 100
                    End If
                    ' Leaves on the first exact match whether or not it was accepted, so the
                    ' closest-match prompt only appears when nothing matched exactly.
                    Exit Sub
                End If
            Next
            SliderValue += 1
        Loop
        m = "Unable to get an exact match of that radius value." & vbCrLf & vbCrLf
        m = m & "The closest match is a radius of " & t & " with OVersize Factor of " _
                & local_ovs_factor & " and Slider Value of " & local_slider_value & vbCrLf & vbCrLf
        m = m & "Do you want to use these values?"
        If MsgBox(m, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ovs_factor = local_ovs_factor
            txt_oversize_factor.Text = local_ovs_factor
            txt_minimum_slider_value.Text = local_slider_value
            Main_Form.PadHugTrackBar.Value = local_slider_value * 100
        End If
    End Sub

    Public Sub set_slider_value()
        ' this function sets the slider value to the value displayed in the text box.
        Dim s1 As Integer = txt_minimum_slider_value.Text
        ' The box holds a whole step count, and the main slider's scale is that step times 100.
        Main_Form.PadHugTrackBar.Value = s1 * 100
    End Sub

    Private Sub cmd_get_slider_value_Click(sender As Object, e As EventArgs) Handles cmd_get_slider_value.Click
        get_slider_value()
    End Sub

    Private Sub txt_desired_minimum_radius_TextChanged(sender As Object, e As EventArgs) Handles txt_desired_minimum_radius.TextChanged
        Dim s1 As String

        ' s1 holds the text before spaces are stripped, so a rejected character is undone against
        ' what was typed.
        s1 = txt_desired_minimum_radius.Text
        ' remove any empty space from the string
        txt_desired_minimum_radius.Text = txt_desired_minimum_radius.Text.Replace(" ", "")
        ' An empty box becomes 0 so the conversion at the end of the handler has a number to
        ' parse.
        If txt_desired_minimum_radius.Text = "" Then txt_desired_minimum_radius.Text = 0
        If txt_desired_minimum_radius.Text = " " Then txt_desired_minimum_radius.Text = 0

        ' First check to see if the new character is valid
        If verify_numeric_input(txt_desired_minimum_radius) = False Then
            ' remove the last input character
            txt_desired_minimum_radius.Text = s1.Substring(0, s1.Length - 1)

            ' reset cursor position
            txt_desired_minimum_radius.SelectionStart = txt_desired_minimum_radius.Text.Length + 1
        End If

        DesiredRadius = txt_desired_minimum_radius.Text

    End Sub

    Private Sub txt_oversize_value_TextChanged(sender As Object, e As EventArgs) Handles txt_oversize_value.TextChanged
        Dim s1 As String

        s1 = txt_oversize_value.Text
        ' remove any empty space from the string
        txt_oversize_value.Text = txt_oversize_value.Text.Replace(" ", "")
        If txt_oversize_value.Text = "" Then txt_oversize_value.Text = 0
        If txt_oversize_value.Text = " " Then txt_oversize_value.Text = 0

        ' First check to see if the new character is valid
        If verify_numeric_input(txt_oversize_value) = False Then
            ' remove the last input character
            txt_oversize_value.Text = s1.Substring(0, s1.Length - 1)

            ' reset cursor position
            txt_oversize_value.SelectionStart = txt_oversize_value.Text.Length + 1
        End If

        Double.TryParse(txt_oversize_value.Text, oversize)
    End Sub

    Private Sub cmd_set_slider_value_Click(sender As Object, e As EventArgs) Handles cmd_set_slider_value.Click
        set_slider_value()
    End Sub

    Private Sub cmd_find_values_Click(sender As Object, e As EventArgs) Handles cmd_find_values.Click
        compute_values_for_radius()
    End Sub

    Private Sub txt_oversize_factor_TextChanged(sender As Object, e As EventArgs) Handles txt_oversize_factor.TextChanged
        Dim s1 As String

        s1 = txt_oversize_factor.Text
        ' remove any empty space from the string
        txt_oversize_factor.Text = txt_oversize_factor.Text.Replace(" ", "")
        If txt_oversize_factor.Text = "" Then txt_oversize_factor.Text = 0
        If txt_oversize_factor.Text = " " Then txt_oversize_factor.Text = 0

        ' First check to see if the new character is valid
        If verify_numeric_input(txt_oversize_factor) = False Then
            ' remove the last input character
            txt_oversize_factor.Text = s1.Substring(0, s1.Length - 1)

            ' reset cursor position
            txt_oversize_factor.SelectionStart = txt_oversize_factor.Text.Length + 1
        End If

        ovs_factor = txt_oversize_factor.Text
    End Sub

End Class
