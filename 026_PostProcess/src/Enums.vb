''' <summary>
''' Four Integer enums name fixed option sets; draw_mask_mode starts at 1, so its default value 0
''' matches no named member.
''' </summary>
Public Enum draw_mask_mode As Integer
	a22 = 1
	ARX_SANDBOX = 2
End Enum

''' <summary>
''' Values run 0 through 10 with no gaps.
''' </summary>
Public Enum layer_type As Integer
	conductor = 0
	solder_mask = 1
	silkscreen = 2
	dielectric = 3
	via = 4
	RF_wall = 5
	component = 6
	non_via_plated_hole = 7
	non_plated_hole = 8
	board = 9
	board_with_cutouts_bottom = 10
End Enum

Public Enum start_condition As Integer
	sketch_plane = 0
	surface = 1
	vertex = 2
	offset = 3
End Enum

Public Enum units As Integer
	horizontal = 0
	vertical = 1
End Enum
