' Holds the main window's design-time controls, its constants, its per-instance and shared state,
' and the Win32 functions it calls. The menu items, toolbar buttons, picture box and timer are
' WithEvents fields, so handlers can attach to them with Handles clauses. Integer and Boolean
' constants give names to line kinds, mouse roles, title-update modes, fit choices and
' settings-error bits. The fields keep drawing, resizing, calibration and guide-display state
' between events. The user32 and shcore imports cover window lookup and placement, global hotkeys,
' asynchronous key state and per-window or per-monitor DPI.
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IDpiChangeClient

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents fields can be reached from anywhere in the assembly, and Handles clauses
    ''' can bind event handlers to them.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMFit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbbW4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbW5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbW8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbW10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pbx As System.Windows.Forms.PictureBox
    Friend WithEvents mnuFHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbbW As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbbColorGreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbbClr As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDebug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMtool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFitNow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoFit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTargetInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFitOpt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFIT1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFIT2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFIT3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlwaysTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImagePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timImageLoad As System.Windows.Forms.Timer
    Friend WithEvents mnuRegi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AspectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFIT1_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFIT2_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCmdFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents stsDmy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PRGRESSTESTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBBSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLDP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCCB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator

    Public Const DEF_INIVER As String = "1.0"

    ''' <summary>
    ''' Shared, so every frmMain instance reads and writes the same IDX value.
    ''' </summary>
    Shared IDX As FUNC_IDX

    ''' <summary>
    ''' At -1 this sits outside both line-kind ranges, 10 to 16 and 40 to 45, so it never collides
    ''' with a real kind.
    ''' </summary>
    Public Const LINE_NONE = -1

    ''' <summary>
    ''' These constants have no As clause, so each takes Integer from its literal; the seven kinds
    ''' run consecutively from 10 to 16.
    ''' </summary>
    Public Const LINE_H = 10
    Public Const LINE_V = 11
    Public Const LINE_A = 12
    Public Const LINE_R = 13
    Public Const LINE_M = 14
    Public Const LINE_P = 15
    Public Const LINE_C = 16

    Public Const LINE_MESH = 45
    Public Const LINE_MARGIN = 44
    Public Const LINE_EDGE = 42

    ''' <summary>
    ''' The INZ_IDX values run 0, 1, 2 for centre cross, edge and margin. INZ_IDX_MAX is 3, the
    ''' count, so it serves as an array length or an exclusive loop bound.
    ''' </summary>
    Public Const LINE_CENTERCROSS = 40
    Public Const INZ_IDX_CENTERCROSS = 0
    Public Const INZ_IDX_EDGE = 1
    Public Const INZ_IDX_MARGIN = 2
    Public Const INZ_IDX_MAX = 3

    Public Const TRANS_MODE_TRANSLUCENT As Integer = 0
    Public Const TRANS_MODE_CLEAR As Integer = 1

    ' 4.0.9: 透過(半透明, クリック透過)関連
    Public Const GUIDE_MODE_NORMAL As Integer = 0
    Public Const GUIDE_MODE_EXTENDED As Integer = 1
    Public Const GUIDE_OPACITY_YES As Boolean = True
    Public Const GUIDE_OPACITY_NO As Boolean = False

    Public Const KEY_SHIFT As Integer = 10
    Public Const KEY_CTRL As Integer = &H2

    Public Const WLINE_YES As Boolean = True
    Public Const WLINE_NO As Boolean = False

    Public Const CHILD_DIALOG As Boolean = True
    Public Const CHILD_NORMAL As Boolean = False

    Public Const DMODE_LIGHT As Boolean = True
    Public Const DMODE_DARK As Boolean = False

    ''' <summary>
    ''' The five title modes are consecutive values from 0 to 4.
    ''' </summary>
    Public Const TITLE_UPDATE As Integer = 0
    Public Const TITLE_KEEP As Integer = 1
    Public Const TITLE_ADD As Integer = 2
    Public Const TITLE_MPOSINFO As Integer = 3
    Public Const TITLE_DEFAULT As Integer = 4

    ''' <summary>
    ''' Integer.MinValue is a sentinel that lies far outside any screen coordinate, so an unset
    ''' point cannot be taken for a real one.
    ''' </summary>
    Public Const NOT_USED_POINT As Integer = Integer.MinValue
    Public Const NOT_USED_ANGLE As Integer = 0

    ''' <summary>
    ''' Functions 0 to 3 are consecutive, and MOUSE_FUNC_LINE stands apart at 99.
    ''' </summary>
    Public Const MOUSE_FUNC_NOT_USED As Integer = &H0
    Public Const MOUSE_FUNC_W_LINE As Integer = &H1
    Public Const MOUSE_FUNC_UNDO As Integer = &H2
    Public Const MOUSE_FUNC_TOGGLE As Integer = &H3
    Public Const MOUSE_FUNC_LINE As Integer = 99

    ''' <summary>
    ''' -1 marks an invalid button; the valid roles run 0 to 2 for right, centre and left.
    ''' </summary>
    Public Const MOUSE_BTN_INVALID As Integer = -1
    Public Const MOUSE_BTN_RIGHT As Integer = 0
    Public Const MOUSE_BTN_CENTER As Integer = 1
    Public Const MOUSE_BTN_LEFT As Integer = 2

    ''' <summary>
    ''' Each error is a single bit, so several can be Or-ed into one result. For example,
    ''' INI_ERR_SETTING Or INI_ERR_MESH gives &amp;H9, and each bit is tested with And; INI_ERR_NONE
    ''' (0) means no bit is set.
    ''' </summary>
    Public Const INI_ERR_NONE As Integer = &H0
    Public Const INI_ERR_SETTING As Integer = &H1
    Public Const INI_ERR_AUTOFIT As Integer = &H2
    Public Const INI_ERR_FIT As Integer = &H4
    Public Const INI_ERR_MESH As Integer = &H8
    Public Const INI_ERR_GLOBALHOTKEY As Integer = &H10
    Public Const BUF_SIZE As Integer = 256

    Private BACK_COLOR As System.Drawing.Color

    Public IMAGE_MODE As Integer

    Private CopyAngle As Integer

    Private Const AUTOFIT_1ST_DELAY As Integer = 100   ' 起動時の JSON 読込と FIT 実行の間隔 (ms)

    '------------------------------------------------------------
    'DrawMode
    '------------------------------------------------------------
    ' lblDrawMode 等の画面表示用
    ''' <summary>
    ''' This marker must never equal a real mode or style name, or a failed lookup could not be told
    ''' apart from a hit.
    ''' </summary>
    Public Const NOT_FOUND As String = "***"

    '------------------------------------------------------------
    'DrawStyle
    '------------------------------------------------------------

    Public TITLEMSG As TitleManager
    ''' <summary>
    ''' Shared, so one autofit parameter set is visible to all instances.
    ''' </summary>
    Public Shared prmAFT As T_AUTOFIT
    ''' <summary>
    ''' Three status-position selectors, 0 to 2.
    ''' </summary>
    Private Const STS_POS_AUTO As Integer = 0
    Private Const STS_POS_P1 As Integer = 1
    Private Const STS_POS_P2 As Integer = 2

    Private ppc As Boolean
    Dim p1 As Point
    Private flgInteractiveDraw As Boolean
    Dim wline As Boolean        '// 描画処理中フラグ
    Public degDiagonal As Single
    Private def_mgn As Integer
    Private def_ccl As Integer
    Private def_edg As Integer
    Private aft_1st As Integer
    Private def_mesh As Integer
    Dim SaveDrawPoint As T_DRAW_POS
    Dim mnuShiftOn As Boolean
    Dim clkShiftOn As Boolean
    Dim flgDisplayMode As Boolean
    Private lastMouseEvent As MouseEventArgs
    Private fDefault As String
    Public P2Pmode As Integer
    Public JudgeGap As Double
    Private backFileName As String

    ''' <summary>
    ''' Shared, so the settings-file path is the same for every instance.
    ''' </summary>
    Public Shared INI_FileName As String
    Private TRC_FileName As String
    Private CMD_FileName As String

    '--- カーソル ---
    Private Const CALIBRATION_SECTION As String = "CALIBRATION"
    ''' <summary>
    ''' Section and key names for the saved cursor offsets. When no saved value exists, each offset
    ''' defaults to 0; the calibration target sits at (100, 100).
    ''' </summary>
    Private Const CALIBRATION_KEY_OFFSET_X As String = "offset_x"
    Private Const CALIBRATION_KEY_OFFSET_Y As String = "offset_y"
    Private Const CALIBRATION_TARGET_X As Integer = 100
    Private Const CALIBRATION_TARGET_Y As Integer = 100
    Private Const CALIBRATION_DEFAULT_OFFSET_X As Integer = 0
    Private Const CALIBRATION_DEFAULT_OFFSET_Y As Integer = 0

    Private offset_X As Integer
    Private offset_Y As Integer
    Private flgCursorCalibration As Boolean
    Private cursorCalibrationTitle As String
    Private cursorCalibrationOffsetX As Integer
    Private cursorCalibrationOffsetY As Integer

    ' 初期化完了フラグ
    Private flgRuntimeInitialized As Boolean


    '--------------------------------------------------

    Private lastKey As Keys

    Private oldPosSize As T_POSSIZE
    Private oldPosSizeTarget As T_POSSIZE

    ''' <summary>
    ''' Each modifier is its own bit. For example, MOD_CONTROL Or MOD_SHIFT gives &amp;H6, which is
    ''' passed as fsModifiers to RegisterHotKey.
    ''' </summary>
    Public Const MOD_ALT = &H1
    Public Const MOD_CONTROL = &H2
    Public Const MOD_SHIFT = &H4
    Public Const MOD_WIN = &H8
    ''' <summary>
    ''' UnregisterHotKey must receive this same id with the same window handle to remove the
    ''' registration.
    ''' </summary>
    Private Const HOTKEY_ID As Integer = 1

    Private GlobalHotKey As HOTKEY_INFO
    Private flgAutoRepaint As Boolean
    Private flgMainResizing As Boolean      ' MainForm リサイズ中フラグ
    Private flgMainResizeChanged As Boolean ' リサイズ中に画面上の値が変わった

    Private flgTransMode As Integer
    ' 4.0.9: 透過(半透明, クリック透過)関連
    Private guideOverlay As GuideOverlayForm
    Private previewOverlay As GuideOverlayForm
    Private previewPos As Point
    Private Const PREVIEW_LINE_WIDTH As Single = 1.0F
    Private Const PREVIEW_BPOINT_SIZE As Integer = 1
    Private flgExtendedOpacity As Boolean
    ''' <summary>
    ''' These fields have the same types as the Form and PictureBox properties they are named after:
    ''' Double for Opacity, Color for TransparencyKey, and Size for MinimumSize and MaximumSize.
    ''' </summary>
    Private guideSavedOpacity As Double
    Private guideSavedTransKey As Color
    Private guideSavedBackColor As Color
    Private guideSavedPbxBackColor As Color
    Private guideSavedPbxImage As Image
    Private guideSavedMinimumSize As Size
    Private guideSavedMaximumSize As Size
    Private guideSavedMaximizeBox As Boolean
    Private guideSavedSizingGrip As Boolean
    Private guideSavedPositionSizeEnabled As Boolean
    Private guideModeMenu As ToolStripMenuItem
    Private guideUpdateLock As Integer
    Private mnuFitItems() As ToolStripMenuItem
    Public BORDER_WIDTH As Integer

    Private DEMO_FLAG As Boolean

    Private oldCursor As Cursor

    ''' <summary>
    ''' Fit choices: 0 means none, 1 means 1:1 and 2 means 2:3.
    ''' </summary>
    Public Const FIT_NONE As Integer = 0
    Public Const FIT_1_1 As Integer = 1
    Public Const FIT_2_3 As Integer = 2

    Private flgAUTOFIT_EXT As Integer

    ''' <summary>
    ''' Because this is a False constant, any branch guarded by it is fixed when the code is
    ''' compiled.
    ''' </summary>
    Private Const USE_DEB As Boolean = False

    ''' <summary>
    ''' ShowWindow takes 9 to restore a minimized window. MonitorFromWindow, given &amp;H2, returns
    ''' the nearest monitor rather than a null handle when the window lies off every screen.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9
    Private Const MONITOR_DEFAULTTONEAREST As UInteger = &H2UI
    ''' <summary>
    ''' The SWP flags combine: SWP_NOSIZE Or SWP_NOMOVE gives &amp;H3, so SetWindowPos then changes
    ''' only the z-order, and adding SWP_NOACTIVATE also leaves focus where it was.
    ''' </summary>
    Private Const WS_OVERLAPPEDWINDOW As UInteger = &HCF0000UI
    Private Const SWP_NOSIZE As UInteger = &H1UI
    Private Const SWP_NOMOVE As UInteger = &H2UI
    Private Const SWP_NOACTIVATE As UInteger = &H10UI

    ''' <summary>
    ''' Binds explicitly to the wide-character entry point. It returns IntPtr.Zero when no window
    ''' matches, and because SetLastError is True, Marshal.GetLastWin32Error can read the failure
    ''' reason.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindowW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Public Shared Function FindWindow(lpClassName As String, lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Fills the RECT with the window's outer bounds in screen coordinates, including the frame.
    ''' </summary>
    <DllImport("user32.dll")>
    Friend Shared Function GetWindowRect(hwnd As IntPtr, ByRef lpRect As common_declare.RECT) As Boolean
    End Function

    ''' <summary>
    ''' Declare-style import. A nonzero bRepaint makes the window repaint after the move, and a
    ''' nonzero return means success.
    ''' </summary>
    Friend Declare Function MoveWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer

    ''' <summary>
    ''' Returns False if another registration already holds the key combination. Once registered,
    ''' the system posts WM_HOTKEY to hwnd with the given id.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function RegisterHotKey(hwnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function UnregisterHotKey(hwnd As IntPtr, id As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The result is negative, with the high bit set, when the key is down at the moment of the
    ''' call, whether or not this window has focus.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Integer) As Short

    <DllImport("user32.dll")>
    Private Shared Function ShowWindow(hWnd As IntPtr, nCmdShow As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Returns True while the window is minimized, which shows when ShowWindow with SW_RESTORE is
    ''' needed.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function IsIconic(hWnd As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Grows a client-area rectangle into the full window rectangle for the given style. For
    ''' example, a 400x300 client rectangle with WS_OVERLAPPEDWINDOW expands outward by the border
    ''' and caption sizes.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function AdjustWindowRect(ByRef lpRect As common_declare.RECT, dwStyle As UInteger, bMenu As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' Returns 96 at 100% scaling and 0 for an invalid handle.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function GetDpiForWindow(hWnd As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Returns an HRESULT, where 0 means success; dpiType 0 requests the effective DPI. The DLL
    ''' exists only on Windows 8.1 and later.
    ''' </summary>
    <DllImport("shcore.dll", SetLastError:=True)>
    Private Shared Function GetDpiForMonitor(hmonitor As IntPtr, dpiType As Integer, ByRef dpiX As Integer, ByRef dpiY As Integer) As Integer
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function MonitorFromWindow(hWnd As IntPtr, dwFlags As UInteger) As IntPtr
    End Function

    ''' <summary>
    ''' hWndInsertAfter sets the z-order position, and uFlags takes the SWP constants above.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function SetWindowPos(hWnd As IntPtr, hWndInsertAfter As IntPtr, X As Integer, Y As Integer, cx As Integer, cy As Integer, uFlags As UInteger) As Boolean
    End Function

End Class
