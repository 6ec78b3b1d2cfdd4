Public Class LicenseTests

    Private Shared Function NewKeyDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "tgl_keys_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Clicks OK on the shown dialog; a timer closes the message box the click opens (Mono's
    ''' MessageBox is a form, MessageBox+MessageBoxForm), unless another tick closed it first.
    ''' </summary>
    Private Shared Sub ClickOk(dlg As frmRegister)
        Using tim As New Timer() With {.Interval = 50}
            AddHandler tim.Tick, Sub()
                                     For Each frm As Form In Application.OpenForms
                                         If frm.GetType().Name.Contains("MessageBox") Then
                                             frm.Close()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
            tim.Start()
            dlg.btnOK.PerformClick()
        End Using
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
        Dim saved As Integer = LicenseManager.LICENSE_MODE
        Try
            Using f As New frmMain()
                Assert.False(MenuTable.AllowMenu(f.MENU_TABLE_MAIN, f.mnuCircle, 1))
                Assert.True(MenuTable.AllowMenu(f.MENU_TABLE_MAIN, f.mnuHorizontal, 1))
            End Using
        Finally
            LicenseManager.LICENSE_MODE = saved
        End Try
    End Sub

    <Fact>
    Public Sub RegisterRefusesWrongKey()
        Dim saved As Integer = LicenseManager.LICENSE_MODE
        LicenseManager.LICENSE_MODE = 1
        Try
            Using dlg As New frmRegister()
                dlg.Show()
                dlg.txtMail.Text = "user@example.com"
                dlg.txtKey.Text = New String("0"c, 64)
                ClickOk(dlg)
                Assert.Equal(1, LicenseManager.LICENSE_MODE)
                Assert.NotEqual(DialogResult.OK, dlg.DialogResult)
            End Using
        Finally
            LicenseManager.LICENSE_MODE = saved
        End Try
    End Sub

    <Fact>
    Public Sub RegisterRefusesEmptyMail()
        Using dlg As New frmRegister()
            dlg.Show()
            dlg.txtKey.Text = New String("0"c, 64)
            ClickOk(dlg)
            Assert.NotEqual(DialogResult.OK, dlg.DialogResult)
        End Using
    End Sub

End Class
