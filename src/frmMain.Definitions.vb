' Holds the main form's fixed tables and startup work: a menu table whose entries with a toolbar
' button name also produce the toolbar table, paired name/value dictionaries for draw modes and
' pen styles, and per-license maps that restrict draw modes. The constructor builds the controls,
' checks the license, and exits the process when the mode is 0. Only after that does it reset
' drawing, calibration and transparency state. Many later fields are built from earlier ones, so
' they rely on instance fields being initialized in the order they are declared. The rest of the
' file holds status-bar routing, border measuring, global hot keys and license lookups.
Imports System.IO
Imports System.Reflection
Imports TGL.CmdTglValueDefinition
Imports TGL.LicenseManager

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IDpiChangeClient

    ''' <summary>
    ''' Builds the toolbar table from the menu table. Only entries with a non-empty last field (the
    ''' toolbar button name) are kept. The button name goes into the control-name slot and the last
    ''' field is cleared. For example, the Undo row becomes (7, True, "tbbUndo", "Undo(&amp;U)", 2,
    ''' True, ""), while Redo has no button name and is skipped. One extra "tbbW" row with index 43
    ''' is added at the end, since no menu entry has that button. A Nothing source throws in the For
    ''' Each.
    ''' </summary>
    Private Shared Function MakeTbbTable(src As List(Of MenuTable.T_MENU_CTRL)) As List(Of MenuTable.T_MENU_CTRL)
        Dim dst As New List(Of MenuTable.T_MENU_CTRL)
        For Each itm In src
            If Not String.IsNullOrEmpty(itm.tbb) Then
                dst.Add(New MenuTable.T_MENU_CTRL(itm.idx, itm.use, itm.tbb, itm.text, itm.lvl, itm.tag, ""))
            End If
        Next

        '-- Additional Control for &W(TBB)
        dst.Add(New MenuTable.T_MENU_CTRL(43, True, "tbbW", "W", 2, False, ""))

        Return dst
    End Function

#Region "Constant Value definition"

    ''' <summary>
    ''' Declared without an As clause, so these values pass through CInt where they are used, as in
    ''' Environment.Exit below.
    ''' </summary>
    Public ReadOnly EXIT_CODE_OK = 0
    Public ReadOnly EXIT_CODE_ERR_LICENSE_NG = 1

    ''' <summary>
    ''' The defaults are menu indexes from MENU_TABLE_MAIN: 18 is mnuSolid, 23 is mnuRed and 35 is
    ''' mnuW3. Renumbering those entries changes the startup style, color and width.
    ''' </summary>
    Public DEFAULT_LINE As Integer = LINE_H '-- Horizontal
    Public DEFAULT_TYPE As Integer = 18 '-- Solid
    Public DEFAULT_COLOR As Integer = 23 '-- Red
    Public DEFAULT_WIDTH As Integer = 35 '-- Width 3

    Public flgRegWide As Boolean = False
    Public ReadOnly COPY_ANGLE_NONE As Integer = 0
    Public ReadOnly COPY_ANGLE_NORMAL As Integer = 1
    Public ReadOnly COPY_ANGLE_LIGHTROOM As Integer = 2

#End Region

#Region "Property"

    ''' <summary>
    ''' DrawMode and DrawModeR are inverses of each other. A new mode has to be added to both, or a
    ''' name-to-value-to-name round trip will fail with a missing key.
    ''' </summary>
    Public Property DrawMode As New Dictionary(Of Integer, String) From {
        {LINE_H, "Horizontal"},
        {LINE_V, "Vertical"},
        {LINE_A, "Angle"},
        {LINE_R, "Rectangle"},
        {LINE_M, "Circle"},
        {LINE_P, "Point-Point"},
        {LINE_C, "Cross"},
        {LINE_MESH, "Mesh"},
        {LINE_MARGIN, "Margin"},
        {LINE_EDGE, "Edge"},
        {LINE_CENTERCROSS, "CenterCross"}}

    Public Property DrawModeR As New Dictionary(Of String, Integer) From {
        {"Horizontal", LINE_H},
        {"Vertical", LINE_V},
        {"Angle", LINE_A},
        {"Rectangle", LINE_R},
        {"Circle", LINE_M},
        {"Point-Point", LINE_P},
        {"Cross", LINE_C},
        {"Mesh", LINE_MESH},
        {"Margin", LINE_MARGIN},
        {"Edge", LINE_EDGE},
        {"CenterCross", LINE_CENTERCROSS}}

    ''' <summary>
    ''' PenStyle and PenStyleR follow the same inverse pairing for the three line styles.
    ''' </summary>
    Public Property PenStyle As New Dictionary(Of Integer, String) From {
        {LINE_STYLE_SOLID, "Solid"},
        {LINE_STYLE_DASH, "Dash"},
        {LINE_STYLE_DOT, "Dot"}}
    Public Property PenStyleR As New Dictionary(Of String, Integer) From {
        {"Solid", LINE_STYLE_SOLID},
        {"Dash", LINE_STYLE_DASH},
        {"Dot", LINE_STYLE_DOT}}

    ''' <summary>
    ''' Both color tables are built while the form is being constructed. A Color used as a key in
    ''' DrawColorR only matches when it equals the stored value exactly.
    ''' </summary>
    Public Property DrawColor As Dictionary(Of Integer, Color) = CreateDrawColorTable()
    Public Property DrawColorR As Dictionary(Of Color, Integer) = CreateDrawColorReverseTable()

#End Region

#Region "mapDrawMode"
    ''' <summary>
    ''' Each map sends a requested draw mode to the mode that license level permits. Key 10 is the
    ''' horizontal menu index and key 16 is the cross menu index, and 10 is the fallback target. The
    ''' Pro map sends every mode to itself. Modes that are not keys, such as Mesh, are never
    ''' remapped.
    ''' </summary>
    Public mapDrawModePro As New Dictionary(Of Integer, Integer) From {
        {10, 10},
        {LINE_V, LINE_V},
        {LINE_A, LINE_A},
        {LINE_R, LINE_R},
        {LINE_M, LINE_M},
        {LINE_P, LINE_P},
        {16, 16}
    }

    ''' <summary>
    ''' At this level Circle and Point-Point fall back to 10, while Angle, Rectangle and Cross stay
    ''' as they are.
    ''' </summary>
    Public mapDrawModeNormal As New Dictionary(Of Integer, Integer) From {
        {10, 10},
        {LINE_V, LINE_V},
        {LINE_A, LINE_A},
        {LINE_R, LINE_R},
        {LINE_M, 10},
        {LINE_P, 10},
        {16, 16}
    }

    ''' <summary>
    ''' At this level only keys 10 and LINE_V keep their own mode, and every other key becomes 10.
    ''' </summary>
    Public mapDrawModeTrailal As New Dictionary(Of Integer, Integer) From {
        {10, 10},
        {LINE_V, LINE_V},
        {LINE_A, 10},
        {LINE_R, 10},
        {LINE_M, 10},
        {LINE_P, 10},
        {16, 10}
    }

    ''' <summary>
    ''' Has the same content as the trial map, so license mode 0 restricts draw modes in the same
    ''' way as mode 1.
    ''' </summary>
    Public mapDrawModeNg As New Dictionary(Of Integer, Integer) From {
        {10, 10},
        {LINE_V, LINE_V},
        {LINE_A, 10},
        {LINE_R, 10},
        {LINE_M, 10},
        {LINE_P, 10},
        {16, 10}
    }
    ''' <summary>
    ''' Indexed directly by LICENSE_MODE: 0 is the Ng map, 1 trial, 2 normal and 3 pro, matching the
    ''' modes LicenseCheck logs. Any other value throws IndexOutOfRangeException. The array reads
    ''' the four fields above when it is initialized, so it must stay declared after them.
    ''' </summary>
    Public ReadOnly mapDrawModeLicense As Dictionary(Of Integer, Integer)() = {
        mapDrawModeNg, mapDrawModeTrailal, mapDrawModeNormal, mapDrawModePro}

#End Region

    ''' <summary>
    ''' Maps a key to a width value. Keys run 96 to 240 in steps of 24, then 288 and 336, so a value
    ''' in between, such as 264, has no entry. For example, 192 gives 4.
    ''' </summary>
    Public ReadOnly CALIBRATION_WIDTH_TABLE As New Dictionary(Of Integer, Integer) From {
        {96, 2},
        {120, 2},
        {144, 3},
        {168, 3},
        {192, 4},
        {216, 4},
        {240, 4},
        {288, 6},
        {336, 6}}

    ''' <summary>
    ''' A VB array bound is the upper index, so inzPrm has four elements (0 to 3) and meshPrm has
    ''' three (0 to 2).
    ''' </summary>
    Public inzPrm(3) As T_INZ_PARAM

    Public meshPrm(2) As T_INZ_PARAM

    '--[en]Initialization state flag (True after completion of transparent image conversion)
    '--[ja]初期化状態フラグ（透過用のイメージ変換完了後TRUEとする）
    Public flgTMonInz As Boolean = False

    Public flgDetectMouse As Boolean = True

#Region "DPI Scale"
    Private ReadOnly dpiChange As New DpiChangeManager()
#End Region

#Region "Floating Button panel"
    ''' <summary>
    ''' Four entries. AdjustLicense clears the first two when license level 3 is not met.
    ''' </summary>
    Private ReadOnly mfBotton() As Integer = {0, 0, 0, 0}  '-- [Left]Image control/File control buttons and other buttons, [Right]Image transparency buttons

    Public _ESC_KEY_ As Boolean = False

    ''' <summary>
    ''' Each row holds the menu index, an enabled flag, the control name, the caption, a level, a
    ''' flag and the toolbar button name. Several rows share index -1, so the index is not a unique
    ''' key. Only rows with a toolbar button name reach TBB_TABLE_MAIN. The table is passed to
    ''' MenuTable.AllowMenu together with LICENSE_MODE to gate clicks.
    ''' </summary>
    Public ReadOnly MENU_TABLE_MAIN As New List(Of MenuTable.T_MENU_CTRL) From {
        New MenuTable.T_MENU_CTRL(0, True, "mnuMFile", "Window(&W)", 1, False, ""),                 ' Window Panel
        New MenuTable.T_MENU_CTRL(3, True, "mnuOpacity", "Transparency(&T)", 1, False, ""),                  ' Transparency submenu
        New MenuTable.T_MENU_CTRL(-1, True, "mnuExt", "Extended(&E)", 3, True, "tbbExt"), ' Extended Transparency
        New MenuTable.T_MENU_CTRL(-1, True, "mnuExtTrans", "Extended Transparency(&R)", 3, True, ""),                     ' Extended Transparency submenu
        New MenuTable.T_MENU_CTRL(4, True, "mnuPositionSize", "Position&&Size(&P)...", 3, True, ""),  ' Position&&Size
        New MenuTable.T_MENU_CTRL(-1, True, "mnuOption", "Option(&O)...", 2, True, ""),  ' Option..
        New MenuTable.T_MENU_CTRL(5, True, "mnuExit", "Exit(&X)", 1, False, ""),                          ' End Application
        New MenuTable.T_MENU_CTRL(6, True, "mnuMEdit", "Edit(&E)", 1, False, ""),                          ' Edit
        New MenuTable.T_MENU_CTRL(7, True, "mnuUndo", "Undo(&U)", 2, True, "tbbUndo"),                    ' Undo
        New MenuTable.T_MENU_CTRL(-1, True, "mnuRedo", "Redo(&R)", 2, True, ""),                    ' Redo
        New MenuTable.T_MENU_CTRL(46, True, "mnuRepaint", "Redraw(&D)", 2, True, ""),                    ' REPAINT(&D)
        New MenuTable.T_MENU_CTRL(8, True, "mnuMLine", "Line(&L)", 1, False, ""),                          ' LINE
        New MenuTable.T_MENU_CTRL(9, True, "mnuClear", "Clear(&C)", 1, False, "tbbClr"),                   ' CLEAR
        New MenuTable.T_MENU_CTRL(10, True, "mnuHorizontal", "Horizontal(&H)", 1, False, "tbbHorizontal"),        ' Horizontal
        New MenuTable.T_MENU_CTRL(LINE_V, True, "mnuVertical", "Vertical(&V)", 1, False, "tbbVertical"),              ' Vertical
        New MenuTable.T_MENU_CTRL(LINE_A, True, "mnuAngle", "Angle(&A)...", 2, True, "tbbAngle"),                     ' Angle
        New MenuTable.T_MENU_CTRL(LINE_R, True, "mnuRectangle", "Rectangle(&R)", 2, True, "tbbRectangle"),            ' Rectangle
        New MenuTable.T_MENU_CTRL(LINE_M, True, "mnuCircle", "Circle(&M)", 3, True, "tbbCircle"),                      ' Cirlcle
        New MenuTable.T_MENU_CTRL(LINE_P, True, "mnuPP", "Point-Point(&P)", 3, True, "tbbPP"),                      ' Point-Point
        New MenuTable.T_MENU_CTRL(16, True, "mnuCross", "Cross(&O)", 3, True, "tbbCross"),                    ' Cross
        New MenuTable.T_MENU_CTRL(17, True, "mnuType", "Style(&T)", 2, True, ""),                    ' Type
        New MenuTable.T_MENU_CTRL(18, True, "mnuSolid", "Solid(&S)", 2, True, "tbbSolid"),                         ' Solid
        New MenuTable.T_MENU_CTRL(19, True, "mnuDash", "Dash(&D)", 2, True, "tbbDash"),                            ' Dash
        New MenuTable.T_MENU_CTRL(20, True, "mnuDot", "Dot(&T)", 2, True, "tbbDot"),                             ' Dot
        New MenuTable.T_MENU_CTRL(21, True, "mnuColor", "Color(&K)", 2, True, ""),                    ' Color
        New MenuTable.T_MENU_CTRL(22, True, "mnuBlack", "Black(&K)", 2, True, "tbbColorBlack"),                   ' Black
        New MenuTable.T_MENU_CTRL(23, True, "mnuRed", "Red(&R)", 2, True, "tbbColorRed"),                         ' Red
        New MenuTable.T_MENU_CTRL(24, True, "mnuGreen", "Green(&G)", 2, True, "tbbColorGreen"),                   ' Green
        New MenuTable.T_MENU_CTRL(25, True, "mnuBlue", "Blue(&B)", 2, True, "tbbColorBlue"),                      ' Blue
        New MenuTable.T_MENU_CTRL(26, True, "mnuWhite", "White(&W)", 2, True, "tbbColorWhite"),                   ' White
        New MenuTable.T_MENU_CTRL(32, True, "mnuWidth", "Width(&W)", 2, True, ""),                    ' Width
        New MenuTable.T_MENU_CTRL(33, True, "mnuW1", "1(&1)", 2, True, "tbbW1"),                                ' W1
        New MenuTable.T_MENU_CTRL(34, True, "mnuW2", "2(&2)", 2, True, "tbbW2"),                                ' W2
        New MenuTable.T_MENU_CTRL(35, True, "mnuW3", "3(&3)", 2, True, "tbbW3"),                                ' W3
        New MenuTable.T_MENU_CTRL(36, True, "mnuW4", "4(&4)", 2, True, "tbbW4"),                                ' W4
        New MenuTable.T_MENU_CTRL(37, True, "mnuW5", "5(&5)", 2, True, "tbbW5"),                                ' W5
        New MenuTable.T_MENU_CTRL(38, True, "mnuW8", "8(&8)", 2, True, "tbbW8"),                                ' W8
        New MenuTable.T_MENU_CTRL(39, True, "mnuW10", "10(&0)", 2, True, "tbbW10"),                             ' W10
        New MenuTable.T_MENU_CTRL(LINE_CENTERCROSS, True, "mnuCenterCross", "CenterCross(&X)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(LINE_EDGE, True, "mnuEdge", "Edge(&E)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(LINE_MARGIN, True, "mnuMargin", "Margin(&G)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(LINE_MESH, True, "mnuMesh", "Mesh(&M)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(48, True, "mnuStartDraw", "Startup Draw(&D)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(-1, True, "mnuLDP", "Live Drawing Preview(&I)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(49, True, "mnuMFit", "Fit(&F)", 1, False, ""),
        New MenuTable.T_MENU_CTRL(50, True, "mnuFitNow", "Fit Now!(&N)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(51, True, "mnuAutoFit", "Auto Fit(&F)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(52, False, "mnuTargetInfo", "Target Information(&T)...", 3, True, ""),
        New MenuTable.T_MENU_CTRL(53, True, "mnuFitOpt", "Manual Fit(&M)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(54, True, "mnuMtool", "Tool(&T)", 1, False, ""),
        New MenuTable.T_MENU_CTRL(55, True, "mnuAlwaysTop", "Always On Top(&A)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(56, True, "mnuTrace", "Trace(&R)...", 3, True, ""),
        New MenuTable.T_MENU_CTRL(57, True, "mnuImage", "Background Image(&B)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(58, False, "mnuJageGap", "Gap(&G)...", 3, True, ""),
        New MenuTable.T_MENU_CTRL(-1, True, "mnuZoomView", "Zoom View(&Z)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(-1, True, "mnuCCB", "Cursor Calibration(&C)", 3, True, ""),
        New MenuTable.T_MENU_CTRL(-1, True, "mnuCmdFile", "Command Text(&T)...", 3, True, ""),
        New MenuTable.T_MENU_CTRL(60, True, "mnuMDebug", "debug(&d)", 1, False, ""),
        New MenuTable.T_MENU_CTRL(61, True, "mnuFHelp", "Other(&O)", 1, False, ""),
        New MenuTable.T_MENU_CTRL(62, True, "mnuRegister", "Register(&R)...", 1, False, ""),
        New MenuTable.T_MENU_CTRL(63, True, "mnuVersion", "Version(&V)...", 1, False, ""),
        New MenuTable.T_MENU_CTRL(64, False, "mnuHomepage", "Homepage(&H)...", 1, False, ""),
        New MenuTable.T_MENU_CTRL(65, True, "mnuDemo", "Demo(&D)", 1, False, ""),
        New MenuTable.T_MENU_CTRL(66, False, "mnuDebug", "Debug", 1, False, "")
    }

    ''' <summary>
    ''' Must stay declared after MENU_TABLE_MAIN. Declared earlier, MakeTbbTable would receive
    ''' Nothing and throw while the form is being constructed.
    ''' </summary>
    Public ReadOnly TBB_TABLE_MAIN As List(Of MenuTable.T_MENU_CTRL) = MakeTbbTable(MENU_TABLE_MAIN)

#End Region

#Region "[en]Guideline display thread"
    '-- [en]Indicates if the guideline display is in progress.
    '-- [ja]ガイドライン表示中か否かを示すフラグです

#End Region

#Region "Cursor calibration"
#End Region

#Region "transparent condition flag settings"
    '--  trancperの状態設定
    '-- [en]Defined trancMode as a private variable only for use within each module of the BASE window display processing.
    '-- [ja]ＢＡＳＥウィンドウ表示処理の各モジュール内でのみ利用する、trancMode を private変数として定義
    Public Shared guideMode As Integer
#End Region

#Region "Use Extended Opacity Flag"
#End Region

    ''' <summary>
    ''' InitializeComponent comes first because the following lines use status-bar controls and
    ''' timers it creates. The app-data folder is made and the license is checked before any drawing
    ''' state is set. The return value of LicenseCheck is not used here; the decision rests on
    ''' LICENSE_MODE after the check. When the mode is 0, an error shows, the register form opens
    ''' and the process exits with code 1, so none of the later lines run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        SetToolStripButtonLayout(F, 36, 32, 0, 2, 0)
        DpiScaleModule.InitializeToolStripDpi(Me, 192)
        KeyPreview = True
        wline = False
        degDiagonal = 10.0F
        ppc = False
        aft_1st = 0
        BACK_COLOR = ColorTranslator.FromHtml("#FFFFFF")
        DEMO_FLAG = False
        stsProgressBar.Value = 0
        stsP2.Visible = False
        timAutoFit.Enabled = False
        MakeAppDataFolder()
        ' The key folder is the "keys" subfolder next to the executing assembly, from
        ' GetKeyFileDir.
        Dim keyDir As String = GetKeyFileDir()
        LicenseCheck(keyDir)
        If LICENSE_MODE = 0 Then
            CM.ErrMsg(String.Format("License NG.{0}The trial period has ended({1}).{2}Please purchase a license.", vbCrLf, DAYSLEFT, vbCrLf), "")
            frmChildOpen(My.Forms.frmRegister, True)
            Environment.Exit(CInt(EXIT_CODE_ERR_LICENSE_NG))
        End If
        ' Cursor calibration is cleared to zero offsets and no title, and the form starts not yet
        ' runtime-initialized, with auto repaint on, translucent transparency and the normal guide
        ' mode. The shared guideMode is reset by every construction.
        SetCursorOffset(0, 0)
        flgCursorCalibration = False
        cursorCalibrationTitle = ""
        cursorCalibrationOffsetX = 0
        cursorCalibrationOffsetY = 0
        flgRuntimeInitialized = False
        flgAutoRepaint = True
        flgTransMode = TRANS_MODE_TRANSLUCENT
        guideMode = GUIDE_MODE_NORMAL
        flgExtendedOpacity = False
        ProgressHub.PROGRESS_INZ(stsProgressBar, stsProgressInfo, Nothing, Nothing)
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        ' When AllowMenu refuses this item for the current license mode, the click does nothing.
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LICENSE_MODE) Then
            ' Closing the main window ends the program (FormClosing). Application.Exit would reach
            ' the same Environment.Exit while Mono's Windows Forms holds its form list, and hang.
            Close()
        End If
    End Sub

    Private Sub TopToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' The check mark flips first, and AlwaysTopProc then reads it as the new TopMost value.
        mnuAlwaysTop.Checked = Not mnuAlwaysTop.Checked
        AlwaysTopProc()
    End Sub

    ''' <summary>
    ''' Applies only when JudgeLicense(3) passes. After TopMost changes, the guide and preview
    ''' overlays are synced again and the guide overlay is placed below the child forms, keeping
    ''' their stacking in line with the main window.
    ''' </summary>
    Private Sub AlwaysTopProc()
        If JudgeLicense(3) Then
            TopMost = mnuAlwaysTop.Checked
            GuideOverlaySync()
            PreviewOverlaySync()
            GuideOverlayPlaceBelowChildForms()
        End If
    End Sub

    Private Sub TransparentMenuItem_Click(sender As Object, e As EventArgs) Handles mnuTrans010.Click, mnuTrans020.Click, mnuTrans030.Click, mnuTrans040.Click, mnuTrans050.Click, mnuTrans060.Click, mnuTrans070.Click, mnuTrans080.Click, mnuTrans090.Click, mnuTrans100.Click
        ' The permission is checked against the parent mnuOpacity rather than the clicked item, so
        ' all ten percentage items share one rule. The caption loses its last character and is
        ' scaled: a caption such as "70%" becomes 0.7. If the remaining text is not a number,
        ' Double.Parse throws.
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuOpacity, LICENSE_MODE) Then
            Dim itm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            chgOpacity(Double.Parse(Strings.Left(itm.Text, Len(itm.Text) - 1)) * 0.01, flgAutoRepaint)
        End If
    End Sub

    Public Sub stsUpdateInfo(Msg As String)
    End Sub
    Public Sub stsUpdateDraw(Msg As String)
    End Sub

    ''' <summary>
    ''' Routes a status message to the P1 or P2 pane. P2 is in use only while ppc is set and the
    ''' current mode is a two-point mode, and that alone decides whether P2 is visible. An automatic
    ''' position picks P2 when it is in use, otherwise P1. A P2 request outside two-point mode
    ''' clears P2 and leaves P1 untouched. A P1 message also blanks P2 when P2 is in use, so a stale
    ''' second point is not left showing.
    ''' </summary>
    Public Sub stsUpdatePos(Msg As String, Optional pos As Integer = 0)
        Dim upPoint = pos
        Dim usingP2 = ppc AndAlso IsTwoPointDrawMode(GetDrawMode())
        If upPoint = STS_POS_AUTO Then
            upPoint = If(usingP2, STS_POS_P2, STS_POS_P1)
        End If
        stsP2.Visible = usingP2
        If upPoint = STS_POS_P2 Then
            If usingP2 Then
                stsUpdateP2(Msg)
            Else
                stsUpdateP2("")
            End If
            Return
        End If
        stsUpdateP1(Msg)
        If usingP2 Then
            stsUpdateP2("")
        End If
    End Sub
    ''' <summary>
    ''' Update repaints the status strip right away, so the text appears even while the UI thread
    ''' stays busy with longer work.
    ''' </summary>
    Public Sub stsUpdateP1(Msg As String)
        stsP1.Text = Msg
        stsMain.Update()
    End Sub
    Public Sub stsUpdateP2(Msg As String)
        stsP2.Text = Msg
        stsMain.Update()
    End Sub

    Private Function XSP() As Integer
        '-- General Window Boarder
        Return 0
    End Function

    Private Function YSP() As Integer
        '-- General Frame ToolBar
        Return 0
    End Function
    Private Sub UpdateBorderWidth()
        ' The border is half the difference between the outer and client widths. For example, 816
        ' and 800 give 8. CInt rounds half to even, so an odd difference such as 17 gives 8.5,
        ' which becomes 8.
        BORDER_WIDTH = CInt((Width - ClientSize.Width) / 2)
        CM.DebOut($"[DPI][BOR][DeviceDpi:{DeviceDpi}][Width:{Width}][Client:{ClientSize.Width}][Border:{BORDER_WIDTH}]", &H40000000UI)
    End Sub

    Private Sub ChangeFormLayout(xx As Integer, yy As Integer, ww As Integer, hh As Integer)
        ' The bounds go through the window handle rather than the Left and Top properties. The log
        ' shows the requested x and y next to the actual Left and Top, so any mismatch can be
        ' seen.
        WindowPositionManager.SetVisibleWindowBounds(Handle, New Rectangle(xx, yy, ww, hh))
        Refresh()
        CM.DebOut($"[DEB][WIN][POS]x:{xx}({Left}) y:{yy}({Top}) width:{ww} height:{hh} border:{BORDER_WIDTH}", &H40000000UI)
    End Sub

#Region "Global Hot Key"
    ''' <summary>
    ''' A hot key whose flg is False counts as success with nothing registered, so callers treat it
    ''' as no error. Each modifier is added at most once, so Ctrl+Shift gives MOD_CONTROL +
    ''' MOD_SHIFT. The result is False only when RegisterHotKey fails. The same hid must later be
    ''' passed to DelGlobalHotKey.
    ''' </summary>
    Private Function SetGlobalHotKey(hid As Integer, ghk As HOTKEY_INFO) As Boolean
        Dim mdfkey As UInteger = 0
        Dim logmsg As String = ""

        If ghk.flg = False Then
            CM.DebOut("[ERR][HKY]Not Available", D_ERR)
            Return True
        End If
        If ghk.ctrl Then
            mdfkey += MOD_CONTROL
            logmsg &= "[CTRL]"
        End If
        If ghk.sft Then
            mdfkey += MOD_SHIFT
            logmsg &= "[SHIFT]"
        End If
        If ghk.alt Then
            mdfkey += MOD_ALT
            logmsg &= "[ALT]"
        End If

        If RegisterHotKey(Handle, hid, mdfkey, ghk.key) Then
            CM.DebOut("[INF][HKY]Regist Success " & logmsg & ghk.key.ToString, D_INF)
            Return True
        Else
            CM.DebOut("[ERR][HKY]Regist Failure " & logmsg & ghk.key.ToString, D_ERR)
            Return False
        End If
    End Function
    Private Sub DelGlobalHotKey(hid As Integer)
        ' The unregister result is not checked, and the log line is written either way.
        UnregisterHotKey(Handle, hid)
        CM.DebOut("[INF][HKY]Regist Free", D_INF)
    End Sub

#End Region

    ''' <summary>
    ''' Narrows DEFAULT_LINE through the map for the current license. For example, under mode 1, a
    ''' default of LINE_A becomes 10. A default that is not a key in the map stays unchanged.
    ''' LICENSE_MODE must be 0 to 3 because it indexes the map array.
    ''' </summary>
    Private Sub AdjustLicense()
        Dim limitupLineNumber As Integer

        If mapDrawModeLicense(LICENSE_MODE).TryGetValue(DEFAULT_LINE, limitupLineNumber) Then
            DEFAULT_LINE = limitupLineNumber
        End If
        If Not JudgeLicense(3) Then
            mfBotton(0) = 0
            mfBotton(1) = 0
        End If
    End Sub

    Private Function LicenseCheck(baseDir As String) As Integer
        Dim LICMGR As LicenseManager = New LicenseManager()
        CM.DebOut($"[LIC][CHK]Dir:{baseDir}", &H40000000UI)
        ' The returned value equals the Inz result. Results 1 to 3 are logged as trial, normal and
        ' pro, and any other value logs the ended-trial message with DAYSLEFT.
        Dim result As Integer = LICMGR.Inz(baseDir)
        Select Case result
            Case 1
                CM.DebOut("[LIC][Mode:TRIAL]", &H40000000UI)
            Case 2
                CM.DebOut("[LIC][Mode:NORMAL]", &H40000000UI)
            Case 3
                CM.DebOut("[LIC][Mode:PRO]", &H40000000UI)
            Case Else
                CM.DebOut($"[ERR][LIC]The trial period has ended{DAYSLEFT}). Please purchase a license.", 128UI)
        End Select
        Return result
    End Function

    Public Function GetKeyFileDir() As String
        ' Joins the folder of the executing assembly with "\keys" using a fixed backslash
        ' separator.
        Return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\keys"
    End Function
End Class
