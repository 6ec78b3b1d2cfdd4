' Adds an extended guide mode to the main window. In this mode, guides are drawn on a separate
' overlay window laid over the picture box instead of on the picture box itself. A second overlay
' shows a live preview of a two-point rectangle, circle or line while it is being plotted.
' SetGuideMode is the single switch: entering saves the window's opacity, colours, size limits and
' related settings in the guideSaved fields, locks the size, turns the picture box into a
' see-through hole, and then creates, positions, clears and shows the overlay; leaving closes the
' overlay and restores those fields. The drawing routines take their Graphics and canvas size from
' GuideCreateGraphics, so they draw to whichever surface is active, and then call GuideFlush.
' Resize and Move keep both overlays on the picture box's screen rectangle, and input that lands
' on an overlay comes back through the GuideOverlay entry points.
Option Explicit On
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared handler for the FIT menu items, whose Tag holds the FIT number. Permission is checked
    ''' against mnuFitOpt rather than the clicked item, so every FIT item is allowed or refused
    ''' together. A sender that is not a menu item, or an item with no Tag, is ignored.
    ''' </summary>
    Private Sub FitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim item As ToolStripMenuItem
        Dim fitNo As Integer

        If Not MenuTable.AllowMenu(MENU_TABLE_MAIN, mnuFitOpt, LicenseManager.LICENSE_MODE) Then Exit Sub

        item = TryCast(sender, ToolStripMenuItem)
        If item Is Nothing OrElse item.Tag Is Nothing Then Exit Sub

        ' CInt throws if the Tag holds something that cannot be converted to a number.
        fitNo = CInt(item.Tag)
        Call GoFIT(fitNo)
    End Sub

    ''' <summary>
    ''' Refreshes one of nine FIT menu items from option slot fitNo - 1, so FIT 1 reads opt.fit(0).
    ''' Numbers outside 1 to 9 are ignored, and the item array is rebuilt first when it is missing
    ''' or does not have exactly nine entries.
    ''' </summary>
    Public Sub ApplyFit(ByVal fitNo As Integer)
        Dim idx As Integer
        Dim fitData As OptionCore.T_FIT
        Dim item As ToolStripMenuItem

        If fitNo < 1 OrElse fitNo > 9 Then Exit Sub

        If mnuFitItems Is Nothing OrElse mnuFitItems.Length <> 9 Then
            FitMenuInz()
        End If

        idx = fitNo - 1
        fitData = OptionCore.opt.fit(idx)
        item = mnuFitItems(idx)

        ' An empty menu label falls back to the number, so fitNo 3 shows "FIT3". Visibility
        ' depends only on the title, so an item with a label but no title is still hidden.
        If fitData.menu <> "" Then
            item.Text = fitData.menu
        Else
            item.Text = "FIT" & fitNo.ToString
        End If
        item.Visible = (fitData.title <> "")

        If item.Visible Then
            DebOut("[DEB][FIT][MEU][" & item.Name & "][" & item.Text & "]", &H40000000UI)
        End If
    End Sub

    ''' <summary>
    ''' The null check lets this run more than once without adding a second separator and item to
    ''' the tool menu. CheckOnClick is off because GuideModeUpdateMenu sets the check mark from
    ''' guideMode.
    ''' </summary>
    Private Sub GuideModeMenuInz()
        If guideModeMenu IsNot Nothing Then Exit Sub

        guideModeMenu = New ToolStripMenuItem("Extended Mode(&E)")
        guideModeMenu.Name = "mnuGuideExtendedMode"
        guideModeMenu.CheckOnClick = False
        AddHandler guideModeMenu.Click, AddressOf GuideModeMenu_Click

        mnuMtool.DropDownItems.Add(New ToolStripSeparator())
        mnuMtool.DropDownItems.Add(guideModeMenu)
    End Sub

    Private Sub GuideModeMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToggleGuideMode()
    End Sub

    ''' <summary>
    ''' Permission is checked against the clicked menu item itself.
    ''' </summary>
    Private Sub mnuExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExt.Click
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            ToggleGuideMode()
        End If
    End Sub

    ''' <summary>
    ''' The toolbar button passes its own table check and then forwards mnuExt as the sender, so the
    ''' menu permission must also pass before the mode toggles.
    ''' </summary>
    Private Sub tbbExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbbExt.Click
        If MenuTable.AllowTbb(TBB_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            mnuExt_Click(mnuExt, e)
        End If
    End Sub

    ''' <summary>
    ''' Extended mode whose guides take the window's transparency; a second click returns to normal.
    ''' </summary>
    Private Sub mnuExtTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExtTrans.Click
        ' From extended mode without opacity, the Else branch stays in extended mode and only
        ' switches opacity on, through SetGuideMode's same-mode path.
        If Not MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then Exit Sub

        If guideMode = GUIDE_MODE_EXTENDED AndAlso flgExtendedOpacity Then
            SetGuideMode(GUIDE_MODE_NORMAL)
        Else
            SetGuideMode(GUIDE_MODE_EXTENDED, GUIDE_OPACITY_YES)
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.Move
        ' The overlays and the Position & Size values follow the window; the values written back
        ' there do not resize the window again.
        If flgMainResizing Then Exit Sub
        ' Resetting the flag in Finally matters: if a sync threw and the flag stayed True, every
        ' later resize and move would be skipped.
        flgMainResizing = True
        Try
            GuideOverlaySync()
            PreviewOverlaySync()
            Dim frmPos As frmPosSize = TryCast(Application.OpenForms("frmPosSize"), frmPosSize)
            ' The update flag is cleared only while inzPosSizeTGL runs and is then set back to
            ' True. This happens only when the flag was already True.
            If frmPos IsNot Nothing AndAlso frmPos.flgUpdateTGL Then
                frmPos.flgUpdateTGL = False
                frmPos.inzPosSizeTGL(False)
                frmPos.flgUpdateTGL = True
            End If
        Finally
            flgMainResizing = False
        End Try
    End Sub

    ''' <summary>
    ''' Entering reuses the opacity choice from the last extended session. Leaving passes False,
    ''' which the normal-mode branch of SetGuideMode never reads, so flgExtendedOpacity keeps its
    ''' value.
    ''' </summary>
    Public Sub ToggleGuideMode()
        If guideMode = GUIDE_MODE_EXTENDED Then
            SetGuideMode(GUIDE_MODE_NORMAL, False)
        Else
            SetGuideMode(GUIDE_MODE_EXTENDED, flgExtendedOpacity)
        End If
    End Sub

    ''' <summary>
    ''' A call for the mode already active changes nothing in normal mode; in extended mode it only
    ''' swaps the opacity flag and repaints the overlay layer. Unknown mode values return before
    ''' guideMode is touched. guideMode is assigned only after the start or end routine runs, so
    ''' during GuideModeStartExtended the old mode is still in place and IsGuideModeExtended is
    ''' still False.
    ''' </summary>
    Public Sub SetGuideMode(ByVal mode As Integer, Optional ByVal flgOpacity As Boolean = False)
        If mode = guideMode Then
            If mode = GUIDE_MODE_EXTENDED AndAlso flgExtendedOpacity <> flgOpacity Then
                flgExtendedOpacity = flgOpacity
                If guideOverlay IsNot Nothing Then
                    guideOverlay.UpdateLayer()
                End If
                DebOut(String.Format("[DEB][GDM][OPA][{0}]", flgExtendedOpacity.ToString), &H40000000UI)
            End If
            Exit Sub
        End If

        Select Case mode
            Case GUIDE_MODE_EXTENDED
                flgExtendedOpacity = flgOpacity
                Call GuideModeStartExtended()

            Case GUIDE_MODE_NORMAL
                Call GuideModeEndExtended()

            Case Else
                Exit Sub
        End Select

        ' The order matters: guideMode must be set before goRepaint so that the repaint is routed
        ' to the overlay, and PreviewOverlaySync then realigns the preview with the changed
        ' window.
        guideMode = mode
        GuideModeUpdateMenu()
        goRepaint()
        PreviewOverlaySync()
        DebOut(String.Format("[DEB][GDM][SET][{0}][{1}]", guideMode.ToString, flgExtendedOpacity.ToString), &H40000000UI)
    End Sub

    ''' <summary>
    ''' Keeps both the designer item mnuExt and the optional tool-menu item checked exactly when the
    ''' mode is extended.
    ''' </summary>
    Private Sub GuideModeUpdateMenu()
        Dim flg As Boolean

        flg = (guideMode = GUIDE_MODE_EXTENDED)

        MenuCheckSet(mnuExt, flg)

        If guideModeMenu IsNot Nothing Then
            guideModeMenu.Checked = flg
            guideModeMenu.Text = "Extended Mode(&E)"
        End If
    End Sub

    ''' <summary>
    ''' Everything captured here is put back by GuideModeEndExtended. The window's previous opacity
    ''' lives on in guideSavedOpacity, which GuideOverlayGetAlpha uses for the guides while the
    ''' window itself runs at full opacity.
    ''' </summary>
    Private Sub GuideModeStartExtended()
        guideSavedOpacity = Me.Opacity
        guideSavedTransKey = Me.TransparencyKey
        guideSavedBackColor = Me.BackColor
        guideSavedPbxBackColor = pbx.BackColor
        guideSavedPbxImage = pbx.Image
        guideSavedMinimumSize = Me.MinimumSize
        guideSavedMaximumSize = Me.MaximumSize
        guideSavedMaximizeBox = Me.MaximizeBox
        guideSavedSizingGrip = stsMain.SizingGrip
        guideSavedPositionSizeEnabled = mnuPositionSize.Enabled

        Me.Opacity = 1
        ' The picture box gets the overlay's hole colour as its background, and that colour
        ' becomes the window's transparency key, so the picture box area becomes see-through. The
        ' image is removed so it does not cover the hole.
        Me.TransparencyKey = GuideOverlayForm.HOLE_COLOR
        pbx.Image = Nothing
        pbx.BackColor = GuideOverlayForm.HOLE_COLOR
        mnuMain.BackColor = SystemColors.Control
        F.BackColor = SystemColors.Control
        stsMain.BackColor = SystemColors.Control
        ' Setting the minimum and maximum size to the current size locks the window size. The
        ' maximize box, the sizing grip and the Position & Size menu are disabled, and an open
        ' Position & Size window is hidden, so the size cannot be changed while the overlay is up.
        Me.MinimumSize = Me.Size
        Me.MaximumSize = Me.Size
        Me.MaximizeBox = False
        stsMain.SizingGrip = False
        mnuPositionSize.Enabled = False
        Dim frmPos As Form = Application.OpenForms("frmPosSize")
        If frmPos IsNot Nothing Then
            frmPos.Hide()
        End If

        ' This sync only positions the overlay, because guideMode is not yet extended; the
        ' explicit show comes last, after the canvas has been cleared.
        Call GuideOverlayCreate()
        Call GuideOverlaySync()
        Call GuideOverlayClear()
        Call GuideOverlayShow()
    End Sub

    ''' <summary>
    ''' The overlay is closed before the window settings are restored, and opacity is restored last.
    ''' </summary>
    Private Sub GuideModeEndExtended()
        Call GuideOverlayClose()

        Me.MinimumSize = guideSavedMinimumSize
        Me.MaximumSize = guideSavedMaximumSize
        Me.MaximizeBox = guideSavedMaximizeBox
        stsMain.SizingGrip = guideSavedSizingGrip
        mnuPositionSize.Enabled = guideSavedPositionSizeEnabled
        Me.TransparencyKey = guideSavedTransKey
        Me.BackColor = guideSavedBackColor
        pbx.BackColor = guideSavedPbxBackColor
        pbx.Image = guideSavedPbxImage
        Me.Opacity = guideSavedOpacity
    End Sub

    ''' <summary>
    ''' Guides are fully opaque (255) unless the opacity option is on. When it is on, the pre-mode
    ''' window opacity is clamped to 0..1 and scaled: 0.8 gives 204, and 0.5 gives 127.5, which
    ''' rounds away from zero to 128.
    ''' </summary>
    Friend Function GuideOverlayGetAlpha() As Byte
        Dim alpha As Double

        If Not flgExtendedOpacity Then
            Return 255
        End If

        alpha = Math.Max(0.0R, Math.Min(1.0R, guideSavedOpacity))
        Return CByte(Math.Round(alpha * 255.0R, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' In extended mode the preview matches the guide alpha. Otherwise it follows the window's
    ''' current opacity, so 1.0 gives 255.
    ''' </summary>
    Friend Function PreviewOverlayGetAlpha() As Byte
        Dim alpha As Double

        If IsGuideModeExtended() Then
            Return GuideOverlayGetAlpha()
        End If

        alpha = Math.Max(0.0R, Math.Min(1.0R, Me.Opacity))
        Return CByte(Math.Round(alpha * 255.0R, MidpointRounding.AwayFromZero))
    End Function

    Private Function IsLiveDrawingPreviewEnabled() As Boolean
        Return mnuLDP.Checked
    End Function

    ''' <summary>
    ''' These are the modes plotted with a start point and an end point, and the only ones that get
    ''' the live preview.
    ''' </summary>
    Private Function IsTwoPointDrawMode(ByVal mode As Integer) As Boolean
        Return mode = LINE_R OrElse mode = LINE_M OrElse mode = LINE_P
    End Function

    ''' <summary>
    ''' Normalises two corners into a rectangle with non-negative size. For a square, the shorter
    ''' side is used and the direction from st is kept. Example: st (10,10) and ed (0,30) give dx
    ''' -10 and dy 20, so size 10, x2 0 and y2 20, which yields LTRB(0,10,10,20). When dx or dy is
    ''' 0, the square collapses to zero size.
    ''' </summary>
    Private Sub GetTwoPointRectangle(ByVal st As Point, ByVal ed As Point, _
            ByVal flgSquare As Boolean, ByRef rc As Rectangle)
        Dim x2 As Integer
        Dim y2 As Integer
        Dim dx As Integer
        Dim dy As Integer
        Dim size As Integer

        x2 = ed.X
        y2 = ed.Y
        dx = ed.X - st.X
        dy = ed.Y - st.Y

        If flgSquare Then
            size = Math.Min(Math.Abs(dx), Math.Abs(dy))
            x2 = st.X + (Math.Sign(dx) * size)
            y2 = st.Y + (Math.Sign(dy) * size)
        End If

        rc = Rectangle.FromLTRB( _
            Math.Min(st.X, x2), _
            Math.Min(st.Y, y2), _
            Math.Max(st.X, x2), _
            Math.Max(st.Y, y2))
    End Sub

    ''' <summary>
    ''' Requires a live overlay reference as well as the mode, so drawing falls back to the picture
    ''' box whenever the overlay has been closed.
    ''' </summary>
    Private Function IsGuideModeExtended() As Boolean
        Return (guideMode = GUIDE_MODE_EXTENDED AndAlso guideOverlay IsNot Nothing)
    End Function

    ''' <summary>
    ''' A disposed overlay is replaced, so this can be called again after the form was closed.
    ''' </summary>
    Private Sub GuideOverlayCreate()
        If guideOverlay Is Nothing OrElse guideOverlay.IsDisposed Then
            guideOverlay = New GuideOverlayForm(Me, False)
        End If
    End Sub

    ''' <summary>
    ''' While the window is minimized, the overlay is hidden instead. Owner and TopMost are
    ''' reassigned on every call so they follow the main window's current TopMost. The overlay is
    ''' then pushed beneath the visible child windows.
    ''' </summary>
    Private Sub GuideOverlayShow()
        If guideOverlay Is Nothing Then Exit Sub

        If Me.WindowState = FormWindowState.Minimized Then
            guideOverlay.Hide()
            Exit Sub
        End If

        If Not guideOverlay.Visible Then
            guideOverlay.Show(Me)
        End If

        guideOverlay.Owner = Me
        guideOverlay.TopMost = Me.TopMost
        guideOverlay.ShowLayer()
        GuideOverlayPlaceBelowChildForms()
    End Sub

    ''' <summary>
    ''' Close, dispose and set to Nothing, so the next GuideOverlayCreate builds a fresh window.
    ''' </summary>
    Private Sub GuideOverlayClose()
        If guideOverlay Is Nothing Then Exit Sub

        guideOverlay.Close()
        guideOverlay.Dispose()
        guideOverlay = Nothing
    End Sub

    ''' <summary>
    ''' Bounds are the picture box's client area in screen coordinates; for example, a picture box
    ''' whose client origin is at screen (120,80) with size 640x480 gives Rectangle(120,80,640,480).
    ''' The overlay is shown only when guideMode is already extended.
    ''' </summary>
    Private Sub GuideOverlaySync()
        If guideOverlay Is Nothing Then Exit Sub

        If Me.WindowState = FormWindowState.Minimized Then
            guideOverlay.Hide()
            Exit Sub
        End If

        guideOverlay.SetOverlayBounds( _
            New Rectangle(pbx.PointToScreen(Point.Empty), pbx.ClientSize))
        guideOverlay.TopMost = Me.TopMost

        If guideMode = GUIDE_MODE_EXTENDED Then
            GuideOverlayShow()
        End If
    End Sub

    ''' <summary>
    ''' Each SetWindowPos call moves the overlay directly beneath the given form, so when several
    ''' owned forms are visible, the last one in the loop decides where the overlay ends up.
    ''' </summary>
    Private Sub GuideOverlayPlaceBelowChildForms()
        If guideOverlay Is Nothing Then Exit Sub
        If guideOverlay.IsDisposed OrElse Not guideOverlay. _
        Visible Then Exit Sub

        For Each frm As Form In Me.OwnedForms
            If frm Is guideOverlay OrElse frm Is Nothing OrElse frm.IsDisposed OrElse Not frm.Visible Then
                Continue For
            End If

            GuideOverlayPlaceBelowForm(frm)
        Next
    End Sub

    ''' <summary>
    ''' The flags keep the overlay's position, size and activation unchanged, so only its z-order
    ''' moves, to just behind frm's window.
    ''' </summary>
    Private Sub GuideOverlayPlaceBelowForm(ByVal frm As Form)
        If guideOverlay Is Nothing Then Exit Sub
        If guideOverlay.IsDisposed Then Exit Sub
        If frm Is Nothing OrElse frm.IsDisposed OrElse Not frm. _
        Visible Then Exit Sub

        SetWindowPos( _
            guideOverlay.Handle, _
            frm.Handle, _
            0, 0, 0, 0, _
            SWP_NOMOVE Or SWP_NOSIZE Or SWP_NOACTIVATE)
    End Sub

    ''' <summary>
    ''' In extended mode, the overlay is moved under the form first, so the form cannot be left
    ''' behind the guides.
    ''' </summary>
    Private Sub GuideChildFormBringToFront(ByVal frm As Form)
        If frm Is Nothing OrElse frm.IsDisposed OrElse Not frm. _
        Visible Then Exit Sub

        If IsGuideModeExtended() Then
            GuideOverlayPlaceBelowForm(frm)
        End If
        frm.BringToFront()
        frm.Activate()
    End Sub

    ''' <summary>
    ''' Returns the canvas size through w and h along with a Graphics the caller must dispose. The
    ''' pixel-exact modes are set only on the picture box path; the overlay canvas comes straight
    ''' from CreateCanvasGraphics.
    ''' </summary>
    Private Function GuideCreateGraphics(ByRef w As Integer, ByRef h As Integer) As Graphics
        If IsGuideModeExtended() Then
            w = guideOverlay.CanvasWidth
            h = guideOverlay.CanvasHeight
            Return guideOverlay.CreateCanvasGraphics()
        End If

        w = pbx.Width
        h = pbx.Height
        Dim gfx As Graphics = pbx.CreateGraphics
        GuideSetGraphicsMode(gfx)

        Return gfx
    End Function

    ''' <summary>
    ''' Turns off anti-aliasing and pixel offset so that one-pixel guide lines land on whole pixels.
    ''' </summary>
    Friend Sub GuideSetGraphicsMode(ByVal g As Graphics)
        g.SmoothingMode = Drawing2D.SmoothingMode.None
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.None
        g.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
        g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
    End Sub

    ''' <summary>
    ''' In normal mode, drawing went straight to the picture box, so only the overlay needs its
    ''' layer pushed. Nothing is pushed while an update batch is open.
    ''' </summary>
    Private Sub GuideFlush()
        If IsGuideModeExtended() AndAlso guideUpdateLock = 0 Then
            guideOverlay.UpdateLayer()
        End If
    End Sub

    ''' <summary>
    ''' Batches may nest. Example: Begin, Begin, draw, End (lock 1, no flush), End (lock 0, one
    ''' flush).
    ''' </summary>
    Private Sub GuideBeginUpdate()
        guideUpdateLock += 1
    End Sub

    Private Sub GuideEndUpdate()
        ' Clamping at zero keeps an unmatched End from driving the counter negative.
        If guideUpdateLock > 0 Then
            guideUpdateLock -= 1
        End If

        If guideUpdateLock = 0 Then
            GuideFlush()
        End If
    End Sub

    Private Sub GuideOverlayClear()
        If guideOverlay Is Nothing Then Exit Sub
        guideOverlay.ClearCanvas(True)
    End Sub

    Private Sub PreviewOverlayCreate()
        If previewOverlay Is Nothing OrElse previewOverlay.IsDisposed Then
            previewOverlay = New GuideOverlayForm(Me, True)
        End If
    End Sub

    ''' <summary>
    ''' Showing the overlay can take activation away, so the main window is activated again
    ''' afterwards. The preview is minimized-safe because it goes through PreviewOverlayHide.
    ''' </summary>
    Private Sub PreviewOverlayShow()
        If previewOverlay Is Nothing Then Exit Sub

        If Me.WindowState = FormWindowState.Minimized Then
            PreviewOverlayHide()
            Exit Sub
        End If

        If Not previewOverlay.Visible Then
            previewOverlay.Show(Me)
        End If

        previewOverlay.Owner = Me
        previewOverlay.TopMost = Me.TopMost
        previewOverlay.ShowLayer()
        Me.Activate()
    End Sub

    ''' <summary>
    ''' A visible preview is cleared with True and then hidden; a hidden one is cleared with False,
    ''' so the next show starts from an empty canvas.
    ''' </summary>
    Private Sub PreviewOverlayHide()
        If previewOverlay Is Nothing Then Exit Sub

        If previewOverlay.Visible Then
            previewOverlay.ClearCanvas(True)
            previewOverlay.Hide()
            Exit Sub
        End If

        previewOverlay.ClearCanvas(False)
    End Sub

    Private Sub PreviewOverlayClose()
        If previewOverlay Is Nothing Then Exit Sub

        previewOverlay.Close()
        previewOverlay.Dispose()
        previewOverlay = Nothing
    End Sub

    ''' <summary>
    ''' The preview stays up only while a two-point plot is in progress (ppc) and the live preview
    ''' menu item is checked. Unlike the guide overlay, it is shown only if it is currently hidden.
    ''' </summary>
    Private Sub PreviewOverlaySync()
        If previewOverlay Is Nothing Then Exit Sub

        If Me.WindowState = FormWindowState.Minimized Then
            PreviewOverlayHide()
            Exit Sub
        End If

        If Not ppc OrElse Not IsTwoPointDrawMode(GetDrawMode()) OrElse Not IsLiveDrawingPreviewEnabled() Then
            PreviewOverlayHide()
            Exit Sub
        End If

        previewOverlay.SetOverlayBounds( _
            New Rectangle(pbx.PointToScreen(Point.Empty), pbx.ClientSize))
        previewOverlay.TopMost = Me.TopMost

        If Not previewOverlay.Visible Then
            PreviewOverlayShow()
        End If
    End Sub

    ''' <summary>
    ''' SourceCopy makes the transparent pixel replace what is there; with the default blending,
    ''' drawing a transparent colour would leave the pixel unchanged. The caller's compositing mode
    ''' is restored afterwards.
    ''' </summary>
    Private Sub PreviewOverlayClearBPoint(ByVal g As Graphics, ByVal pos As Point)
        Dim oldMode As Drawing2D.CompositingMode

        oldMode = g.CompositingMode
        g.CompositingMode = Drawing2D.CompositingMode.SourceCopy

        Using br As New SolidBrush(Color.Transparent)
            g.FillRectangle(br, pos.X, pos.Y, 1, 1)
        End Using

        g.CompositingMode = oldMode
    End Sub

    ''' <summary>
    ''' previewPos is stored before the checks so that GuideOverlayShiftChanged can redraw at the
    ''' last cursor point. The sync can still leave the preview hidden, for example when the window
    ''' is minimized, so visibility is checked before drawing. Each call clears the canvas and
    ''' redraws the shape from p1 to pos.
    ''' </summary>
    Private Sub PreviewOverlayDraw(ByVal pos As Point)
        Dim lineMode As Integer
        Dim deg As Single
        Dim w As Integer
        Dim h As Integer
        Dim psA As PointF
        Dim peA As PointF
        Dim rc As Rectangle
        Dim flgSq As Boolean

        lineMode = GetDrawMode()
        previewPos = pos

        If Not ppc OrElse Not IsTwoPointDrawMode(lineMode) OrElse Not IsLiveDrawingPreviewEnabled() Then
            PreviewOverlayHide()
            Exit Sub
        End If

        PreviewOverlayCreate()
        PreviewOverlaySync()
        If previewOverlay Is Nothing OrElse Not previewOverlay.Visible Then Exit Sub

        w = previewOverlay.CanvasWidth
        h = previewOverlay.CanvasHeight
        previewOverlay.ClearCanvas(False)

        Using g As Graphics = previewOverlay.CreateCanvasGraphics()
            ' When the cursor is back on the start point, no shape is drawn, but the cursor pixel
            ' is still cleared and the layer is pushed.
            If p1 <> pos Then
                Dim prePen As Pen

                prePen = New Pen(LineGetColor(), 1)
                Try
                    prePen.DashStyle = Drawing2D.DashStyle.Solid

                    Select Case lineMode
                        Case LINE_R, LINE_M
                            ' Shift is read live, so the rectangle or circle switches to a square
                            ' as soon as Shift is held.
                            flgSq = ((Control.ModifierKeys And Keys.Shift) = Keys.Shift)
                            GetTwoPointRectangle(p1, pos, flgSq, rc)
                            ' A flat or zero-size rectangle, for example one with a shared X, is
                            ' skipped.
                            If rc.Width > 0 AndAlso rc.Height > 0 Then
                                If lineMode = LINE_R Then
                                    g.DrawRectangle(prePen, rc)
                                Else
                                    g.DrawEllipse(prePen, rc)
                                End If
                            End If

                        Case LINE_P
                            ' p2pMode 1 previews the plain segment. Otherwise AdjustALINE
                            ' classifies the drag, and the guide is previewed full-length through
                            ' pos, with the angle negated the same way DrawLinePBX does for
                            ' LINE_A.
                            If OptionCore.opt.p2pMode = 1 Then
                                g.DrawLine(prePen, p1, pos)
                            Else
                                deg = CalcAngleDeg(p1.X, p1.Y, pos.X, pos.Y, False)
                                Select Case Me.AdjustALINE(p1.X, p1.Y, pos.X, pos.Y)
                                    Case LINE_V
                                        g.DrawLine(prePen, pos.X, 0, pos.X, h)
                                    Case LINE_H
                                        g.DrawLine(prePen, 0, pos.Y, w, pos.Y)
                                    Case LINE_A
                                        If GetAngleLineEdgePoints(pos.X, pos.Y, deg * -1, w, h, psA, peA) Then
                                            g.DrawLine(prePen, psA, peA)
                                        End If
                                End Select
                            End If
                    End Select
                Finally
                    If prePen IsNot Nothing Then prePen.Dispose()
                End Try
            End If

            PreviewOverlayClearBPoint(g, pos)
        End Using

        previewOverlay.UpdateLayer()
    End Sub

    Friend Sub GuideOverlayMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Call GuideMouseMove(e)
    End Sub

    ''' <summary>
    ''' The main window is activated first, so keyboard input after a click on the overlay reaches
    ''' it.
    ''' </summary>
    Friend Sub GuideOverlayMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Activate()
        Call GuideMouseDown(e)
    End Sub

    Friend Sub GuideOverlayKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Call GuideKeyDown(e)
    End Sub

    ''' <summary>
    ''' Only rectangle and circle previews depend on Shift, so only they are redrawn when it changes
    ''' without the mouse moving.
    ''' </summary>
    Friend Sub GuideOverlayShiftChanged()
        Dim lineMode As Integer

        If Not ppc OrElse Not IsLiveDrawingPreviewEnabled() Then Exit Sub
        lineMode = GetDrawMode()

        If lineMode = LINE_R OrElse lineMode = LINE_M Then
            PreviewOverlayDraw(previewPos)
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　直線・矩形・円を描く
    '-------------------------------------------------------------------------------

    Private Sub AddAngleLineEdgePoint(ByVal pt As List(Of PointF), ByVal xx As Double, ByVal yy As Double, _
            ByVal cw As Integer, ByVal ch As Integer)
        ' Accepts a crossing only if it lies on the canvas within 0.0001, then clamps it onto the
        ' edge. For cw 100, x 100.00005 is kept as 100, while 100.001 is dropped. A point already
        ' in the list within the tolerance is skipped, as happens when a line passes through a
        ' corner and meets two edges at the same spot.
        Const EDGE_EPS As Double = 0.0001

        If xx < (0 - EDGE_EPS) OrElse xx > (cw + EDGE_EPS) Then Exit Sub
        If yy < (0 - EDGE_EPS) OrElse yy > (ch + EDGE_EPS) Then Exit Sub

        If xx < 0 Then xx = 0
        If xx > cw Then xx = cw
        If yy < 0 Then yy = 0
        If yy > ch Then yy = ch

        For Each p In pt
            If Math.Abs(p.X - xx) <= EDGE_EPS AndAlso Math.Abs(p.Y - yy) <= EDGE_EPS Then
                Exit Sub
            End If
        Next

        pt.Add(New PointF(CSng(xx), CSng(yy)))
    End Sub

    ''' <summary>
    ''' Extends the line through (stx,sty) at angle deg in both directions until it meets the canvas
    ''' edges. Edges parallel to the direction are skipped to avoid dividing by near zero. Example
    ''' on a 100x100 canvas from (50,50) at 45°: X=0 gives (0,0) and X=100 gives (100,100), while
    ''' the Y edges repeat those two points and are dropped. So ps is (0,0), pe is (100,100), and
    ''' the result is True. The result is False when fewer than two distinct points remain, such as
    ''' when the line misses the canvas or only touches a corner.
    ''' </summary>
    Private Function GetAngleLineEdgePoints(ByVal stx As Integer, ByVal sty As Integer, ByVal deg As Single, _
            ByVal cw As Integer, ByVal ch As Integer, ByRef ps As PointF, ByRef pe As PointF) As Boolean
        Dim distSq As Double
        Dim t As Double
        Dim d_long As Double
        Dim ux As Double
        Dim uy As Double
        Dim edgeX As Double
        Dim edgeY As Double
        Dim furthestIdx1 As Integer
        Dim furthestIdx2 As Integer
        Dim pt As List(Of PointF)

        d_long = -1.0R
        furthestIdx1 = -1
        furthestIdx2 = -1
        pt = New List(Of PointF)

        Dim rad As Double = deg * Math.PI / 180
        ux = Math.Cos(rad)
        uy = Math.Sin(rad)

        ' キャンバスの境界線（X=0, X=cw, Y=0, Y=ch）との交差点をすべて計算する

        ' 1. X 方向の移動で、境界 X=0 と X=cw を計算
        If Math.Abs(ux) > 1.0E-7 Then
            t = (0 - stx) / ux
            edgeY = sty + t * uy
            AddAngleLineEdgePoint(pt, 0, edgeY, cw, ch)

            t = (cw - stx) / ux
            edgeY = sty + t * uy
            AddAngleLineEdgePoint(pt, cw, edgeY, cw, ch)
        End If

        ' 2. Y 方向の移動で、境界 Y=0 と Y=ch を計算
        If Math.Abs(uy) > 1.0E-7 Then
            t = (0 - sty) / uy
            edgeX = stx + t * ux
            AddAngleLineEdgePoint(pt, edgeX, 0, cw, ch)

            t = (ch - sty) / uy
            edgeX = stx + t * ux
            AddAngleLineEdgePoint(pt, edgeX, ch, cw, ch)
        End If

        ' これらの計算済み交差点のうち、キャンパス内部にあるポイントのみから最も遠いポイントを見つける
        If pt.Count >= 2 Then
            ' すべての可視ポイントのペアから最大距離の組み合わせを見つける
            For i As Integer = 0 To pt.Count - 2
                ' With at most four points, all pairs are compared. d_long starts at -1 so that
                ' the first pair is always accepted.
                For j As Integer = i + 1 To pt.Count - 1
                    distSq = Math.Pow(pt(j).X - pt(i).X, 2) + _
                             Math.Pow(pt(j).Y - pt(i).Y, 2)

                    If distSq > d_long Then
                        d_long = distSq
                        furthestIdx1 = i
                        furthestIdx2 = j
                    End If
                Next
            Next

            If furthestIdx1 >= 0 AndAlso furthestIdx2 >= 0 Then
                ps = pt(furthestIdx1)
                pe = pt(furthestIdx2)
                Return True
            End If
        End If

        Return False
    End Function

#Region "描画"
    ''' <summary>
    ''' Draws a full guide onto the active surface. The end point defaults to the canvas size and is
    ''' replaced by edx and edy unless both are NOT_USED_POINT. Vertical mode runs from y=0 at
    ''' x=stx, and horizontal mode runs from x=0 at y=sty. Angle mode negates deg and draws edge to
    ''' edge, drawing nothing at 0° or when no edge pair is found. Any other mode draws a straight
    ''' segment from (stx,sty). lstyle is cast directly to a DashStyle.
    ''' </summary>
    Public Sub DrawLinePBX(ByVal stx As Integer, ByVal sty As Integer, ByVal edx As Integer, ByVal edy As Integer, ByVal deg As Single, ByVal mode As Integer, ByVal lwidth As Integer, ByVal lstyle As Integer, ByVal lcolor As Color, ByVal flg As Boolean)
        Dim pbxWidth As Integer
        Dim pbxHeight As Integer

        Dim g As Graphics = GuideCreateGraphics(pbxWidth, pbxHeight)

        Dim pen As New Pen(lcolor, lwidth)

        Dim x1 = stx
        Dim y1 = sty
        Dim x2 = pbxWidth
        Dim y2 = pbxHeight

        ' The test uses Or, so the end point is replaced by both values if either one is not
        ' NOT_USED_POINT.
        If (edx <> NOT_USED_POINT) Or (edy <> NOT_USED_POINT) Then
            x2 = edx
            y2 = edy
        End If

        Dim noDraw As Boolean = False
        Dim psA As PointF
        Dim peA As PointF
        Dim flgAngleEdge As Boolean = False

        Select Case mode
            Case LINE_V
                y1 = 0
                x2 = stx

            Case LINE_H
                x1 = 0
                y2 = sty

            Case LINE_A
                deg *= -1.0F
                If deg = 0.0F Then
                    noDraw = True
                ElseIf GetAngleLineEdgePoints(stx, sty, deg, pbxWidth, pbxHeight, psA, peA) Then
                    flgAngleEdge = True
                Else
                    noDraw = True
                End If
        End Select

        pen.DashStyle = CType(lstyle, Drawing2D.DashStyle)
        If noDraw = False Then

            '直線描画
            If flgAngleEdge Then
                g.DrawLine(pen, psA, peA)
            Else
                g.DrawLine(pen, x1, y1, x2, y2)
            End If
        End If

        g.Dispose()
        pen.Dispose()
        ' The flush comes after the Graphics is disposed, so a batch caller still gets a single
        ' update at GuideEndUpdate.
        Call GuideFlush()
    End Sub

    ''' <summary>
    ''' With both zx and zy unused, (mx,my) is one corner of a shape mirrored around the canvas
    ''' centre. On 200x100 the centre is (100,50), and mx 40, my 20 (or mx 160) gives a box at 40,20
    ''' of size 120x60. With flg set, the longer side shrinks to the shorter and is recentred: wR 60
    ''' and bufx 100-30 gives 70. Otherwise the two points form the box. rc picks a rectangle or an
    ''' ellipse. SaveDrawPoint receives the box corners even when rc matches neither.
    ''' </summary>
    Private Sub DrawRectCirclePBX(ByVal mx As Integer, ByVal my As Integer, ByVal zx As Integer, ByVal zy As Integer, ByVal deg As Single, ByVal mode As Integer, ByVal lcolor As Color, ByVal lwidth As Integer, ByVal ltype As Integer, ByVal rc As Integer, ByVal flg As Boolean)
        Dim pbxWidth As Integer
        Dim pbxHeight As Integer
        Dim g As Graphics = GuideCreateGraphics(pbxWidth, pbxHeight)
        Dim pen As New Pen(lcolor, lwidth)

        pen.DashStyle = CType(ltype, Drawing2D.DashStyle)

        Dim bufx As Integer
        Dim bufy As Integer
        ' Dividing with / gives a Double, and CInt rounds half to even, so a width of 201 puts the
        ' centre at 100.
        Dim centerX As Integer = CInt(pbxWidth / 2)
        Dim centerY As Integer = CInt(pbxHeight / 2)
        Dim wR As Integer
        Dim hR As Integer

        If (zx = NOT_USED_POINT) And (zy = NOT_USED_POINT) Then

            ' 取得したX座標とWidthからX座標とWidthを求める
            If mx < centerX Then
                bufx = mx
                wR = (centerX - mx) * 2
            Else
                bufx = mx - (mx - centerX) * 2
                wR = (mx - centerX) * 2
            End If

            ' 取得したY座標とHeightからY座標とHeightを求める
            If my < centerY Then
                bufy = my
                hR = (centerY - my) * 2
            Else
                bufy = my - (my - centerY) * 2
                hR = (my - centerY) * 2
            End If

            ' Shift押された場合は正方形
            If flg Then
                '最小値取得
                If wR > hR Then
                    wR = hR
                    bufx = CInt(centerX - (wR / 2))
                Else
                    hR = wR
                    bufy = CInt(centerY - (hR / 2))
                End If
            End If
        Else
            Dim rc1 As Rectangle
            GetTwoPointRectangle(New Point(mx, my), New Point(zx, zy), flg, rc1)
            bufx = rc1.X
            bufy = rc1.Y
            wR = rc1.Width
            hR = rc1.Height
        End If

        Select Case rc
            Case LINE_R '矩形
                g.DrawRectangle(pen, bufx, bufy, wR, hR)
            Case LINE_M '円
                g.DrawEllipse(pen, bufx, bufy, wR, hR)
        End Select

        SaveDrawPoint.st.X = bufx
        SaveDrawPoint.st.Y = bufy
        SaveDrawPoint.ed.X = bufx + wR
        SaveDrawPoint.ed.Y = bufy + hR

        g.Dispose()
        pen.Dispose()
        Call GuideFlush()
    End Sub

    ''' <summary>
    ''' A pen is centred on the outline, so the box is inset by half the pen width. On 300x200 with
    ''' width 1: bufx 0, wR CInt(299.1) = 299, hR 199, which touches the last pixel row and column.
    ''' With width 4: inset 2, wR CInt(296.1) = 296, and hR CInt(195.5) = 196 (half rounds to even).
    ''' The outer edges then reach 300 and 200. With a width below 1, the box equals the full canvas
    ''' size.
    ''' </summary>
    Private Sub DrawRectPBXCFULL(ByVal lcolor As Color, ByVal lwidth As Integer, ByVal ltype As Integer) 'PBXからはみ出さない
        Dim pbxWidth As Integer
        Dim pbxHeight As Integer
        Dim g As Graphics = GuideCreateGraphics(pbxWidth, pbxHeight)
        Dim pen As New Pen(lcolor, lwidth)

        pen.DashStyle = CType(ltype, Drawing2D.DashStyle)

        Dim bufx As Integer
        Dim bufy As Integer
        Dim wR As Integer
        Dim hR As Integer

        Dim wD As Single
        Dim hD As Single
        Dim wL As Single
        Dim hL As Single

        'もう解らない（笑）
        If lwidth = 1 Then
            wD = 0
            hD = 0

            wL = 0 - (1 + wD) + 0.1F
            hL = 0 - (1 + hD)

        ElseIf lwidth > 1 Then
            wD = CSng(lwidth / 2)
            hD = CSng(lwidth / 2)

            wL = 0 - (wD + hD) + 0.1F
            hL = 0 - (hD + wD) - 0.5F

        End If

        bufx = CInt(0 + wD)
        bufy = CInt(0 + hD)
        wR = CInt(wL + pbxWidth)
        hR = CInt(hL + pbxHeight)

        g.DrawRectangle(pen, bufx, bufy, wR, hR)

        g.Dispose()
        pen.Dispose()
        Call GuideFlush()
    End Sub

#End Region

    ''' <summary>
    ''' Only pure white and pure black are swapped; any other background, including the hole colour
    ''' used in extended mode, is left as it is.
    ''' </summary>
    Private Sub ReverseColorPBX()
        If pbx.BackColor = Color.White Then
            pbx.BackColor = Color.Black
        ElseIf pbx.BackColor = Color.Black Then
            pbx.BackColor = Color.White
        End If
    End Sub

    Private Sub pbx_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbx.DoubleClick

    End Sub

    ''' <summary>
    ''' Centres a square on the picture box whose side equals its height. For 400x300, st2 is
    ''' (50,0), and the centre-mirroring in DrawRectCirclePBX gives a box at 50,0 of size 300x300.
    ''' The pen is black, width 2, with DashStyle value 2 (Dot).
    ''' </summary>
    Private Sub AspectRect(ByVal wRatio As Integer, ByVal hRatio As Integer)
        Dim st As New Point
        st.X = CInt(pbx.Width / 2)
        st.Y = CInt(pbx.Height / 2)

        Dim dbHeight As Integer = CInt(pbx.Height / 2)

        Dim st2 As New Point
        st2.X = CInt((pbx.Width - pbx.Height) / 2)
        st2.Y = 0

        DebOut(String.Format("[:::]W:{0} H:{1} X:{2} Y:{3}", pbx.Width, pbx.Height, st2.X, st2.Y), &H40000000UI)

        DrawRectCirclePBX(st2.X, st2.Y, NOT_USED_POINT, NOT_USED_POINT, 0.0F, LINE_A, Color.Black, 2, 2, LINE_R, clkShiftOn)
    End Sub

#Region "メニュー(線のモード)"
    ''' <summary>
    ''' Clears every line-mode check in both the menu and the toolbar, so only the item set
    ''' afterwards is checked.
    ''' </summary>
    Private Sub MenuLineCheckOff()
        Call MenuLineAll(False)
        Call ToolbarAll(False)
    End Sub
    Private Sub MenuLineAll(ByVal flg As Boolean)
        mnuHorizontal.Checked = flg
        mnuVertical.Checked = flg
        mnuAngle.Checked = flg
        mnuRectangle.Checked = flg
        mnuCircle.Checked = flg
        mnuPP.Checked = flg
        mnuCross.Checked = flg
    End Sub
    Private Sub ToolbarAll(ByVal flg As Boolean)
        tbbHorizontal.Checked = flg
        tbbVertical.Checked = flg
        tbbAngle.Checked = flg
        tbbRectangle.Checked = flg
        tbbCircle.Checked = flg
        tbbPP.Checked = flg
        tbbCross.Checked = flg
    End Sub
#End Region
    ''' <summary>
    ''' A plot in progress is cancelled before switching, its preview is hidden, and its status text
    ''' is blanked, so a half-placed start point is not used in the new mode. Horizontal and
    ''' vertical modes enable the line-width control, and angle mode opens the angle window.
    ''' </summary>
    Private Sub ModeChange(ByVal sender As ToolStripMenuItem)
        If ppc Then
            'プロット中なら中断
            ppc = False
            PreviewOverlayHide()
            stsUpdatePos("", STS_POS_P2)
            stsUpdateDraw("")
        End If

        Call MenuLineCheckOff()

        Dim menu As ToolStripMenuItem
        menu = sender
        Call MenuCheckSet(menu, True)

        WlineCtrl(menu Is mnuHorizontal OrElse menu Is mnuVertical)
        If mnuAngle.Checked = True Then Call frmChildOpen(frmAngle, True)

    End Sub
    ''' <summary>
    ''' Reads the item's Checked state after the click. Switching off hides the preview. Switching
    ''' on during a two-point plot draws the preview at once at the current cursor, converted to
    ''' picture box coordinates and adjusted by ApplyCursorOffset, instead of waiting for the mouse
    ''' to move.
    ''' </summary>
    Private Sub mnuLDP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLDP. _
    Click
        Dim pos As Point

        If Not MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then Exit Sub

        If Not IsLiveDrawingPreviewEnabled() Then
            PreviewOverlayHide()
            Exit Sub
        End If

        If Not ppc OrElse Not IsTwoPointDrawMode(GetDrawMode()) Then Exit Sub

        pos = ApplyCursorOffset(pbx.PointToClient(System.Windows.Forms.Cursor.Position))
        PreviewOverlayDraw(pos)
    End Sub
    ''' <summary>
    ''' A single permission check and mode switch serves all seven line-mode menu items. The sender
    ''' is cast to a menu item.
    ''' </summary>
    Private Sub LineMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
             mnuHorizontal.Click, _
            mnuVertical.Click, _
            mnuAngle.Click, _
            mnuRectangle.Click, _
            mnuPP.Click, _
            mnuCross.Click, _
            mnuCircle.Click

        If Not MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then Exit Sub
        Call ModeChange(CType(sender, ToolStripMenuItem))

    End Sub
    ''' <summary>
    ''' Clears the line colour selection in both the menu and the toolbar.
    ''' </summary>
    Private Sub menuColorAllOff()
        menuLineColor(False)
        tbbLineColor(False)
    End Sub

End Class
