Imports TGL

''' <summary>
''' The jobs of the menus, the toolbar and the keys, started on the running program at the licence
''' level that the menu table asks.
''' </summary>
Public Class MenuJobTests

    Private Shared Function TraceCount() As Integer
        Dim trc As New frmTrace.T_TRACE
        Return Global.TGL.My.MyProject.Forms.frmTrace.TraceGetLast(trc) + 1
    End Function

    ''' <summary>
    ''' Test: at level 3, clicking mnuCCB puts the main window into cursor calibration, and one
    ''' mouse-down on pbx ends it. AppFixture.Answer is Yes only while the click runs. The Finally
    ''' puts it back to OK, so a throwing click cannot leave later dialogs answered Yes.
    ''' </summary>
    <Fact>
    Public Sub CursorCalibrationStartsFromMenuAndEndsWithAClick()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                       AppFixture.Answer = DialogResult.Yes
                       Try
                           main.mnuCCB.PerformClick()
                       Finally
                           AppFixture.Answer = DialogResult.OK
                       End Try
                       ' The calibration state is read from the window title. The title loses
                       ' "CURSOR CALIBRATION" after the click, and AppFixture.Boxes must have
                       ' grown.
                       Assert.Contains("CURSOR CALIBRATION", main.Text)
                       ' The count is taken just before the click, so only what the mouse-down
                       ' adds is compared.
                       Dim boxes = AppFixture.Boxes.Count
                       AppFixture.MouseDownAt(main.pbx, 103, 98)
                       Assert.DoesNotContain("CURSOR CALIBRATION", main.Text)
                       Assert.True(AppFixture.Boxes.Count > boxes)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The command file has a comment line and one HLINE command, joined by bare line feeds.
    ''' Setting FileToOpen makes the file dialog return this path, so running the chosen file must
    ''' add exactly one trace entry.
    ''' </summary>
    <Fact>
    Public Sub CommandFileChosenInTheDialogIsRun()
        Dim cmd = Path.Combine(Path.GetTempPath(), "tgl-cmd-test.txt")
        File.WriteAllText(cmd, "# test" & vbLf & "HLINE=40,77,Red,2,Solid" & vbLf)
        AppFixture.AtLevel(3, Sub()
                       ' The count is taken inside AtLevel, after the fixture has set the level,
                       ' so only the command run's entry is counted.
                       Dim before = TraceCount()
                       AppFixture.FileToOpen = cmd
                       AppFixture.Main.mnuCmdFile.PerformClick()
                       Assert.Equal(before + 1, TraceCount())
                   End Sub)
    End Sub

    ''' <summary>
    ''' Test at level 2: goLine with TRACE_LINE_ADD puts a vertical line at x 61 on the trace.
    ''' Toolbar undo removes one entry and menu redo restores it. Because the last entry's x1 is 61
    ''' again, the same line came back rather than only the same count.
    ''' </summary>
    <Fact>
    Public Sub UndoFromToolbarAndRedoFromMenu()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(2, Sub()
                       main.goLine(frmMain.LINE_V, 61, 30, 0, 0, 0, Color.Blue, 1, 0, False, TRACE_LINE_ADD, False, False, False)
                       Dim n = TraceCount()
                       main.tbbUndo.PerformClick()
                       Assert.Equal(n - 1, TraceCount())
                       main.mnuRedo.PerformClick()
                       Assert.Equal(n, TraceCount())
                       ' A fresh T_TRACE is filled by TraceGetLast with the last entry, after
                       ' redo.
                       Dim trc As New frmTrace.T_TRACE
                       Global.TGL.My.MyProject.Forms.frmTrace.TraceGetLast(trc)
                       Assert.Equal(61, trc.x1)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Test: the first click must switch guideMode to extended, check mnuExt and leave a visible
    ''' GuideOverlayForm. The second click must return to normal mode with no overlay left among the
    ''' open forms. The test therefore ends in normal mode only when it began there.
    ''' </summary>
    <Fact>
    Public Sub ExtendedTransparencyTogglesTheOverlay()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                       main.mnuExtTrans.PerformClick()
                       Assert.Equal(frmMain.GUIDE_MODE_EXTENDED, frmMain.guideMode)
                       Assert.True(main.mnuExt.Checked)
                       Assert.Contains(Application.OpenForms.OfType(Of GuideOverlayForm)(), Function(f) f.Visible)
                       main.mnuExtTrans.PerformClick()
                       Assert.Equal(frmMain.GUIDE_MODE_NORMAL, frmMain.guideMode)
                       Assert.Empty(Application.OpenForms.OfType(Of GuideOverlayForm)())
                   End Sub)
    End Sub

    ''' <summary>
    ''' Test: each preset is drawn after mnuClear, so the last trace entry is the preset's own and
    ''' the overlay holds only its lines. The Finally clears again and clicks mnuExtTrans a second
    ''' time to leave extended mode.
    ''' </summary>
    <Fact>
    Public Sub PresetGuidesAddTheirTraceEntryAndDrawWhereTheCodePutsThem()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                                  ' In extended mode the guides go to the overlay's canvas, which can be read back.
                                  main.mnuExtTrans.PerformClick()
                                  Try
                                      Dim ov = Application.OpenForms.OfType(Of GuideOverlayForm)().First(Function(f) f.Visible)
                                      Dim w = main.pbx.Width, h = main.pbx.Height
                                      ' CInt rounds halves to even. A width of 301 gives 150.5 and
                                      ' cx 150, while 303 gives 151.5 and cx 152.
                                      Dim cx = CInt(w / 2), cy = CInt(h / 2)
                                      ' A pixel counts as drawn when its colour on the overlay
                                      ' differs from GuideOverlayForm.HOLE_COLOR.
                                      Dim drawn = Function(x As Integer, y As Integer) AppFixture.PixelShown(ov, x, y) <> GuideOverlayForm.HOLE_COLOR.ToArgb()
                                      ' Clears, clicks the preset item, and returns the last trace
                                      ' entry so its lmode and x1 can be checked.
                                      Dim draw = Function(item As ToolStripMenuItem) As frmTrace.T_TRACE
                                                     main.mnuClear.PerformClick()
                                                     item.PerformClick()
                                                     Dim trc As New frmTrace.T_TRACE
                                                     Global.TGL.My.MyProject.Forms.frmTrace.TraceGetLast(trc)
                                                     Return trc
                                                 End Function

                                      Assert.Equal(frmMain.LINE_CENTERCROSS, draw(main.mnuCenterCross).lmode)
                                      ' The centre cross has lines through x = cx and y = cy.
                                      ' Because cx + 1 stays blank, the vertical line is one pixel
                                      ' wide.
                                      Assert.True(drawn(cx, 20) AndAlso drawn(20, cy) AndAlso Not drawn(cx + 1, 20))
                                      Assert.Equal(frmMain.LINE_EDGE, draw(main.mnuEdge).lmode)
                                      ' The edge preset draws on the outermost columns and rows.
                                      ' Because x = 1 stays blank, the edge lines are one pixel
                                      ' wide.
                                      Assert.True(drawn(0, 20) AndAlso drawn(w - 1, 20) AndAlso drawn(20, h - 1) AndAlso Not drawn(1, 20))
                                      ' Margin 80%: a rectangle of 80% of the width, centred.
                                      Dim margin = draw(main.mnuM80)
                                      Assert.Equal({frmMain.LINE_MARGIN, 80}, {margin.lmode, margin.x1})
                                      ' Worked example: w = 400 gives CInt(320) = 320, then (400 -
                                      ' 320) / 2 = 40. So x = 40 must be drawn and x = 39 must
                                      ' not. The row cy - 50 keeps the check off the centre cross.
                                      Dim mx = CInt((w - CInt(w * 0.8)) / 2)
                                      Assert.True(drawn(mx, cy - 50) AndAlso Not drawn(mx - 1, cy - 50))
                                      ' Mesh 50: lines every 50 pixels out from the centre cross.
                                      Dim mesh = draw(main.ToolStripMenuItem32)
                                      Assert.Equal({frmMain.LINE_MESH, 50}, {mesh.lmode, mesh.x1})
                                      ' The mesh entry keeps its spacing 50 in x1. The column cx +
                                      ' 25 lies between two mesh lines, so it must stay blank.
                                      Assert.True(drawn(cx + 50, 20) AndAlso drawn(cx - 50, 20) AndAlso Not drawn(cx + 25, 20))
                                  Finally
                                      main.mnuClear.PerformClick()
                                      main.mnuExtTrans.PerformClick()
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Test: each click flips TopMost and sets the item's Checked to the same value. Comparing
    ''' against the starting value makes the test pass from either start state.
    ''' </summary>
    <Fact>
    Public Sub AlwaysOnTopSetsAndClearsTopMost()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                                  Dim was = main.TopMost
                                  main.mnuAlwaysTop.PerformClick()
                                  Assert.Equal(Not was, main.TopMost)
                                  Assert.Equal(main.TopMost, main.mnuAlwaysTop.Checked)
                                  main.mnuAlwaysTop.PerformClick()
                                  Assert.Equal(was, main.TopMost)
                                  Assert.Equal(was, main.mnuAlwaysTop.Checked)
                              End Sub)
    End Sub

    ''' <summary>
    ''' Test: a 30 × 20 PNG is written to the temp folder. Loading it through the dialog must leave
    ''' pbx.Image at exactly that size, and mnuImageClear must set Image to Nothing.
    ''' </summary>
    <Fact>
    Public Sub BackgroundImageChosenInTheDialogIsShownAndCleared()
        Dim png = Path.Combine(Path.GetTempPath(), "tgl-back.png")
        Using bmp As New Bitmap(30, 20)
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        Dim main = AppFixture.Main
        AppFixture.AtLevel(3, Sub()
                                  AppFixture.FileToOpen = png
                                  main.mnuImageLoad.PerformClick()
                                  Assert.Equal(New Size(30, 20), main.pbx.Image.Size)
                                  main.mnuImageClear.PerformClick()
                                  Assert.Null(main.pbx.Image)
                              End Sub)
    End Sub

    ''' <summary>
    ''' Test: the description label is read from the dialog handed to the WhenShown handler after
    ''' the menu click. It must read the level 3 licence name followed by " License".
    ''' </summary>
    <Fact>
    Public Sub VersionShowsTheLicenceLineOfTheMode()
        Dim line As String = Nothing
        AppFixture.AtLevel(3, Sub() AppFixture.WhenShown("frmVersion", Sub(dlg) line = DirectCast(dlg, frmVersion).lblDescription.Text,
                                                         Sub() AppFixture.Main.mnuVersion.PerformClick()))
        Assert.Equal($"{LicenseDefine.LICENSE_NAME(3)} License", line)
    End Sub

    ''' <summary>
    ''' Test: runs without AtLevel. A 1.5 s timer ticks on the UI thread while mnuDemo's click is
    ''' still running. shown keeps the status text of the first tick, which must be "DEMO", and
    ''' presses must be exactly 1, so the first Esc ended the demo.
    ''' </summary>
    <Fact>
    Public Sub DemoRunsUntilEscAndPutsTheCountBack()
        Dim main = AppFixture.Main
        AppFixture.Run(Sub()
                           Dim count = main.stsCount.Text
                           Dim bounds = main.Bounds
                           Dim shown As String = Nothing
                           Dim presses = 0
                           Dim watch = Diagnostics.Stopwatch.StartNew()
                           Using tim As New Timer With {.Interval = 1500}
                               ' One Esc, while the first image is shown, stops the demo. Should it not, Esc
                               ' is pressed again after 8 s, so that the test ends either way.
                               AddHandler tim.Tick, Sub()
                                                        ' If(shown, …) keeps only the first value seen;
                                                        ' later ticks do not overwrite it.
                                                        shown = If(shown, main.stsCount.Text)
                                                        ' Trace: the tick at 1.5 s presses Esc (presses =
                                                        ' 1). Ticks at 3 s through 7.5 s return. The tick at
                                                        ' 9 s would press again, making presses 2 and
                                                        ' failing the assert.
                                                        If presses > 0 AndAlso watch.ElapsedMilliseconds < 8000 Then Return
                                                        presses += 1
                                                        AppFixture.KeyDownAt(main, Keys.Escape)
                                                    End Sub
                               tim.Start()
                               Try
                                   main.mnuDemo.PerformClick()
                                   ' The timer is stopped as soon as the click returns, so no
                                   ' later Esc reaches the window.
                                   tim.Stop()
                                   Assert.Equal("DEMO", shown)
                                   Assert.Equal(1, presses)
                                   ' Step 3 fades with its image shown: an opacity change without repaint keeps it.
                                   DEMO.LoadImage("TGL.demo_img2.jpg")
                                   main.chgOpacity(0.8, False)
                                   ' After the demo, the image survives the opacity change and the
                                   ' status count is back to its value before the demo.
                                   Assert.NotNull(main.pbx.Image)
                                   Assert.Equal(count, main.stsCount.Text)
                               Finally
                                   ' Opacity, image, window bounds and trace are all put back,
                                   ' whatever the demo or the asserts left.
                                   main.chgOpacity(1, False)
                                   main.ImageClear()
                                   main.Bounds = bounds
                                   frmTrace.TraceClear()
                               End Try
                           End Using
                       End Sub)
    End Sub

    ''' <summary>
    ''' Test at level 2: Right moves the pointer 1 pixel and Shift+Down moves it 10, so (100,100)
    ''' becomes (101,110) in pbx coordinates. In the rectangle tool, Esc after the first point
    ''' discards it, so the third click is the one that adds the entry.
    ''' </summary>
    <Fact>
    Public Sub ArrowKeysMoveThePointerAndEscCancelsTheFirstPoint()
        Dim main = AppFixture.Main
        AppFixture.AtLevel(2, Sub()
                                  Cursor.Position = main.pbx.PointToScreen(New Point(100, 100))
                                  AppFixture.KeyDownAt(main, Keys.Right)
                                  AppFixture.KeyDownAt(main, Keys.Down Or Keys.Shift)
                                  Assert.Equal(main.pbx.PointToScreen(New Point(101, 110)), Cursor.Position)

                                  main.mnuRectangle.PerformClick()
                                  Try
                                      Dim n = TraceCount()
                                      AppFixture.MouseDownAt(main.pbx, 50, 50)
                                      AppFixture.KeyDownAt(main, Keys.Escape)
                                      ' The next click is a first point again: nothing is drawn until the one after.
                                      AppFixture.MouseDownAt(main.pbx, 120, 90)
                                      Assert.Equal(n, TraceCount())
                                      AppFixture.MouseDownAt(main.pbx, 150, 130)
                                      Assert.Equal(n + 1, TraceCount())
                                  Finally
                                      ' Choosing mnuHorizontal in the Finally leaves the rectangle
                                      ' tool even when an assert fails.
                                      main.mnuHorizontal.PerformClick()
                                  End Try
                              End Sub)
    End Sub
End Class
