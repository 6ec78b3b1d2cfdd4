' Lets the user edit frmMain.degDiagonal as a positive magnitude in numAngle, with chkRev carrying
' the sign. On load, the spin box's range is fixed first, any stored value outside it is reset,
' and then the value is split into magnitude and sign. OK writes the signed value back to frmMain.
' The window position is restored on load and saved on closing.
Option Strict On
Option Explicit On

Public Class frmAngle

    Private Sub frmLoad()
        Call DebOut($"[INF][AGL][{frmMain.degDiagonal.ToString}]", LVL_DEBUG)

        numAngle.DecimalPlaces = 2  'FORM分離時に開発設定→表示にて設定
        numAngle.Increment = 0.01D
        numAngle.Minimum = 0.01D
        numAngle.Maximum = 89.99D

        ' A magnitude outside 0.01–89.99, such as 0 or -95, is reset to 1.0. This must happen
        ' before Value is assigned, because NumericUpDown throws when given a value outside
        ' Minimum..Maximum.
        If (Math.Abs(frmMain.degDiagonal) < Convert.ToSingle(numAngle.Minimum)) _
            Or (Convert.ToSingle(numAngle.Maximum) < Math.Abs(frmMain.degDiagonal)) _
        Then
            Call ErrMsg("Out-of-range value adjusted.", "")
            frmMain.degDiagonal = 1.0F
        End If

        ' For example, -30.5 shows as 30.50 with chkRev checked.
        numAngle.Value = CDec(Math.Abs(frmMain.degDiagonal))
        If (frmMain.degDiagonal < 0) Then
            chkRev.Checked = True
        Else
            chkRev.Checked = False
        End If

        Call ShowFormSize(Me)
        Me.TopMost = frmMain.TopMost
    End Sub

    Private Sub frmAngle_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call frmLoad()
        WindowPositionManager.Restore(Me)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If (chkRev.Checked) Then
            ' The sign is put back here, so 30.50 with the box checked stores -30.5.
            frmMain.degDiagonal = Convert.ToSingle(numAngle.Value * -1)
        Else
            frmMain.degDiagonal = Convert.ToSingle(numAngle.Value)
        End If
        Me.Close()
    End Sub

    Public Sub NumUpDnLeaveProc(sender As Object, e As EventArgs) Handles numAngle.Leave
        Call NumUndo(CType(sender, NumericUpDown))
        Call DebOut($"[DEB][NUM][{CType(sender, NumericUpDown).Value.ToString}]", LVL_DEBUG)
    End Sub

    Private Sub frmAngle_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        WindowPositionManager.Save(Me)
    End Sub

    Private Sub frmAngle_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Focus is queued through BeginInvoke so it runs after the Shown handler has returned.
        Me.BeginInvoke(
        New Action(Sub()
                       If numAngle.CanFocus Then numAngle.Focus()
                   End Sub))
    End Sub
End Class
