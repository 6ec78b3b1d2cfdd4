''' <summary>
''' Edits frmMain.JudgeGap through a numeric field. Load copies the current value and frmMain's
''' TopMost into this form, calls CM.ShowFormSize, then restores the saved position, which is saved
''' again on closing. Only OK writes the value back, as a Double, so any other close leaves JudgeGap
''' unchanged. Leaving the field passes it to CM.NumUndo and logs the value. Focus is queued with
''' BeginInvoke after Shown so it runs once pending messages are handled.
''' </summary>
Public Class frmJudgeGap
    Private Sub frmLoad()
        numJudgeGap.Value = frmMain.JudgeGap
        Me.TopMost = frmMain.TopMost
        CM.ShowFormSize(Me)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        frmMain.JudgeGap = Convert.ToDouble(numJudgeGap.Value)
        Me.Close()
    End Sub

    Private Sub frmJudgeGap_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frmLoad()
        WindowPositionManager.Restore(Me)
    End Sub

    Public Sub NumUpDnLeaveProc(sender As Object, e As EventArgs) Handles numJudgeGap.Leave
        CM.NumUndo(CType(sender, NumericUpDown))
        CM.DebOut($"[DEB][NUM][{CType(sender, NumericUpDown).Value.ToString}]", CM.LVL_DEBUG)
    End Sub

    Private Sub frmJudgeGap_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        WindowPositionManager.Save(Me)
    End Sub

    Private Sub frmJudgeGap_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.BeginInvoke(New Action(Sub()
                                      If numJudgeGap.CanFocus Then numJudgeGap.Focus()
                                  End Sub))

    End Sub
End Class
