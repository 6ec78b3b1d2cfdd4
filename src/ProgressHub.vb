''' <summary>
''' Shows the progress of a long run (a command text run, a trace load or replay, an edge search)
''' in a progress bar and its label. PROGRESS_INZ hands over up to two bar/label pairs; the id of
''' the other calls picks one of them: "1" the first pair, "2" the second. A pair given as Nothing,
''' or any other id, shows nothing.
''' The two Boolean arguments of BEGIN, UPDATEEX and END are False in every caller and change
''' nothing here.
''' </summary>
Public Module ProgressHub

    Private ReadOnly bars(1) As ToolStripProgressBar
    Private ReadOnly labels(1) As ToolStripStatusLabel
    ''' <summary>
    ''' The value last shown in each bar, so that UPDATEEX redraws only once per step.
    ''' </summary>
    Private ReadOnly lastValue(1) As Integer

    Public Sub PROGRESS_INZ(bar1 As ToolStripProgressBar, label1 As ToolStripStatusLabel,
                            bar2 As ToolStripProgressBar, label2 As ToolStripStatusLabel)
        bars(0) = bar1
        labels(0) = label1
        bars(1) = bar2
        labels(1) = label2
    End Sub

    ''' <summary>
    ''' Empties the bar and shows title in the label.
    ''' </summary>
    Public Sub PROGRESS_BEGIN(title As String, flg1 As Boolean, id As String, flg2 As Boolean)
        Dim i As Integer = PairIndex(id)
        If i < 0 Then Exit Sub
        lastValue(i) = 0
        ShowProgress(i, 0, title)
    End Sub

    ''' <summary>
    ''' Shows value out of total as a bar running from 0 to max (100: percent). The bar and label
    ''' are redrawn only when the shown value has grown by stp or more since the last redraw, or has
    ''' reached max, so that a long loop does not spend its time painting. For example, with stp 5
    ''' and max 100, 3 of 100 leaves the bar at 0 and 5 of 100 moves it to 5. A total of 0 or less
    ''' shows 0; a value past total shows max.
    ''' </summary>
    Public Sub PROGRESS_UPDATEEX(value As Integer, total As Integer, title As String, stp As Integer,
                                 flg1 As Boolean, id As String, flg2 As Boolean, max As Integer)
        Dim i As Integer = PairIndex(id)
        If i < 0 Then Exit Sub
        Dim pos As Integer = 0
        If total > 0 Then
            pos = CInt(Math.Min(CLng(value) * max \ total, max))
        End If
        If (pos - lastValue(i) < stp) AndAlso (pos <> max) Then Exit Sub
        If bars(i) IsNot Nothing Then bars(i).Maximum = max
        lastValue(i) = pos
        ShowProgress(i, pos, $"{title} {pos}%")
    End Sub

    ''' <summary>
    ''' Empties the bar and the label.
    ''' </summary>
    Public Sub PROGRESS_END(title As String, flg1 As Boolean, id As String, flg2 As Boolean)
        Dim i As Integer = PairIndex(id)
        If i < 0 Then Exit Sub
        lastValue(i) = 0
        ShowProgress(i, 0, "")
    End Sub

    ''' <summary>
    ''' 0 or 1 for ids "1" and "2" when that pair has a bar or a label; otherwise -1.
    ''' </summary>
    Private Function PairIndex(id As String) As Integer
        Dim i As Integer
        Select Case id
            Case "1"
                i = 0
            Case "2"
                i = 1
            Case Else
                Return -1
        End Select
        If bars(i) Is Nothing AndAlso labels(i) Is Nothing Then Return -1
        Return i
    End Function

    ''' <summary>
    ''' The strip is refreshed at once: the callers run their loops on the UI thread without
    ''' pumping messages, so an ordinary invalidate would be painted only after the run.
    ''' </summary>
    Private Sub ShowProgress(i As Integer, pos As Integer, text As String)
        If bars(i) IsNot Nothing Then bars(i).Value = pos
        If labels(i) IsNot Nothing Then labels(i).Text = text
        Dim strip As ToolStrip = If(bars(i)?.Owner, labels(i)?.Owner)
        strip?.Refresh()
    End Sub

End Module
