' Shows a borderless, non-activating overlay that magnifies the screen around the mouse cursor
' while the cursor is over a target control. A timer drives UpdateZoomImage. It skips work when
' the owner form is unusable or the cursor has not moved, uses CaptureFrame to copy a small screen
' patch centred on the offset cursor into frameImage, and invalidates the form. OnPaint then
' enlarges that patch and draws a centre cross and border on top. The window is excluded from
' screen capture so its own pixels never appear in the copy, and StartUpdate refuses to run until
' that exclusion succeeds. SetContext or RefreshLayout must run first, because they set the target
' area, the DPI-scaled size and the corner placement. Runtime failures stop the timer, hide the
' form and are reported once through MouseZoomTool.HandleZoomRuntimeError.
Imports System.Runtime.InteropServices

Friend NotInheritable Class MouseZoomForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Display affinity that keeps this window out of screen captures, including the form's own
	''' CopyFromScreen, so the magnifier never magnifies itself.
	''' </summary>
	Private Const WDA_EXCLUDEFROMCAPTURE As UInt32 = &H11UI
	Private Const WS_EX_TOOLWINDOW As Integer = &H80I
	Private Const WS_EX_NOACTIVATE As Integer = &H8000000I
	Private Const WM_MOUSEACTIVATE As Integer = &H21I
	Private Const WM_NCHITTEST As Integer = &H84I
	Private Const MA_NOACTIVATE As Integer = 3I
	Private Const HTTRANSPARENT As Integer = (-1I)
	''' <summary>
	''' Raster operation that inverts destination pixels; inverting the same pixel twice restores
	''' it, which shapes how the inverted cross is drawn.
	''' </summary>
	Private Const DSTINVERT As UInt32 = &H550009UI

	<DllImport("user32.dll", SetLastError:=True)>
	Private Shared Function SetWindowDisplayAffinity(
		ByVal hWnd As IntPtr,
		ByVal dwAffinity As UInt32) As Boolean
	End Function
	<DllImport("gdi32.dll", SetLastError:=True)>
	Private Shared Function PatBlt(
		ByVal hdc As IntPtr,
		ByVal xx As Integer,
		ByVal yy As Integer,
		ByVal width As Integer,
		ByVal height As Integer,
		ByVal rop As UInt32) As Boolean
	End Function

	''' <summary>
	''' Fires UpdateZoomImage without forcing, so idle ticks cost only a cursor-position comparison.
	''' </summary>
	Private ReadOnly timUpdate As System.Windows.Forms.Timer
	''' <summary>
	''' Owned by this form: replaced in EnsureFrameImage when the needed size changes and disposed
	''' in Dispose.
	''' </summary>
	Private frameImage As System.Drawing.Bitmap
	Private zoomScale As Integer
	Private ownerForm As System.Windows.Forms.Form
	Private targetControl As System.Windows.Forms.Control
	Private targetArea As System.Drawing.Rectangle
	Private zoomPosition As MouseZoomPosition
	Private invertCross As Boolean
	Private cursorOffsetX As Integer
	Private cursorOffsetY As Integer
	Private captureExclusionReady As Boolean
	Private failurePending As Boolean
	Private lastErrorText As String
	''' <summary>
	''' Index of the cursor's pixel inside frameImage, set by CaptureFrame and used by OnPaint to
	''' centre that pixel in the client area.
	''' </summary>
	Private frameCursorX As Integer
	Private frameCursorY As Integer
	''' <summary>
	''' With lastCursorValid, this lets unforced updates skip capture when the cursor is still.
	''' Every setting change clears the flag so the next update captures again.
	''' </summary>
	Private lastCursorPosition As System.Drawing.Point
	Private lastCursorValid As Boolean
	Private zoomMargin As Integer
	Private zoomBorderWidth As Single


	''' <summary>
	''' Sizes start from the unscaled constants; ApplyDpiLayout rescales them once an owner form is
	''' known.
	''' </summary>
	Public Sub New()
		AutoScaleMode = Windows.Forms.AutoScaleMode.None
		FormBorderStyle = Windows.Forms.FormBorderStyle.None
		ShowInTaskbar = False
		StartPosition = Windows.Forms.FormStartPosition.Manual
		DoubleBuffered = True
		ClientSize = New System.Drawing.Size(MOUSE_ZOOM_FORM_WIDTH, MOUSE_ZOOM_FORM_HEIGHT)
		BackColor = System.Drawing.Color.FromArgb(MOUSE_ZOOM_BACKGROUND_COLOR)
		Text = "Mouse Zoom"

		Me.zoomScale = MOUSE_ZOOM_DEFAULT_SCALE
		Me.zoomPosition = MouseZoomPosition.TopRight
		Me.invertCross = False
		Me.cursorOffsetX = 0I
		Me.cursorOffsetY = 0I
		Me.zoomMargin = MOUSE_ZOOM_MARGIN
		Me.zoomBorderWidth = MOUSE_ZOOM_BORDER_WIDTH

		Me.timUpdate = New Timer()
		Me.timUpdate.Interval = MOUSE_ZOOM_UPDATE_INTERVAL
		AddHandler Me.timUpdate.Tick, AddressOf Me.timUpdate_Tick
	End Sub

	Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' Tool-window style keeps the overlay out of the taskbar switcher, and no-activate style stops
	''' clicks from taking focus away from the owner.
	''' </summary>
	Protected Overrides ReadOnly Property CreateParams As CreateParams
		Get
			Dim par As CreateParams = MyBase.CreateParams
			par.ExStyle = par.ExStyle Or WS_EX_TOOLWINDOW Or WS_EX_NOACTIVATE
			Return par
		End Get
	End Property

	Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
		MyBase.OnHandleCreated(e)
		' Applying the exclusion as soon as the handle exists means most later
		' PrepareCaptureExclusion calls only read the flag.
		Me.captureExclusionReady = Me.ApplyCaptureExclusion()
	End Sub

	Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
		MyBase.OnShown(e)

		If Not Me.PrepareCaptureExclusion() Then
			Me.NotifyRuntimeFailure(Me.lastErrorText)
		End If
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)

		If Me.frameImage IsNot Nothing Then
			' Places the cursor pixel's centre on the client centre. Example: width 200, scale 4
			' gives sourceWidth 51 and frameCursorX 25, so destX = 100 - 25.5*4 = -2 and the pixel
			' covers 98 to 102. The extra source column lets the image spill past both edges.
			Dim destX As Single = (Me.ClientSize.Width / 2.0F) - ((Me.frameCursorX + 0.5F) * Me.zoomScale)
			Dim destY As Single = (Me.ClientSize.Height / 2.0F) - ((Me.frameCursorY + 0.5F) * Me.zoomScale)
			Dim destW As Single = Me.frameImage.Width * Me.zoomScale
			Dim destH As Single = Me.frameImage.Height * Me.zoomScale

			' Nearest-neighbour with half-pixel offset keeps each source pixel a sharp, aligned
			' scale-by-scale block.
			e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
			e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
			e.Graphics.DrawImage(Me.frameImage,
				New RectangleF(destX, destY, destW, destH),
				New RectangleF(0.0F, 0.0F, Me.frameImage.Width, Me.frameImage.Height),
				GraphicsUnit.Pixel)
		End If

		Me.DrawCenterCross(e.Graphics)
		Me.DrawPanelBorder(e.Graphics)
	End Sub

	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
		If m.Msg = WM_MOUSEACTIVATE Then
			' Refuses activation on mouse clicks, matching the no-activate window style.
			m.Result = New IntPtr(MA_NOACTIVATE)
			Return
		End If
		If m.Msg = WM_NCHITTEST Then
			' Reports the whole window as transparent to hit testing, so the overlay does not take
			' mouse input over its area.
			m.Result = New IntPtr(HTTRANSPARENT)
			Return
		End If

		MyBase.WndProc(m)
	End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)

		' The handler is removed before the timer is disposed so no late Tick can reach a disposed
		' form.
		If disposing Then
			Me.timUpdate.Stop()
			RemoveHandler Me.timUpdate.Tick, AddressOf Me.timUpdate_Tick
			Me.timUpdate.Dispose()

			If Me.frameImage IsNot Nothing Then
				Me.frameImage.Dispose()
				Me.frameImage = Nothing
			End If
		End If

		MyBase.Dispose(disposing)
	End Sub

	Public ReadOnly Property LastErrorMessage As String
		Get
			Return Me.lastErrorText
		End Get
	End Property


	Public Function PrepareCaptureExclusion() As Boolean
		If Me.IsDisposed Then
			Me.lastErrorText = "[ERR][MZ][WDA][Form disposed.]"
			Return False
		End If

		' Reading Handle forces creation, which runs OnHandleCreated and its exclusion attempt;
		' the flag below reflects that attempt.
		If Not Me.IsHandleCreated Then
			Dim h As IntPtr = Me.Handle
		End If

		If Me.captureExclusionReady Then
			Return True
		End If

		' Retries here when the attempt during handle creation failed, leaving the reason in
		' lastErrorText.
		Me.captureExclusionReady = Me.ApplyCaptureExclusion()
		Return Me.captureExclusionReady
	End Function

	Public Function StartUpdate() As Boolean
		If Not Me.PrepareCaptureExclusion() Then Return False

		Me.RefreshLayout()
		' Clears the failure latch so NotifyRuntimeFailure can report again after a restart.
		Me.failurePending = False
		Me.lastCursorValid = False
		' The first capture is forced and must succeed before the timer starts, so a failing setup
		' never leaves a running timer.
		If Not Me.UpdateZoomImage(True) Then Return False
		If Not Me.timUpdate.Enabled Then Me.timUpdate.Start()
		Return True
	End Function

	Public Sub StopUpdate()
		Me.timUpdate.Stop()
	End Sub

	Public Sub ForceUpdate()
		' Forced updates happen only while the overlay is shown or updating, so calls made while
		' stopped and hidden do no capture.
		If Me.Visible OrElse Me.timUpdate.Enabled Then
			If Not Me.UpdateZoomImage(True) Then
				Me.NotifyRuntimeFailure(Me.lastErrorText)
			End If
		End If
	End Sub

	Public Sub SetScale(ByVal scale As Integer)

		' Clamped to at least 1, because CaptureFrame divides the client size by this value.
		Me.zoomScale = Math.Max(1I, scale)

		Me.lastCursorValid = False
		If Me.Visible OrElse Me.timUpdate.Enabled Then
			If Not Me.UpdateZoomImage(True) Then
				Me.NotifyRuntimeFailure(Me.lastErrorText)
			End If
		End If
	End Sub

	Public Sub SetInvertCross(ByVal invert As Boolean)
		Me.invertCross = invert
		Me.Invalidate()
	End Sub

	Public Sub SetCursorOffset(ByVal offsetX As Integer, ByVal offsetY As Integer)
		Me.cursorOffsetX = offsetX
		Me.cursorOffsetY = offsetY

		Me.lastCursorValid = False
		If Me.Visible OrElse Me.timUpdate.Enabled Then
			If Not Me.UpdateZoomImage(True) Then
				Me.NotifyRuntimeFailure(Me.lastErrorText)
			End If
		End If
	End Sub

	''' <summary>
	''' The owner decides DPI and topmost state, and the target decides where capture happens and
	''' where the overlay sits; RefreshLayout applies all of them at once.
	''' </summary>
	Public Sub SetContext(ByVal owner As System.Windows.Forms.Form, ByVal target As System.Windows.Forms.Control, ByVal pos As MouseZoomPosition)
		Me.ownerForm = owner
		Me.targetControl = target
		Me.zoomPosition = pos
		Me.RefreshLayout()
	End Sub

	Public Sub SetPosition(ByVal pos As MouseZoomPosition)
		Me.zoomPosition = pos
		Me.UpdatePosition()
	End Sub

	''' <summary>
	''' Order matters: the size must be final before UpdatePosition, because corner placement
	''' subtracts Width and Height.
	''' </summary>
	Public Sub RefreshLayout()
		Me.ApplyDpiLayout()
		Me.SyncOwnerTopMost()
		Me.RefreshTargetArea()
		Me.UpdatePosition()
		Me.lastCursorValid = False
	End Sub

	Private Sub ApplyDpiLayout()
		' 192 is the reference DPI for the size constants and also the fallback when there is no
		' owner, so sizes then stay unscaled.
		Dim dpi As Integer = 192I

		If Me.ownerForm IsNot Nothing AndAlso Not Me.ownerForm.IsDisposed Then
			dpi = Me.ownerForm.DeviceDpi
		End If

		Dim clientSz As System.Drawing.Size = New System.Drawing.Size(Me.ScaleIntegerByDpi(MOUSE_ZOOM_FORM_WIDTH, dpi), Me.ScaleIntegerByDpi(MOUSE_ZOOM_FORM_HEIGHT, dpi))

		If Me.ClientSize <> clientSz Then Me.ClientSize = clientSz
		Me.zoomMargin = Me.ScaleIntegerByDpi(MOUSE_ZOOM_MARGIN, dpi)
		Me.zoomBorderWidth = Me.ScaleSingleByDpi(MOUSE_ZOOM_BORDER_WIDTH, dpi)
	End Sub

	Private Function ScaleIntegerByDpi(ByVal value As Integer, ByVal dpi As Integer) As Integer
		' Rounds half away from zero and never returns below 1. Example: 300 at 144 dpi gives
		' 300*144/192 = 225.
		Return Math.Max(1I, CInt(Math.Round(value * dpi / 192.0R, MidpointRounding.AwayFromZero)))
	End Function

	Private Function ScaleSingleByDpi(ByVal value As Single, ByVal dpi As Integer) As Single
		Return Math.Max(1.0F, value * dpi / 192.0F)
	End Function

	Private Sub timUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If Not Me.UpdateZoomImage(False) Then
			Me.NotifyRuntimeFailure(Me.lastErrorText)
		End If
	End Sub

	''' <summary>
	''' Returns False only when CaptureFrame fails. Any other reason to skip returns True, so
	''' callers report no error.
	''' </summary>
	Private Function UpdateZoomImage(Optional ByVal force As Boolean = False) As Boolean
		Me.SyncOwnerTopMost()
		If Me.ownerForm Is Nothing OrElse Me.ownerForm.IsDisposed Then Return True
		If Not Me.ownerForm.Visible Then Return True
		If Not Me.ownerForm.Enabled Then Return True
		If Me.ownerForm.WindowState = FormWindowState.Minimized Then Return True

		Dim cur As System.Drawing.Point = System.Windows.Forms.Cursor.Position
		' Unforced ticks stop here when the cursor has not moved since the last recorded position.
		If Not force AndAlso Me.lastCursorValid AndAlso cur = Me.lastCursorPosition Then
			Return True
		End If
		' Recorded before the area test, so a cursor resting outside the target is not rechecked
		' on every tick.
		Me.lastCursorPosition = cur
		Me.lastCursorValid = True

		If Me.targetArea.Width <= 0I OrElse Me.targetArea.Height <= 0I Then Return True
		' Outside the target the last frame stays on screen unchanged rather than being cleared.
		If Not Me.targetArea.Contains(cur) Then Return True

		Dim cap As System.Drawing.Point = Me.GetCapturePosition(cur)

		If Not Me.CaptureFrame(cap) Then Return False
		Me.Invalidate()
		Return True
	End Function

	''' <summary>
	''' Shifts the capture centre by the configured offset in the target's client coordinates.
	''' Without a usable target control, the raw cursor position is used.
	''' </summary>
	Private Function GetCapturePosition(ByVal cur As System.Drawing.Point) As System.Drawing.Point
		If Me.targetControl Is Nothing OrElse Me.targetControl.IsDisposed OrElse Not Me.targetControl.IsHandleCreated Then
			Return cur
		End If

		Dim clientPos As System.Drawing.Point = Me.targetControl.PointToClient(cur)
		clientPos.Offset(Me.cursorOffsetX, Me.cursorOffsetY)
		Return Me.targetControl.PointToScreen(clientPos)
	End Function

	Private Sub SyncOwnerTopMost()
		If Me.ownerForm Is Nothing OrElse Me.ownerForm.IsDisposed Then Return
		' Changing TopMost is skipped when it already matches, so each tick avoids redundant
		' window updates.
		If Me.TopMost = Me.ownerForm.TopMost Then Return

		Me.TopMost = Me.ownerForm.TopMost
	End Sub

	Private Sub NotifyRuntimeFailure(ByVal message As String)
		' Latches after the first failure so repeated tick or setter failures produce only one
		' report until StartUpdate resets it.
		If Me.failurePending Then Return

		Me.failurePending = True
		Me.timUpdate.Stop()
		Me.Hide()
		MouseZoomTool.HandleZoomRuntimeError(message)
	End Sub

	Private Sub UpdatePosition()
		Dim area As System.Drawing.Rectangle = Me.GetPlacementArea()
		If area.Width <= 0I OrElse area.Height <= 0I Then Return

		Me.PlaceInArea(area, Me.zoomPosition)
	End Sub

	Private Function CaptureFrame(ByVal cur As System.Drawing.Point) As Boolean
		If Me.ClientSize.Width <= 0I OrElse Me.ClientSize.Height <= 0I Then
			Me.lastErrorText = "[ERR][MZ][CAP][Invalid client size.]"
			Return False
		End If

		If Me.targetArea.Width <= 0I OrElse Me.targetArea.Height <= 0I Then Return True

		Try
			' Covers the client at the current scale plus one spare pixel. Example: 200x150 at
			' scale 3 gives 68x51, and the cursor pixel lands at index (34, 25).
			Dim sourceWidth As Integer = CInt(Math.Ceiling(CDbl(Me.ClientSize.Width) / Me.zoomScale)) + 1I
			Dim sourceHeight As Integer = CInt(Math.Ceiling(CDbl(Me.ClientSize.Height) / Me.zoomScale)) + 1I
			Me.frameCursorX = sourceWidth \ 2I
			Me.frameCursorY = sourceHeight \ 2I
			Me.EnsureFrameImage(sourceWidth, sourceHeight)

			Dim sourceRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(cur.X - Me.frameCursorX, cur.Y - Me.frameCursorY, sourceWidth, sourceHeight)
			Dim virtualScreen As System.Drawing.Rectangle = System.Windows.Forms.SystemInformation.VirtualScreen
			' Only pixels inside both the target and the virtual desktop are copied. The rest of
			' the bitmap keeps the background colour, so the edges of the target show as flat
			' fill.
			Dim captureArea As System.Drawing.Rectangle = System.Drawing.Rectangle.Intersect(Me.targetArea, virtualScreen)
			Dim visibleRect As System.Drawing.Rectangle = System.Drawing.Rectangle.Intersect(sourceRect, captureArea)

			Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Me.frameImage)
				g.Clear(System.Drawing.Color.FromArgb(MOUSE_ZOOM_BACKGROUND_COLOR))

				If visibleRect.Width > 0I AndAlso visibleRect.Height > 0I Then
					' Shifts the copy so clipped pixels keep their place. Example: if sourceRect
					' starts at x=10 and the target begins at x=14, copying starts at bitmap
					' column 4.
					Dim destX As Integer = visibleRect.X - sourceRect.X
					Dim destY As Integer = visibleRect.Y - sourceRect.Y
					g.CopyFromScreen(visibleRect.X, visibleRect.Y, destX, destY, visibleRect.Size, System.Drawing.CopyPixelOperation.SourceCopy)
				End If
			End Using

			' An empty text marks success; the catch turns any capture exception into a tagged
			' message for NotifyRuntimeFailure.
			Me.lastErrorText = ""
			Return True
		Catch ex As Exception
			Me.lastErrorText = String.Format("[ERR][MZ][CAP][{0}][{1}]", ex.GetType().Name, ex.Message)
			Return False
		End Try
	End Function

	Private Sub EnsureFrameImage(ByVal width As Integer, ByVal height As Integer)
		' The bitmap is reallocated only when scale or client size changes, so normal ticks reuse
		' it.
		If Me.frameImage Is Nothing OrElse Me.frameImage.Width <> width OrElse Me.frameImage.Height <> height Then
			If Me.frameImage IsNot Nothing Then
				Me.frameImage.Dispose()
				Me.frameImage = Nothing
			End If

			Me.frameImage = New System.Drawing.Bitmap(width, height)
		End If
	End Sub

	Private Sub RefreshTargetArea()
		Me.targetArea = System.Drawing.Rectangle.Empty
		' Empty when the target is missing, disposed, without handle or hidden; UpdateZoomImage
		' then skips capture.
		If Me.targetControl Is Nothing OrElse Me.targetControl.IsDisposed OrElse Not Me.targetControl.IsHandleCreated OrElse Not Me.targetControl.Visible Then Return

		Me.targetArea = Me.targetControl.RectangleToScreen(Me.targetControl.ClientRectangle)
	End Sub

	Private Function GetPlacementArea() As System.Drawing.Rectangle
		If Me.targetControl Is Nothing OrElse Me.targetControl.IsDisposed OrElse Not Me.targetControl.IsHandleCreated OrElse Not Me.targetControl.Visible Then
			Return System.Drawing.Rectangle.Empty
		End If

		Return Me.targetControl.RectangleToScreen(Me.targetControl.ClientRectangle)
	End Function

	Private Sub DrawCenterCross(ByVal g As System.Drawing.Graphics)
		If Me.invertCross Then
			Me.DrawInvertedCenterCross(g)
			Return
		End If

		Me.DrawNormalCenterCross(g)
	End Sub

	Private Sub DrawNormalCenterCross(ByVal g As System.Drawing.Graphics)
		Dim centerX As Integer = Me.ClientSize.Width \ 2I
		Dim centerY As Integer = Me.ClientSize.Height \ 2I
		Dim crossColor As System.Drawing.Color = System.Drawing.Color.FromArgb(MOUSE_ZOOM_CROSS_COLOR)

		Using p As Pen = New Pen(crossColor, MOUSE_ZOOM_CROSS_WIDTH)

			p.DashStyle = Drawing2D.DashStyle.Dot
			g.SmoothingMode = Drawing2D.SmoothingMode.None
			g.DrawLine(p, centerX, 0I, centerX, Me.ClientSize.Height - 1I)
			g.DrawLine(p, 0I, centerY, Me.ClientSize.Width - 1I, centerY)
		End Using
	End Sub

	Private Sub DrawInvertedCenterCross(ByVal g As System.Drawing.Graphics)
		If Me.ClientSize.Width <= 0I OrElse Me.ClientSize.Height <= 0I Then Return

		' Gives a width of 1, so lineX and lineY equal the client centre.
		Dim lineWidth As Integer = Math.Max(1I, CInt(Math.Round(1.0R)))
		Dim centerX As Integer = Me.ClientSize.Width \ 2I
		Dim centerY As Integer = Me.ClientSize.Height \ 2I
		Dim lineX As Integer = centerX - ((lineWidth - 1I) \ 2I)
		Dim lineY As Integer = centerY - ((lineWidth - 1I) \ 2I)
		' PatBlt needs a raw device context; the Finally returns it to the Graphics even if a call
		' throws.
		Dim hdc As IntPtr = g.GetHdc()

		Try
			' The vertical line takes the full height. The horizontal line is drawn in two pieces
			' on either side of it, so the crossing pixel is inverted once and not restored by a
			' second inversion.
			Me.InvertDashedLine(hdc, True, lineX, 0I, Me.ClientSize.Height, lineWidth)
			If lineX > 0I Then
				Me.InvertDashedLine(hdc, False, lineY, 0I, lineX, lineWidth)
			End If

			Dim rightStart As Integer = lineX + lineWidth
			If rightStart < Me.ClientSize.Width Then
				Me.InvertDashedLine(hdc, False, lineY, rightStart, Me.ClientSize.Width - rightStart, lineWidth)
			End If
		Finally
			g.ReleaseHdc(hdc)
		End Try
	End Sub

	Private Sub InvertDashedLine(ByVal hdc As IntPtr, ByVal vertical As Boolean, ByVal fixedPos As Integer, ByVal startPos As Integer, ByVal length As Integer, ByVal lineWidth As Integer)
		If hdc = System.IntPtr.Zero OrElse length <= 0I Then Return

		Dim pattern As Integer() = Me.GetDashPattern(lineWidth)
		Dim pos As Integer = startPos
		Dim remaining As Integer = length
		Dim patternIndex As Integer = 0I
		Dim drawing As Boolean = True

		' Walks the pattern, inverting the on segments and skipping the off ones. The final
		' segment is cut to whatever length remains.
		Do While remaining > 0I
			Dim segmentLength As Integer = Math.Min(pattern(patternIndex), remaining)

			If drawing AndAlso segmentLength > 0I Then
				If vertical Then
					PatBlt(hdc, fixedPos, pos, lineWidth, segmentLength, DSTINVERT)
				Else
					PatBlt(hdc, pos, fixedPos, segmentLength, lineWidth, DSTINVERT)
				End If
			End If

			pos += segmentLength
			remaining -= segmentLength
			patternIndex = (patternIndex + 1I) Mod pattern.Length
			drawing = Not drawing
		Loop
	End Sub

	Private Function GetDashPattern(ByVal lineWidth As Integer) As Integer()
		Dim unit As Integer = Math.Max(1I, lineWidth)

		' The selector is the constant Dot, so the result is {unit, unit}: one pixel on and one
		' off for width 1, matching the dotted pen of the normal cross.
		Select Case Drawing2D.DashStyle.Dot
			Case Drawing2D.DashStyle.Dash : Return New Integer() {3I * unit, 2I * unit}
			Case Drawing2D.DashStyle.Dot : Return New Integer() {unit, unit}
			Case Drawing2D.DashStyle.DashDot : Return New Integer() {3I * unit, 2I * unit, unit, 2I * unit}
			Case Drawing2D.DashStyle.DashDotDot : Return New Integer() {3I * unit, 2I * unit, unit, 2I * unit, unit, 2I * unit}
			Case Else : Return New Integer() {Integer.MaxValue, 1I}
		End Select
	End Function

	Private Sub DrawPanelBorder(ByVal g As System.Drawing.Graphics)
		If Me.ClientSize.Width <= 0I OrElse Me.ClientSize.Height <= 0I Then Return

		Dim borderColor As System.Drawing.Color = System.Drawing.Color.FromArgb(MOUSE_ZOOM_BORDER_COLOR)
		' The pen is centred on the path, so insetting by half its width keeps the whole stroke
		' inside the client area. Example: width 2 inflates a rectangle from 1 to Width-2 back to
		' the edges.
		Dim borderOffset As Single = Me.zoomBorderWidth / 2.0F
		Dim x1 As Single = borderOffset
		Dim y1 As Single = borderOffset
		Dim x2 As Single = Me.ClientSize.Width - 1I - borderOffset
		Dim y2 As Single = Me.ClientSize.Height - 1I - borderOffset

		' Skips drawing when the border is wider than the window and the inset rectangle would
		' invert.
		If x2 < x1 OrElse y2 < y1 Then Return

		Using p As Pen = New Pen(borderColor, Me.zoomBorderWidth)
			p.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
			p.Alignment = System.Drawing.Drawing2D.PenAlignment.Center
			g.SmoothingMode = Drawing2D.SmoothingMode.None
			g.DrawRectangle(p, x1, y1, x2 - x1, y2 - y1)
		End Using
	End Sub

	''' <summary>
	''' Places the overlay in a corner of the target's screen rectangle, inset by zoomMargin. Any
	''' value other than the three named corners falls to the bottom-right case.
	''' </summary>
	Private Sub PlaceInArea(ByVal area As System.Drawing.Rectangle, ByVal pos As MouseZoomPosition)
		Dim targetX As Integer
		Dim targetY As Integer

		Select Case pos
			Case MouseZoomPosition.TopLeft
				targetX = area.Left + Me.zoomMargin
				targetY = area.Top + Me.zoomMargin
			Case MouseZoomPosition.TopRight
				targetX = area.Right - Me.Width - Me.zoomMargin
				targetY = area.Top + Me.zoomMargin
			Case MouseZoomPosition.BottomLeft
				targetX = area.Left + Me.zoomMargin
				targetY = area.Bottom - Me.Height - Me.zoomMargin
			Case Else
				targetX = area.Right - Me.Width - Me.zoomMargin
				targetY = area.Bottom - Me.Height - Me.zoomMargin
		End Select

		Dim targetLocation As System.Drawing.Point = New System.Drawing.Point(targetX, targetY)
		' Location is assigned only when it changes, so repeated layout refreshes do not move the
		' window again.
		If Me.Location <> targetLocation Then
			Me.Location = targetLocation
		End If
	End Sub

	Private Function ApplyCaptureExclusion() As Boolean
		If Not Me.IsHandleCreated Then
			Me.lastErrorText = "[ERR][MZ][WDA][Handle not created.]"
			Return False
		End If

		If Not SetWindowDisplayAffinity(Me.Handle, WDA_EXCLUDEFROMCAPTURE) Then
			' Works because the import sets SetLastError; the code is kept in the tagged message
			' that NotifyRuntimeFailure reports.
			Dim nError As Integer = Marshal.GetLastWin32Error
			Me.lastErrorText = String.Format("[ERR][MZ][WDA][{0}]", nError.ToString)
			Return False
		End If

		Me.lastErrorText = ""
		Return True
	End Function


End Class
