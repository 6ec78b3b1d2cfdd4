''' <summary>
''' Drives the one MouseZoomForm of the program: the Zoom View menu item shows and hides it over
''' the corner of the drawing area. Everything is Shared, as frmMain calls it without an instance.
''' </summary>
Public NotInheritable Class MouseZoomTool

    Private Shared zoomForm As MouseZoomForm
    Private Shared ownerForm As Form
    Private Shared targetControl As Control
    Private Shared menuItem As ToolStripMenuItem
    Private Shared allowMenu As Func(Of Object, Boolean)
    ''' <summary>
    ''' frmMain's constructor sets the offset before Initialize has made the form, so the offset
    ''' is kept here and handed on when the form is made.
    ''' </summary>
    Private Shared cursorOffsetX As Integer
    Private Shared cursorOffsetY As Integer

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Makes the zoom form for target inside owner and joins the menu item's Click. allow is asked
    ''' with the menu item on each click, as the menu handlers ask the menu table.
    ''' </summary>
    Public Shared Sub Initialize(ByVal owner As Form, ByVal target As Control, ByVal mnu As ToolStripMenuItem, ByVal allow As Func(Of Object, Boolean))
        ownerForm = owner
        targetControl = target
        menuItem = mnu
        allowMenu = allow

        zoomForm = New MouseZoomForm()
        zoomForm.SetScale(MOUSE_ZOOM_DEFAULT_SCALE)
        zoomForm.SetInvertCross(MOUSE_ZOOM_DEFAULT_INVERT_CROSS)
        zoomForm.SetCursorOffset(cursorOffsetX, cursorOffsetY)
        zoomForm.SetContext(owner, target, MOUSE_ZOOM_DEFAULT_POSITION)

        menuItem.Checked = False
        AddHandler menuItem.Click, AddressOf mnuZoomView_Click
        ' The panel sits in a corner of the target, so it is placed again when either moves.
        AddHandler ownerForm.LocationChanged, AddressOf Target_Changed
        AddHandler targetControl.SizeChanged, AddressOf Target_Changed
        CM.DebOut("[INF][MZ][INZ]", CM.DP_INF)
    End Sub

    Public Shared Sub SetCursorOffset(ByVal offsetX As Integer, ByVal offsetY As Integer)
        cursorOffsetX = offsetX
        cursorOffsetY = offsetY
        If zoomForm IsNot Nothing Then
            zoomForm.SetCursorOffset(offsetX, offsetY)
        End If
    End Sub

    ''' <summary>
    ''' Captures again at once, so a line just drawn shows without waiting for the cursor to move.
    ''' </summary>
    Public Shared Sub RefreshZoom()
        If zoomForm Is Nothing Then Exit Sub
        zoomForm.ForceUpdate()
    End Sub

    ''' <summary>
    ''' Unjoins the menu and the target and closes the form. Initialize must run again before the
    ''' zoom view can be used.
    ''' </summary>
    Public Shared Sub Terminate()
        If zoomForm Is Nothing Then Exit Sub

        RemoveHandler menuItem.Click, AddressOf mnuZoomView_Click
        RemoveHandler ownerForm.LocationChanged, AddressOf Target_Changed
        RemoveHandler targetControl.SizeChanged, AddressOf Target_Changed
        menuItem.Checked = False
        zoomForm.StopUpdate()
        zoomForm.Close()
        zoomForm.Dispose()
        zoomForm = Nothing
        CM.DebOut("[INF][MZ][TRM]", CM.DP_INF)
    End Sub

    ''' <summary>
    ''' The form has already stopped and hidden itself when it reports; the menu is unchecked so it
    ''' shows the view as off, and a later click starts it again.
    ''' </summary>
    Public Shared Sub HandleZoomRuntimeError(ByVal msg As String)
        If menuItem IsNot Nothing Then
            menuItem.Checked = False
        End If
        CM.DebOut(msg, CM.DP_ERR)
    End Sub

    Private Shared Sub mnuZoomView_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not allowMenu(sender) Then Exit Sub

        If menuItem.Checked Then
            ZoomHide()
        Else
            ZoomShow()
        End If
    End Sub

    Private Shared Sub ZoomShow()
        ' StartUpdate takes the first frame before the panel appears, so it never shows empty.
        If Not zoomForm.StartUpdate() Then
            zoomForm.Hide()
            HandleZoomRuntimeError(zoomForm.LastErrorMessage)
            Exit Sub
        End If
        If Not zoomForm.Visible Then
            zoomForm.Show(ownerForm)
        End If
        menuItem.Checked = True
        CM.DebOut("[INF][MZ][SHW]", CM.DP_INF)
    End Sub

    Private Shared Sub ZoomHide()
        zoomForm.StopUpdate()
        zoomForm.Hide()
        menuItem.Checked = False
        CM.DebOut("[INF][MZ][HID]", CM.DP_INF)
    End Sub

    Private Shared Sub Target_Changed(ByVal sender As Object, ByVal e As EventArgs)
        If zoomForm IsNot Nothing AndAlso zoomForm.Visible Then
            zoomForm.RefreshLayout()
        End If
    End Sub

End Class
