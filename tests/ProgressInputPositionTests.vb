Imports System.Threading
Imports TGL

''' <summary>
''' ProgressHub, AppInputBlocker, WindowPositionManager, WindowEventMonitor and Auto Fit
''' (frmMain.AutoFitTimeOut, UpdateMainSizePosTarget, TargetMonStart), on the started program's UI
''' thread and its own main window.
''' </summary>
Public Class ProgressInputPositionTests

    ''' <summary>
    ''' Win32 message ids for a key press and a left mouse button press, the two kinds the input
    ''' blocker is tested on.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_LBUTTONDOWN As Integer = &H201

    ''' <summary>True when the input filters drop the message.</summary>
    Private Shared Function Dropped(msg As Integer, wParam As Keys, Optional hWnd As IntPtr = Nothing) As Boolean
        ' The key code goes in wParam. Application.FilterMessage passes the message to the
        ' registered message filters and returns True when one of them consumes it. hWnd defaults
        ' to IntPtr.Zero.
        Dim m As Message = Message.Create(hWnd, msg, New IntPtr(CInt(wParam)), IntPtr.Zero)
        Return Application.FilterMessage(m)
    End Function

    <Fact>
    Public Sub TraceReplayInsideCommandRunLeavesInputBlockedUntilRunEnds()
        AppFixture.Run(AddressOf TraceReplayInsideCommandRun)
    End Sub

    ''' <summary>
    ''' The "CMD" block is held around a trace replay that takes and releases its own "TRACE" block.
    ''' After the replay, "CMD" must still drop keys and clicks but let Esc through. Once "CMD" is
    ''' released, nothing is dropped.
    ''' </summary>
    Private Shared Sub TraceReplayInsideCommandRun()
        Dim trc As frmTrace = TGL.My.MyProject.Forms.frmTrace
        frmTrace.TraceClear()
        ' One horizontal-line entry gives the replay something to draw.
        trc.TraceAdd(10, 20, 0, 0, 0, frmMain.LINE_H, 1, 0, Color.Red)
        AppInputBlocker.Block("CMD", 0)
        Try
            ' The replay blocks "TRACE" and unblocks it at its end.
            trc.TraceRepaint(frmTrace.TRACE_REPAINT_UI_NO)
            Assert.True(Dropped(WM_KEYDOWN, Keys.A))
            Assert.True(Dropped(WM_LBUTTONDOWN, Keys.LButton))
            Assert.False(Dropped(WM_KEYDOWN, Keys.Escape))
        Finally
            ' Unblocking in the Finally keeps a failed assert from leaving input blocked for later
            ' tests.
            AppInputBlocker.Unblock("CMD")
            frmTrace.TraceClear()
        End Try
        Assert.False(Dropped(WM_KEYDOWN, Keys.A))
        Assert.False(Dropped(WM_LBUTTONDOWN, Keys.LButton))
    End Sub

    <Fact>
    Public Sub ErrorBoxOfCommandRunTakesInputWhileRunIsBlocked()
        AppFixture.Run(AddressOf ErrorBoxOfCommandRun)
    End Sub

    ''' <summary>
    ''' A 50 ms timer ticks while Execute shows its modal error box. The first tick that finds a
    ''' modal form checks that Enter is kept for the box but dropped for the main window. It then
    ''' closes the box so Execute can go on.
    ''' </summary>
    Private Shared Sub ErrorBoxOfCommandRun()
        Dim saveMode As Integer = LicenseManager.LICENSE_MODE
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, "NO_SUCH_COMMAND" & vbCrLf)
        ' These are nullable so a tick that never found a box leaves Nothing, which fails both
        ' asserts.
        Dim boxDrops As Boolean? = Nothing
        Dim mainDrops As Boolean? = Nothing
        Dim f As frmMain = AppFixture.Main
        Using tim As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler tim.Tick, Sub()
                                     Dim box = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(x) x.Modal)
                                     If box Is Nothing Then Exit Sub
                                     ' The timer is stopped before the box closes, so only the
                                     ' first modal form is examined.
                                     tim.Stop()
                                     boxDrops = Dropped(WM_KEYDOWN, Keys.Enter, box.Handle)
                                     mainDrops = Dropped(WM_KEYDOWN, Keys.Enter, f.Handle)
                                     box.Close()
                                 End Sub
            ' Licence mode 3 and AppFixture.Hold last only for the run; the Finally restores both
            ' and deletes the command file.
            LicenseManager.LICENSE_MODE = 3
            AppFixture.Hold = True
            Try
                tim.Start()
                ' The unknown command is reported (CM.ErrMsg) before the run unblocks "CMD".
                CmdFwExecute.Execute(f, path)
            Finally
                AppFixture.Hold = False
                LicenseManager.LICENSE_MODE = saveMode
                IO.File.Delete(path)
            End Try
        End Using
        Assert.Equal(False, boxDrops)
        Assert.Equal(True, mainDrops)
    End Sub

    <Fact>
    Public Sub ProgressShowsInStatusStripThroughBeginUpdateEnd()
        AppFixture.Run(AddressOf ProgressThroughBeginUpdateEnd)
    End Sub

    Private Shared Sub ProgressThroughBeginUpdateEnd()
        Dim f As frmMain = AppFixture.Main
            ProgressHub.PROGRESS_BEGIN("Trace Drawing...", False, "1", False)
            Assert.Equal(0, f.stsProgressBar.Value)
            Assert.Equal("Trace Drawing...", f.stsProgressInfo.Text)

            ' 1 of 4 is 25%, shown on the bar and appended to the text as " 25%".
            ProgressHub.PROGRESS_UPDATEEX(1, 4, "Trace Drawing...", 5, False, "1", False, 100)
            Assert.Equal(25, f.stsProgressBar.Value)
            Assert.Equal("Trace Drawing... 25%", f.stsProgressInfo.Text)
            ' Less than the step (5) since the last redraw: the bar stays.
            ProgressHub.PROGRESS_UPDATEEX(27, 100, "Trace Drawing...", 5, False, "1", False, 100)
            Assert.Equal(25, f.stsProgressBar.Value)
            ' An empty list (a replay of no rows) shows 0 and does not fail.
            ProgressHub.PROGRESS_UPDATEEX(0, 0, "Trace Drawing...", 5, False, "1", False, 100)

            ' End puts the bar back to 0 and empties the info text.
            ProgressHub.PROGRESS_END("Trace Drawing...", False, "1", False)
            Assert.Equal(0, f.stsProgressBar.Value)
            Assert.Equal("", f.stsProgressInfo.Text)
    End Sub

    <Fact>
    Public Sub DialogReopensWhereItWasClosed()
        AppFixture.Run(AddressOf DialogReopens)
    End Sub

    ''' <summary>
    ''' Test: a second instance of frmVersion must open where the first instance was closed, so the
    ''' position outlives the closed form.
    ''' </summary>
    Private Shared Sub DialogReopens()
        Dim first As New frmVersion()
        first.Show()
        first.Location = New Point(123, 145)
        first.Close()

        Using again As New frmVersion()
            again.Show()
            Assert.Equal(New Point(123, 145), again.Location)
        End Using
    End Sub

    ''' <summary>
    ''' A form type that no test shows or closes, so no position is ever kept for it.
    ''' </summary>
    Private Class NeverSavedForm
        Inherits Form
    End Class

    <Fact>
    Public Sub RestoreWithNothingKeptLeavesThePlace()
        AppFixture.Run(AddressOf RestoreWithNothingKept)
    End Sub

    ''' <summary>
    ''' Test: with nothing kept for the type, Restore must leave the manual location (77,88)
    ''' unchanged.
    ''' </summary>
    Private Shared Sub RestoreWithNothingKept()
        Using frm As New NeverSavedForm With {.StartPosition = FormStartPosition.Manual, .Location = New Point(77, 88)}
            WindowPositionManager.Restore(frm)
            Assert.Equal(New Point(77, 88), frm.Location)
        End Using
    End Sub

    '--- Auto Fit -------------------------------------------------------------------------------

    Private Shared ReadOnly TARGET_RECT As New Rectangle(100, 120, 320, 240)
    ''' <summary>
    ''' Both rectangles differ from each other and from ShowTarget's (0,0,200,150), so any fit shows
    ''' up as a change of bounds.
    ''' </summary>
    Private Shared ReadOnly TGL_RECT As New Rectangle(150, 160, 640, 480)

    Private Shared Function PosSize(r As Rectangle) As T_POSSIZE
        Return New T_POSSIZE With {.pos_x = r.X, .pos_y = r.Y, .siz_w = r.Width, .siz_h = r.Height}
    End Function

    ''' <summary>
    ''' Calls DoEvents every 10 ms for at least ms milliseconds, so moves, timers and monitor events
    ''' get handled while the test waits on the UI thread.
    ''' </summary>
    Private Shared Sub Pump(ms As Integer)
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>A window of its own title for the target, shown at (0,0).</summary>
    Private Shared Function ShowTarget(title As String) As Form
        Dim target As New Form With {.Text = title, .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(0, 0, 200, 150)}
        target.Show()
        Pump(100)
        Return target
    End Function

    ''' <summary>The target's bounds as Auto Fit reads them (found by its title).</summary>
    Private Shared Function TargetBounds(title As String) As Rectangle
        Dim rect As Rectangle
        ' FindWindow looks the window up by exact title. The Assert fails here if the target is
        ' not found or has no visible bounds.
        Assert.True(WindowPositionManager.GetVisibleWindowBounds(frmMain.FindWindow(Nothing, title), rect))
        Return rect
    End Function

    ''' <summary>
    ''' Sets up Auto Fit of the main window onto a target window titled title, runs the test on the
    ''' UI thread, and puts the settings and the main window back.
    ''' </summary>
    Private Shared Sub WithAutoFit(title As String, detect As Boolean, test As Action(Of frmMain, Form))
        ' Saves prmAFT, opt.aftTargetTitle and the main bounds, then sets the title in both prmAFT
        ' and opt together with both rectangles and the detect flag. Auto Fit is switched on
        ' before the test and off in the Finally, before the saved values return. The target
        ' window is disposed last, by the Using.
        AppFixture.Run(Sub()
                           Dim f As frmMain = AppFixture.Main
                           Dim savedAft As T_AUTOFIT = frmMain.prmAFT
                           Dim savedTitle As String = opt.aftTargetTitle
                           Dim savedBounds As Rectangle = f.Bounds
                           Using target As Form = ShowTarget(title)
                               frmMain.prmAFT.AFT_TARGET_TITLE = title
                               frmMain.prmAFT.target = PosSize(TARGET_RECT)
                               frmMain.prmAFT.tgl = PosSize(TGL_RECT)
                               frmMain.prmAFT.detect = detect
                               opt.aftTargetTitle = title
                               f.AutoFitMode(True)
                               Try
                                   test(f, target)
                               Finally
                                   f.AutoFitMode(False)
                                   frmMain.prmAFT = savedAft
                                   opt.aftTargetTitle = savedTitle
                                   f.Bounds = savedBounds
                               End Try
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub AutoFitPlacesTargetAndMainWindowAsPrmAFTSays()
        WithAutoFit("AFT target 1", False,
                    Sub(f, target)
                        ' AutoFitTimeOut is called directly instead of waiting for a cycle, and
                        ' Pump lets the moves take effect.
                        f.AutoFitTimeOut()
                        Pump(100)
                        Assert.Equal(TARGET_RECT, TargetBounds("AFT target 1"))
                        Assert.Equal(TGL_RECT, f.Bounds)
                    End Sub)
    End Sub

    <Fact>
    Public Sub AutoFitWithChangeDetectionWaitsForTheTargetToMove()
        WithAutoFit("AFT target 2", True,
                    Sub(f, target)
                        ' The first calls fit; once the target is seen staying, nothing is fitted.
                        For i = 1 To 4
                            f.AutoFitTimeOut()
                            Pump(50)
                        Next
                        ' The main window is moved away on purpose; with detection on and the
                        ' target still, the next call must leave it there.
                        f.Bounds = New Rectangle(5, 5, 600, 400)
                        f.AutoFitTimeOut()
                        Assert.Equal(New Rectangle(5, 5, 600, 400), f.Bounds)

                        ' The target moves: both are fitted again.
                        target.Location = New Point(30, 40)
                        Pump(100)
                        f.AutoFitTimeOut()
                        Pump(100)
                        Assert.Equal(TGL_RECT, f.Bounds)
                        Assert.Equal(TARGET_RECT, TargetBounds("AFT target 2"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub MovedTargetIsFittedAgainThroughTheMonitor()
        WithAutoFit("AFT target 3", False,
                    Sub(f, target)
                        ' frmLoad's TargetMonStart joined the monitor to Auto Fit at the start.
                        WindowEventMonitor.StartMonitoring(0, "AFT target 3")
                        Try
                            ' Being found raises nothing: the windows stay where they are.
                            Pump(1200)
                            ' Finding the target alone must not fit the main window.
                            Assert.NotEqual(TGL_RECT, f.Bounds)

                            ' Moving the target must raise a monitor event that fits both windows
                            ' within the 1.2 s pump.
                            target.Location = New Point(30, 40)
                            Pump(1200)
                            Assert.Equal(TARGET_RECT, TargetBounds("AFT target 3"))
                            Assert.Equal(TGL_RECT, f.Bounds)
                        Finally
                            WindowEventMonitor.StopMonitoring()
                        End Try
                    End Sub)
    End Sub

    <Fact>
    Public Sub PosSizeTargetValuesMoveTheTargetFoundByTitle()
        WithAutoFit("AFT target 4", False,
                    Sub(f, target)
                        ' frmPosSize passes IntPtr.Zero: the target is looked up by opt.aftTargetTitle.
                        f.UpdateMainSizePosTarget(60, 70, 300, 200, IntPtr.Zero)
                        Pump(100)
                        Assert.Equal(New Rectangle(60, 70, 300, 200), TargetBounds("AFT target 4"))
                    End Sub)
    End Sub

    ''' <summary>
    ''' Test at level 3: with frmPosSize open, moving the main window and then changing the draw
    ''' width must keep the new location. The maximum draw width must drive numWidthTGL to its own
    ''' maximum.
    ''' </summary>
    <Fact>
    Public Sub PositionAndSizeKeepsAMovedWindowAndTakesTheLargestDrawWidth()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                                  Dim bounds = main.Bounds
                                  main.mnuPositionSize.PerformClick()
                                  Dim dlg As frmPosSize = TGL.My.MyProject.Forms.frmPosSize
                                  Try
                                      ' The window is moved with the dialog open; a new draw width leaves it there.
                                      Dim moved As New Point(bounds.X + 40, bounds.Y + 30)
                                      main.Location = moved
                                      Pump(100)
                                      ' Ten pixels wider than the current pbx, so the value
                                      ' actually changes.
                                      dlg.numPbxWidth.Value = main.pbx.Width + 10
                                      Pump(100)
                                      Assert.Equal(moved, main.Location)
                                      ' The largest draw width makes the window as wide as it can be, not an error.
                                      dlg.numPbxWidth.Value = dlg.numPbxWidth.Maximum
                                      Assert.Equal(dlg.numWidthTGL.Maximum, dlg.numWidthTGL.Value)
                                  Finally
                                      dlg.Close()
                                      main.Bounds = bounds
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Test: with the Option dialog open on page 1, an Auto Fit call must fit the target while the
    ''' dialog keeps its bounds.
    ''' </summary>
    <Fact>
    Public Sub AutoFitWithTheOptionDialogOpenMovesTheTargetOnly()
        ' The dialog's Target Window Title box (Auto Fit page) holds the target's title too.
        WithAutoFit("AFT target 5", False,
                    Sub(f, target)
                        Using dlg As New frmOption()
                            dlg.Show()
                            dlg.txtTarget.Text = "AFT target 5"
                            dlg.tbcOption.SelectedIndex = 1
                            Pump(100)
                            Dim dialogBounds As Rectangle = dlg.Bounds
                            f.AutoFitTimeOut()
                            Pump(100)
                            Assert.Equal(dialogBounds, dlg.Bounds)
                            Assert.Equal(TARGET_RECT, TargetBounds("AFT target 5"))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub FitNowLeavesATargetThatIsWhereItShouldBeAsItWas()
        ' A window of another program, with the X border that this program's forms lack.
        Dim title As String = "Fit Now target"
        ' An xlogo window of 300 × 200 at (40,50), found by its title.
        Using xlogo As Process = Process.Start("xlogo", $"-geometry 300x200+40+50 -title ""{title}""")
            Try
                AppFixture.AtLevel(3, Sub()
                                          ' The stand-in's X connection is used on the UI thread only.
                                          Dim sw = Stopwatch.StartNew()
                                          ' Waits up to 10 s for the xlogo window to appear.
                                          Do Until frmMain.FindWindow(Nothing, title) <> IntPtr.Zero OrElse sw.Elapsed.TotalSeconds > 10
                                              Pump(100)
                                          Loop
                                          Dim f As frmMain = AppFixture.Main
                                          ' A separate T_OPTION keeps the Auto Fit settings, which
                                          ' the Finally writes back.
                                          Dim saved As New T_OPTION
                                          saved.SetAutoFit(opt.aftTargetTitle, opt.aftCycle, opt.aftDetect, opt.aftTarget, opt.aftTGL)
                                          Dim was As Rectangle = TargetBounds(title)
                                          ' The target's fit place is set to its current bounds
                                          ' and the main window's to its own, so a correct Fit Now
                                          ' moves nothing.
                                          opt.SetAutoFit(title, 0, False, PosSize(was), PosSize(f.Bounds))
                                          Try
                                              ' Two clicks, so the target must stay in place on a
                                              ' repeated fit as well as on the first.
                                              For i = 1 To 2
                                                  f.mnuFitNow.PerformClick()
                                                  Pump(200)
                                              Next
                                              Assert.Equal(was, TargetBounds(title))
                                          Finally
                                              opt.SetAutoFit(saved.aftTargetTitle, saved.aftCycle, saved.aftDetect, saved.aftTarget, saved.aftTGL)
                                          End Try
                                      End Sub)
            Finally
                ' Killed in the Finally so the xlogo process ends even when the test fails; the
                ' Using then disposes the Process object.
                xlogo.Kill()
            End Try
        End Using
    End Sub

End Class
