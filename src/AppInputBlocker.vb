''' <summary>
''' Named blocks of the user's mouse and keyboard input while the program works on its own (a
''' command text run "CMD", a trace replay "TRACE", an edge search "DETECT"). Blocks nest: input
''' stays blocked while any name is held, so a replay's Unblock("TRACE") inside a command run
''' leaves the run's "CMD" in force. Esc is never blocked, so that it still reaches the forms'
''' KeyDown and stops a replay (_ESC_KEY_).
''' The input is dropped by a message filter on the application's message loop; it is added with
''' the first name and removed with the last, and it also works on the Application.DoEvents the
''' long runs call.
''' </summary>
Public Module AppInputBlocker

    Private Const WM_NCMOUSEFIRST As Integer = &HA0     ' WM_NCMOUSEMOVE
    Private Const WM_NCMOUSELAST As Integer = &HAD      ' WM_NCXBUTTONDBLCLK
    Private Const WM_KEYFIRST As Integer = &H100        ' WM_KEYDOWN
    Private Const WM_KEYLAST As Integer = &H109
    Private Const WM_MOUSEFIRST As Integer = &H200      ' WM_MOUSEMOVE
    Private Const WM_MOUSELAST As Integer = &H20E       ' WM_MOUSEHWHEEL

    Private ReadOnly blockKeys As New HashSet(Of String)
    Private filter As InputFilter

    ''' <summary>
    ''' Blocks input under the name key until Unblock(key). Every caller passes 0 for n, and no
    ''' other value is given a meaning. Blocking a name already held changes nothing.
    ''' </summary>
    Public Sub Block(key As String, n As Integer)
        blockKeys.Add(key)
        If filter Is Nothing Then
            filter = New InputFilter()
            Application.AddMessageFilter(filter)
        End If
        CM.DebOut($"[DEB][BLK][ON][{key}][{String.Join(",", blockKeys)}]", LVL_DEBUG)
    End Sub

    ''' <summary>
    ''' Releases the name key. Input comes back only when no other name is held.
    ''' </summary>
    Public Sub Unblock(key As String)
        blockKeys.Remove(key)
        If blockKeys.Count = 0 AndAlso filter IsNot Nothing Then
            Application.RemoveMessageFilter(filter)
            filter = Nothing
        End If
        CM.DebOut($"[DEB][BLK][OFF][{key}][{String.Join(",", blockKeys)}]", LVL_DEBUG)
    End Sub

    ''' <summary>
    ''' Drops every mouse message (client and non-client area) and every key message except those
    ''' of Esc, whose wParam is the Esc key code for key down/up and its character for WM_CHAR.
    ''' A modal dialog is let through: the runs show their messages (CM.ErrMsg) before they
    ''' unblock, and the user must be able to answer them.
    ''' </summary>
    Private Class InputFilter
        Implements IMessageFilter

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Dim drop As Boolean
            Select Case m.Msg
                Case WM_KEYFIRST To WM_KEYLAST
                    drop = m.WParam.ToInt64() <> Keys.Escape
                Case WM_MOUSEFIRST To WM_MOUSELAST, WM_NCMOUSEFIRST To WM_NCMOUSELAST
                    drop = True
                Case Else
                    drop = False
            End Select
            If drop Then
                Dim frm As Form = Control.FromChildHandle(m.HWnd)?.FindForm()
                If frm IsNot Nothing AndAlso frm.Modal Then drop = False
            End If
            Return drop
        End Function
    End Class

End Module
