''' <summary>
''' Borderless window laid exactly over frmMain's drawing area. Drawing goes to a see-through
''' canvas; UpdateLayer puts the canvas on the window, where every pixel left clear shows
''' HOLE_COLOR, which TransparencyKey turns into a hole. The guide overlay (extended mode) and the
''' live drawing preview are two instances of it.
''' </summary>
Public Class GuideOverlayForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The key colour of the holes, in this form and in frmMain's drawing area in extended mode.
    ''' Near-black but not black, so no guide colour of the palette falls into a hole.
    ''' </summary>
    Public Shared ReadOnly HOLE_COLOR As Color = Color.FromArgb(255, 1, 0, 1)

    Private ReadOnly ownerMain As frmMain
    Private ReadOnly flgPreview As Boolean
    ''' <summary>
    ''' What the callers draw on, clear (alpha 0) where nothing is drawn.
    ''' </summary>
    Private canvas As Bitmap
    ''' <summary>
    ''' What the window shows: HOLE_COLOR with the canvas over it, as of the last UpdateLayer.
    ''' </summary>
    Private layer As Bitmap

    ''' <summary>
    ''' isPreview picks whose opacity the layer takes: the preview follows the main form's, the
    ''' guide overlay the one saved on entering extended mode.
    ''' </summary>
    Public Sub New(ByVal owner As frmMain, ByVal isPreview As Boolean)
        ownerMain = owner
        flgPreview = isPreview

        AutoScaleMode = Windows.Forms.AutoScaleMode.None
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = Windows.Forms.FormStartPosition.Manual
        DoubleBuffered = True
        BackColor = HOLE_COLOR
        TransparencyKey = HOLE_COLOR
        Cursor = Cursors.Cross
        Text = If(isPreview, "PreviewOverlay", "GuideOverlay")

        CreateBitmaps(Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
    End Sub

    ''' <summary>
    ''' Showing the layer leaves the focus on the main form.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property CanvasWidth As Integer
        Get
            Return canvas.Width
        End Get
    End Property

    Public ReadOnly Property CanvasHeight As Integer
        Get
            Return canvas.Height
        End Get
    End Property

    ''' <summary>
    ''' The caller owns the returned Graphics and must dispose it. What it draws shows only after
    ''' UpdateLayer.
    ''' </summary>
    Public Function CreateCanvasGraphics() As Graphics
        Dim g As Graphics = Graphics.FromImage(canvas)

        ownerMain.GuideSetGraphicsMode(g)
        Return g
    End Function

    ''' <summary>
    ''' Makes the whole canvas clear again. flgUpdate True also shows the cleared canvas at once.
    ''' </summary>
    Public Sub ClearCanvas(ByVal flgUpdate As Boolean)
        Using g As Graphics = Graphics.FromImage(canvas)
            g.Clear(Color.Transparent)
        End Using
        If flgUpdate Then
            UpdateLayer()
        End If
    End Sub

    ''' <summary>
    ''' Puts the canvas on the window, with the owner's current opacity.
    ''' </summary>
    Public Sub UpdateLayer()
        Dim alpha As Byte
        Dim dOpacity As Double

        Using g As Graphics = Graphics.FromImage(layer)
            g.Clear(HOLE_COLOR)
            g.DrawImageUnscaled(canvas, 0, 0)
        End Using

        If flgPreview Then
            alpha = ownerMain.PreviewOverlayGetAlpha()
        Else
            alpha = ownerMain.GuideOverlayGetAlpha()
        End If
        dOpacity = alpha / 255.0R
        ' Opacity is set only on change, as this runs for every line drawn.
        If Opacity <> dOpacity Then
            Opacity = dOpacity
        End If

        Invalidate()
        Update()
    End Sub

    ''' <summary>
    ''' Called once the form is shown, so it shows the canvas as it stands.
    ''' </summary>
    Public Sub ShowLayer()
        UpdateLayer()
    End Sub

    ''' <summary>
    ''' rc is in screen coordinates. A new size starts a new, clear canvas.
    ''' </summary>
    Public Sub SetOverlayBounds(ByVal rc As Rectangle)
        If rc.Width <> canvas.Width OrElse rc.Height <> canvas.Height Then
            CreateBitmaps(Math.Max(1, rc.Width), Math.Max(1, rc.Height))
            UpdateLayer()
        End If
        If Bounds <> rc Then
            Bounds = rc
        End If
        CM.DebOut(String.Format("[DEB][GOL][BND][{0}][{1}]", Text, rc.ToString()), LVL_DEBUG)
    End Sub

    Private Sub CreateBitmaps(ByVal w As Integer, ByVal h As Integer)
        If canvas IsNot Nothing Then canvas.Dispose()
        If layer IsNot Nothing Then layer.Dispose()

        canvas = New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)
        layer = New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(layer)
            g.Clear(HOLE_COLOR)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.DrawImageUnscaled(layer, 0, 0)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' The layer covers the drawing area, so the mouse and keys it catches go to frmMain as if
    ''' they had reached the area itself; the coordinates are the same.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ownerMain.GuideOverlayMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ownerMain.GuideOverlayMouseDown(e)
    End Sub

    ''' <summary>
    ''' Shift alone is reported as a change (the rectangle and circle previews turn square with
    ''' it); any other key goes to frmMain's key handling.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.ShiftKey Then
            ownerMain.GuideOverlayShiftChanged()
            Exit Sub
        End If
        ownerMain.GuideOverlayKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If e.KeyCode = Keys.ShiftKey Then
            ownerMain.GuideOverlayShiftChanged()
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If canvas IsNot Nothing Then canvas.Dispose()
            If layer IsNot Nothing Then layer.Dispose()
            canvas = Nothing
            layer = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
