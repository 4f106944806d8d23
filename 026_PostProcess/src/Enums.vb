Public Enum draw_mask_mode As Integer
	a22 = 1
	ARX_SANDBOX = 2
End Enum

Public Enum layer_type As Integer
	conductor = 0
	solder_mask = 1
	silkscreen = 2
	dielectric = 3
	via = 4
	RF_wall = 5
	''' <summary>
	''' Values are explicit and skip 6 to 8, so board is 9.
	''' </summary>
	board = 9
End Enum

Public Enum start_condition As Integer
	sketch_plane = 0
	surface = 1
	vertex = 2
	offset = 3
End Enum
