' Keeps the line settings (colour, width, dash style, transparency) as the checked states of
' paired menu and toolbar items, and reads them back through the LineGet functions when a guide is
' drawn on pbx. goLine, CenterCross, Edge and LineMargin draw guides and record them through
' TraceAdd; for point-to-point and rectangle modes in interactive drawing, goLine needs two calls,
' with the first point held in p1 and ppc between them. Auto Fit runs from the timer or the window
' monitor through AutoFitTimeOut. That path finds the target by title, optionally asks CheckMove
' whether it moved (oldPosSize holds the last bounds), then AutoFit moves the target and the main
' window to stored bounds. The rest are menu handlers for file save, command files, the clipboard
' and undo/redo, most gated by MenuTable.AllowMenu under the current license mode.
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports TGL.Diag
Imports TGL.CM


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets every colour menu item to the same checked state; tbbColor below does the same for the
    ''' toolbar buttons, so menu and toolbar can be cleared together before one colour is chosen.
    ''' </summary>
    Private Sub menuLineColor(flg As Boolean)
        mnuBlack.Checked = flg
        mnuRed.Checked = flg
        mnuGreen.Checked = flg
        mnuBlue.Checked = flg
        mnuWhite.Checked = flg
    End Sub
    Private Sub tbbLineColor(flg As Boolean)
        tbbColorBlack.Checked = flg
        tbbColorRed.Checked = flg
        tbbColorGreen.Checked = flg
        tbbColorBlue.Checked = flg
        tbbColorWhite.Checked = flg
    End Sub

    ''' <summary>
    ''' Transparency is a one-of-many choice held only in the menu: all ten items are cleared, then
    ''' the chosen one is checked.
    ''' </summary>
    Private Sub TransSub(item As System.Windows.Forms.ToolStripMenuItem)
        menuTranAll(False)
        item.Checked = True
    End Sub

    ''' <summary>
    ''' Clears every colour item first so that after MenuCheckSet exactly one colour is checked;
    ''' LineGetColor relies on that, since it returns the first checked colour it finds.
    ''' </summary>
    Private Sub LineColorSub(item As System.Windows.Forms.ToolStripMenuItem)
        menuColorAllOff()
        MenuCheckSet(item, True)
    End Sub
    ''' <summary>
    ''' One handler serves all five colour items; the clicked item arrives as sender and becomes the
    ''' only checked colour, unless the license mode disallows it.
    ''' </summary>
    Private Sub LineColor(sender As Object, e As EventArgs) Handles mnuBlack.Click, mnuRed.Click, mnuBlue.Click, mnuWhite.Click, mnuGreen.Click
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If
        Dim mitem As System.Windows.Forms.ToolStripMenuItem
        mitem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        LineColorSub(mitem)
    End Sub

    ''' <summary>
    ''' Clears both the width menu items and their toolbar twins, leaving no width checked until
    ''' MenuCheckSet marks one.
    ''' </summary>
    Private Sub menuLineWidthAllOff()
        menuLineWidthAll(False)
        tbbLineWidthAll(False)
    End Sub
    Private Sub menuLineWidthAll(flg As Boolean)
        mnuW1.Checked = flg
        mnuW2.Checked = flg
        mnuW3.Checked = flg
        mnuW4.Checked = flg
        mnuW5.Checked = flg
        mnuW8.Checked = flg
        mnuW10.Checked = flg
    End Sub
    Private Sub tbbLineWidthAll(flg As Boolean)
        tbbW1.Checked = flg
        tbbW2.Checked = flg
        tbbW3.Checked = flg
        tbbW4.Checked = flg
        tbbW5.Checked = flg
        tbbW8.Checked = flg
        tbbW10.Checked = flg
    End Sub

    ''' <summary>
    ''' Leaves exactly one width checked, which LineGetWidth later turns into a pixel count.
    ''' </summary>
    Private Sub LineWidthSub(item As System.Windows.Forms.ToolStripMenuItem)
        menuLineWidthAllOff()
        MenuCheckSet(item, True)
    End Sub
    ''' <summary>
    ''' Permission is looked up for the parent mnuWidth item, not the clicked width, so all seven
    ''' widths are allowed or refused together.
    ''' </summary>
    Private Sub LineWidth(sender As Object, e As EventArgs) Handles mnuW1.Click, mnuW3.Click, mnuW5.Click, mnuW10.Click, mnuW4.Click, mnuW8.Click, mnuW2.Click
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuWidth, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If
        Dim mitem As System.Windows.Forms.ToolStripMenuItem
        mitem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        LineWidthSub(mitem)
    End Sub

    Private Sub menuTranAll(flg As Boolean)
        mnuTrans010.Checked = flg
        mnuTrans020.Checked = flg
        mnuTrans030.Checked = flg
        mnuTrans040.Checked = flg
        mnuTrans050.Checked = flg
        mnuTrans060.Checked = flg
        mnuTrans070.Checked = flg
        mnuTrans080.Checked = flg
        mnuTrans090.Checked = flg
        mnuTrans100.Checked = flg
    End Sub

    ''' <summary>
    ''' Clears the dash-style state on both menu and toolbar before LineTypeSub checks the chosen
    ''' style.
    ''' </summary>
    Private Sub LineTypeAllOff()
        menuLineTypeAll(False)
        tbbLineTypeAll(False)
    End Sub
    Private Sub menuLineTypeAll(flg As Boolean)
        mnuSolid.Checked = False
        mnuDash.Checked = False
        mnuDot.Checked = False
    End Sub
    Private Sub tbbLineTypeAll(flg As Boolean)
        tbbSolid.Checked = flg
        tbbDash.Checked = flg
        tbbDot.Checked = flg
    End Sub
    Private Sub LineTypeSub(item As System.Windows.Forms.ToolStripMenuItem)
        LineTypeAllOff()
        MenuCheckSet(item, True)
    End Sub
    ''' <summary>
    ''' Shared handler for Solid, Dash and Dot; the clicked item becomes the only checked style if
    ''' AllowMenu permits it.
    ''' </summary>
    Private Sub LineType(sender As Object, e As EventArgs) Handles mnuSolid.Click, mnuDash.Click, mnuDot.Click
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If
        Dim mitem As System.Windows.Forms.ToolStripMenuItem
        mitem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        LineTypeSub(mitem)
    End Sub

    ''' <summary>
    ''' Checks the colours in a fixed order and returns the first that is checked; with none checked
    ''' the result is Black, so drawing always gets a colour.
    ''' </summary>
    Public Function LineGetColor() As System.Drawing.Color
        If (mnuBlack.Checked = True) Then
            Return System.Drawing.Color.Black
        End If
        If (mnuRed.Checked = True) Then
            Return System.Drawing.Color.Red
        End If
        If (mnuGreen.Checked = True) Then
            Return System.Drawing.Color.Green
        End If
        If (mnuBlue.Checked = True) Then
            Return System.Drawing.Color.Blue
        End If
        If (mnuWhite.Checked = True) Then
            Return System.Drawing.Color.White
        End If

        Return System.Drawing.Color.Black
    End Function

    ''' <summary>
    ''' Maps the checked width item to its pixel count, testing from the thinnest up; with none
    ''' checked the width is 1. For example mnuW8 checked gives 8.
    ''' </summary>
    Public Function LineGetWidth() As Integer
        If (mnuW1.Checked = True) Then
            Return 1
        End If
        If (mnuW2.Checked = True) Then
            Return 2
        End If
        If (mnuW3.Checked = True) Then
            Return 3
        End If
        If (mnuW4.Checked = True) Then
            Return 4
        End If
        If (mnuW5.Checked = True) Then
            Return 5
        End If
        If (mnuW8.Checked = True) Then
            Return 8
        End If
        If (mnuW10.Checked = True) Then
            Return 10
        End If

        Return 1
    End Function

    ''' <summary>
    ''' With no style item checked, the result is LINE_STYLE_SOLID.
    ''' </summary>
    Public Function LineGetDashStyle() As Integer
        If (mnuSolid.Checked = True) Then
            Return LINE_STYLE_SOLID
        End If
        If (mnuDash.Checked = True) Then
            Return LINE_STYLE_DASH
        End If
        If (mnuDot.Checked = True) Then
            Return LINE_STYLE_DOT
        End If
        Return LINE_STYLE_SOLID
    End Function

    ''' <summary>
    ''' Returns the wline toggle that lineW flips.
    ''' </summary>
    Private Function LineGetWline() As Boolean
        Return wline
    End Function

    Private Sub ClearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuClear.Click
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If
        ClearClient(True, True, False)
    End Sub

    ''' <summary>
    ''' Draws the centre cross with the current menu settings and records it in the trace.
    ''' </summary>
    Private Sub CenterCrossToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuCenterCross.Click
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If

        CenterCross(LineGetColor(), LineGetWidth(), LineGetDashStyle(), True)
    End Sub

    ''' <summary>
    ''' Draws a horizontal and a vertical line through the middle of pbx. A dotted style is drawn by
    ''' DrawCenterCrossDot as square dots; any other style goes through DrawLinePBX. flgTrace
    ''' decides whether the cross is recorded for undo and saving.
    ''' </summary>
    Public Sub CenterCross(lcolor As System.Drawing.Color, lwidth As Integer, lstyle As Integer, flgTrace As Boolean)
        Dim wx As Integer
        Dim wy As Integer

        ' CInt rounds halves to even, so a width of 801 gives wx 400 and a width of 803 gives 402.
        wx = CInt((pbx.Width / 2))
        wy = CInt((pbx.Height / 2))

        CM.DebOut(String.Format("[CNT]W:{0}({1}) H:{2}({3})", pbx.Width.ToString, wx.ToString, pbx.Height.ToString, wy.ToString), LVL_DEBUG)

        ' The dotted cross bypasses DrawLinePBX, so it uses its own dot spacing rather than the
        ' line style passed in.
        If lstyle = LINE_STYLE_DOT Then
            DrawCenterCrossDot(wx, wy, lcolor, lwidth)
        Else
            DrawLinePBX(wx, wy, NOT_USED_POINT, NOT_USED_POINT, ZERO, LINE_H, lwidth, lstyle, lcolor, True)
            DrawLinePBX(wx, wy, NOT_USED_POINT, NOT_USED_POINT, ZERO, LINE_V, lwidth, lstyle, lcolor, True)
        End If

        If flgTrace Then
            ' The trace stores only style and LINE_CENTERCROSS, with no coordinates.
            TraceAdd(0, 0, 0, 0, 0, LINE_CENTERCROSS, lwidth, lstyle, lcolor)
        End If
    End Sub

    ''' <summary>
    ''' Paints the dotted cross as lwidth-by-lwidth squares with a pitch of 2*lwidth, starting from
    ''' a square centred on (cx, cy) and stepping outwards in all four directions until each edge of
    ''' the drawing area is passed. GuideFlush runs at the end, so the dots appear only after all
    ''' are painted.
    ''' </summary>
    Private Sub DrawCenterCrossDot(cx As Integer, cy As Integer, lcolor As System.Drawing.Color, lwidth As Integer)
        Dim g As Graphics
        Dim w As Integer
        Dim h As Integer

        ' w and h, as left by GuideCreateGraphics, become the right and bottom limits of the dot
        ' loops; the left and top limits are 0.
        g = GuideCreateGraphics(w, h)

        Using bsh As New System.Drawing.SolidBrush(lcolor)
            ' A zero or negative width draws nothing and returns before GuideFlush, so no empty
            ' dots or endless loops occur.
            If lwidth <= 0 Then
                bsh.Dispose()
                g.Dispose()
                Exit Sub
            Else
                ' Centres the first square: with cx 200 and lwidth 4, px is 198, so the square
                ' covers 198 to 201.
                Dim px As Integer = cx - (lwidth \ 2)
                Dim py As Integer = cy - (lwidth \ 2)

                Dim dx As Integer = 0
                ' dy starts as the horizontal step, 2*lwidth; it is later reused as the vertical
                ' position of the dots above and below.
                Dim dy As Integer = lwidth * 2

                ' Draw the main dot
                g.FillRectangle(bsh, px, py, lwidth, lwidth)
                ' Draw dots to the left
                dx = px - (lwidth * 2)
                ' Steps left while any part of a square is still inside: with px 198 and lwidth 4,
                ' squares start at 190, 182, and so on down to -2, the last one where dx+4 is
                ' above 0.
                While dx + lwidth > 0
                    g.FillRectangle(bsh, dx, py, lwidth, lwidth)
                    dx -= dy
                End While
                ' Draw dots to the right
                dx = px + (lwidth * 2)
                ' Steps right from px+2*lwidth until a square would start at or beyond w.
                While dx < w
                    g.FillRectangle(bsh, dx, py, lwidth, lwidth)
                    dx += dy
                End While
                ' Draw dots above
                dy = py - (lwidth * 2)
                ' Same stepping upwards along the vertical through px, stopping once a square
                ' would lie wholly above 0.
                While dy + lwidth > 0
                    g.FillRectangle(bsh, px, dy, lwidth, lwidth)
                    dy -= lwidth * 2
                End While
                ' Draw dots below
                dy = py + (lwidth * 2)
                While dy < h
                    g.FillRectangle(bsh, px, dy, lwidth, lwidth)
                    dy += lwidth * 2
                End While
            End If
        End Using
        g.Dispose()
        GuideFlush()
    End Sub
    ''' <summary>
    ''' Draws a full-size rectangle along the edge of pbx. The trace entry carries only LINE_EDGE
    ''' and the style, with no coordinates, since the edge follows the current pbx size.
    ''' </summary>
    Public Sub Edge(lcolor As System.Drawing.Color, lwidth As Integer, lstyle As Integer, flgTrace As Boolean)
        DrawRectPBXCFULL(lcolor, lwidth, lstyle)
        If flgTrace Then
            frmTrace.TraceAdd(0, 0, 0, 0, 0, LINE_EDGE, lwidth, lstyle, lcolor, True)
        End If
    End Sub


    ''' <summary>
    ''' Applies wPosSize to the main window as its visible bounds and logs the result. Callers must
    ''' fill wPosSize first, as UpdateSizePosMain does. frmPosSize.flgUpdateTGL stays False while
    ''' the bounds are being set.
    ''' </summary>
    Public Sub UpdateSizePos()

        '--- Update Start ---
        frmPosSize.flgUpdateTGL = False
        ' A False return means the bounds were refused or changed by the window; it is only
        ' logged, and the code goes on.
        If WindowPositionManager.SetVisibleWindowBounds(
            Me.Handle,
            New Rectangle(
                wPosSize.pos_x,
                wPosSize.pos_y,
                wPosSize.siz_w,
                wPosSize.siz_h
            )
        ) = False Then
            DebOut("[ERR][POS][TGL]Visible bounds setting failed or adjusted by window.", ERR.UI And DF.TGL)
        End If

        DebOut(String.Format("[INF][PBX]x:{0} y:{1} w:{2}/{3} h:{4}/{5} bw:{6}",
            Me.Left, Me.Top, Me.Width.ToString, pbx.Width.ToString, Me.Height.ToString, pbx.Height.ToString, BORDER_WIDTH),
            INF.DLG)
        ' Set back to True only after the move and the log, which marks the end of this update for
        ' frmPosSize.
        frmPosSize.flgUpdateTGL = True
        '--- Update End ---

    End Sub

    Private Sub mnuPositionSize_Click(sender As Object, e As EventArgs) Handles mnuPositionSize.Click

        ' In extended guide mode the position/size dialog is never opened, whatever the license
        ' allows.
        If (IsGuideModeExtended() = True) Then
            Exit Sub
        End If
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If
        frmChildOpen(frmPosSize, False)
    End Sub

    ''' <summary>
    ''' Returns the angle of the line from (x1,y1) to (x2,y2) folded into -90..90 degrees. Its sign
    ''' depends on the quadrant of (dx, dy), not on the raw atan2 sign. With invertY False (screen y
    ''' downwards), dx 100 and dy 100 gives -45, while dx 100 and dy -100 gives +45. So a line
    ''' rising to the right on screen is positive.
    ''' </summary>
    Public Function CalcAngleDeg(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, Optional invertY As Boolean = False) As Single
        Dim dx As Double
        Dim dy As Double
        Dim angleRad As Double
        Dim angleDeg As Double
        Dim rawDeg As Double
        Dim signProduct As Double

        ' Compute differences
        dx = x2 - x1
        ' invertY flips dy so callers can work in y-up coordinates; goLine always passes False.
        dy = If(invertY, y1 - y2, y2 - y1)

        ' Compute angle in radians
        angleRad = Math.Atan2(dy, dx)

        ' Convert to degrees
        angleDeg = angleRad * 180.0 / Math.PI
        rawDeg = angleDeg

        ' Normalize to -90 to 90 degrees
        angleDeg = Math.Abs(angleDeg)
        ' Folds obtuse angles onto acute ones: a raw 135 degrees becomes 45, and a raw 180 (a
        ' leftward horizontal) becomes 0.
        If (angleDeg > 90.0) Then
            angleDeg = 180.0 - angleDeg
        End If

        ' Determine sign based on customized quadrant rule
        signProduct = dx * dy

        ' Along an axis, dx*dy is 0, so the sign comes from the raw angle. dx 0 and dy 100 gives
        ' +90; dx 0 and dy -100 gives -90; both horizontal directions give 0.
        If signProduct > 0 Then
            ' Quadrant 1 and 3 -> negative
            angleDeg = -1.0 * angleDeg
        ElseIf signProduct < 0 Then
            ' Quadrant 2 and 4 -> positive
            angleDeg = +1.0 * angleDeg
        Else
            ' On axis lines
            If rawDeg >= 0.0 Then
                angleDeg = +1.0 * angleDeg
            Else
                angleDeg = -1.0 * angleDeg
            End If
        End If

        ' Narrowed to Single, the type goLine keeps in the trace and on the status bar.
        Return CSng(angleDeg)
    End Function
    ''' <summary>
    ''' Picks the line kind for a point pair: same x gives LINE_V, same y gives LINE_H, and anything
    ''' else gives LINE_A. Two identical points give LINE_V, because x is tested first.
    ''' </summary>
    Private Function AdjustALINE(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer) As Integer
        If (x1 = x2) Then
            Return LINE_V
        End If
        If (y1 = y2) Then
            Return LINE_H
        End If
        Return LINE_A
    End Function

    ''' <summary>
    ''' Puts text on the clipboard and reports success. Clipboard.SetDataObject keeps the data after
    ''' the program exits (True) and retries up to 10 times, 50 ms apart, if the clipboard is busy.
    ''' An ExternalException that still occurs is logged and gives False instead of failing the
    ''' draw.
    ''' </summary>
    Private Function SetClipboardText(text As String) As Boolean
        Try
            Clipboard.SetDataObject(text, True, 10, 50)
            Return True
        Catch e As ExternalException
            DebOut($"[ERR][CLIPBOARD][{e.Message}]", LVL_DEBUG)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Central drawing call for every line mode. It draws according to dmode, writes a status-bar
    ''' text, and with tflg = TRACE_LINE_ADD records the shape through TraceAdd. Rectangle, circle
    ''' and point-to-point modes in interactive drawing are two-step: the first call only stores p1
    ''' and sets ppc, and the second call draws from p1 to the new point. lwline also draws a mirror
    ''' copy of H and V lines about the centre of pbx.
    ''' </summary>
    Public Sub goLine(dmode As Integer,
                      x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer,
                      deg As Single,
                      lcolor As System.Drawing.Color, lwidth As Integer, lstyle As Integer,
                      lwline As Boolean, tflg As Integer,
                      kCtrl As Boolean, kShift As Boolean, kAlt As Boolean,
                      Optional flgClipboard As Boolean = True)

        Dim draw_lvh As Integer
        Dim draw_cx As Integer
        Dim draw_cy As Integer

        ' tr collects the trace record. It starts from the arguments, and the branches overwrite
        ' its points, angle or flgSkip with what was actually drawn.
        Dim tr As frmTrace.T_TRACE = New frmTrace.T_TRACE()
        tr.x1 = x1
        tr.y1 = y1
        tr.x2 = x2
        tr.y2 = y2
        tr.deg = 0.0

        tr.lmode = dmode
        tr.lwidth = lwidth
        tr.lstyle = lstyle
        tr.lcolor = lcolor
        tr.flgSkip = False


        ' outLine is True only when the shape is recorded, and it is passed as the last
        ' DrawLinePBX argument. The trace-capacity check runs before any drawing, so at the limit
        ' nothing is drawn at all.
        Dim outLine As Boolean = False
        If (tflg = TRACE_LINE_ADD) Then
            outLine = True
            If frmTrace.isTraceEntry() = False Then
                CM.ErrMsg("Cannot add more guide lines: limit reached.", "")
                Exit Sub
            End If
        End If

        Dim x3, y3 As Integer
        ' Only the pre-operational-test license passes the real second point on as x3, y3; in
        ' every other mode they are NOT_USED_POINT, so H lines and non-interactive rectangles use
        ' their one-point forms.
        Select Case LicenseManager.LICENSE_MODE
            Case LICENSE_PRE_OPERATIONAL_TEST
                x3 = x2
                y3 = y2
            Case Else
                x3 = NOT_USED_POINT
                y3 = NOT_USED_POINT
        End Select
        Dim strDraw = GetDrawModeString(dmode)

        If dmode = LINE_H Then
            ' x3 equal to ZERO sends NOT_USED_POINT instead of (x3, y3), so the horizontal line is
            ' drawn without an end point.
            If x3 = ZERO Then
                DrawLinePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, ZERO, LINE_H, lwidth, lstyle, lcolor, outLine)
            Else
                DrawLinePBX(x1, y1, x3, y3, ZERO, LINE_H, lwidth, lstyle, lcolor, outLine)
            End If
            stsUpdateDraw(String.Format("{0} ({1},{2})", strDraw, x1.ToString, y1.ToString))
        Else If dmode = LINE_V Then
            DrawLinePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, ZERO, LINE_V, lwidth, lstyle, lcolor, outLine)
            stsUpdateDraw(String.Format("{0} ({1},{2})", strDraw, x1.ToString, y1.ToString))
        Else If dmode = LINE_A Then
            DrawLinePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, deg, LINE_A, lwidth, lstyle, lcolor, outLine)
            stsUpdateDraw(String.Format("{0} ({1},{2}) {3}°", strDraw, x1.ToString, y1.ToString, deg.ToString))
            tr.deg = deg
        Else If dmode = LINE_R Or dmode = LINE_M Then
            ' Non-interactive rectangle or circle: drawn in one call from x1, y1. The traced
            ' corners are read from SaveDrawPoint right after the draw, not taken from the
            ' arguments.
            If (flgInteractiveDraw = False) Then
                DrawRectCirclePBX(x1, y1, x3, y3, ZERO, LINE_A, lcolor, lwidth, lstyle, dmode, kShift)
                tr.x1 = SaveDrawPoint.st.X
                tr.y1 = SaveDrawPoint.st.Y
                tr.x2 = SaveDrawPoint.ed.X
                tr.y2 = SaveDrawPoint.ed.Y
                stsUpdateDraw(String.Format("{0} ({1},{2})-({3},{4})", strDraw, tr.x1.ToString, tr.y1.ToString, tr.x2.ToString, tr.y2.ToString))
            Else
                ' First click: remembers p1, shows the preview and status for it, and marks the
                ' call flgSkip so nothing is traced until the second click.
                If (ppc = False) Then
                    p1.X = x1
                    p1.Y = y1
                    ppc = True
                    tr.flgSkip = True
                    stsUpdatePos(GetPointStatus(p1), STS_POS_P1)
                    PreviewOverlayDraw(p1)
                    stsUpdateDraw(String.Format("{0} A({1},{2})", strDraw, p1.X.ToString, p1.Y.ToString))
                    DebOut(String.Format("[INF][{0}][A][{1},{2}]", strDraw, p1.X.ToString, p1.Y.ToString), INF.UTIL)
                Else
                    ' Second click: ppc is reset first, so the next call starts a new shape even
                    ' if this one turns out empty.
                    ppc = False
                    PreviewOverlayHide()
                    stsUpdatePos("", STS_POS_P2)
                    Dim r As Rectangle
                    ' kShift is passed both here and to DrawRectCirclePBX, so the size check uses
                    ' the same rectangle rule as the drawing.
                    GetTwoPointRectangle(p1, New Point(x1, y1), kShift, r)
                    ' A zero-width or zero-height rectangle, such as two clicks on the same x, is
                    ' neither drawn nor traced, and the status shows NOT_DRAWN_STATUS.
                    If (r.Width <= 0 Or r.Height <= 0) Then
                        tr.flgSkip = True
                        stsUpdateDraw(NOT_DRAWN_STATUS)
                    Else
                        DrawRectCirclePBX(p1.X, p1.Y, x1, y1, ZERO, LINE_A, lcolor, lwidth, lstyle, dmode, kShift)
                        tr.x1 = SaveDrawPoint.st.X
                        tr.y1 = SaveDrawPoint.st.Y
                        tr.x2 = SaveDrawPoint.ed.X
                        tr.y2 = SaveDrawPoint.ed.Y
                        stsUpdateDraw(String.Format("{0} ({1},{2})-({3},{4})", strDraw, tr.x1.ToString, tr.y1.ToString, tr.x2.ToString, tr.y2.ToString))
                        DebOut(String.Format("[INF][{0}][A][{1},{2}][B][{3},{4}]", strDraw, p1.X.ToString, p1.Y.ToString, x1.ToString, y1.ToString), INF.UTIL)
                    End If
                End If
            End If
        Else If dmode = LINE_P Then
            ' Written with the incoming deg before any drawing; on the interactive second click
            ' the status is replaced with the measured angle.
            stsUpdateDraw(String.Format("{0} ({1},{2})-({3},{4}) {5}°", strDraw, x1.ToString, y1.ToString, x2.ToString, y2.ToString, deg.ToString("F2")))
            If (flgInteractiveDraw = False) Then
                ' Non-interactive point-to-point: the angle is recomputed from the two points, and
                ' the deg argument is used only in the status text.
                Dim angle As Single = CalcAngleDeg(x1, y1, x2, y2, False)
                ' p2pMode 1 draws the segment between the points; any other value draws a full
                ' line through x1, y1 whose kind AdjustALINE picks from the point pair.
                If OptionCore.opt.p2pMode = 1 Then
                    DrawLinePBX(x1, y1, x2, y2, angle, LINE_P, lwidth, lstyle, lcolor, False)
                Else
                    DrawLinePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, angle, AdjustALINE(x1, y1, x2, y2), lwidth, lstyle, lcolor, False)
                End If
                tr.deg = angle
            Else
                If (ppc = False) Then
                    p1.X = x1
                    p1.Y = y1
                    ppc = True
                    tr.flgSkip = True
                    stsUpdatePos(GetPointStatus(p1), STS_POS_P1)
                    PreviewOverlayDraw(p1)
                    stsUpdateDraw(String.Format("{0} A({1},{2})", strDraw, p1.X.ToString, p1.Y.ToString))
                    DebOut(String.Format("[INF][P-P][P1][{0},{1}]", p1.X.ToString, p1.Y.ToString), INF.UTIL)
                Else

                    ' The angle is measured from the stored first point p1 to this click, using
                    ' the CalcAngleDeg sign rules.
                    Dim angle As Single = CalcAngleDeg(p1.X, p1.Y, x1, y1, False)
                    ppc = False
                    PreviewOverlayHide()
                    stsUpdatePos("", STS_POS_P2)
                    Dim p2 As Point
                    p2.X = x1
                    p2.Y = y1
                    ' Compares the colours under both points. The status shows it as a whole
                    ' percentage, so a dgap of 0.1234 appears as 12%.
                    Dim dgap As Single = DiffGapColor(GetColorClient(p1), GetColorClient(p2))
                    DebOut(String.Format("[INF][P-P][P1][{0},{1}][P2][{2},{3}][{4}][{5}]", p1.X.ToString, p1.Y.ToString,
                                                                   x1.ToString, y1.ToString, angle.ToString("F"), dgap.ToString("F4")), LVL_DEBUG)

                    Dim newDeg As Single
                    If (angle > ANGLE_ZERO) Then newDeg = (angle - ANGLE_90) * ANGLE_MINUS_1 Else newDeg = (angle + ANGLE_90) * ANGLE_MINUS_1
                    DebOut(String.Format("★★★ {0} ★★★", (newDeg).ToString), LVL_DEBUG)
                    stsUpdateDraw(String.Format("{0} ({1},{2})-({3},{4}) {5}° ({6}%)", strDraw, p1.X.ToString, p1.Y.ToString,
                                                                x1.ToString, y1.ToString, angle.ToString("F2"), CInt(dgap * 100.0F).ToString))
                    ' flgClipboard lets callers draw without touching the clipboard. A clipboard
                    ' failure is only logged by SetClipboardText, and the line is still drawn.
                    If flgClipboard Then
                        ' COPY_ANGLE_NORMAL copies the measured angle with four decimals, for
                        ' example -12.3456.
                        If (CopyAngle = COPY_ANGLE_NORMAL) Then
                            SetClipboardText(angle.ToString("F4"))
                        ElseIf CopyAngle = COPY_ANGLE_LIGHTROOM Then
                            Dim lrDeg As Double
                            ' For COPY_ANGLE_LIGHTROOM, ANGLE_90 is subtracted from positive
                            ' angles and added to the others before copying.
                            If angle > ANGLE_ZERO Then lrDeg = angle - ANGLE_90 Else lrDeg = angle + ANGLE_90
                            SetClipboardText((lrDeg).ToString("F4"))
                        End If
                    End If
                    ' Here p2pMode 0 draws the full line through the second point (x1, y1), and
                    ' any other value draws the segment from p1.
                    If OptionCore.opt.p2pMode = 0 Then
                        DrawLinePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, angle, AdjustALINE(p1.X, p1.Y, x1, y1), lwidth, lstyle, lcolor, outLine)
                    Else
                        DrawLinePBX(p1.X, p1.Y, x1, y1, angle, LINE_P, lwidth, lstyle, lcolor, outLine)
                    End If

                    ' The trace always keeps both points and the angle, whichever p2pMode drew the
                    ' line.
                    tr.x1 = p1.X
                    tr.y1 = p1.Y
                    tr.x2 = x1
                    tr.y2 = y1
                    tr.deg = angle
                End If
            End If
        Else If dmode = LINE_C Then
            ' The cross mode draws an H and a V line through x1, y1, but is traced as one LINE_C
            ' entry.
            DrawLinePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, deg, LINE_H, lwidth, lstyle, lcolor, outLine)
            DrawLinePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, deg, LINE_V, lwidth, lstyle, lcolor, outLine)
            stsUpdateDraw(String.Format("{0} ({1},{2})", strDraw, x1.ToString, y1.ToString))
        End If

        ' Shapes marked flgSkip, such as first clicks and empty rectangles, are not traced.
        If (tflg = TRACE_LINE_ADD AndAlso tr.flgSkip = False) Then
            TraceAdd(tr.x1, tr.y1, tr.x2, tr.y2, tr.deg, tr.lmode, tr.lwidth, tr.lstyle, tr.lcolor)
        End If
        ' The mirror line is drawn whenever lwline is set, even when tflg does not ask for
        ' tracing.
        If (lwline = True) Then
            If (dmode = LINE_H) Then
                ' Both branches give the same mirror position, 2*cy - y1: with a pbx height of
                ' 600, cy is 300 and y1 100 mirrors to 500.
                draw_cy = CInt((pbx.Height / 2))
                If (x1 > draw_cy) Then
                    draw_lvh = draw_cy - y1 + draw_cy
                Else
                    draw_lvh = draw_cy - (y1 - draw_cy)
                End If
                DrawLinePBX(x1, draw_lvh, NOT_USED_POINT, NOT_USED_POINT, ZERO, LINE_H, lwidth, lstyle, lcolor, outLine)
                tr.x1 = x1
                tr.y1 = draw_lvh
            Else If (dmode = LINE_V) Then
                ' As for H lines, the mirrored x is 2*cx - x1 in both branches: with a width of
                ' 800, x1 100 mirrors to 700.
                draw_cx = CInt((pbx.Width / 2))
                If (x1 > draw_cx) Then
                    draw_lvh = draw_cx - x1 + draw_cx
                Else
                    draw_lvh = draw_cx - (x1 - draw_cx)
                End If
                DrawLinePBX(draw_lvh, y1, NOT_USED_POINT, NOT_USED_POINT, ZERO, LINE_V, lwidth, lstyle, lcolor, outLine)
                tr.x1 = draw_lvh
                tr.y1 = y1
            End If
            ' The mirrored entry keeps the primary's x2, y2 and deg. Only H and V lines are mirrored.
            If (tflg = TRACE_LINE_ADD AndAlso tr.flgSkip = False AndAlso (dmode = LINE_H Or dmode = LINE_V)) Then
                TraceAdd(tr.x1, tr.y1, tr.x2, tr.y2, tr.deg, tr.lmode, tr.lwidth, tr.lstyle, tr.lcolor)
            End If
        End If
    End Sub
    Private Sub pbx_Click(sender As Object, e As EventArgs) Handles pbx.Click

    End Sub

    ''' <summary>
    ''' Flips the wline flag read by LineGetWline.
    ''' </summary>
    Private Sub lineW()
        wline = Not wline
    End Sub
    Private Sub WToolStripMenuItem_Click(sender As Object, e As EventArgs)
        lineW()
    End Sub

    ''' <summary>
    ''' Reports whether the window hwnd has moved or been resized since the bounds held in src, and
    ''' on a change copies the new bounds into src for the next call. The first two calls, counted
    ''' by aft_1st, always return True without updating src.
    ''' </summary>
    Private Function CheckMove(hwnd As IntPtr, ByRef src As T_POSSIZE) As Boolean
        Dim dest As T_POSSIZE
        dest = New T_POSSIZE()
        Dim rect As Rectangle
        WindowPositionManager.GetVisibleWindowBounds(hwnd, rect)
        dest.pos_x = rect.Left
        dest.pos_y = rect.Top
        dest.siz_w = rect.Width
        dest.siz_h = rect.Height
        DebOut(String.Format("[DEB][CHK][{0}] l:({1}/{2}) t:({3}/{4}) r:({5}/{6}) b:({7}/{8})", aft_1st, src.pos_x, dest.pos_x, src.pos_y, dest.pos_y, src.siz_w, dest.siz_w, src.siz_h, dest.siz_h), DF.AFT)
        ' aft_1st goes 0 to 1 to 2 over these first calls and then stays at 2.
        If (aft_1st < 2) Then
            aft_1st += 1
            Return True

        End If

        ' Any difference in x, y, width or height counts as a move; src is replaced only here.
        If (dest.pos_x <> src.pos_x) Or (dest.pos_y <> src.pos_y) Or (dest.siz_w <> src.siz_w) Or (dest.siz_h <> src.siz_h) Then
            DebOut("[DEB][CHK]★Move!", DF.AFT)
            src = dest
            Return True
        Else
            DebOut("[DEB][CHK]☆Stay", DF.AFT)
            Return False
        End If
    End Function

    ''' <summary>
    ''' One fit: moves the target window to target's bounds, then the main window to tgl's bounds.
    ''' The order means the main window is placed after the target.
    ''' </summary>
    Public Sub AutoFit(win_title As String, target As T_POSSIZE, tgl As T_POSSIZE, hw As IntPtr)
        DebOut("[DEB][AFT]Start-->★", DF.AFT)
        ' hw IntPtr.Zero makes UpdateMainSizePosTarget look the target up by title itself.
        UpdateMainSizePosTarget(target.pos_x, target.pos_y, target.siz_w, target.siz_h, hw)

        ' Also stores the bounds in wPosSize and oldPosSizeTarget through UpdateSizePosMain.
        UpdateSizePosMain(tgl.pos_x, tgl.pos_y, tgl.siz_w, tgl.siz_h)

        DebOut("[DEB][AFT]End<--★", DF.AFT)


        Exit Sub

    End Sub

    ''' <summary>
    ''' Moves and sizes the Auto Fit target window (not the main window) to xx, yy, ww, hh. With hw
    ''' IntPtr.Zero the target is looked up by opt.aftTargetTitle (and restored if minimised);
    ''' when no such window exists nothing moves.
    ''' </summary>
    Public Sub UpdateMainSizePosTarget(xx As Integer, yy As Integer, ww As Integer, hh As Integer, hw As IntPtr)
        If (hw = IntPtr.Zero) Then
            hw = isExistTarget(opt.aftTargetTitle, True)
            If (hw = IntPtr.Zero) Then
                Exit Sub
            End If
        End If
        If WindowPositionManager.SetVisibleWindowBounds(hw, New Rectangle(xx, yy, ww, hh)) = False Then
            DebOut($"[ERR][POS][TGT]Target bounds setting failed.({xx},{yy},{ww},{hh})", ERR.UI And DF.TGL)
        End If
    End Sub

    ''' <summary>
    ''' Finds a top-level window by exact title through FindWindow with no class name, and returns
    ''' IntPtr.Zero when the title is empty or no window matches. With flg True a minimised window
    ''' is restored with SW_RESTORE before returning.
    ''' </summary>
    Public Function isExistTarget(win_title As String, flg As Boolean) As IntPtr
        Dim hw As IntPtr
        hw = IntPtr.Zero
        If (win_title = EMPTY) Then
            DebOut(String.Format("[ERR][TGT][{0}]Title Empty.", win_title), ERR.UI And DF.TGL)
        Else
            hw = FindWindow(Nothing, win_title)
            ' Read right after FindWindow, before any other call can change the last Win32 error,
            ' and logged either way.
            Dim errCode As Integer = Marshal.GetLastWin32Error()
            If hw = IntPtr.Zero Then
                DebOut(String.Format("[ERR][TGT][{0}]Not Found", win_title), ERR.UI And DF.TGL)
            End If
            DebOut(String.Format("[DBG][TGT][ERR][{0}]", errCode), INF.UTIL)
            If Not (flg = False) Then
                If (IsIconic(hw) = True) Then
                    ShowWindow(hw, SW_RESTORE)
                End If
            End If
        End If
        Return hw

    End Function

    ''' <summary>
    ''' Stores the new main-window bounds in wPosSize before UpdateSizePos reads them. Afterwards
    ''' the same values go into oldPosSizeTarget, even if the window refused or adjusted them.
    ''' </summary>
    Public Sub UpdateSizePosMain(xx As Integer, yy As Integer, ww As Integer, hh As Integer)

        wPosSize.pos_x = xx
        wPosSize.pos_y = yy
        wPosSize.siz_w = ww
        wPosSize.siz_h = hh

        UpdateSizePos()

        oldPosSizeTarget.pos_x = xx
        oldPosSizeTarget.pos_y = yy
        oldPosSizeTarget.siz_w = ww
        oldPosSizeTarget.siz_h = hh
    End Sub

    Private Sub EdgeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuEdge.Click
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If

        Edge(LineGetColor(), LineGetWidth(), LineGetDashStyle(), True)
    End Sub

    ''' <summary>
    ''' Runs one fit from the saved options. hw IntPtr.Zero makes the target be looked up by title
    ''' and restored if minimised.
    ''' </summary>
    Private Sub ImageShuttleFitToolStripMenuItem_Click(sender As Object, e As EventArgs)

        AutoFit(OptionCore.opt.aftTargetTitle, OptionCore.opt.aftTarget, OptionCore.opt.aftTGL, IntPtr.Zero)
        Exit Sub


    End Sub


    ''' <summary>
    ''' Every timer tick goes through AutoFitTimeOut, the same step the window monitor triggers.
    ''' </summary>
    Private Sub timAutoFit_Tick(sender As Object, e As EventArgs) Handles timAutoFit.Tick
        AutoFitTimeOut()

        Exit Sub

    End Sub

    ''' <summary>
    ''' One Auto Fit step: the timer's tick, and WindowEventMonitor's TargetChanged. The first tick
    ''' after start-up (interval AUTOFIT_1ST_DELAY) also switches the timer to the configured cycle.
    ''' It fits (AutoFit with prmAFT) only while Auto Fit is checked and the target window exists;
    ''' with change detection (prmAFT.detect) only when CheckMove sees the target moved or resized
    ''' since the last look (oldPosSize holds that look).
    ''' </summary>
    Public Sub AutoFitTimeOut()
        If (timAutoFit.Interval = AUTOFIT_1ST_DELAY) Then
            AutoFitMode(mnuAutoFit.Checked)
        End If
        If (isAutoFit() = False) Then
            Exit Sub
        End If

        ' False means a minimised target is left as it is during automatic fitting.
        Dim hw As IntPtr = isExistTarget(prmAFT.AFT_TARGET_TITLE, False)
        If (hw = IntPtr.Zero) Then
            Exit Sub
        End If
        ' AndAlso means CheckMove runs, and updates oldPosSize, only when detection is on.
        If (prmAFT.detect AndAlso CheckMove(hw, oldPosSize) = False) Then
            Exit Sub
        End If
        AutoFit(prmAFT.AFT_TARGET_TITLE, prmAFT.target, prmAFT.tgl, hw)
    End Sub

    ''' <summary>
    ''' Starts watching the Auto Fit target (none for an empty title) and lets its moves run
    ''' AutoFitTimeOut. flgTMonInz then lets later title changes restart the watch.
    ''' </summary>
    Public Sub TargetMonStart(title As String)
        AddHandler WindowEventMonitor.TargetChanged, AddressOf AutoFitTimeOut
        If (title <> "") Then
            WindowEventMonitor.StartMonitoring(0, title)
        End If
        flgTMonInz = True
    End Sub


    ''' <summary>
    ''' Toggles Auto Fit and runs the timer only while it is checked.
    ''' </summary>
    Private Sub AutoFitToolStripMenuItem_Click(sender As Object, e As EventArgs)
        mnuAutoFit.Checked = Not (mnuAutoFit.Checked)

        timAutoFit.Enabled = mnuAutoFit.Checked
        Exit Sub

    End Sub

    Private Sub TargetInfomationToolStripMenuItem_Click(sender As Object, e As EventArgs)

        frmChildOpen(frmTargetInfomation, True)
        Exit Sub
    End Sub

    Private Sub AutoRect()


    End Sub
    Private Sub AToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AToolStripMenuItem.Click

    End Sub

    Private Sub CrossToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The chosen file is deleted first, so SaveData writes into a new file. File.Delete does not
    ''' throw when the file does not exist.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If sfdSave.ShowDialog(Me) = DialogResult.OK Then
            Dim f As String = sfdSave.FileName
            DebOut("[INF][FIL][SAV][" & f & "]", INF.UTIL)
            File.Delete(f)
            SaveData(f)
        End If

    End Sub
    ''' <summary>
    ''' Writes an INI file: the WINDOW section holds the form's left and top but the size of pbx,
    ''' not of the form. The trace entries are then written by frmTrace.TraceWriteINI under the
    ''' DATA_ prefix.
    ''' </summary>
    Private Sub SaveData(fname As String)
        Dim ini As iniFile

        ini = New iniFile(fname)

        Dim sec As String = "WINDOW"
        ini.WriteValueInt(sec, "left", Me.Left)
        ini.WriteValueInt(sec, "top", Me.Top)
        ini.WriteValueInt(sec, "width", Me.pbx.Width)
        ini.WriteValueInt(sec, "height", Me.pbx.Height)

        sec = "DATA_"
        frmTrace.TraceWriteINI(fname, "DATA_")




    End Sub

    Private Sub LoadToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If ofdLoad.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim f As String = ofdLoad.FileName
            DebOut("[INF][FIL][LOD][" & f & "]", INF.UTIL)



        End If

    End Sub

    Private Sub mnuCmdFile_Click(sender As Object, e As EventArgs) Handles mnuCmdFile.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            CommandFileLoad()
        End If
    End Sub

    ''' <summary>
    ''' Asks for a single existing .txt command file and hands it with this form to
    ''' CmdFwExecute.Execute; cancelling does nothing. Using disposes the dialog after it closes.
    ''' </summary>
    Private Sub CommandFileLoad()
        Using ofd As New OpenFileDialog()
            ofd.Title = "Open Command File"
            ofd.Filter = "Command File (*.txt)|*.txt"
            ofd.DefaultExt = "txt"
            ofd.AddExtension = True
            ofd.CheckFileExists = True
            ofd.Multiselect = False        ' No multi-select

            If ofd.ShowDialog(Me) = DialogResult.OK Then
                DebOut($"[INF][FIL][CMD][{ofd.FileName}]", INF.UTIL)
                CmdFwExecute.Execute(Me, ofd.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Pastes a clipboard image into pbx, stretched to fit; non-image clipboard content is ignored.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs)

        If Clipboard.ContainsImage Then

            Dim cliImage As Image = Clipboard.GetImage()

            If cliImage IsNot Nothing Then
                pbx.Image = cliImage
                pbx.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws a rectangle centred in pbx whose size is mgn percent of pbx. Values above 100 and 0
    ''' draw nothing. With an 800 by 600 pbx and mgn 80, the rectangle is 640 by 480 at (80, 60).
    ''' </summary>
    Public Sub LineMargin(mgn As Integer, lcolor As System.Drawing.Color, lwidth As Integer, lstyle As Integer, flgTrace As Boolean)
        If (mgn > 100 OrElse mgn = 0) Then
            Exit Sub
        End If
        Dim x1, y1 As Integer

        Dim pw As Integer = pbx.Width
        Dim ph As Integer = pbx.Height
        ' CInt rounds halves to even: a width of 801 at mgn 50 gives 400.5, which becomes 400, and
        ' then cx is CInt(200.5), which is 200.
        Dim nw As Integer = CInt(pw * (mgn / 100.0))
        Dim nh As Integer = CInt(ph * (mgn / 100.0))
        Dim cx As Integer = CInt((pw - nw) / 2)
        Dim cy As Integer = CInt((ph - nh) / 2)
        x1 = cx
        y1 = cy
        ' Only the top-left corner is passed; the end point is NOT_USED_POINT.
        DrawRectCirclePBX(x1, y1, NOT_USED_POINT, NOT_USED_POINT, 0, LINE_R, lcolor, lwidth, lstyle, LINE_R, False)
        If (flgTrace) Then
            ' The trace stores mgn in the x1 slot and no coordinates, so the rectangle is recorded
            ' by percentage rather than by pixels.
            TraceAdd(mgn, 0, 0, 0, 0, LINE_MARGIN, lwidth, lstyle, lcolor)
        End If
    End Sub


    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuUndo.Click
        If (MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) = False) Then
            Exit Sub
        End If
        Undo()
    End Sub

    ''' <summary>
    ''' The toolbar button is checked against the toolbar table and then calls the menu handler with
    ''' mnuUndo as sender, so the menu permission must pass as well.
    ''' </summary>
    Private Sub tbbUndo_Click(sender As Object, e As EventArgs) Handles tbbUndo.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            UndoToolStripMenuItem_Click(mnuUndo, e)
        End If
    End Sub

    Private Sub mnuRedo_Click(sender As Object, e As EventArgs) Handles mnuRedo.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            Redo()
        End If
    End Sub


    ''' <summary>
    ''' Enables Redo from frmTrace.RedoCan. The item is found by name inside mnuMain, and if it is
    ''' not found nothing changes.
    ''' </summary>
    Public Sub RedoMenuUpdate()
        Dim item = CM.FindMenuItemName(Me.mnuMain, "mnuRedo")
        If Not item Is Nothing Then
            item.Enabled = frmTrace.RedoCan
        End If
    End Sub

    ''' <summary>
    ''' Refreshes Redo each time the Edit menu opens, so its enabled state matches the trace when it
    ''' is shown.
    ''' </summary>
    Private Sub EditToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles mnuMEdit.DropDownOpening
        RedoMenuUpdate()
    End Sub
End Class
