' Main-form code for the drawing surface pbx: it sets window opacity and the background image,
' turns mouse clicks into guide lines, and rescales the form when the DPI changes. A click goes
' from GuideMouseDown to ClickSingle to ClickMouse. ClickMouse checks calibration and license,
' maps the button to a configured function through GetMouseFunction and, for line functions, may
' move the point with AutoPoint before calling goLine. Image, opacity and menu changes mostly end
' in ClearClient or goRepaint so the guides are redrawn. DPI work opens a change on dpiChange and
' closes it with EndChange, either in a Finally or, once applied, in the posted DpiPostLayout
' pass.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Threading.Thread

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IDpiChangeClient

    ''' <summary>
    ''' Does nothing at all in TRANS_MODE_CLEAR. In GUIDE_MODE_EXTENDED the value is only stored in
    ''' guideSavedOpacity and the form's own Opacity is left alone. The guide overlay layer is then
    ''' updated instead of repainting, so flgRepaint matters only outside that mode.
    ''' </summary>
    Public Sub chgOpacity(opacityValue As Double, flgRepaint As Boolean)
        If flgTransMode <> TRANS_MODE_CLEAR Then
            If guideMode = GUIDE_MODE_EXTENDED Then
                guideSavedOpacity = opacityValue
            Else
                Me.Opacity = opacityValue
            End If
            ' menuTranAll(False) runs before the lookup below, and only a found item is then
            ' checked. A value with no item of matching text, such as 0.37 giving "37%", gets no
            ' item checked here.
            menuTranAll(False)
            ' Item text is opacityValue * 100 followed by "%". For example, 0.5 gives "50%" and 0 gives
            ' "0%".
            Dim item As ToolStripMenuItem = CM.FindMenuItemText(mnuMain, String.Format("{0}%", Double.Parse(CStr(opacityValue * 100)).ToString()))
            If item IsNot Nothing Then
                item.Checked = True
            End If
            If guideMode = GUIDE_MODE_EXTENDED Then
                If guideOverlay IsNot Nothing Then
                    guideOverlay.UpdateLayer()
                End If
            ElseIf flgRepaint Then
                goRepaint()
            End If
            ' The preview overlay is refreshed in every mode, so it follows the new opacity even
            ' in extended guide mode.
            If previewOverlay IsNot Nothing Then
                previewOverlay.UpdateLayer()
            End If
            CM.DebOut(String.Format("[DEB][OPA][{0}]", opacityValue.ToString()), LVL_DEBUG)
        End If
    End Sub

    ''' <summary>
    ''' The file name and mode are stored before loading, in both the options and IMAGE_MODE, so
    ''' they hold even if Image.FromFile throws. In extended guide mode the picture goes to
    ''' guideSavedPbxImage instead of pbx, ImageAdjust still sets pbx.SizeMode, and ClearClient is
    ''' not run. In every other mode the file is shown on pbx and the guides are redrawn.
    ''' </summary>
    Public Sub SetBackgroundImage(fname As String, imageMode As Integer)
        backFileName = fname
        OptionCore.opt.imageMode = imageMode
        IMAGE_MODE = imageMode
        If IsGuideModeExtended() Then
            guideSavedPbxImage = Image.FromFile(backFileName)
            ImageAdjust()
            Exit Sub
        End If
        ImageFile(backFileName)
        pbx.Refresh()
        ClearClient(False, True, True)
    End Sub

    Private Sub mnuRegister_Click(sender As Object, e As EventArgs) Handles mnuRegister.Click
        ' The register form opens modally only when the menu table allows this item for the
        ' current license mode; otherwise the click does nothing.
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            frmChildOpen(frmRegister, True)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only the picture on pbx is replaced; backFileName keeps any earlier file name. With no image
    ''' data on the clipboard nothing changes.
    ''' </summary>
    Private Sub ImagePaste()
        If Clipboard.ContainsImage() Then
            Dim img As Image = Clipboard.GetImage()
            If img IsNot Nothing Then
                pbx.Image = img
                ImageAdjust()
            End If
        End If
    End Sub

    Private Sub ImageFile(fname As String)
        CM.DebOut(String.Format("[INF][IMG][LOD][{0}]", fname), LVL_INFO)
        pbx.Image = Image.FromFile(fname)
        ImageAdjust()
    End Sub

    ''' <summary>
    ''' Maps the stored image mode to the PictureBox size mode; any other value leaves pbx.SizeMode
    ''' as it was.
    ''' </summary>
    Private Sub ImageAdjust()
        CM.DebOut(String.Format("[INF][IMG][AJT][{0}]", OptionCore.opt.imageMode), LVL_INFO)
        Select Case OptionCore.opt.imageMode
            Case IMAGE_MODE_NONE
                pbx.SizeMode = PictureBoxSizeMode.Normal
            Case IMAGE_MODE_STRETCH
                pbx.SizeMode = PictureBoxSizeMode.StretchImage
            Case IMAGE_MODE_CENTER
                pbx.SizeMode = PictureBoxSizeMode.CenterImage
            Case IMAGE_MODE_ZOOM
                pbx.SizeMode = PictureBoxSizeMode.Zoom
        End Select
    End Sub

    Private Sub ImageLoad()
        If ofdIMG.ShowDialog(Me) = DialogResult.OK Then
            ' The name is kept only once the file has loaded, so a file that is no image is not
            ' loaded again on every redraw.
            ImageFile(ofdIMG.FileName)
            backFileName = ofdIMG.FileName
        End If
    End Sub

    ''' <summary>
    ''' Empties the name as well as the picture, so no file stays tied to the background.
    ''' </summary>
    Public Sub ImageClear()
        backFileName = ""
        pbx.Image = Nothing
    End Sub

    Private Sub mnuImagePaste_Click(sender As Object, e As EventArgs) Handles mnuImagePaste.Click
        ' Permission is asked for the parent mnuImage rather than the clicked item, so the paste,
        ' load and clear items are allowed or denied together.
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuImage, LicenseManager.LICENSE_MODE) Then
            ImagePaste()
            ClearClient(False, True, True)
        End If
    End Sub

    Private Sub mnuImageLoad_Click(sender As Object, e As EventArgs) Handles mnuImageLoad.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuImage, LicenseManager.LICENSE_MODE) Then
            ImageLoad()
            ' The redraw runs even when the file dialog was cancelled.
            ClearClient(False, True, True)
        End If
    End Sub

    Private Sub mnuImageClear_Click(sender As Object, e As EventArgs) Handles mnuImageClear.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuImage, LicenseManager.LICENSE_MODE) Then
            ImageClear()
            ClearClient(False, True, True)
        End If
    End Sub

    Private Function isAlwaysTop() As Boolean
        Return mnuAlwaysTop.Checked
    End Function

    ''' <summary>
    ''' With mode True the child is shown modally and its DialogResult is returned once it closes.
    ''' With mode False it is shown modeless, owned by this form, and OK is returned at once.
    ''' TopMost is copied from the always-on-top menu before showing, and AlwaysTopProc runs after
    ''' the show call returns, which for a modal child is after it has closed.
    ''' </summary>
    Public Function frmChildOpen(frm As Form, mode As Boolean) As DialogResult
        If isAlwaysTop() Then
            frm.TopMost = True
        End If
        Dim result As DialogResult
        If mode Then
            result = frm.ShowDialog(Me)
        Else
            frm.Owner = Me
            frm.Show()
            result = DialogResult.OK
        End If
        AlwaysTopProc()
        ' Only a modeless child is still open at this point, so only it is brought in front of the
        ' guide.
        If Not mode Then
            GuideChildFormBringToFront(frm)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Horizontal switches to vertical; vertical and any other draw mode switch to horizontal.
    ''' </summary>
    Private Sub DrawModeQuickChange()
        Select Case GetDrawMode()
            Case LINE_H
                ModeChange(mnuVertical)
            Case LINE_V
                ModeChange(mnuHorizontal)
            Case Else
                ModeChange(mnuHorizontal)
        End Select
    End Sub

    ''' <summary>
    ''' Button codes are 2 for left, 0 for right and 1 for middle. Left always draws a line, with no
    ''' license check. Without license level 3, right and middle return 0; with it, they return the
    ''' function set in the options. Any other code also returns 0.
    ''' </summary>
    Private Function GetMouseFunction(pushbtn As Integer) As Integer
        If pushbtn = 2 Then Return MOUSE_FUNC_LINE
        If LicenseManager.JudgeLicense(3) = False Then Return 0
        Select Case pushbtn
            Case 0
                Return OptionCore.opt.mouseRight
            Case 1
                Return OptionCore.opt.mouseCenter
        End Select
        Return 0
    End Function

    Private Sub ClickMouse(btn As MouseButtons, kCtrl As Boolean, kShift As Boolean, kAlt As Boolean)

        ' The point comes from the live cursor position, not the mouse event. It is turned into
        ' pbx client coordinates and then shifted by the calibrated offset.
        Dim p As Point = ApplyCursorOffset(pbx.PointToClient(Cursor.Position))

        ' During cursor calibration nothing is drawn: left completes calibration at this point,
        ' right resets it, and any other button is ignored.
        If flgCursorCalibration Then
            Select Case btn
                Case MouseButtons.Left
                    CursorCalibrationComplete(p)
                    Exit Sub
                Case MouseButtons.Right
                    CursorCalibrationReset()
                    Exit Sub
            End Select
            Exit Sub
        End If

        CM.DebOut($"[DEB][MOS][CLK]btn:{btn.ToString} Ctrl:{kCtrl.ToString} Shift:{kShift.ToString} Alt:{kAlt.ToString}", LVL_DEBUG)

        ' Buttons other than left, right or middle leave pushbtn at its default 0 and so take the
        ' right-button path.
        Dim pushbtn As Integer
        Select Case btn
            Case MouseButtons.Left
                pushbtn = 2
            Case MouseButtons.Right
                pushbtn = 0
            Case MouseButtons.Middle
                pushbtn = 1
        End Select

        ' Right and middle clicks need license level 2; left clicks skip this check.
        If pushbtn <> 2 Then
            If LicenseManager.JudgeLicense(2) = False Then
                CM.DebOut("[ERR][MOS][CLK]Invalid operation.", LVL_ERR)
                Exit Sub
            End If
        End If

        Dim do_line As Boolean
        Dim do_wline As Integer = 0
        Dim do_trace As Integer = 0

        ' A W-line function forces do_wline to -1, and the plain line function takes
        ' LineGetWline(). Undo and toggle act at once and draw nothing. A function value that
        ' matches no case leaves do_line False, so nothing is drawn.
        Dim func As Integer = GetMouseFunction(pushbtn)
        Select Case func
            Case MOUSE_FUNC_NOT_USED
                do_line = False
            Case MOUSE_FUNC_W_LINE
                do_wline = -1
                do_trace = TRACE_LINE_ADD
                do_line = True
            Case MOUSE_FUNC_UNDO
                do_line = False
                Undo()
            Case MOUSE_FUNC_TOGGLE
                do_line = False
                DrawModeQuickChange()
            Case MOUSE_FUNC_LINE
                do_wline = LineGetWline()
                do_trace = TRACE_LINE_ADD
                do_line = True
        End Select

        ' Below license level 3 any W-line value is dropped, so goLine receives 0 for it.
        If LicenseManager.JudgeLicense(3) = False Then
            do_wline = 0
        End If

        If do_line Then
            ' Holding an arrow key while clicking moves the point to the first colour edge found
            ' in that direction, using the judge gap from the options. With no arrow held, the
            ' click point is used as it is.
            If LicenseManager.JudgeLicense(3) Then
                Dim k As Keys? = GetPressedArrowKey()
                If k IsNot Nothing Then
                    p = AutoPoint(k.Value, OptionCore.opt.judgeGap, p, pbx.ClientRectangle)
                End If
            End If
            ' flgInteractiveDraw is set only around the goLine call and cleared in Finally, so it
            ' is not left set if drawing throws. The zoom view is refreshed only when ppc is
            ' False.
            flgInteractiveDraw = True
            Try
                goLine(GetDrawMode, p.X, p.Y, 0, 0, degDiagonal, LineGetColor, LineGetWidth, LineGetDashStyle, do_wline, do_trace, kCtrl, kShift, kAlt, True)
                If ppc = False Then
                    MouseZoomTool.RefreshZoom()
                End If
            Finally
                flgInteractiveDraw = False
            End Try
        End If

    End Sub

    Private Sub GuideMouseDown(e As MouseEventArgs)
        lastMouseEvent = e
        ' Only single presses draw; the press that completes a double click has Clicks 2 and is
        ' ignored. lastMouseEvent is still stored for every press.
        If e.Clicks = 1 Then
            ClickSingle(lastMouseEvent)
            Exit Sub
        End If
    End Sub

    Private Sub pbx_MouseDown(sender As Object, e As MouseEventArgs) Handles pbx.MouseDown
        GuideMouseDown(e)
    End Sub

    Private Sub ChangeDisplayMode(displayMode As Integer)
        ' 0 selects dark and any other value selects light. Both helpers recurse through Controls,
        ' so every nested child gets the same colours.
        If displayMode = 0 Then
            ApplyDarkMode(Me)
            Exit Sub
        End If
        ApplyLightMode(Me)
    End Sub

    Private Sub ApplyDarkMode(target As Control)
        target.BackColor = Color.FromArgb(30, 30, 30)
        target.ForeColor = Color.White
        For Each child As Control In target.Controls
            ApplyDarkMode(child)
        Next
    End Sub

    Private Sub ApplyLightMode(target As Control)
        target.BackColor = Color.White
        target.ForeColor = Color.Black
        For Each child As Control In target.Controls
            ApplyLightMode(child)
        Next
    End Sub

    Private Sub SingleClickTimeout(sender As Object, e As EventArgs)
    End Sub

    Private Sub ClickSingle(e As MouseEventArgs)
        ClickMouse(e.Button, (Control.ModifierKeys And Keys.Control) <> Keys.None, (Control.ModifierKeys And Keys.Shift) <> Keys.None, (Control.ModifierKeys And Keys.Alt) <> Keys.None)
    End Sub

    Private Sub ClickDouble(e As MouseEventArgs)
    End Sub

    Private Sub WlineCtrl(flg As Boolean)
        tbbW.Enabled = flg
    End Sub

    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        frmChildOpen(frmManual, False)
    End Sub

    Private Sub AspectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AspectToolStripMenuItem.Click
        AspectRect(1, 1)
    End Sub

    ''' <summary>
    ''' Both fit items are unchecked first, then only the clicked one is set to the opposite of chk,
    ''' the Checked state its handler passed in. flgAUTOFIT_EXT takes idx even when the item ends
    ''' unchecked. For example, clicking a checked 1:1 item leaves it unchecked with flgAUTOFIT_EXT
    ''' still 1. Any idx other than 1 or 2 leaves both items unchecked.
    ''' </summary>
    Private Sub AutoFitExt(idx As Integer, chk As Boolean)
        mnuFIT1_1.Checked = False
        mnuFIT2_3.Checked = False
        Select Case idx
            Case 1
                mnuFIT1_1.Checked = Not chk
            Case 2
                mnuFIT2_3.Checked = Not chk
        End Select
        flgAUTOFIT_EXT = idx
    End Sub

    Private Sub mnuFIT1_1_Click(sender As Object, e As EventArgs) Handles mnuFIT1_1.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuAutoFit, LicenseManager.LICENSE_MODE) Then
            AutoFitExt(1, mnuFIT1_1.Checked)
        End If
    End Sub

    Private Sub mnuFIT2_3_Click(sender As Object, e As EventArgs) Handles mnuFIT2_3.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuAutoFit, LicenseManager.LICENSE_MODE) Then
            AutoFitExt(2, mnuFIT2_3.Checked)
        End If
    End Sub

    Private Sub StealthToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StealthToolStripMenuItem.Click
        chgOpacity(0, False)
    End Sub

    Private Sub InzDrawToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InzDrawToolStripMenuItem.Click
        InzDraw()
    End Sub

    ''' <summary>
    ''' Draws the start-up guides in this order: margin, centre cross, edge, then mesh. Each is
    ''' drawn only when its flag, or def_mesh, is nonzero, using the colour index, width and style
    ''' stored for it. The mesh always takes its settings from meshPrm(0).
    ''' </summary>
    Private Sub InzDraw()
        If inzPrm(INZ_IDX_MARGIN).flg <> 0 Then
            LineMargin(inzPrm(INZ_IDX_MARGIN).flg, GetColor(inzPrm(INZ_IDX_MARGIN).col), inzPrm(INZ_IDX_MARGIN).width, inzPrm(INZ_IDX_MARGIN).style, True)
        End If
        If inzPrm(INZ_IDX_CENTERCROSS).flg <> 0 Then
            CenterCross(GetColor(inzPrm(INZ_IDX_CENTERCROSS).col), inzPrm(INZ_IDX_CENTERCROSS).width, inzPrm(INZ_IDX_CENTERCROSS).style, True)
        End If
        If inzPrm(INZ_IDX_EDGE).flg <> 0 Then
            Edge(GetColor(inzPrm(INZ_IDX_EDGE).col), inzPrm(INZ_IDX_EDGE).width, inzPrm(INZ_IDX_EDGE).style, True)
        End If
        If def_mesh <> 0 Then
            mesh(def_mesh, GetColor(meshPrm(0).col), meshPrm(0).width, meshPrm(0).style, True)
        End If
    End Sub

    Private Sub mnuStartDraw_Click(sender As Object, e As EventArgs) Handles mnuStartDraw.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            InzDraw()
        End If
    End Sub

    Private Sub tbbCircle_Click(sender As Object, e As EventArgs) Handles tbbCircle.Click
        ' Once the toolbar table allows it, the button runs the circle menu handler with mnuCircle
        ' as the sender.
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            LineMenuItem_Click(mnuCircle, e)
        End If
    End Sub

    ''' <summary>
    ''' GetAsyncKeyState sets the high bit &amp;H8000 while a key is down. Keys are tested in the
    ''' order Up, Down, Left, Right, so with Up and Left both held, Up wins. Nothing means no arrow
    ''' key is down.
    ''' </summary>
    Public Function GetPressedArrowKey() As Keys?
        If (GetAsyncKeyState(Keys.Up) And &H8000) <> 0 Then
            Return Keys.Up
        ElseIf (GetAsyncKeyState(Keys.Down) And &H8000) <> 0 Then
            Return Keys.Down
        ElseIf (GetAsyncKeyState(Keys.Left) And &H8000) <> 0 Then
            Return Keys.Left
        ElseIf (GetAsyncKeyState(Keys.Right) And &H8000) <> 0 Then
            Return Keys.Right
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The client point is converted to screen coordinates before sampling, so the colour is read
    ''' from the screen at that spot.
    ''' </summary>
    Private Function GetColorClient(p As Point) As Color
        Return GetColorAt(pbx.PointToScreen(p))
    End Function

    ''' <summary>
    ''' Compares HSL brightness only, on a 0 to 1 scale, and ignores hue. For example, brightness
    ''' 0.20 against 0.35 gives 0.15, logged as 15.00%. Equal brightness returns 0 and logs nothing.
    ''' </summary>
    Private Function DiffGapColor(sc As Color, dc As Color) As Single
        Dim sb As Single = sc.GetBrightness()
        Dim db As Single = dc.GetBrightness()
        Dim diff As Single = Math.Abs(sb - db)
        Dim pct As String = String.Format("{0:00.00}%", diff * 100.0F)
        If diff <> 0 Then
            CM.DebOut(String.Format("[DIF][COL][#{0:X2}{1:X2}{2:X2}][{3}][#{4:X2}{5:X2}{6:X2}][{7}][{8}({9})]", sc.R, sc.G, sc.B, sb.ToString("F4"), dc.R, dc.G, dc.B, db.ToString("F4"), pct, diff.ToString("F2")), LVL_INFO)
        End If
        Return diff
    End Function

    ''' <summary>
    ''' True means the two colours count as the same, that is, the difference is at most jg. With jg
    ''' 0.10, a difference of exactly 0.10 still counts as the same; 0.15 does not.
    ''' </summary>
    Private Function JudgeGapColor(sc As Color, dc As Color, jg As Double) As Boolean
        If DiffGapColor(sc, dc) > jg Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Walks one pixel at a time from nowXY in the arrow's direction, comparing each screen colour
    ''' with the start colour. It returns the first pixel whose brightness differs by more than jg
    ''' percent. If no pixel differs, Esc is pressed, the walk leaves rect, or pk is not an arrow
    ''' key, nowXY is returned unchanged. App input is blocked and a progress bar runs for the whole
    ''' walk.
    ''' </summary>
    Private Function AutoPoint(pk As Keys, jg As Integer, nowXY As Point, rect As Rectangle) As Point
        Dim dx As Integer
        Dim dy As Integer
        Dim pt As Point
        Dim cols(1) As Color
        AppInputBlocker.Block("DETECT", 0)
        Dim detected As Boolean
        Dim total As Single
        Dim cnt As Single
        Dim msg As String = "Detecting..."
        ProgressHub.PROGRESS_BEGIN(msg, False, PGS_MAIN, False)
        pt.X = nowXY.X
        pt.Y = nowXY.Y
        detected = False
        cnt = 0
        CM.DebOut(String.Format("[AUT][{0},{1}][{2}]", nowXY.X.ToString(), nowXY.Y.ToString(), pk.ToString()), LVL_INFO)

        ' total is the distance from the start to the pbx edge in the walk's direction. It only
        ' sets the progress bar's maximum; the walk itself is bounded by rect.
        Dim search As Boolean = True
        Select Case pk
            Case Keys.Up
                dx = 0
                dy -= 1
                total = nowXY.Y
            Case Keys.Down
                dx = 0
                dy += 1
                total = pbx.Height - nowXY.Y
            Case Keys.Left
                dx -= 1
                dy = 0
                total = nowXY.X
            Case Keys.Right
                dx += 1
                dy = 0
                total = pbx.Width - nowXY.X
            Case Else
                search = False
        End Select

        If search Then
            cols(0) = GetColorClient(nowXY)
            ' The Esc flag is cleared before the walk, so only a press during the walk ends the
            ' search.
            _ESC_KEY_ = False
            Do
                If _ESC_KEY_ Then
                    CM.DebOut("[AUT][ESC][EXIT]", LVL_DEBUG)
                    Exit Do
                End If
                pt.X += dx
                pt.Y += dy
                ' The bounds let pt equal rect.Width or rect.Height; only stepping past them, or
                ' below 0, ends the walk.
                If pt.X < 0 Or pt.X > rect.Width Then
                    CM.DebOut(String.Format("[AUT][RNG][X  ][{0}][{1}]", pt.X, rect.Width), LVL_DEBUG)
                    Exit Do
                End If
                If pt.Y < 0 Or pt.Y > rect.Height Then
                    CM.DebOut(String.Format("[AUT][RNG][Y  ][{0}][{1}]", pt.Y, rect.Height), LVL_DEBUG)
                    Exit Do
                End If
                cols(1) = GetColorClient(pt)
                ' jg is a brightness percentage. For example, jg 10 gives a threshold of 0.10; a
                ' start brightness of 0.20 and a pixel at 0.35 differ by 0.15, so that pixel is
                ' returned.
                If JudgeGapColor(cols(0), cols(1), jg / 100) Then
                    CM.DebOut(String.Format("[AUT][---][{0},{1}][{2},{3}]", nowXY.X.ToString(), nowXY.Y.ToString(), pt.X.ToString(), pt.Y.ToString()), LVL_DEBUG)
                Else
                    CM.DebOut(String.Format("[AUT][DET][{0},{1}][{2},{3}]", nowXY.X.ToString(), nowXY.Y.ToString(), pt.X.ToString(), pt.Y.ToString()), LVL_INFO)
                    detected = True
                    Exit Do
                End If
                ProgressHub.PROGRESS_UPDATEEX(CInt(cnt), CInt(total), msg, 5, False, PGS_MAIN, False, 100)
                cnt += 1
            Loop
        End If

        ' The progress bar is closed and input unblocked on each normal exit from the walk,
        ' whether or not an edge was found.
        ProgressHub.PROGRESS_END(msg, False, PGS_MAIN, False)
        AppInputBlocker.Unblock("DETECT")
        If detected Then
            CM.DebOut(String.Format("[AUT][END][DET][{0},{1}]", pt.X, pt.Y), LVL_DEBUG)
            Return pt
        Else
            Return nowXY
        End If
    End Function

    Private Sub mnuJageGap_Click(sender As Object, e As EventArgs) Handles mnuJageGap.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            frmChildOpen(frmJudgeGap, True)
        End If
    End Sub

    ''' <summary>
    ''' MouseZoomTool asks this on each click of mnuZoomView, as the menu handlers here ask the
    ''' menu table themselves.
    ''' </summary>
    Friend Function AllowMouseZoomMenu(sender As Object) As Boolean
        Return MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE)
    End Function

    ''' <summary>
    ''' Items are scanned from left to right. Substring(1) cuts exactly one character, so with sepa
    ''' "/" the item "/f" gives the key f. Items that are neither keys nor taken as values are
    ''' skipped, a repeated key keeps its last value, and key lookups ignore case.
    ''' </summary>
    Public Function ParseArguments(sepa As String, args As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim items As List(Of String) = args.ToList()
        For i As Integer = 0 To items.Count - 1
            Dim arg As String = items(i)
            If arg.StartsWith(sepa) Then
                Dim key As String = arg.Substring(1)
                Dim value As String = ""
                ' The next item is taken as the value unless it starts with sepa. For example,
                ' {"/f","a.png","/top"} gives f=a.png and top="".
                If i + 1 < items.Count AndAlso Not items(i + 1).StartsWith(sepa) Then
                    value = items(i + 1)
                    ' Advancing i here makes the loop skip the value item on its next pass.
                    i += 1
                End If
                result(key) = value
            End If
        Next
        Return result
    End Function

    Private Sub HomepageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuHomepage.Click
        ' Opens the homepage in the default browser through the shell, only when the menu table
        ' allows it.
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            System.Diagnostics.Process.Start(New ProcessStartInfo("https://www.vendor.example/") With {.UseShellExecute = True})
            Exit Sub
        End If
    End Sub

    Private Sub ClearScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuClearScreen.Click
        ' ClearClient flags differ by item: clear screen passes False, False, False with no
        ' menu-table check, while the redraw item passes False, True, False, the same flags
        ' goRepaint uses.
        ClearClient(False, False, False)
    End Sub

    Private Sub mnuRepaint_Click(sender As Object, e As EventArgs) Handles mnuRepaint.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            ClearClient(False, True, False)
        End If
    End Sub

    Private Sub LoopToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoopToolStripMenuItem.Click
        LoopGo()
    End Sub

#Region "DEMO"

    ''' <summary>
    ''' Demo that draws cnt random lines. Random.Next excludes its upper bound, so the mode is 10 to
    ''' 15, each coordinate 0 to 1999, the angle -89 to 88, the colour index 0 to 8, the width 1 to
    ''' 9 and the style 0 or 1.
    ''' </summary>
    Private Sub LoopGo()

        Dim rnd As New Random
        Dim min As Integer = 0
        Dim max As Integer = 2000
        Dim answer As String = InputBox("ループ回数を入力してください", "ループ入力")
        If answer = "" Then Exit Sub
        ' Cancel or an empty answer returns above, and so does text that is not a whole number.
        Dim cnt As Integer
        If Not Integer.TryParse(answer, cnt) Then Exit Sub

        For i As Integer = 1 To cnt
            goLine(rnd.Next(10, 16), rnd.Next(min, max), rnd.Next(min, max), rnd.Next(min, max), rnd.Next(min, max), rnd.Next(-89, 89), GetColor(rnd.Next(0, 9)), rnd.Next(1, 10), rnd.Next(0, 2), False, TRACE_LINE_ADD, False, False, False, True)
            ' DoEvents lets each line paint and keeps the window responding during a long loop.
            Application.DoEvents()
        Next

    End Sub

    Private Sub DemoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuDemo.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            DEMO.demoGo()
            Exit Sub
        End If
    End Sub

#End Region

    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditToolStripMenuItem.Click

    End Sub

    Private Sub mnuFIT3_Click_1(sender As Object, e As EventArgs)

    End Sub

    Protected Sub OnDpiChanged(e As DpiChangedEventArgs)
        ' Forwards the DPI event arguments to DpiChangedEvent.
        DpiChangedEvent(e)
    End Sub

    ''' <summary>
    ''' Opens a change on dpiChange and lets it record the framework's own rescale. The app's
    ''' changes are applied only when the change was not cancelled and BOOT_MODE is at least 3. When
    ''' they are applied, EndChange waits for the posted DpiPostLayout. Otherwise, including when
    ''' DpiApplyChange throws, the Finally closes the change here.
    ''' </summary>
    Private Sub DpiChangedEvent(e As DpiChangedEventArgs)
        Dim applied As Boolean = False
        CM.DebOut(String.Format("[DPI-DIAG][ON][IN ][{0}->{1}][Dev:{2}][B:{3},{4},{5},{6}][C:{7},{8}][S:{9},{10},{11},{12}]", e.DeviceDpiOld, e.DeviceDpiNew, Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, e.SuggestedRectangle.Left, e.SuggestedRectangle.Top, e.SuggestedRectangle.Width, e.SuggestedRectangle.Height), LVL_DEBUG)
        dpiChange.BeginChange(Me, e)
        Try
            CM.DebOut(String.Format("[DPI-DIAG][ON][BASE][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
            dpiChange.FrameworkChanged(Me)
            If Not e.Cancel AndAlso GBL.BOOT_MODE >= 3 Then
                DpiApplyChange()
                applied = True
            End If
        Finally
            If Not applied Then
                dpiChange.EndChange()
            End If
            CM.DebOut(String.Format("[DPI-DIAG][ON][END ][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        End Try
        If applied Then
            DpiSchedulePostLayout(dpiChange.Info)
        End If
    End Sub

    ''' <summary>
    ''' At start-up, compares the DPI the tool strips were designed for with the current device DPI.
    ''' Equal values only apply the strip DPI. Different values run the same begin, framework, apply
    ''' and post-layout steps as a live DPI change, going from designDpi to currentDpi. If either
    ''' value is 0 or less, nothing is done.
    ''' </summary>
    Private Sub DpiApplyStartup()
        Dim designDpi As Integer = DpiScaleModule.GetToolStripDesignDpi(Me)
        Dim currentDpi As Integer = Me.DeviceDpi
        Dim applied As Boolean = False
        If designDpi > 0 AndAlso currentDpi > 0 Then
            If designDpi = currentDpi Then
                DpiScaleModule.ApplyToolStripDpi(Me, currentDpi)
                Exit Sub
            End If
            CM.DebOut(String.Format("[DPI-DIAG][BOOT][IN ][{0}->{1}][Dev:{2}][B:{3},{4},{5},{6}][C:{7},{8}]", designDpi, currentDpi, Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height), LVL_DEBUG)
            dpiChange.BeginChange(Me, designDpi, currentDpi)
            Try
                DpiScaleModule.ApplyToolStripInitialFrameworkDpi(Me, designDpi, currentDpi)
                dpiChange.FrameworkChanged(Me)
                CM.DebOut(String.Format("[DPI-DIAG][BOOT][BASE][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
                DpiApplyChange()
                applied = True
            Finally
                If Not applied Then
                    dpiChange.EndChange()
                End If
                CM.DebOut(String.Format("[DPI-DIAG][BOOT][END ][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
            End Try
            If applied Then
                DpiSchedulePostLayout(dpiChange.Info)
            End If
        End If
    End Sub

    Private Sub DpiApplyChange()
        ' The framework-level step runs before the application-level step, and both work within
        ' the change opened by BeginChange.
        dpiChange.ApplyAfterFramework(Me)
        CM.DebOut(String.Format("[DPI-DIAG][ON][APL ][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        dpiChange.ApplicationChanged(Me)
        CM.DebOut(String.Format("[DPI-DIAG][ON][APP ][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
    End Sub

    Private Sub DpiSchedulePostLayout(info As T_DPI_CHANGE_INFO)
        ' With a window handle, the post-layout pass is queued with BeginInvoke, so it runs after
        ' the current message has finished. Without a handle it runs at once.
        If Me.IsHandleCreated Then
            Me.BeginInvoke(New Action(Sub() DpiPostLayout(info)))
            Exit Sub
        End If
        DpiPostLayout(info)
    End Sub

    Private Sub DpiPostLayout(info As T_DPI_CHANGE_INFO)
        CM.DebOut(String.Format("[DPI-DIAG][POST][IN ][Info:{0}->{1}][Dev:{2}][B:{3},{4},{5},{6}][C:{7},{8}][Changing:{9}]", info.OldDpi, info.NewDpi, Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        ' If the device DPI no longer matches this change's target, a later change has taken over.
        ' The pass then returns without the layout refresh, EndChange or DpiChangeCompleted.
        If Me.DeviceDpi <> info.NewDpi Then
            CM.DebOut(String.Format("[DPI-DIAG][POST][SKIP][InfoNew:{0}][Dev:{1}]", info.NewDpi, Me.DeviceDpi), LVL_DEBUG)
            Exit Sub
        End If
        Try
            DpiScaleModule.RefreshToolStripLayout(Me)
            CM.DebOut(String.Format("[DPI-DIAG][POST][AFT][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        Finally
            ' EndChange sits in Finally so the change is closed even if the strip layout refresh
            ' throws; the overlays are synced only after that.
            dpiChange.EndChange()
            CM.DebOut(String.Format("[DPI-DIAG][POST][END][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        End Try
        DpiChangeCompleted(info)
    End Sub

    Private Sub IDpiChangeClient_DpiApplyAfterFramework(info As T_DPI_CHANGE_INFO) Implements IDpiChangeClient.DpiApplyAfterFramework
        CM.DebOut(String.Format("[DPI-DIAG][APL][IN ][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        ' Strips are rescaled from the old DPI to the new one first, then the border width is
        ' updated. PerformLayout runs last so the layout uses both.
        DpiScaleModule.ApplyToolStripDpi(Me, info.OldDpi, info.NewDpi)
        CM.DebOut(String.Format("[DPI-DIAG][APL][TS ][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        UpdateBorderWidth()
        CM.DebOut(String.Format("[DPI-DIAG][APL][BOR][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
        Me.PerformLayout()
        CM.DebOut(String.Format("[DPI-DIAG][APL][LAY][Dev:{0}][B:{1},{2},{3},{4}][C:{5},{6}][Changing:{7}]", Me.DeviceDpi, Me.Left, Me.Top, Me.Width, Me.Height, Me.ClientSize.Width, Me.ClientSize.Height, dpiChange.IsChanging), LVL_DEBUG)
    End Sub

    ''' <summary>
    ''' Gives every button of the strip a fixed size (width x height), a margin of mx left and right
    ''' and my top and bottom, and an inner padding of pad.
    ''' </summary>
    Public Sub SetToolStripButtonLayout(ts As ToolStrip, width As Integer, height As Integer, mx As Integer, my As Integer, pad As Integer)
        ' Layout is suspended so the whole strip is laid out once at ResumeLayout rather than once
        ' per button. AutoSize is turned off, since an auto-sized button would replace the fixed
        ' Size with its measured one. Items that are not ToolStripButton, such as separators, are
        ' left as they are.
        ts.SuspendLayout()
        For Each btn As ToolStripButton In ts.Items.OfType(Of ToolStripButton)()
            btn.AutoSize = False
            btn.Size = New Size(width, height)
            btn.Margin = New Padding(mx, my, mx, my)
            btn.Padding = New Padding(pad)
        Next
        ts.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Redraws the guides from the trace, as the Redraw menu does.
    ''' </summary>
    Public Sub goRepaint()
        ClearClient(False, True, False)
    End Sub

    ''' <summary>
    ''' Inverts the background colour and redraws the guides on it.
    ''' </summary>
    Public Sub BackcolorRev()
        ' BACK_COLOR and pbx.BackColor both change, so later redraws and the picture box use the
        ' same colour.
        BACK_COLOR = CM.InvertColor(BACK_COLOR)
        pbx.BackColor = BACK_COLOR
        goRepaint()
    End Sub

    ''' <summary>
    ''' After the post-layout pass: the overlays follow the rescaled window.
    ''' </summary>
    Public Sub DpiChangeCompleted(info As T_DPI_CHANGE_INFO) Implements IDpiChangeClient.DpiChangeCompleted
        CM.DebOut(String.Format("[DPI-DIAG][CMP][{0}->{1}]", info.OldDpi, info.NewDpi), LVL_DEBUG)
        GuideOverlaySync()
        PreviewOverlaySync()
    End Sub

End Class
