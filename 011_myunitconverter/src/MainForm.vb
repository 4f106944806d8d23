' Converts a length between millimetres, micrometres, mils and inches: pressing Return or Tab in
' one unit's box reads that box, converts it and overwrites the other three, each rounded to the
' digit count in txt_round_to. The field mode records which converter last ran, and a mouse-up on
' the rounding box replays it with the current digit count. A check box keeps the window on top.
Partial Public Class MainForm
    
	''' <summary>
	''' Stays 0 until the first conversion, so a mouse-up on the rounding box does nothing before
	''' then; 1 replays millimetres, 2 mils, 3 inches.
	''' </summary>
	Public mode As Integer
	
	Public Sub New()
		Me.InitializeComponent()
	End Sub
    	
	Sub MainFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
		checkBox1.Checked=True
		' Three decimal places by default; every converter reads this box back through CInt.
		txt_round_to.Text=3
	End Sub
	
	Sub from_mm
		Dim temp1, temp2, temp3, temp4 As Double
		' The box text is converted implicitly to Double, so non-numeric text throws; the rounding
		' digits must lie between 0 and 15 for Math.Round.
		temp4=Me.txt_to_mm.Text
		temp1 = Math.Round(temp4 * 1000, CInt(txt_round_to.Text))
		' Inches are millimetres times 1/25.4, and mils are inches times 1000, so 25.4 mm gives 1
		' inch and 1000 mils.
		temp2 = Math.Round(temp4 * 0.0393700787401575 * 1000, CInt(txt_round_to.Text))
		temp3 = Math.Round(temp4 * .0393700787401575, CInt(txt_round_to.Text))
		Me.txt_to_mils.Text = temp2 
		Me.txt_to_inches.Text = temp3
		Me.txt_to_um.Text = temp1
		mode=1
	End Sub
	
	Sub from_um
		Dim temp1, temp2, temp3, temp4 As Double
		temp4=Me.txt_to_um.Text
		' Micrometres are first brought to millimetres, so 25400 um gives 25.4 mm, 1 inch and 1000
		' mils.
		temp3 = Math.Round(temp4 / 1000, CInt(txt_round_to.Text))
		temp2 = Math.Round(temp4 / 1000 * 0.0393700787401575 * 1000, CInt(txt_round_to.Text))
		temp1 = Math.Round(temp4 / 1000 * .0393700787401575, CInt(txt_round_to.Text))
		Me.txt_to_mils.Text = temp2 
		Me.txt_to_inches.Text = temp1
		Me.txt_to_mm.Text = temp3
		' Mode 1 makes a later rounding change re-run from the millimetre box, which by now holds
		' this value in millimetres.
		mode=1
	End Sub
	
	Sub from_mils
		Dim temp1, temp2, temp3, temp4 As Double
		temp4=Me.txt_to_mils.Text
		temp3 = Math.Round(temp4 / 1000, CInt(txt_round_to.Text))
		' One mil is 0.001 inch or 0.0254 mm, so 1000 mils gives 1 inch, 25.4 mm and 25400 um.
		temp2 = Math.Round(temp4 * 0.0254, CInt(txt_round_to.Text))
		temp1 = Math.Round(temp4 * 0.0254 * 1000, CInt(txt_round_to.Text))
		Me.txt_to_inches.Text = temp3
		Me.txt_to_mm.Text = temp2
		Me.txt_to_um.Text = temp1
		mode=2
	End Sub
	
	Sub from_inches
		Dim temp1, temp2, temp3, temp4 As Double
		temp4=Me.txt_to_inches.Text
		temp2 = Math.Round(temp4 * 25.4, CInt(txt_round_to.Text))
		temp1 = Math.Round(temp4 * 25.4 * 1000, CInt(txt_round_to.Text))
		temp3 = Math.Round(temp4 * 1000, CInt(txt_round_to.Text))
		Me.txt_to_mils.Text = temp3
		Me.txt_to_mm.Text = temp2
		Me.txt_to_um.Text = temp1
		mode=3
	End Sub
	
	Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs) Handles checkBox1.CheckedChanged
		If checkBox1.Checked= True Then
			Me.TopMost=True
		Else
			Me.TopMost=False
		End If
	End Sub
	
	Sub txt_to_mm_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles txt_to_mm.PreviewKeyDown
		' Return and Tab both commit the entry, and PreviewKeyDown sees Tab before focus leaves
		' the box.
		If e.KeyCode=Keys.Return Then
			from_mm
		End If
				
		If e.KeyCode=Keys.Tab Then
			from_mm
		End If
	End Sub
	
	Sub txt_to_um_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles txt_to_um.PreviewKeyDown
		If e.KeyCode=Keys.Return Then
			from_um
		End If
				
		If e.KeyCode=Keys.Tab Then
			from_um
		End If
	End Sub
	
	Sub Txt_to_milsPreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles txt_to_mils.PreviewKeyDown
		If e.KeyCode=Keys.Return Then
			from_mils
		End If
				
		If e.KeyCode=Keys.Tab Then
			from_mils
		End If
	End Sub
	
	Sub Txt_to_inchesPreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles txt_to_inches.PreviewKeyDown
		If e.KeyCode=Keys.Return Then
			from_inches
		End If
				
		If e.KeyCode=Keys.Tab Then
			from_inches
		End If
	End Sub
	
	Sub Txt_round_toMouseUp(sender As Object, e As MouseEventArgs) Handles txt_round_to.MouseUp
	' The rounding box is read only inside the converters, so a new digit count takes effect on
	' the next mouse-up here or the next Return or Tab.
	Select Case mode
		case 1
    		from_mm
    	case 2
    		from_mils
    	case 3
    		from_inches
    end select
	End Sub
	
End Class
