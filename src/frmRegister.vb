Imports System.IO

''' <summary>
''' The register dialog: the e-mail and license key of a purchased licence. frmMain opens it through
''' frmChildOpen, which makes frmMain its owner; the licence is written to the owner's keys folder.
''' </summary>
Public Class frmRegister

    ''' <summary>
    ''' An empty field is refused before any check. A key that matches no mode for the e-mail is
    ''' refused and the dialog stays open. A valid licence is written to LicenseManager.LICENSE_FILE
    ''' in the keys folder and read back with Inz, so LICENSE_MODE follows what the next start reads.
    ''' Menus and settings chosen at start keep their mode until the restart.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim email As String = txtMail.Text.Trim()
        Dim key As String = txtKey.Text.Trim()

        If email = "" OrElse key = "" Then
            CM.ErrMsg("Please enter the e-mail address and the license key.", "Register")
            Exit Sub
        End If

        Dim mode As Integer = LicenseManager.KeyMode(email, key)
        If mode = 0 Then
            CM.DebOut($"[ERR][LIC][REG]Key mismatch:{email}", 128UI)
            CM.ErrMsg("The license key is not valid for this e-mail address.", "Register")
            Exit Sub
        End If

        Dim keyDir As String = DirectCast(Owner, frmMain).GetKeyFileDir()
        Directory.CreateDirectory(keyDir)
        File.WriteAllLines(Path.Combine(keyDir, LicenseManager.LICENSE_FILE), {email, key})
        Dim lic As New LicenseManager()
        lic.Inz(keyDir)
        CM.DebOut($"[INF][LIC][REG]Mode:{LicenseManager.LICENSE_MODE}", &H40000000UI)
        CM.InfoMsg($"Registered: {LICENSE_NAME(LicenseManager.LICENSE_MODE)} License.{vbCrLf}Please restart the application.", "Register")
        DialogResult = DialogResult.OK
    End Sub

End Class
