Imports System.Reflection
Imports TGL

''' <summary>
''' The Option dialog in the running program (AppFixture), pointed at a temporary INI file.
''' </summary>
Public Class OptionTests

    ''' <summary>
    ''' Runs test on the UI thread with frmMain.INI_FileName pointed at a new temporary file (not yet
    ''' written), and puts the name back and deletes the file after.
    ''' </summary>
    Private Shared Sub WithTempIni(test As Action(Of String))
        ' The "N" format gives 32 hex digits with no hyphens, so each run has its own file. The
        ' file is not created here, and File.Delete does not throw when it is missing.
        Dim iniName As String = Path.Combine(Path.GetTempPath(), $"tgl_opt_{Guid.NewGuid():N}.ini")
        AppFixture.Run(Sub()
                           ' INI_FileName is shared with the running program. Restoring it in the
                           ' Finally keeps later tests on the old file even if the test throws.
                           Dim oldIni As String = frmMain.INI_FileName
                           frmMain.INI_FileName = iniName
                           Try
                               test(iniName)
                           Finally
                               frmMain.INI_FileName = oldIni
                               File.Delete(iniName)
                           End Try
                       End Sub)
    End Sub

    ''' <summary>
    ''' Test: options set in the dialog and confirmed with OK are checked through frmMain's own fit
    ''' reader and through the raw keys in the file.
    ''' </summary>
    <Fact>
    Public Sub OkWritesWhatTheMainWindowReadsBack()
        Dim main = AppFixture.Main
        WithTempIni(Sub(iniName)
                        Using frm As New frmOption()
                            frm.Show()
                            frm.cmbTrans.SelectedIndex = frm.cmbTrans.FindStringExact("80%")
                            frm.cmbDefaultColor.SelectedIndex = frm.cmbDefaultColor.FindStringExact("Blue")
                            ' Fit 2: double-click its row, change it, Update.
                            frm.tbcOption.SelectedIndex = 2
                            frm.lvwFit.Items(1).Selected = True
                            ' OnDoubleClick is protected on Control, so it is invoked through
                            ' reflection to raise lvwFit's DoubleClick for the selected row 1, the
                            ' second fit.
                            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.lvwFit, {EventArgs.Empty})
                            frm.txtFitTitle.Text = "Target Window"
                            frm.txtFitMenu.Text = "Target"
                            frm.numFitWidth.Value = 640
                            frm.Button1.PerformClick()
                            frm.btnOK.PerformClick()
                        End Using

                        ' frmMain's own reader takes the fit back from the file.
                        OptionCore.opt.SetFit(2, "", "", Rectangle.Empty)
                        main.LoadINI_Fit(iniName)
                        Assert.Equal("Target Window", OptionCore.opt.fit(1).title)
                        Assert.Equal(640, OptionCore.opt.fit(1).rect.Width)
                        ' The keys LoadINI_Setting and CheckINIVersion read; the colour is the
                        ' raw index (LoadINI_Setting adds the menu offset).
                        Dim ini As New INIFile(iniName)
                        ' The file must carry DEF_INIVER, the version CheckINIVersion compares.
                        Assert.Equal(frmMain.DEF_INIVER, ini.ReadValueString("VERSION", "version", ""))
                        Assert.Equal(80, ini.ReadValueInt("SETTING", "transparent", 100))
                        Assert.Equal(COLOR_BLUE, ini.ReadValueInt("SETTING", "default_color", 0))
                    End Sub)
    End Sub

    ''' <summary>
    ''' Test: after a change to 50%, Close must leave the temp INI unwritten, so the file still does
    ''' not exist.
    ''' </summary>
    <Fact>
    Public Sub CloseWritesNothing()
        WithTempIni(Sub(iniName)
                        Using frm As New frmOption()
                            frm.Show()
                            frm.cmbTrans.SelectedIndex = frm.cmbTrans.FindStringExact("50%")
                            frm.btnClose.PerformClick()
                        End Using
                        Assert.False(File.Exists(iniName))
                    End Sub)
    End Sub

    ''' <summary>
    ''' Test: four AUTOFIT keys are written to a temp INI. LoadINI_AutoFit must put title, cycle and
    ''' the negative target_left into opt, and tgl_height into frmMain.prmAFT.
    ''' </summary>
    <Fact>
    Public Sub AutoFitSectionReadBackIsKeptInOpt()
        Dim main = AppFixture.Main
        Dim iniName As String = Path.Combine(Path.GetTempPath(), $"tgl_aft_{Guid.NewGuid():N}.ini")
        AppFixture.Run(Sub()
                           Dim saved = OptionCore.opt.aftTargetTitle
                           Dim savedAft = frmMain.prmAFT
                           Dim ini As New INIFile(iniName)
                           ini.WriteValueString("AUTOFIT", "title", "Target Window")
                           ini.WriteValueInt("AUTOFIT", "cycle", 5)
                           ini.WriteValueInt("AUTOFIT", "target_left", -40)
                           ini.WriteValueInt("AUTOFIT", "tgl_height", 480)
                           Try
                               main.LoadINI_AutoFit(iniName)
                               Assert.Equal("Target Window", OptionCore.opt.aftTargetTitle)
                               Assert.Equal(5, OptionCore.opt.aftCycle)
                               Assert.Equal(-40, OptionCore.opt.aftTarget.pos_x)
                               Assert.Equal(480, frmMain.prmAFT.tgl.siz_h)
                           Finally
                               ' The monitor is stopped in case loading started it. Then opt and
                               ' prmAFT get their saved values, and the file is removed.
                               WindowEventMonitor.StopMonitoring()
                               OptionCore.opt.SetAutoFit(saved, savedAft.cyc, savedAft.detect, savedAft.target, savedAft.tgl)
                               frmMain.prmAFT = savedAft
                               File.Delete(iniName)
                           End Try
                       End Sub)
    End Sub

    ''' <summary>
    ''' Test: JudgeGap = 500 is written to the file. The dialog opened from the menu at level 2 must
    ''' show DEFAULT_GAP, and gap starts at -1 so a dialog never read shows as a failure.
    ''' </summary>
    <Fact>
    Public Sub OutOfRangeIniValueOpensTheDialogWithTheDefault()
        Dim gap As Decimal = -1
        WithTempIni(Sub(iniName)
                             File.WriteAllText(iniName, "[SETTING]" & vbCrLf & "JudgeGap=500" & vbCrLf)
                             AppFixture.AtLevel(2, Sub() AppFixture.WhenShown("frmOption", Sub(dlg) gap = DirectCast(dlg, frmOption).numJudgeGap.Value,
                                                                              Sub() AppFixture.Main.mnuOption.PerformClick()))
                    End Sub)
        Assert.Equal(CDec(DEFAULT_GAP), gap)
    End Sub
End Class
