' Handles the main form's keyboard and mouse input, its toolbar and menu clicks, undo and redo,
' mesh and centre-angle guide drawing, start-up and shut-down, and moving outside windows to
' stored positions. Every drawing goes through frmTrace: a drawing that is recorded adds a trace
' row, Undo overdraws the last row in BACK_COLOR and removes it, and repaints rebuild the picture
' from the remaining rows. The arrow and space keys move and click the cursor through the same
' offset conversion that the mouse status display uses. Most toolbar buttons pass a MenuTable
' licence check and then call the matching menu handler. Start-up runs from the Shown event, and
' some of its work is queued with BeginInvoke so that it runs after the handler has returned.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Undoes the newest trace row. TraceGetLast copies that row into prm and returns its index, or
    ''' a negative value when the trace is empty, in which case nothing happens. The row is pushed
    ''' to the redo stack before it is deleted, so Redo can restore exactly the same parameters.
    ''' </summary>
    Private Sub Undo()
        Dim prm As frmTrace.T_TRACE = New frmTrace.T_TRACE
        Dim idx As Integer
        idx = frmTrace.TraceGetLast(prm)
        If idx >= 0 Then
            frmTrace.RedoPush(prm)
            ' In extended guide mode the guides are rebuilt from the trace on repaint, so deleting
            ' the row and repainting is enough and no erasing pass is needed.
            If IsGuideModeExtended() Then
                frmTrace.TraceDelete(idx)
                goRepaint()
                Return
            End If

            ' In normal mode the shape is drawn again in BACK_COLOR with its own width and style
            ' to erase it. Composite shapes (mesh, margin, edge, centre cross) are redrawn through
            ' their own routines, using the stored x1 as their size. The False trace flag keeps
            ' this erasing draw from adding a new trace row.
            Select Case prm.lmode
                Case LINE_MESH
                    mesh(prm.x1, BACK_COLOR, prm.lwidth, prm.lstyle, False)
                Case LINE_MARGIN
                    LineMargin(prm.x1, BACK_COLOR, prm.lwidth, prm.lstyle, False)
                Case LINE_EDGE
                    Edge(BACK_COLOR, prm.lwidth, prm.lstyle, False)
                Case LINE_CENTERCROSS
                    CenterCross(BACK_COLOR, prm.lwidth, prm.lstyle, False)
                Case Else
                    goLine(prm.lmode, prm.x1, prm.y1, prm.x2, prm.y2, prm.deg, BACK_COLOR, prm.lwidth, prm.lstyle, False, -1, False, False, False, True)
            End Select

            ' The row is deleted only after the erasing draw, and the repaint then restores any
            ' other guides that the background colour painted over.
            frmTrace.TraceDelete(idx)
            goRepaint()
        End If
    End Sub


    ''' <summary>
    ''' Moves the newest redo entry back into the trace with its stored coordinates, mode, width,
    ''' style and colour, then repaints so the picture is rebuilt from the trace. Nothing happens
    ''' when RedoPop reports that the stack is empty.
    ''' </summary>
    Overloads Sub Redo()
        Dim prm As frmTrace.T_TRACE = New frmTrace.T_TRACE
        If frmTrace.RedoPop(prm) Then
            frmTrace.TraceAdd(prm.x1, prm.y1, prm.x2, prm.y2, prm.deg, prm.lmode, prm.lwidth, prm.lstyle, prm.lcolor, False)
            goRepaint()
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the margin percentage items. The margin size is read from the clicked
    ''' item's own caption, for example "80%" becomes 80 after TrimEnd. Integer.Parse throws if a
    ''' caption is ever something other than digits followed by percent signs.
    ''' </summary>
    Private Sub MarginClick(sender As Object, e As EventArgs) Handles mnuM80.Click, mnuM50.Click, mnuM60.Click, mnuM70.Click, mnuM90.Click, mnuM95.Click
        ' The licence check is made against mnuMargin, the parent menu, not against the clicked
        ' item, so one rule covers every percentage.
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuMargin, LicenseManager.LICENSE_MODE) = False Then
            Return
        End If
        Dim tsp As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim txt As String = tsp.Text
        txt = txt.TrimEnd("%"c)
        Dim No As Integer = Integer.Parse(txt)
        LineMargin(No, LineGetColor, LineGetWidth, LineGetDashStyle, True)
    End Sub
#Region "KEYBOARD"
    ''' <summary>
    ''' The form-level KeyDown event is forwarded to GuideKeyDown, which holds all the key logic.
    ''' </summary>
    Private Sub frmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        GuideKeyDown(e)
    End Sub
    ''' <summary>
    ''' Turns keys into cursor moves and clicks on the picture box. The cursor is converted from
    ''' screen to pbx client coordinates and shifted by the cursor offset; the arrow keys change
    ''' that point, and the offset is removed again before the cursor is placed back on screen. Keys
    ''' with no effect still round-trip the position and leave the cursor where it was.
    ''' </summary>
    Private Sub GuideKeyDown(e As KeyEventArgs)

        ' Calibration mode is captured at entry, so the check after a Space click uses the state
        ' from before ClickMouse ran.
        Dim flgCursorModeActive As Boolean = flgCursorCalibration

        ' In cursor calibration only the arrows and Space get through. Escape cancels calibration,
        ' and any other key is consumed so that it reaches no other handler.
        If flgCursorCalibration Then
            If e.KeyCode = Keys.Escape Then
                CursorCalibrationCancel()
                e.Handled = True
                e.SuppressKeyPress = True
                Return
            End If

            If e.KeyCode <> Keys.Up AndAlso
               e.KeyCode <> Keys.Down AndAlso
               e.KeyCode <> Keys.Left AndAlso
               e.KeyCode <> Keys.Right AndAlso
               e.KeyCode <> Keys.Space Then

                e.Handled = True
                e.SuppressKeyPress = True
                Return
            End If
        End If

        Dim currentPos As Point = Cursor.Position
        Dim clientPos As Point = pbx.PointToClient(currentPos)
        Dim adjPos = ApplyCursorOffset(clientPos)
        Dim px As Integer = adjPos.X
        Dim py As Integer = adjPos.Y
        Dim mouseButton As System.Windows.Forms.MouseButtons
        Dim mv_run As Integer = 1
        Dim step_x As Integer = 1
        Dim moveStep As Integer = 0
        Dim flgCLK_CTRL As Boolean = False
        Dim flgCLK_SHIFT As Boolean = False
        Dim flgCLK_ALT As Boolean = False

        DebOut(String.Format("[DEB][KEY][{0}]", e.KeyCode.ToString()), CM.DebugFlag.DEB_KEY)
        ' lastKey keeps the newest key code for code outside this method; it is set even for keys
        ' that do nothing here.
        lastKey = e.KeyCode

        ' Step size: 1 pixel, Shift multiplies by 10, and Ctrl or Alt doubles it (both together
        ' still double only once). Shift+Ctrl+Right therefore gives 10 × 2 = 20 pixels to the
        ' right, and a plain arrow gives 1 pixel.
        If e.Shift Then
            flgCLK_SHIFT = True
            step_x = 10
            DebOut("[DEB][KEY][SFT]", CM.DebugFlag.DEB_KEY)
        End If
        If e.Control Then
            flgCLK_CTRL = True
            mv_run = 2
            DebOut("[DEB][KEY][CTL]", CM.DebugFlag.DEB_KEY)
        End If
        If e.Alt Then
            flgCLK_ALT = True
            mv_run = 2
            DebOut("[DEB][KEY][ALT]", CM.DebugFlag.DEB_KEY)
        End If

        moveStep = step_x * mv_run

        Select Case e.KeyCode

            Case Keys.Up
                py = py - moveStep
            Case Keys.Down
                py = py + moveStep
            Case Keys.Left
                px = px - moveStep
            Case Keys.Right
                px = px + moveStep
            ' Space simulates a click at the cursor. Ctrl is tested before Shift, so
            ' Ctrl+Shift+Space clicks the right button. The modifier flags are passed on so the
            ' click handler sees the same modifiers as the key.
            Case Keys.Space
                If e.Control Then
                    mouseButton = MouseButtons.Right
                ElseIf e.Shift Then
                    mouseButton = MouseButtons.Middle
                Else
                    mouseButton = MouseButtons.Left
                End If
                ClickMouse(mouseButton, flgCLK_CTRL, flgCLK_SHIFT, flgCLK_ALT)
                ' During calibration the click is the whole action, so the method returns without
                ' moving the cursor.
                If flgCursorModeActive Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    Return
                End If
            Case Keys.Escape
                ' Escape drops a pending two-point draw (ppc), hides its preview and clears the
                ' second-point and draw status fields. _ESC_KEY_ is set whether or not a draw was
                ' pending.
                If ppc Then
                    ppc = False
                    PreviewOverlayHide()
                    stsUpdatePos("", STS_POS_P2)
                    stsUpdateDraw("")
                End If
                _ESC_KEY_ = True
                DebOut("★[ESC]")
            ' Paging keys have no action yet, but they still fall through to the cursor
            ' re-placement below.
            Case Keys.PageUp

            Case Keys.PageDown

            Case Keys.End

            Case Keys.Home

        End Select

        ' The offset is removed before PointToScreen, which undoes ApplyCursorOffset above; this
        ' keeps keyboard moves in the same coordinate space as the mouse status display.
        Dim adjTargetPos As Point = New Point(px, py)
        Dim targetPos = RemoveCursorOffset(adjTargetPos)
        Cursor.Position = pbx.PointToScreen(targetPos)
    End Sub
#End Region

#Region "UNDER-CONSTRUCTION MENU"
    ''' <summary>
    ''' Reports the position of one fixed window title, which is hard-coded here and not read from
    ''' the options.
    ''' </summary>
    Private Sub FIT1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FIT1ToolStripMenuItem.Click
        ' 対象のウィンドウタイトルを指定
        Dim targetTitle As String = "Lightroom Catalog-v13 - Adobe Photoshop Lightroom Classic - ライブラリ"
        WinPosInfo(targetTitle)
    End Sub
    ''' <summary>
    ''' Finds a top-level window by its exact title (FindWindow with no class name) and logs its
    ''' screen rectangle. Width and height are taken as right minus left and bottom minus top. A
    ''' missing window is only logged.
    ''' </summary>
    Private Sub WinPosInfo(win_title As String)

        Dim hWnd As IntPtr = FindWindow(Nothing, win_title)

        If hWnd = IntPtr.Zero Then
            DebOut("[ERR}Not Found [" & win_title & "]", CM.DebugFlag.debERR)
            Return
        End If

        Dim winRect As RECT
        Dim x0, y0, w0, h0 As Integer
        GetWindowRect(hWnd, winRect)
        x0 = winRect.left
        y0 = winRect.top
        w0 = winRect.right - winRect.left
        h0 = winRect.bottom - winRect.top
        DebOut("[INF][" & win_title & "] x:" & x0.ToString & " y:" & y0.ToString & " w:" & w0.ToString & " h:" & h0.ToString, CM.DebugFlag.debINF)

    End Sub
    ''' <summary>
    ''' Moves and resizes the window with the exact title win_title to the given screen rectangle. A
    ''' missing window produces a message box and an error log entry. Both the current and the
    ''' target rectangles are logged, and MoveWindow is called with repaint set to True so the
    ''' target window redraws at its new size.
    ''' </summary>
    Sub FitWindow(win_title As String, wx As Integer, wy As Integer, ww As Integer, wh As Integer)

        ' ウィンドウのハンドルを取得
        Dim hWnd As IntPtr = FindWindow(Nothing, win_title)

        If hWnd = IntPtr.Zero Then
            MessageBox.Show("[" & win_title & "] Not Found", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            DebOut("[ERR]Not Found [" & win_title & "]", CM.DebugFlag.debERR)
            Return
        End If

        ' 現在のウィンドウサイズと位置を取得
        Dim winRect As RECT
        GetWindowRect(hWnd, winRect)

        ' 現在のウィンドウサイズと位置を表示
        Dim x0, y0, w0, h0 As Integer

        x0 = winRect.left
        y0 = winRect.top
        w0 = winRect.right - winRect.left
        h0 = winRect.bottom - winRect.top
        DebOut("[INF][FIT]Before x:" & x0.ToString & " y:" & y0.ToString & " w:" & w0.ToString & " h:" & h0.ToString, CM.DebugFlag.debINF)
        DebOut("[INF][FIT]After  x:" & wx.ToString & " y:" & wy.ToString & " w:" & ww.ToString & " h:" & wh.ToString, CM.DebugFlag.debINF)
        ' 新しいサイズと位置を設定
        MoveWindow(hWnd, wx, wy, ww, wh, True)

    End Sub
    Private Sub GetWinToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GetWinToolStripMenuItem.Click
        ' Uses the auto-fit target title from the options, so the result shows whether the
        ' configured title matches an open window.
        WinPosInfo(OptionCore.opt.aftTargetTitle)
    End Sub
    Private Sub MoveWindowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveWindowToolStripMenuItem.Click
        ' Moves the configured auto-fit target to its stored position and size.
        With OptionCore.opt.aftTarget
            FitWindow(OptionCore.opt.aftTargetTitle, .pos_x, .pos_y, .siz_w, .siz_h)
        End With
    End Sub
    Private Sub PosSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PosSizeToolStripMenuItem.Click
        CM.ShowFormSize(Me)
    End Sub
    Private Sub ProcessListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProcessListToolStripMenuItem.Click
        ' Logs the id, name and main window title of every running process, which shows the exact
        ' titles that FitWindow and WinPosInfo need.
        For Each p As Process In Process.GetProcesses()
            DebOut($"[INF][PRC][{p.Id}][{p.ProcessName}][{p.MainWindowTitle}]", CM.DebugFlag.debINF)
        Next
    End Sub
    Private Sub ColorTestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColorTestToolStripMenuItem.Click
        ReverseColorPBX()
    End Sub
    Private Sub NormalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NormalToolStripMenuItem.Click
        SetGuideMode(GUIDE_MODE_NORMAL)
    End Sub
    Private Sub ExtendedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExtendedToolStripMenuItem.Click
        SetGuideMode(GUIDE_MODE_EXTENDED, flgExtendedOpacity)
    End Sub
    Private Sub PRGRESSTESTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PRGRESSTESTToolStripMenuItem.Click
        ' Drives the main progress display from 1 to 100, with a 10 ms blocking delay at each
        ' step, so the test takes about one second and then ends the progress display.
        ProgressHub.PROGRESS_BEGIN("PRGRESS_TEST", False, PGS_MAIN, False)
        For i As Integer = 1 To 100
            ProgressHub.PROGRESS_UPDATEEX(i, 100, "PRGRESS_TEST", 5, False, PGS_MAIN, False, 100)
            CM.DelayBlocking(10)
        Next
        ProgressHub.PROGRESS_END("PRGRESS_TEST", False, PGS_MAIN, False)
    End Sub
    Private Sub TBBSizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TBBSizeToolStripMenuItem.Click
        SetToolStripButtonLayout(F, 36, 32, 0, 2, 0)
    End Sub
#End Region
    ''' <summary>
    ''' Start-up sequence run from the Shown event. The picture box is refreshed and the drawing
    ''' surface initialised before anything is drawn. Then the default line, type, colour and width
    ''' menu items are checked, a trace file given at start is loaded and repainted, and the demo
    ''' runs if enabled.
    ''' </summary>
    Private Sub frmShow()
        pbx.Refresh()
        InzDraw()

        MenuCheckSet(DEFAULT_LINE, True)
        ' The control toggled by WlineCtrl is enabled only when the default line mode is
        ' horizontal or vertical.
        WlineCtrl(DEFAULT_LINE = LINE_H OrElse DEFAULT_LINE = LINE_V)
        MenuCheckSet(DEFAULT_TYPE, True)
        MenuCheckSet(DEFAULT_COLOR, True)
        MenuCheckSet(DEFAULT_WIDTH, True)
        GuideModeUpdateMenu()

        flgDisplayMode = True

        If TRC_FileName <> "" Then
            frmTrace.LoadDataJson(TRC_FileName)
            frmTrace.TraceRepaint(False)
        End If
        If DEMO_FLAG = True Then
            DEMO.demoGo()
        End If
        ' BeginInvoke queues AfterShownCompleted on the UI message queue, so it runs only after
        ' frmShow and the Shown handler have returned and the form is fully on screen.
        BeginInvoke(New Action(Sub()
                                   AfterShownCompleted()
                               End Sub))
    End Sub
    ''' <summary>
    ''' Finishes start-up. When auto-fit is checked, the timer is stopped, given the first-run delay
    ''' and started again, so the first fit waits AUTOFIT_1ST_DELAY instead of the regular cycle.
    ''' The form's visible bounds are stored in wPosSize, and the wait cursor is cleared last.
    ''' </summary>
    Private Sub AfterShownCompleted()

        If isAutoFit() Then
            DebOut("[DEB][AFT][TIM][STA]1st Delay")
            timAutoFit.Enabled = False
            timAutoFit.Interval = AUTOFIT_1ST_DELAY
            timAutoFit.Enabled = True
        End If

        Dim visRect As Rectangle
        ' wPosSize is updated only when GetVisibleWindowBounds succeeds; otherwise it keeps its
        ' earlier value.
        If WindowPositionManager.GetVisibleWindowBounds(Me.Handle, visRect) Then

            wPosSize.pos_x = visRect.Left
            wPosSize.pos_y = visRect.Top
            wPosSize.siz_w = visRect.Width
            wPosSize.siz_h = visRect.Height

        End If
        goRepaint()
        Application.UseWaitCursor = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The auto-fit state is stored only in the menu item's check mark.
    ''' </summary>
    Private Function isAutoFit() As Boolean
        Return mnuAutoFit.Checked
    End Function

    ''' <summary>
    ''' BOOT_MODE is 2 while DPI set-up and frmShow run and becomes 3 when they return, which is
    ''' before the queued AfterShownCompleted has run.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        DebOut("[DEB][SHW]Start-->★")
        BOOT_MODE = 2

        DpiApplyStartup()
        frmShow()
        BOOT_MODE = 3
        DebOut("[DEB][SHW]End★<--")
    End Sub

    ''' <summary>
    ''' Maps a palette number to a colour through GetDrawColorCode, so unknown numbers give black.
    ''' </summary>
    Public Function [GetColor](n As Integer) As Color
        Return GetDrawColorCode(n)
    End Function

    ''' <summary>
    ''' Each toolbar handler checks the button against the toolbar licence table and then calls the
    ''' matching menu handler, passing the menu item as sender. The menu handler's own logic,
    ''' including its check marks, therefore runs as if that menu item had been clicked.
    ''' </summary>
    Private Sub tbbHorizontal_Click(sender As Object, e As EventArgs) Handles tbbHorizontal.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineMenuItem_Click(mnuHorizontal, e)
        End If
    End Sub

    Private Sub tbbVerticalTool_Click(sender As Object, e As EventArgs) Handles tbbVertical.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineMenuItem_Click(mnuVertical, e)
        End If
    End Sub

    Private Sub tbbAngleTool_Click(sender As Object, e As EventArgs) Handles tbbAngle.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineMenuItem_Click(mnuAngle, e)
        End If
    End Sub

    Private Sub tbbRectangleTool_Click(sender As Object, e As EventArgs) Handles tbbRectangle.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineMenuItem_Click(mnuRectangle, e)
        End If
    End Sub

    Private Sub tbbPPTool_Click(sender As Object, e As EventArgs) Handles tbbPP.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineMenuItem_Click(mnuPP, e)
        End If
    End Sub

    Private Sub tbbCrossTool_Click(sender As Object, e As EventArgs) Handles tbbCross.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineMenuItem_Click(mnuCross, e)
        End If
    End Sub

    Private Sub tbbColorBlack_Click(sender As Object, e As EventArgs) Handles tbbColorBlack.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineColor(mnuBlack, e)
        End If
    End Sub

    Private Sub tbbColorRed_Click(sender As Object, e As EventArgs) Handles tbbColorRed.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineColor(mnuRed, e)
        End If
    End Sub

    Private Sub tbbColorBlue_Click(sender As Object, e As EventArgs) Handles tbbColorBlue.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineColor(mnuBlue, e)
        End If
    End Sub

    Private Sub tbbColorWhite_Click(sender As Object, e As EventArgs) Handles tbbColorWhite.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineColor(mnuWhite, e)
        End If
    End Sub

    Private Sub tbbSolid_Click(sender As Object, e As EventArgs) Handles tbbSolid.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineType(mnuSolid, e)
        End If
    End Sub

    Private Sub tbbDash_Click(sender As Object, e As EventArgs) Handles tbbDash.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineType(mnuDash, e)
        End If
    End Sub

    Private Sub tbbDot_Click(sender As Object, e As EventArgs) Handles tbbDot.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineType(mnuDot, e)
        End If
    End Sub

    Private Sub tbbW1_Click(sender As Object, e As EventArgs) Handles tbbW1.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineWidth(mnuW1, e)
        End If
    End Sub

    Private Sub tbbW3_Click(sender As Object, e As EventArgs) Handles tbbW3.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineWidth(mnuW3, e)
        End If
    End Sub

    Private Sub tbbW2_Click(sender As Object, e As EventArgs) Handles tbbW2.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineWidth(mnuW2, e)
        End If
    End Sub

    ''' <summary>
    ''' Draws the centre angle lines in the current line colour.
    ''' </summary>
    Private Sub CenterAngleToolStripMenuItem_Click(sender As Object, e As EventArgs)
        CenterAngle(0)
    End Sub

    ''' <summary>
    ''' Draws two angled lines through the centre of the picture box, at +45 and -45 degrees. A prm
    ''' of 0 uses the current line colour, and any other value is looked up in the palette, where
    ''' unknown numbers give black. Both lines are drawn with the trace flag set.
    ''' </summary>
    Private Sub CenterAngle(prm As Integer)
        ' CInt rounds halves to even: a width of 801 gives 400.5, which rounds to 400, and a width
        ' of 803 gives 401.5, which rounds to 402.
        Dim pbx_x2 As Integer = CInt(pbx.Width / 2)
        Dim pbx_y2 As Integer = CInt(pbx.Height / 2)
        Dim lcolor As Color

        If prm = 0 Then
            lcolor = LineGetColor()
        Else
            lcolor = GetColor(prm)
        End If

        DrawLinePBX(pbx_x2, pbx_y2, NOT_USED_POINT, NOT_USED_POINT, 45, LINE_A, LineGetWidth, LineGetDashStyle, lcolor, True)
        DrawLinePBX(pbx_x2, pbx_y2, NOT_USED_POINT, NOT_USED_POINT, -45, LINE_A, LineGetWidth, LineGetDashStyle, lcolor, True)
    End Sub

#Region "MESH"

    ''' <summary>
    ''' Shared handler for the mesh size items. The spacing is parsed from the item caption, which
    ''' must be a plain integer or Integer.Parse throws. The licence check uses the parent mnuMesh.
    ''' </summary>
    Private Sub MeshClick(sender As Object, e As EventArgs) Handles ToolStripMenuItem29.Click, ToolStripMenuItem30.Click, ToolStripMenuItem31.Click, ToolStripMenuItem32.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuMesh, LicenseManager.LICENSE_MODE) = False Then
            Return
        End If
        Dim mitem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim item As String = mitem.Text
        mesh(Integer.Parse(item), LineGetColor, LineGetWidth, LineGetDashStyle, True)
    End Sub

    ''' <summary>
    ''' Draws a mesh anchored at the centre of the picture box: first the centre cross, then
    ''' vertical and horizontal lines every offset pixels. When flgTrace is set, the whole mesh is
    ''' recorded as one LINE_MESH row with the spacing in x1, so Undo can erase it in a single step
    ''' by calling mesh with that value and BACK_COLOR.
    ''' </summary>
    Public Sub mesh(offset As Integer, lcolor As Color, lwidth As Integer, lstyle As Integer, flgTrace As Boolean)
        ' An offset below the command file's smallest mesh (an edited or loaded trace row) would
        ' make the loops below step by 0, so nothing is drawn.
        If offset < CmdFwValueCheck.MESH_MIN Then Exit Sub
        Dim pbx_x2 As Integer = CInt(pbx.Width / 2)
        Dim pbx_y2 As Integer = CInt(pbx.Height / 2)
        Dim pbx_w As Integer = pbx.Width
        Dim pbx_h As Integer = pbx.Height
        Dim x As Integer
        Dim y As Integer
        ' The centre cross is drawn with its trace flag off, so it is not recorded separately from
        ' the mesh row.
        CenterCross(lcolor, lwidth, lstyle, False)
        ' Lines are placed only to the right of and below the centre, starting one offset past it.
        ' For a width of 800 and an offset of 50, x runs 450, 500, ..., 800, which gives 8
        ' vertical lines, the last one on the right edge.
        For x = (pbx_x2 + offset) To pbx_w Step offset
            goLine(LINE_V, x, pbx_y2, 0, 0, 0, lcolor, lwidth, lstyle, True, 0, False, False, False, True)
        Next
        For y = (pbx_y2 + offset) To pbx_h Step offset
            goLine(LINE_H, pbx_x2, y, 0, 0, 0, lcolor, lwidth, lstyle, True, 0, False, False, False, True)
        Next
        If flgTrace Then
            frmTrace.TraceAdd(offset, 0, 0, 0, 0, LINE_MESH, lwidth, lstyle, lcolor, True)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Returns the draw mode of the first checked shape item, tested in the order shown, or -1 when
    ''' none is checked.
    ''' </summary>
    Private Function GetDrawMode() As Integer
        If mnuHorizontal.Checked Then
            Return LINE_H
        ElseIf mnuVertical.Checked Then
            Return LINE_V
        ElseIf mnuAngle.Checked Then
            Return LINE_A
        ElseIf mnuRectangle.Checked Then
            Return LINE_R
        ElseIf mnuCircle.Checked Then
            Return LINE_M
        ElseIf mnuPP.Checked Then
            Return LINE_P
        ElseIf mnuCross.Checked Then
            Return LINE_C
        End If
        Return -1
    End Function


    ''' <summary>
    ''' Applies one of the nine stored window-fit presets. Num 1 to 9 maps to opt.fit(0) to
    ''' opt.fit(8); numbers outside that range, and presets with an empty title, do nothing.
    ''' </summary>
    Public Sub GoFIT(Num As Integer)
        If Num < 1 OrElse Num > 9 Then
            Return
        End If
        Dim idx As Integer = Num - 1  ' ← ここが重要

        Dim fi As OptionCore.T_FIT
        fi = opt.fit(idx)
        If (fi.title <> "") Then
            FitWindow(fi.title, fi.rect.X, fi.rect.Y, fi.rect.Width, fi.rect.Height)
        End If

    End Sub

    Private Sub tbbW4_Click(sender As Object, e As EventArgs) Handles tbbW4.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineWidth(mnuW4, e)
        End If
    End Sub

    Private Sub tbbW5_Click(sender As Object, e As EventArgs) Handles tbbW5.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineWidth(mnuW5, e)
        End If
    End Sub

    Private Sub tbbW8_Click(sender As Object, e As EventArgs) Handles tbbW8.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineWidth(mnuW8, e)
        End If
    End Sub

    Private Sub tbbW10_Click(sender As Object, e As EventArgs) Handles tbbW10.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineWidth(mnuW10, e)
        End If
    End Sub
    ''' <summary>
    ''' Clears the drawing area in up to three separate parts. A pending two-point draw and its
    ''' preview are always dropped. Unless flgImgSkip is set, the guide overlay is cleared in
    ''' extended mode; in normal mode the picture is removed and the background image file, if one
    ''' is set, is loaded again. The trace can then be emptied and the remaining rows repainted.
    ''' </summary>
    Public Sub ClearClient(flgTraceClear As Boolean, flgRepaint As Boolean, flgImgSkip As Boolean)
        DebOut($"[DEB][CLA][CLR] ({flgTraceClear},{flgRepaint},{flgImgSkip})")
        If ppc = True Then
            ppc = False
        End If
        stsUpdatePos("", STS_POS_P2)
        PreviewOverlayHide()

        If flgImgSkip = False Then
            If IsGuideModeExtended() Then
                GuideOverlayClear()
            Else
                pbx.Image = Nothing
                pbx.Refresh()
                If backFileName <> "" Then
                    ImageFile(backFileName)
                    pbx.Refresh()
                End If
            End If
        End If

        If flgTraceClear Then
            frmTrace.TraceClear()
        End If
        If flgRepaint Then
            ' In extended mode the repaint runs between GuideBeginUpdate and GuideEndUpdate, so
            ' the overlay is updated as one batch.
            If IsGuideModeExtended() Then
                GuideBeginUpdate()
                frmTrace.TraceRepaint(True)

                GuideEndUpdate()
            Else
                frmTrace.TraceRepaint(True)

            End If
        End If
    End Sub

    Private Sub PasteToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        ImagePaste()

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuVersion.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            frmChildOpen(frmVersion, True)
        End If
    End Sub

    Private Sub tbbColorGreen_Click(sender As Object, e As EventArgs) Handles tbbColorGreen.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineColor(mnuGreen, e)
        End If
    End Sub

    Private Sub tbbClr_Click(sender As Object, e As EventArgs) Handles tbbClr.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            ClearToolStripMenuItem_Click(mnuClear, e)
        End If
    End Sub

    Private Sub tbbW_Click(sender As Object, e As EventArgs) Handles tbbW.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            lineW()
        End If
    End Sub

    Private Sub OptionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuOption.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            frmChildOpen(frmOption, True)
            UpdateAutoRepaint()
        End If
    End Sub
    ''' <summary>
    ''' Re-reads the auto_repaint setting from the INI file after the option dialog, defaulting to
    ''' True when the key is missing. A repaint happens only when the setting changes from off to
    ''' on, so the guides are rebuilt once at that point.
    ''' </summary>
    Private Sub UpdateAutoRepaint()
        Dim flgSave As Boolean = flgAutoRepaint
        Dim ini = New iniFile(INI_FileName)
        flgAutoRepaint = ini.ReadValueBool("SETTING", "auto_repaint", True)

        If flgSave = False AndAlso flgAutoRepaint = True Then
            goRepaint()
        End If
    End Sub
    ''' <summary>
    ''' Shuts down the zoom tool and both overlays and releases the global hot key. It exits at once
    ''' if runtime initialisation never completed, so a failed start does not release things that
    ''' were never created.
    ''' </summary>
    Private Sub TermProc()

        If Not flgRuntimeInitialized Then Exit Sub

        MouseZoomTool.Terminate()
        PreviewOverlayClose()
        GuideOverlayClose()
        DelGlobalHotKey(HOTKEY_ID)
    End Sub
    ''' <summary>
    ''' After cleanup, Environment.Exit(0) ends the whole process, so no other form's closing logic
    ''' runs after this point.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        TermProc()
        e.Cancel = False
        Environment.Exit(0)
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case (m.Msg)
            ' HOTKEY_ID identifies the registered global hot key, and pressing it brings this form
            ' to the front.
            Case WM_HOTKEY
                ' HOTKEY_ID is the id registered at start and released by TermProc. The message
                ' still goes on to the base WndProc.
                If m.WParam.ToInt32 = HOTKEY_ID Then
                    Me.Activate()
                    DebOut("[INF][HKY]PUSH!!")
                End If
        End Select

        MyBase.WndProc(m)
    End Sub
#Region "CHILD FORM"

    Private Sub mnuDebug_Click(sender As Object, e As EventArgs) Handles mnuDebug.Click
        frmChildOpen(frmDebug, False)
    End Sub
    ''' <summary>
    ''' Records one drawing in the trace with the trace's final flag set to True.
    ''' </summary>
    Private Sub TraceAdd(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, deg As Single, mode As Integer, lwidth As Integer, lstyle As Integer, lcolor As Color)

        frmTrace.TraceAdd(x1, y1, x2, y2, deg, mode, lwidth, lstyle, lcolor, True)
    End Sub

    Private Sub TraceToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmChildOpen(frmTrace, False)
    End Sub

    ''' <summary>
    ''' Maps a pen style number to its name through the PenStyle dictionary, returning NOT_FOUND for
    ''' unknown numbers.
    ''' </summary>
    Public Shared Function GetPenStyleString(lstyle As Integer) As String

        Dim S As String = ""
        If frmMain.PenStyle.TryGetValue(lstyle, S) Then
            Return S
        Else
            Return NOT_FOUND
        End If

    End Function
    ''' <summary>
    ''' Reverse lookup through PenStyleR. An unknown name gives 0, so a caller cannot tell a missing
    ''' name from a name that maps to 0.
    ''' </summary>
    Public Shared Function GetPenStyleInteger(lstyle As String) As Integer

        Dim S As Integer = 0
        If frmMain.PenStyleR.TryGetValue(lstyle, S) Then
            Return S
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Maps a draw mode number to its name, returning NOT_FOUND for unknown modes.
    ''' </summary>
    Public Shared Function GetDrawModeString(lmode As Integer) As String

        Dim S As String = ""
        If frmMain.DrawMode.TryGetValue(lmode, S) Then
            Return S
        Else
            Return NOT_FOUND
        End If

    End Function
    ''' <summary>
    ''' Reverse lookup through DrawModeR, where an unknown name gives 0.
    ''' </summary>
    Public Shared Function GetDrawModeInteger(lmode As String) As Integer

        Dim S As Integer = 0
        If frmMain.DrawModeR.TryGetValue(lmode, S) Then
            Return S
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Maps a palette number to a colour, falling back to black for unknown numbers.
    ''' </summary>
    Public Shared Function GetDrawColorCode(col As Integer) As Color

        Dim S As Color = Color.Black
        If frmMain.DrawColor.TryGetValue(col, S) Then
            Return S
        Else
            Return Color.Black
        End If

    End Function
    ''' <summary>
    ''' Reverse lookup from colour to palette number. A Color key matches only when its value is
    ''' equal to the stored one, and unmatched colours give 0.
    ''' </summary>
    Public Shared Function GetDrawColorInteger(col As Color) As Integer

        Dim S As Integer = 0
        If frmMain.DrawColorR.TryGetValue(col, S) Then
            Return S
        Else
            Return 0
        End If

    End Function


#End Region
#Region "MENU"

    Private Sub ImageToolStripMenuItem1_Click(sender As Object, e As EventArgs)
    End Sub
#End Region


    Private Sub PasteToolStripMenuItem1_Click_1(sender As Object, e As EventArgs)
        ImagePaste()
    End Sub

    Private Sub mnuFitNow_Click(sender As Object, e As EventArgs) Handles mnuFitNow.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            ExecuteAutoFitNow()
        End If
    End Sub

    Private Sub mnuAutoFit_Click(sender As Object, e As EventArgs) Handles mnuAutoFit.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            ' チェック状態をトグルして反映
            AutoFitMode(Not mnuAutoFit.Checked)
        End If
    End Sub
    ''' <summary>
    ''' Sets the auto-fit check mark and restarts the timer. The timer is always stopped first. It
    ''' runs again only when auto-fit is on and opt.aftCycle is above 0, with aftCycle read as
    ''' seconds, so an aftCycle of 5 gives an interval of 5000 ms.
    ''' </summary>
    Public Sub AutoFitMode(flg As Boolean)
        mnuAutoFit.Checked = flg
        timAutoFit.Enabled = False
        If flg = True AndAlso opt.aftCycle > 0 Then
            timAutoFit.Interval = opt.aftCycle * 1000
            timAutoFit.Enabled = True
        End If

    End Sub



    Private Sub mnuTargetInfo_Click(sender As Object, e As EventArgs) Handles mnuTargetInfo.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            frmChildOpen(frmTargetInfomation, True)
        End If
    End Sub

    Private Sub mnuTrace_Click(sender As Object, e As EventArgs) Handles mnuTrace.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            frmChildOpen(frmTrace, False)
        End If
    End Sub

    Private Sub mnuAlwaysTop_Click(sender As Object, e As EventArgs) Handles mnuAlwaysTop.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            ' The check mark is toggled before AlwaysTopProc runs.
            mnuAlwaysTop.Checked = Not mnuAlwaysTop.Checked
            AlwaysTopProc()
        End If
    End Sub

#Region "MOUSE CURSOR"

    ''' <summary>
    ''' Reads the colour of one screen pixel by copying it into a 1x1 32-bit bitmap. Because it uses
    ''' CopyFromScreen, it returns whatever is on screen at that point, including other windows.
    ''' </summary>
    Private Function GetColorAt(position As Point) As Color


        Using bmp As New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(position, Point.Empty, New Size(1, 1))
            End Using
            Return bmp.GetPixel(0, 0)
        End Using
    End Function


    ''' <summary>
    ''' The offset is stored here and also passed to MouseZoomTool, so the zoom tool and the
    ''' keyboard and status code use the same shift.
    ''' </summary>
    Private Sub SetCursorOffset(offsetX As Integer, offsetY As Integer)
        offset_X = offsetX
        offset_Y = offsetY
        MouseZoomTool.SetCursorOffset(offset_X, offset_Y)
    End Sub
    ''' <summary>
    ''' Adds the cursor offset. RemoveCursorOffset subtracts the same amounts, so the two calls are
    ''' exact inverses; with an offset of (3, -2), (10, 10) becomes (13, 8) and converts back to
    ''' (10, 10).
    ''' </summary>
    Private Function ApplyCursorOffset(pos As Point) As Point
        Return New Point(pos.X + offset_X, pos.Y + offset_Y)
    End Function
    Private Function RemoveCursorOffset(pos As Point) As Point
        Return New Point(pos.X - offset_X, pos.Y - offset_Y)
    End Function
    ''' <summary>
    ''' Builds the status text for a pbx client point, with its coordinates and the hex RGB of the
    ''' screen pixel under it. For example, (12, 34) over R=255, G=128, B=0 gives "X:12 Y:34
    ''' #FF8000".
    ''' </summary>
    Private Function GetPointStatus(pos As Point) As String

        ' ここでMove先のスクリーン座標を使って色を取得
        Dim col = GetColorAt(pbx.PointToScreen(pos))
        Return $"X:{pos.X:D} Y:{pos.Y:D} #{col.R:X2}{col.G:X2}{col.B:X2}"

    End Function
    ''' <summary>
    ''' The status shows the offset-adjusted point, which is the same point the keyboard moves and
    ''' clicks act on.
    ''' </summary>
    Private Sub movemouse(e As MouseEventArgs)
        Dim adjPos As Point = ApplyCursorOffset(e.Location)
        stsUpdatePos(GetPointStatus(adjPos), STS_POS_AUTO)
    End Sub
#End Region
    ''' <summary>
    ''' While ppc is set and the current mode is a two-point mode, the preview follows the
    ''' offset-adjusted cursor. The position status is updated only when flgDetectMouse is on.
    ''' </summary>
    Private Sub GuideMouseMove(e As MouseEventArgs)
        If ppc = True AndAlso IsTwoPointDrawMode(GetDrawMode()) Then
            PreviewOverlayDraw(ApplyCursorOffset(e.Location))
        End If
        If flgDetectMouse Then
            movemouse(e)
        End If
    End Sub

    Private Sub pbx_MouseMove(sender As Object, e As MouseEventArgs) Handles pbx.MouseMove
        GuideMouseMove(e)
    End Sub
End Class
