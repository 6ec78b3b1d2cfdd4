''' <summary>
''' Watches the Auto Fit target window, found by its exact title, and raises TargetChanged when it
''' moves or changes size, so that Auto Fit can follow it at once instead of at its next cycle
''' (frmMain.TargetMonStart hands the event to frmMain.AutoFitTimeOut). The window is looked at
''' with a Windows Forms timer on the UI thread, so the event comes on the UI thread too.
''' </summary>
Public Module WindowEventMonitor

    ''' <summary>
    ''' How often the target is looked at when StartMonitoring is given 0 (ms).
    ''' </summary>
    Private Const DEFAULT_INTERVAL As Integer = 500

    ''' <summary>
    ''' The target has other bounds than when last looked at. Finding it (first or again after it
    ''' had gone) raises nothing: only a change of a window already seen does.
    ''' </summary>
    Public Event TargetChanged()

    Private timMonitor As System.Windows.Forms.Timer
    Private monTitle As String = ""
    ''' <summary>
    ''' The target's bounds when last looked at; Empty while it has not been found.
    ''' </summary>
    Private lastBounds As Rectangle

    ''' <summary>
    ''' Starts watching the window whose title is title, every intervalMs ms (0: every
    ''' DEFAULT_INTERVAL ms). Callers stop the watch before starting another.
    ''' </summary>
    Public Sub StartMonitoring(intervalMs As Integer, title As String)
        monTitle = title
        lastBounds = Rectangle.Empty
        timMonitor = New System.Windows.Forms.Timer()
        timMonitor.Interval = If(intervalMs > 0, intervalMs, DEFAULT_INTERVAL)
        AddHandler timMonitor.Tick, AddressOf timMonitor_Tick
        timMonitor.Start()
        CM.DebOut($"[DEB][MON][STA][{title}][{timMonitor.Interval}]", DF.AFT)
    End Sub

    Public Sub StopMonitoring()
        If timMonitor Is Nothing Then Exit Sub
        timMonitor.Dispose()
        timMonitor = Nothing
        CM.DebOut($"[DEB][MON][STP][{monTitle}]", DF.AFT)
    End Sub

    Private Sub timMonitor_Tick(sender As Object, e As EventArgs)
        Dim hw As IntPtr = frmMain.FindWindow(Nothing, monTitle)
        Dim rect As Rectangle = Rectangle.Empty
        If hw <> IntPtr.Zero Then
            WindowPositionManager.GetVisibleWindowBounds(hw, rect)
        End If

        Dim changed As Boolean = (lastBounds <> Rectangle.Empty) AndAlso (rect <> Rectangle.Empty) AndAlso (rect <> lastBounds)
        lastBounds = rect
        If changed Then
            CM.DebOut($"[DEB][MON][CHG][{monTitle}][{rect}]", DF.AFT)
            RaiseEvent TargetChanged()
        End If
    End Sub

End Module
