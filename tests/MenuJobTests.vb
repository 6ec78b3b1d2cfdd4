Imports TGL

''' <summary>
''' The menu items and toolbar buttons that had no handler, clicked on the started program at the
''' licence level that the menu table asks.
''' </summary>
Public Class MenuJobTests

    Private Shared Function TraceCount() As Integer
        Dim trc As New frmTrace.T_TRACE
        Return Global.TGL.My.MyProject.Forms.frmTrace.TraceGetLast(trc) + 1
    End Function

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
                       Assert.Contains("CURSOR CALIBRATION", main.Text)
                       Dim boxes = AppFixture.Boxes.Count
                       AppFixture.MouseDownAt(main.pbx, 103, 98)
                       Assert.DoesNotContain("CURSOR CALIBRATION", main.Text)
                       Assert.True(AppFixture.Boxes.Count > boxes)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CommandFileChosenInTheDialogIsRun()
        Dim cmd = Path.Combine(Path.GetTempPath(), "tgl-cmd-test.txt")
        File.WriteAllText(cmd, "# test" & vbLf & "HLINE=40,77,Red,2,Solid" & vbLf)
        AppFixture.AtLevel(3, Sub()
                       Dim before = TraceCount()
                       AppFixture.FileToOpen = cmd
                       AppFixture.Main.mnuCmdFile.PerformClick()
                       Assert.Equal(before + 1, TraceCount())
                   End Sub)
    End Sub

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
                       Dim trc As New frmTrace.T_TRACE
                       Global.TGL.My.MyProject.Forms.frmTrace.TraceGetLast(trc)
                       Assert.Equal(61, trc.x1)
                   End Sub)
    End Sub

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
End Class
