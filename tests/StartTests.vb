Imports TGL

Public Class StartTests
    <Fact>
    Public Sub StartOpensMainWindowInTrialWithLicenceNameInTitle()
        Dim main = AppFixture.Main
        AppFixture.Run(Sub()
                           Assert.True(main.Visible)
                           Assert.Equal(1, LicenseManager.LICENSE_MODE)
                           Assert.Contains(LicenseDefine.LICENSE_NAME(1), main.Text)
                           ' The menu table's trial level: Horizontal (1) enabled, Circle (3) not.
                           Assert.True(main.mnuHorizontal.Enabled)
                           Assert.False(main.mnuCircle.Enabled AndAlso main.mnuCircle.Visible)
                       End Sub)
        Assert.Contains(AppFixture.Boxes, Function(b) b.Contains("Infomation"))
        ' The defaults that LoadINI_Setting reads (no INI file in the trial) were checked.
        Assert.Subset(New HashSet(Of String)(AppFixture.StartChecked), New HashSet(Of String)({"mnuHorizontal", "mnuSolid", "mnuBlack", "mnuW1"}))
    End Sub

    <Fact>
    Public Sub HorizontalLineDrawnWithGoLineAppearsInTraceList()
        Dim main = AppFixture.Main
        AppFixture.Run(Sub()
                           Dim trc As New frmTrace.T_TRACE
                           main.goLine(frmMain.LINE_H, 40, 123, 0, 0, 0, Color.Red, 2, 0, False, TRACE_LINE_ADD, False, False, False)
                           Dim idx = Global.TGL.My.MyProject.Forms.frmTrace.TraceGetLast(trc)
                           Assert.True(idx >= 0)
                           Assert.Equal(frmMain.LINE_H, trc.lmode)
                           Assert.Equal(123, trc.y1)
                       End Sub)
    End Sub

    <Fact>
    Public Sub StartArgumentsAreReadAsArgsProcReadsThem()
        ' A switch with a value, one without, and keys without regard to case.
        Dim args = AppFixture.Main.ParseArguments("/", {"/c", "cmd.txt", "/D", "/B", "FF0000"})
        Assert.Equal("cmd.txt", args("C"))
        Assert.Equal("", args("d"))
        Assert.Equal("FF0000", args("B"))
        ' With another separator, a switch followed by a switch still has no value.
        Assert.Equal("", AppFixture.Main.ParseArguments("-", {"-D", "-C", "cmd.txt"})("D"))
    End Sub
End Class
