' Starts an executable and watches for its main window for a fixed number of seconds, reporting
' the outcome in a result structure rather than by throwing. StartExe checks the path, wait time
' and working directory, then starts the process directly without the shell. It polls every 100 ms
' until the whole wait has passed, even after a title is found or the process exits. Each poll
' calls TryGetWindowInformation, which writes into the same result by reference only when both a
' window handle and a non-blank title are available.
Option Strict On
Option Explicit On

Imports System.Diagnostics
Imports System.IO

Public Module ExeLaunchCore

    Public Const EXE_START_WAIT_DEFAULT_SEC As Integer = 10

    ''' <summary>
    ''' Poll interval. The last sleep is cut to the time left: with a 10 s wait and 9,950 ms
    ''' elapsed, it sleeps 50 ms.
    ''' </summary>
    Private Const EXE_START_WAIT_INTERVAL_MS As Integer = 100

    ''' <summary>
    ''' Success only means the process started. TimedOut is set whenever no title was obtained in a
    ''' non-zero wait, including when the process exited early.
    ''' </summary>
    Public Structure T_EXE_START_RESULT
        Public Success As Boolean
        Public TitleObtained As Boolean
        Public TimedOut As Boolean
        Public ProcessId As Integer
        Public WindowHandle As IntPtr
        Public WindowTitle As String
        Public ErrorMessage As String
    End Structure

    '*****************************************************************************
    '
    'Synopsis   : 指定された実行ファイルを起動する
    '
    'Parameters : (I)exePath          : 実行ファイルのパス
    '           : (I)arguments        : コマンドライン引数（省略時は空文字）
    '           : (I)waitSec         : 待機時間（秒）（省略時は 10 秒。0 の場合は待機せず戻る）
    '           : (I)workingDirectory: 作業ディレクトリ（省略時は実行ファイルのあるディレクトリ）
    'Returns    : T_EXE_START_RESULT
    '
    '*****************************************************************************
    Public Function StartExe(exePath As String,
                             Optional arguments As String = "",
                             Optional waitSec As Integer = EXE_START_WAIT_DEFAULT_SEC,
                             Optional workingDirectory As String = "") As T_EXE_START_RESULT

        Dim result As New T_EXE_START_RESULT With {
            .Success = False,
            .TitleObtained = False,
            .TimedOut = False,
            .ProcessId = 0,
            .WindowHandle = IntPtr.Zero,
            .WindowTitle = "",
            .ErrorMessage = ""
        }

        If String.IsNullOrWhiteSpace(exePath) Then
            result.ErrorMessage = "The executable path is empty."
            Return result
        End If

        ' Zero is valid and means return straight after starting; only negative values are
        ' rejected.
        If waitSec < 0 Then
            result.ErrorMessage = "The wait time must be zero or greater."
            Return result
        End If

        Dim exeFullPath As String

        Try
            ' Relative paths resolve against the calling process's current directory. Invalid path
            ' text is reported through ErrorMessage.
            exeFullPath = Path.GetFullPath(exePath.Trim())
        Catch ex As Exception
            result.ErrorMessage = ex.Message
            Return result
        End Try

        If Not File.Exists(exeFullPath) Then
            result.ErrorMessage = $"The executable file was not found: {exeFullPath}"
            Return result
        End If

        Dim workingDirectoryToUse As String = workingDirectory.Trim()

        If String.IsNullOrWhiteSpace(workingDirectoryToUse) Then
            ' GetDirectoryName can give Nothing for a root path, which the check below rejects.
            workingDirectoryToUse = Path.GetDirectoryName(exeFullPath)
        Else
            Try
                workingDirectoryToUse = Path.GetFullPath(workingDirectoryToUse)
            Catch ex As Exception
                result.ErrorMessage = ex.Message
                Return result
            End Try
        End If

        If String.IsNullOrWhiteSpace(workingDirectoryToUse) OrElse
           Not Directory.Exists(workingDirectoryToUse) Then
            result.ErrorMessage = $"The working directory was not found: {workingDirectoryToUse}"
            Return result
        End If

        ' With UseShellExecute off, FileName is run directly, not opened by file association, and
        ' Arguments is passed as given.
        Dim processStartInfo As New ProcessStartInfo() With {
            .FileName = exeFullPath,
            .Arguments = arguments,
            .WorkingDirectory = workingDirectoryToUse,
            .UseShellExecute = False
        }

        Try
            ' Leaving the Using block disposes only this Process object; the launched program
            ' keeps running.
            Using proc As Process = Process.Start(processStartInfo)
                If proc Is Nothing Then
                    result.ErrorMessage = "The process could not be started."
                    Return result
                End If

                ' Set before any window check, so a started process counts as success even if no
                ' title is ever found.
                result.Success = True
                result.ProcessId = proc.Id

                ' 0 秒指定時は起動処理の中で待機せず、終了判定も行わず、
                ' 現時点で取得できているタイトル情報を返す。
                If waitSec = 0 Then
                    ' There is a single immediate read here, and TimedOut and ErrorMessage stay
                    ' unset whatever it finds.
                    TryGetWindowInformation(proc, result)
                    Return result
                End If

                ' Converting to Long first keeps large values in range; 3,000,000 s times 1000
                ' would overflow Integer.
                Dim waitMs As Long = CLng(waitSec) * 1000L
                Dim sw As Stopwatch = Stopwatch.StartNew()
                Dim exited As Boolean = False

                ' waitSec が 0 以外の場合は、ここで如何なる場合も指定秒数だけ待つ。
                ' 実行中のままでもタイムアウトだが、タイトルが取得できていればタイトルを返す。
                ' プロセスがすぐに終了した場合でも、タイトルが取得できていれば返す。
                ' 一方、タイトルが取得できていない場合は、タイトルを取得できていないことを返す。
                Do
                    ' Once the process is known to have exited, it is no longer queried, but the
                    ' loop still sleeps out the full wait.
                    If exited = False Then
                        Try
                            If proc.HasExited Then
                                exited = True
                            Else
                                ' Refresh clears the Process object's cached window data. Without
                                ' it, later polls would keep returning the first values read.
                                proc.Refresh()
                                TryGetWindowInformation(proc, result)
                            End If
                        Catch ex As InvalidOperationException
                            ' Querying a process that has gone can throw this exception; it is
                            ' treated as the process having exited.
                            exited = True
                        End Try
                    End If

                    Dim remainMs As Long = waitMs - sw.ElapsedMilliseconds

                    If remainMs <= 0 Then
                        Exit Do
                    End If

                    Threading.Thread.Sleep(CInt(Math.Min(EXE_START_WAIT_INTERVAL_MS, remainMs)))
                Loop

                ' One more read after the loop catches a window that appeared during the last
                ' sleep.
                If exited = False Then
                    Try
                        proc.Refresh()
                        TryGetWindowInformation(proc, result)
                    Catch ex As InvalidOperationException
                        exited = True
                    End Try
                End If

                ' waitSec 秒経過時に、ウィンドウタイトルが取得できていない場合は、タイムアウトとする。
                If result.TitleObtained = False Then
                    result.TimedOut = True

                    ' The message tells an early exit apart from a process still running without a
                    ' titled window.
                    If exited Then
                        result.ErrorMessage = "The process exited before the window title was obtained."
                    Else
                        result.ErrorMessage = "The window title was not obtained within the wait time."
                    End If
                End If

            End Using

        Catch ex As Exception
            ' Any exception, such as a failed start, clears every field so no partial process id
            ' or window data is returned.
            result.Success = False
            result.TitleObtained = False
            result.TimedOut = False
            result.ProcessId = 0
            result.WindowHandle = IntPtr.Zero
            result.WindowTitle = ""
            result.ErrorMessage = ex.Message
        End Try

        Return result
    End Function

    '*****************************************************************************
    '
    'Synopsis   : ウィンドウ情報を取得し、有効な場合は結果に反映する
    '
    'Parameters : (I)proc  : Process オブジェクト
    '           : (IO)ret  : 結果
    'Returns    : なし
    'Note       : 有効な場合は ret.TitleObtained を True に設定し、WindowHandle と WindowTitle を反映
    '
    '*****************************************************************************
    Private Sub TryGetWindowInformation(proc As Process, ByRef ret As T_EXE_START_RESULT)
        If proc Is Nothing Then
            Exit Sub
        End If

        Dim handle As IntPtr = proc.MainWindowHandle
        Dim title As String = proc.MainWindowTitle

        ' Both must be present: a zero handle means no main window, and a blank title does not
        ' count as a title.
        If handle = IntPtr.Zero OrElse String.IsNullOrWhiteSpace(title) Then
            Exit Sub
        End If

        ' Nothing here resets TitleObtained to False, so a later poll that finds no window keeps
        ' the earlier handle and title.
        ret.TitleObtained = True
        ret.WindowHandle = handle
        ret.WindowTitle = title
    End Sub

End Module
