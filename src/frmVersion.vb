Option Strict On
Imports System.ComponentModel
Imports System.Diagnostics.FileVersionInfo
Imports System.Reflection

''' <summary>
''' Window that shows the program's assembly details, executable version and license state, saving
''' and restoring its own position across openings.
''' </summary>
Public Class frmVersion

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Close raises FormClosing, so closing with this button saves the window position through
        ' the same path as any other close.
        Me.Close()
    End Sub

    Private Sub frmVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The designer sets FixedSingle, so the borders are removed here at run time.
        txtVersion.BorderStyle = BorderStyle.None
        txtLicense.BorderStyle = BorderStyle.None

        VersionInfo()
        CM.ShowFormSize(Me)

        ' Restore runs last in Load, after the content is filled; Save in FormClosing stores the
        ' position it reapplies on the next opening.
        WindowPositionManager.Restore(Me)
    End Sub

    Private Sub VersionInfo()
        Dim asm As Assembly = System.Reflection.Assembly.GetExecutingAssembly

        ' ===== AssemblyInfo の値 =====
        Dim title As String = asm.GetCustomAttribute(Of AssemblyTitleAttribute)()?.Title
        Dim description As String = asm.GetCustomAttribute(Of AssemblyDescriptionAttribute)()?.Description
        Dim company As String = asm.GetCustomAttribute(Of AssemblyCompanyAttribute)()?.Company
        Dim product As String = asm.GetCustomAttribute(Of AssemblyProductAttribute)()?.Product
        ' バージョン（3 種）
        Dim asmVersion As System.Version = asm.GetName().Version           ' AssemblyVersion
        Dim fileVersion As String = asm.GetCustomAttribute(Of AssemblyFileVersionAttribute)()?.Version ' AssemblyFileVersion
        Dim copyright As String = asm.GetCustomAttribute(Of AssemblyCopyrightAttribute)()?.Copyright

        Dim exeVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Windows.Forms.Application.ExecutablePath)
        Dim version As String = $"{exeVersionInfo.FileMajorPart}.{exeVersionInfo.FileMinorPart}.{exeVersionInfo.FileBuildPart}"
        ' ===== 表示 =====
        txtVersion.Clear()
        lblTitle.Text = $"{title}"
        lblDescription.Text = $"{description}"
        lblDescription.Text = $"{LicenseManager.GetLicenseString}"
        lblVersion.Text = $"Version {version}"
        txtVersion.AppendText($"{company}" & vbCrLf)
        txtVersion.AppendText($"{copyright}")

        IconLicense(LicenseManager.LICENSE_MODE)

    End Sub

    Private Sub IconLicense(lic As Integer)
        ' The license mode is used as the image index. Modes 0 and 1 both show trial.png, and any
        ' mode outside 0 to 4 throws.
        pbxLicense.Image = imgLicense.Images(LicenseManager.LICENSE_MODE)

    End Sub

    Private Sub frmVersion_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        WindowPositionManager.Save(Me)
    End Sub
End Class
