' Finds a top-level window whose title exactly equals frmMain.prmAFT.AFT_TARGET_TITLE, using
' user32 FindWindowW, and prints its screen rectangle and size into txt. An empty title or no
' matching window writes a message and exits early. Those early exits also skip copying
' frmMain.TopMost at the end.
Option Strict On
Option Explicit On

Public Class frmTargetInfomation
    Public tit As String

    ''' <summary>
    ''' Sequential layout keeps the left, top, right, bottom order of the Win32 RECT, so
    ''' GetWindowRect can fill it by reference.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Private Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="FindWindowW", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Public Shared Function FindWindow(
    ByVal lpClassName As String,
    ByVal lpWindowName As String
) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowRect(ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function

    Private Sub frmLoad()
        Dim hWnd As IntPtr
        Dim rc As New RECT()

        Call DebOut($"[INF][TGT][{frmMain.prmAFT.AFT_TARGET_TITLE}]", LVL_INFO)

        If (frmMain.prmAFT.AFT_TARGET_TITLE = "") Then
            txt.AppendText("AutoFit ""Target Window Title"" Not Found.")
            Exit Sub
        Else
            txt.Clear()
            ' Passing Nothing as the class name matches a window of any class.
            hWnd = FindWindow(Nothing, frmMain.prmAFT.AFT_TARGET_TITLE)
            If (hWnd = IntPtr.Zero) Then
                txt.AppendText($"[{frmMain.prmAFT.AFT_TARGET_TITLE}]Not Found")
                Exit Sub
            End If

            ' GetWindowRect gives screen coordinates of the whole window, frame included.
            GetWindowRect(hWnd, rc)

            txt.AppendText($"***{frmMain.prmAFT.AFT_TARGET_TITLE}***" & vbCrLf)
            txt.AppendText("(" & rc.left.ToString)
            txt.AppendText("," & rc.top.ToString)
            txt.AppendText(") - ")
            txt.AppendText("(" & rc.right.ToString)
            txt.AppendText("," & rc.bottom.ToString)
            txt.AppendText(")" & vbCrLf)
            ' For example, (100,50)-(900,650) gives width 800 and height 600.
            txt.AppendText("width:" & (rc.right - rc.left).ToString & vbCrLf)
            txt.AppendText("height:" & (rc.bottom - rc.top).ToString)
        End If

        Me.TopMost = frmMain.TopMost
    End Sub

    Private Sub frmTargetInfomation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call frmLoad()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub txt_TextChanged(sender As Object, e As EventArgs) Handles txt.TextChanged
    End Sub
End Class
