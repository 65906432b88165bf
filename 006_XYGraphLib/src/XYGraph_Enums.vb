' Declares the option sets the graph library uses for line orientation, layer draw order, fill and
' outline, legend corner and text slots, gates, markers, results and grip sizes. No member has an
' explicit value, so each enum counts up from zero in declaration order, and reordering members
' changes the integers they stand for.
Option Explicit On

Public Enum LINE_MARKER_ORIENTATION
	Horizontal
	Vertical
End Enum

Public Enum DRAW_ORDER_BOTTOM_TOP
	Grid_Markers_Trace
	Grid_Trace_Markers
	Markers_Grid_Trace
	Markers_Trace_Grid
	Trace_Makers_Grid
	Trace_Grid_Makers
End Enum

Public Enum FILL_OUTLINE_OPTIONS As Integer
	FILL_ONLY
	FILL_AND_OUTLINE
	OUTLINE_ONLY
End Enum

Public Enum LEGEND As Integer
	''' <summary>
	''' Brackets let the keyword Off serve as a member name; Off is 0, so a default LEGEND value
	''' means no legend.
	''' </summary>
	[Off]
	Upper_left
	Upper_right
	Lower_left
	Lower_right
End Enum

Public Enum LEGEND_STRINGS As Integer
	POWER_TOP
	POWER_BOTTOM
	POWER_SPAN
	TIME_LEFT
	TIME_RIGHT
	TIME_SPAN
	GATE_LEFT
	GATE_RIGHT
	GATE_AVERAGE
	CURSOR_POSITION
End Enum

Public Enum GATE_SIDE
	Left_side
	Right_Side
End Enum

Public Enum ACTIVE_GATE
	NONE
	LEFT_GATE
	RIGHT_GATE
End Enum

Public Enum DELTA_MARKER_HALF
	Marker_A
	Marker_B
End Enum

Public Enum DELTA_MARKER_STYLE
	Delta
	Diamond
End Enum

Public Enum GATE_UPDATE_ITEMS
	LEFT_GATE
	RIGHT_GATE
	DELTA_T
	POWER
End Enum

Public Enum TRIGGER_REF_UPDATE_ITEMS
	TRIGGER
	REF_LEVEL
End Enum

Public Enum MARKER_UPDATE_ITEMS
	MARKER_1
	MARKER_2
	MARKER_3
	MARKER_4
	MARKER_5
End Enum

Public Enum RESULT_TYPE As Integer
	GATE_AVG
	GATE_PK
	MKR_PK
	MKR_DPK
	MKR_LINE
	MRK_DLINE
End Enum

Public Enum GATE_SIZE
	Very_small
	Small
	Medium
	Large
	Very_large
End Enum

Public Enum MARKER_STYLE
	X_Marker
	Plus_sign
	[Box]
	Circle
	Down_arrow
	Up_arrow
	Vertical_Line
End Enum

Public Enum MARKER_SIZE
	Very_small
	Small
	Medium
	Large
	[Very_large]
End Enum

Public Enum GRIP_SIZE
	Very_small
	Small
	Medium
	Large
	[Very_large]
End Enum
