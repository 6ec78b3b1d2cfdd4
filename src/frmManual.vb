''' <summary>
''' One trace entry set by its numbers: position, angle, mode, width, style and colour.
''' ManualEdit opens it modally on a row of the trace list and hands the result to
''' frmTrace.TraceEditUpdate. Opened plainly (the debug menu's Manual), OK adds the entry to the
''' trace list as a new row.
''' </summary>
Public Class frmManual

    ''' <summary>
    ''' The entry shown. A mode or colour that has no place in the lists (Mesh, a colour outside
    ''' the palette) comes back from the form unchanged, as do the fields the form does not show.
    ''' </summary>
    Private wkTRC As frmTrace.T_TRACE

    ''' <summary>
    ''' Fills the lists from frmMain's tables and shows a new entry as the trace window's Add
    ''' starts it. The lists hold the modes 10 to 16 and the palette, the ranges the trace file
    ''' check accepts.
    ''' </summary>
    Public Sub inzParam()
        Dim trc As New frmTrace.T_TRACE

        cmbMode.Items.Clear()
        For Each kv As KeyValuePair(Of Integer, String) In frmMain.DrawMode
            If frmMain.LINE_H <= kv.Key AndAlso kv.Key <= frmMain.LINE_C Then
                cmbMode.Items.Add(kv.Value)
            End If
        Next
        cmbStyle.Items.Clear()
        For Each kv As KeyValuePair(Of Integer, String) In frmMain.PenStyle
            cmbStyle.Items.Add(kv.Value)
        Next
        cmbColor.Items.Clear()
        cmbColor.DisplayMember = "Name"
        For Each kv As KeyValuePair(Of Integer, Color) In frmMain.DrawColor
            cmbColor.Items.Add(kv.Value)
        Next

        trc.lmode = frmMain.DEFAULT_LINE
        trc.lwidth = 3
        trc.lstyle = LINE_STYLE_SOLID
        trc.lcolor = frmMain.GetDrawColorCode(0)
        ParamToForm(trc)
        CM.DebOut("[DEB][MAN][INZ]", CM.DP_DEB_USER)
    End Sub

    ''' <summary>
    ''' Modal. On OK the edited entry goes to frmTrace.TraceEditUpdate, which writes it to the row
    ''' frmTrace.wIdx names; on Cancel nothing changes.
    ''' </summary>
    Public Sub ManualEdit(ByVal trc As frmTrace.T_TRACE)
        CM.DebOut("[DEB][MAN][EDT]", CM.DP_DEB_USER)
        ParamToForm(trc)
        ' A form left open from the debug menu cannot be shown modally while visible.
        If Me.Visible Then Me.Hide()
        Me.TopMost = frmMain.TopMost

        If Me.ShowDialog() = DialogResult.OK Then
            frmTrace.TraceEditUpdate(FormToParam())
        End If
    End Sub

    Private Sub ParamToForm(ByVal trc As frmTrace.T_TRACE)
        wkTRC = trc

        SetNum(numX1, trc.x1)
        SetNum(numY1, trc.y1)
        SetNum(numX2, trc.x2)
        SetNum(numY2, trc.y2)
        SetNum(numDeg, trc.deg)
        SetNum(numWidth, trc.lwidth)
        ' An item not in the list leaves the selection empty.
        cmbMode.SelectedItem = frmMain.GetDrawModeString(trc.lmode)
        cmbStyle.SelectedItem = frmMain.GetPenStyleString(trc.lstyle)
        cmbColor.SelectedIndex = -1
        For i As Integer = 0 To cmbColor.Items.Count - 1
            ' Compared by value: a colour read back from the trace list is built from its name.
            If CType(cmbColor.Items(i), Color).ToArgb() = trc.lcolor.ToArgb() Then
                cmbColor.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Function FormToParam() As frmTrace.T_TRACE
        Dim trc As frmTrace.T_TRACE = wkTRC

        trc.x1 = CInt(numX1.Value)
        trc.y1 = CInt(numY1.Value)
        trc.x2 = CInt(numX2.Value)
        trc.y2 = CInt(numY2.Value)
        trc.deg = CSng(numDeg.Value)
        trc.lwidth = CInt(numWidth.Value)
        If cmbMode.SelectedIndex >= 0 Then
            trc.lmode = frmMain.GetDrawModeInteger(CStr(cmbMode.SelectedItem))
        End If
        If cmbStyle.SelectedIndex >= 0 Then
            trc.lstyle = frmMain.GetPenStyleInteger(CStr(cmbStyle.SelectedItem))
        End If
        If cmbColor.SelectedIndex >= 0 Then
            trc.lcolor = CType(cmbColor.SelectedItem, Color)
        End If
        CM.DebOut($"[DEB][MAN][GET]({trc.x1},{trc.y1})-({trc.x2},{trc.y2})[{trc.deg}][{trc.lmode}][{trc.lwidth}][{trc.lstyle}][{trc.lcolor.Name}]", CM.DP_DEB_USER)
        Return trc
    End Function

    ''' <summary>
    ''' A value outside the field's range is shown at the nearest end of it (Value would throw).
    ''' </summary>
    Private Sub SetNum(ByVal num As NumericUpDown, ByVal value As Decimal)
        num.Value = Math.Max(num.Minimum, Math.Min(num.Maximum, value))
    End Sub

    ''' <summary>
    ''' Modal, the button's DialogResult closes the form and ManualEdit hands the entry on. Opened
    ''' plainly, OK adds the entry as frmTrace's Add would.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Me.Modal Then Exit Sub

        frmTrace.wIdx = frmTrace.TRACE_ADD_EDIT
        frmTrace.TraceEditUpdate(FormToParam())
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If Not Me.Modal Then Me.Hide()
    End Sub

    Private Sub frmManual_Load(sender As Object, e As EventArgs) Handles Me.Load
        WindowPositionManager.Restore(Me)
    End Sub

    ''' <summary>
    ''' Closed by the user, the form is only hidden, so the default instance keeps its lists.
    ''' </summary>
    Private Sub frmManual_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        WindowPositionManager.Save(Me)
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Me.Modal Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
