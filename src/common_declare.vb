''' <summary>
''' Collects the program's shared constants, default settings and data structures in one module, so
''' other code in the project can use them without qualifying the module name. Integer codes stand
''' for colours (0 to 9), line styles (0 to 2), image modes (0 to 3) and two-point correction modes,
''' and many DEFAULT_ values are written in those same codes. Named True/False pairs make flag
''' arguments readable. The structures group window geometry, auto-fit settings, guide parameters,
''' hotkey settings and segment endpoints, and wPosSize is the only changeable value declared here.
''' </summary>
Public Module common_declare
#Region "デバッグ"
#End Region
	''' <summary>
	''' マイURL
	''' </summary>
	Public Const MYURL As String = "https://software.example/"

	''' <summary>
	''' 試用期間の上限値
	''' </summary>
	Public Const TC_NG = 0
	''' <summary>
	''' 体験期間の上限値
	''' </summary>
	Public Const TC_TRIAL = 9
	''' <summary>
	''' 通常期間の上限値
	''' </summary>
	Public Const TC_NORMAL = 99
	''' <summary>
	''' 本格利用期間の上限値
	''' </summary>
	Public Const TC_PRO = 999

	Public Const TRIALDAYS = 0      'トライアルの日数

#Region "共通定数"

	''' <summary>
	''' 0:"Black"
	''' </summary>
	Public Const COLOR_BLACK = 0
	''' <summary>
	''' 1:"Red"
	''' </summary>
	Public Const COLOR_RED = 1
	''' <summary>
	''' 2:"Green"
	''' </summary>
	Public Const COLOR_GREEN = 2
	''' <summary>
	''' 3:"Blue"
	''' </summary>
	Public Const COLOR_BLUE = 3
	''' <summary>
	''' 4:"White"
	''' </summary>
	Public Const COLOR_WHITE = 4
	''' <summary>
	''' 5"Aqua"
	''' </summary>
	Public Const COLOR_AQUA = 5
	''' <summary>
	''' 6"HotPink"
	''' </summary>
	Public Const COLOR_HOTPINK = 6
	''' <summary>
	''' 7"Violet"
	''' </summary>
	Public Const COLOR_VIOLET = 7
	''' <summary>
	''' 8"Yellow"
	''' </summary>
	Public Const COLOR_YELLOW = 8
	''' <summary>
	''' 9"Gray"
	''' </summary>
	Public Const COLOR_GRAY = 9

	''' <summary>
	''' 0
	''' </summary>
	Public Const LINE_STYLE_SOLID = 0
	''' <summary>
	''' 1
	''' </summary>
	Public Const LINE_STYLE_DASH = 1
	''' <summary>
	''' 2
	''' </summary>
	Public Const LINE_STYLE_DOT = 2

	''' <summary>
	''' Each YES/NO pair below names True and False, so a call site shows which flag it is setting
	''' instead of passing a bare Boolean.
	''' </summary>
	Public Const AUTOREPAINT_YES = True
	Public Const AUTOREPAINT_NO = False

	Public Const IMAGE_SKIP_YES = True
	Public Const IMAGE_SKIP_NO = False

	Public Const CLEAR_TRACE_YES = True
	Public Const CLEAR_TRACE_NO = False

	Public Const IMAGE_MODE_NONE = 0       '画像を伸縮しない。ウィンドウを画像ジャストサイズに
	Public Const IMAGE_MODE_STRETCH = 1    '画像を伸縮する。
	Public Const IMAGE_MODE_CENTER = 2     '画像は伸縮されず、中央に配置
	Public Const IMAGE_MODE_ZOOM = 3       '画像はアスペクトを維持し、ウィンドウ内にピッタリに配置

	Public Const ZERO = 0
	Public Const EMPTY As String = ""
	''' <summary>
	''' Status text for a shape that ends without being drawn.
	''' </summary>
	Public Const NOT_DRAWN_STATUS As String = ""
	Public Const ANGLE_ZERO = 0
	Public Const ANGLE_90 = 90
	Public Const ANGLE_MINUS_1 = -1
	''' <summary>
	''' goLine's tflg: 1 records the drawn line in the trace; a replay passes -1.
	''' </summary>
	Public Const TRACE_LINE_ADD = 1
	''' <summary>
	''' WM_HOTKEY is the Win32 message number that a window receives when a hotkey registered for it
	''' is pressed.
	''' </summary>
	Public Const WM_HOTKEY = &H312

	''' <summary>
	''' DEFAULT_P2P_MODE below is 0, so the full mode is the default rather than the shortest-line
	''' mode.
	''' </summary>
	Public Const P2PMODE_FULL = 0
	Public Const P2PMODE_SHORT = 1  'BeterModeはダメだった、最短の線を引く
#End Region

#Region "デフォルト値"
	''' <summary>
	''' The default window sits at the origin with a size of 800 by 600, so its right and bottom
	''' edges fall at 800 and 600.
	''' </summary>
	Public Const DEFAULT_WINDOW_LEFT = 0
	Public Const DEFAULT_WINDOW_TOP = 0
	Public Const DEFAULT_WINDOW_WIDTH = 800
	Public Const DEFAULT_WINDOW_HEIGHT = 600
	Public Const DEFAULT_TRANSPARENT = 100		   '透過率
	Public Const DEFAULT_ANGLE As Single = 45	  '傾き補正
	''' <summary>
	''' The background default is an HTML-style hex colour string, not one of the integer COLOR_
	''' codes above.
	''' </summary>
	Public Const DEFAULT_BACKCOLOR = "#FFFFFF"
	Public Const DEFAULT_ALWAYSTOP = False
	Public Const DEFAULT_AUTOREPAINT = True

	Public Const DEFAULT_IMAGE_MODE = 0               'タゲのサイズ 0:そのまま
	Public Const DEFAULT_P2P_MODE = 0				  '2点補正の方法

	Public Const DEFAULT_GAP = 3

	''' <summary>
	''' Each guide group defaults to off, width 1, style 0 (LINE_STYLE_SOLID) and colour 0
	''' (COLOR_BLACK).
	''' </summary>
	Public Const DEFAULT_CENTERCROSS = False
	Public Const DEFAULT_CENTERCROSS_WIDTH = 1
	Public Const DEFAULT_CENTERCROSS_STYLE = 0
	Public Const DEFAULT_CENTERCROSS_COLOR = 0

	Public Const DEFAULT_EDGES = False
	Public Const DEFAULT_EDGES_WIDTH = 1
	Public Const DEFAULT_EDGES_STYLE = 0
	Public Const DEFAULT_EDGES_COLOR = 0

	Public Const DEFAULT_MARGIN = False
	Public Const DEFAULT_MARGIN_WIDTH = 1
	Public Const DEFAULT_MARGIN_STYLE = 0
	Public Const DEFAULT_MARGIN_COLOR = 0

	Public Const DEFAULT_MESH = False
	Public Const DEFAULT_MESH_WIDTH = 1
	Public Const DEFAULT_MESH_STYLE = 0
	Public Const DEFAULT_MESH_COLOR = 0

	Public Const DEFAULT_LINE_MODE = 0
	Public Const DEFAULT_LINE_WIDTH = 1
	Public Const DEFAULT_LINE_STYLE = 0
	Public Const DEFAULT_LINE_COLOR = 0

	Public Const DEFAULT_AFT = False
	Public Const DEFAULT_AFT_TITLE = ""
	Public Const DEFAULT_AFT_AUTO_START = False
	Public Const DEFAULT_AFT_DETECT = False
	Public Const DEFAULT_AFT_AUTO_REPAINT = False
	Public Const DEFAULT_AFT_CYCLE = 0
	Public Const DEFAULT_AFT_X_TARGET = 0
	Public Const DEFAULT_AFT_Y_TARGET = 0
	Public Const DEFAULT_AFT_W_TARGET = 0
	Public Const DEFAULT_AFT_H_TARGET = 0
	Public Const DEFAULT_AFT_X_TGL = 0
	Public Const DEFAULT_AFT_Y_TGL = 0
	Public Const DEFAULT_AFT_W_TGL = 0
	Public Const DEFAULT_AFT_H_TGL = 0

	Public Const DEFAULT_FIT_TITLE = ""
	Public Const DEFAULT_FIT_MENU = ""
	Public Const DEFAULT_FIT_X_TARGET = 0
	Public Const DEFAULT_FIT_Y_TARGET = 0
	Public Const DEFAULT_FIT_W_TARGET = 0
	Public Const DEFAULT_FIT_H_TARGET = 0

	''' <summary>
	''' The hotkey defaults line up with the HOTKEY_INFO fields: disabled, no modifiers, and a key
	''' held as a string rather than a Keys value.
	''' </summary>
	Public Const DEFAULT_GTK = False
	Public Const DEFAULT_GTK_CTRL = False
	Public Const DEFAULT_GTK_SHIFT = False
	Public Const DEFAULT_GTK_ALT = False
	Public Const DEFAULT_GTK_KEY = ""

	Public Const DEFAULT_MOUSE_RIGHT = 0
	Public Const DEFAULT_MOUSE_CENTER = 0

#End Region

#Region "構造体"
	''' <summary>
	''' Fields are declared in the order left, top, right, bottom, the same as the Win32 RECT, and
	''' they describe edges rather than a size.
	''' </summary>
	Public Structure RECT
		Public left As Integer
		Public top As Integer
		Public right As Integer
		Public bottom As Integer
	End Structure

	''' <summary>
	''' Holds a position plus a width and height; to get RECT-style edges, add siz_w to pos_x and
	''' siz_h to pos_y, e.g. 10,20 with 800x600 gives right 810 and bottom 620.
	''' </summary>
	Public Structure T_POSSIZE
		Public pos_x As Integer
		Public pos_y As Integer
		Public siz_w As Integer
		Public siz_h As Integer
	End Structure
	''' <summary>
	''' This is a module-level variable, so the whole program shares this one position and size and
	''' any code can overwrite it.
	''' </summary>
	Public wPosSize As T_POSSIZE

	Public Structure T_AUTOFIT
		Public AFT_TARGET_TITLE As String
		Public auto_start As Boolean
		Public cyc As Integer
		Public detect As Boolean
		Public target As T_POSSIZE
		Public tgl As T_POSSIZE
	End Structure

	''' <summary>
	''' One fixed guide (center cross, edge, margin, mesh): flg on/count, width, style and colour codes.
	''' </summary>
	Public Structure T_INZ_PARAM
		Public flg As Integer
		Public width As Integer
		Public style As Integer
		Public col As Integer
	End Structure

	Public Structure HOTKEY_INFO
		Public flg As Boolean
		Public ctrl As Boolean
		Public sft As Boolean
		Public alt As Boolean
		''' <summary>
		''' A Windows Forms Keys value; the Ctrl, Shift and Alt flags are kept in separate fields
		''' rather than combined into it.
		''' </summary>
		Public key As Keys
	End Structure

	Public Structure T_DRAW_POS
		Public st As Point
		Public ed As Point
	End Structure

	''' <summary>
	''' NOT_USED = 0 is the only member, and it is also the value an uninitialised FUNC_IDX variable
	''' holds.
	''' </summary>
	Public Enum FUNC_IDX
		NOT_USED = 0
	End Enum
#End Region

End Module
