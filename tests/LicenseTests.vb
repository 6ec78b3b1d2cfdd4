''' <summary>
''' Tests licensing: how LicenseManager.Inz reads a keys folder, which menus MenuTable.AllowMenu
''' allows at the trial level, and the Register dialog refusing bad input. LICENSE_MODE is shared
''' static state, so each test that changes it saves it first and restores it in Finally. Folder
''' tests use a fresh temporary folder and delete it afterwards. Register tests run on the started
''' program's UI thread through AppFixture, which answers any message box.
''' </summary>
Public Class LicenseTests

    Private Shared Function NewKeyDir() As String
        ' A new GUID in each folder name keeps tests from reading each other's license files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "tgl_keys_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' The Register dialog shown in the started program, with the e-mail and key typed in and OK
    ''' clicked; the error box that it may open is answered by AppFixture.
    ''' </summary>
    Private Shared Sub RegisterWith(mail As String, key As String)
        AppFixture.Run(Sub()
                           Dim saved As Integer = LicenseManager.LICENSE_MODE
                           Dim boxes = AppFixture.Boxes.Count
                           Try
                               Using dlg As New frmRegister()
                                   ' Show, not ShowDialog, so PerformClick runs at once on this
                                   ' thread. Main as owner lets btnOK_Click find the keys folder.
                                   dlg.Show(AppFixture.Main)
                                   dlg.txtMail.Text = mail
                                   dlg.txtKey.Text = key
                                   dlg.btnOK.PerformClick()
                                   ' A refusal leaves the mode as it was, does not set
                                   ' DialogResult.OK, and opens at least one box (the error
                                   ' message).
                                   Assert.Equal(saved, LicenseManager.LICENSE_MODE)
                                   Assert.NotEqual(DialogResult.OK, dlg.DialogResult)
                                   Assert.True(AppFixture.Boxes.Count > boxes)
                               End Using
                           Finally
                               LicenseManager.LICENSE_MODE = saved
                           End Try
                       End Sub)
    End Sub

    <Fact>
    Public Sub InzWithEmptyKeysFolderGivesTrial()
        Dim saved As Integer = LicenseManager.LICENSE_MODE
        Dim dir As String = NewKeyDir()
        Try
            Assert.Equal(1, New LicenseManager().Inz(dir))
            Assert.Equal(1, LicenseManager.LICENSE_MODE)
        Finally
            LicenseManager.LICENSE_MODE = saved
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub InzRefusesLicenseFileWithWrongKey()
        Dim saved As Integer = LicenseManager.LICENSE_MODE
        Dim dir As String = NewKeyDir()
        File.WriteAllLines(Path.Combine(dir, LicenseManager.LICENSE_FILE), {"user@example.com", New String("0"c, 64)})
        Try
            ' Set above trial first, so the checks below show that Inz lowered it.
            LicenseManager.LICENSE_MODE = 3
            Assert.Equal(1, New LicenseManager().Inz(dir))
            Assert.False(LicenseManager.JudgeLicense(2))
        Finally
            LicenseManager.LICENSE_MODE = saved
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub AllowMenuFollowsLevelInTrial()
        Dim main = AppFixture.Main
        AppFixture.Run(Sub()
                           ' At level 1 the circle menu is refused and the horizontal one allowed.
                           Assert.False(MenuTable.AllowMenu(main.MENU_TABLE_MAIN, main.mnuCircle, 1))
                           Assert.True(MenuTable.AllowMenu(main.MENU_TABLE_MAIN, main.mnuHorizontal, 1))
                       End Sub)
    End Sub

    <Fact>
    Public Sub RegisterRefusesWrongKey()
        RegisterWith("user@example.com", New String("0"c, 64))
    End Sub

    <Fact>
    Public Sub RegisterRefusesEmptyMail()
        ' frmRegister refuses an empty field before it checks the key.
        RegisterWith("", New String("0"c, 64))
    End Sub

End Class
