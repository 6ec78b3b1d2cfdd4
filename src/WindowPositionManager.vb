''' <summary>
''' Places and sizes of windows: this program's own forms and the Auto Fit target window of
''' another program, by window handle; and the place of each dialog between its openings.
''' </summary>
Public Module WindowPositionManager

    ''' <summary>
    ''' The place each dialog had when it last closed, by its class name. Kept only while the
    ''' program runs.
    ''' </summary>
    Private ReadOnly savedLocations As New Dictionary(Of String, Point)

    ''' <summary>
    ''' The bounds of the window hWnd on the screen, frame included. A form of this program gives
    ''' its Bounds; any other window is asked through GetWindowRect. Returns False, leaving rect as
    ''' it was, when the window cannot be read (for example an IntPtr.Zero handle).
    ''' </summary>
    Public Function GetVisibleWindowBounds(hWnd As IntPtr, ByRef rect As Rectangle) As Boolean
        Dim frm As Form = TryCast(Control.FromHandle(hWnd), Form)
        If frm IsNot Nothing Then
            rect = frm.Bounds
            Return True
        End If

        Dim rc As common_declare.RECT
        If frmMain.GetWindowRect(hWnd, rc) = False Then
            CM.DebOut($"[ERR][WPM][GET][{hWnd}]", LVL_ERR)
            Return False
        End If
        rect = Rectangle.FromLTRB(rc.left, rc.top, rc.right, rc.bottom)
        Return True
    End Function

    ''' <summary>
    ''' Moves and sizes the window hWnd to rect (screen, frame included): a form of this program
    ''' through its Bounds, any other window through MoveWindow. Returns False when the window
    ''' could not be moved, or, for a form, when the form kept other bounds than rect (a minimum
    ''' or maximum size, for example).
    ''' </summary>
    Public Function SetVisibleWindowBounds(hWnd As IntPtr, rect As Rectangle) As Boolean
        Dim frm As Form = TryCast(Control.FromHandle(hWnd), Form)
        If frm IsNot Nothing Then
            frm.Bounds = rect
            Return frm.Bounds = rect
        End If

        If frmMain.MoveWindow(hWnd, rect.X, rect.Y, rect.Width, rect.Height, 1) = 0 Then
            CM.DebOut($"[ERR][WPM][SET][{hWnd}][{rect}]", LVL_ERR)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps the place of frm, for Restore when a dialog of the same class opens again. Called
    ''' from FormClosing.
    ''' </summary>
    Public Sub Save(frm As Form)
        savedLocations(frm.GetType().FullName) = frm.Location
    End Sub

    ''' <summary>
    ''' Puts frm back at the place Save kept for its class. Called from Load, after the dialog has
    ''' placed itself (centred on its owner, say): with nothing kept, that place stays.
    ''' </summary>
    Public Sub Restore(frm As Form)
        Dim pt As Point
        If savedLocations.TryGetValue(frm.GetType().FullName, pt) Then
            frm.Location = pt
        End If
    End Sub

End Module
