' Runs a command file from start to finish: it resolves the path, loads the lines through
' CmdFwFileLoader, then passes each line through CmdFwParser.Parse, CmdFwBuilder.Build and
' CmdFwDispatcher.Execute in that order. A line that fails parsing or building is logged,
' collected and skipped, so later lines still run. A dispatch exception or the trace limit stops
' the run. Input stays blocked and flgCmdNow stays raised while the run lasts, and the outer
' Finally clears both on every exit path. All collected errors are shown together in one message
' at the end.
Option Explicit On
Option Infer On
Option Strict On

Imports System.IO

Public Module CmdFwExecute
    ''' <summary>
    ''' Public flag that is True from the moment progress opens until the run ends. It is reset on
    ''' entry and again in the last Finally, so it is False once Execute returns.
    ''' </summary>
    Public flgCmdNow As Boolean

    Public Sub Execute(ByVal frm As frmMain, ByVal inputPath As String)

        Dim progressVisible As Boolean
        Dim parseErrors As List(Of String)
        Dim limitMessage As String

        flgCmdNow = False

        ' The license gate is checked before any path or file work. When it fails, nothing is
        ' blocked and nothing is shown here.
        If LicenseJudge.isInputTextFile(frm.mnuMain) = False Then
            Return
        End If

        ' An empty result means the path was blank, malformed or not an existing file, and all
        ' three cases get the same message.
        Dim filePath = NormalizeExistingFilePath(inputPath)
        If filePath = "" Then
            CM.DebOut($"[ERR][CMD][LOAD][PATH][{inputPath}]", LVL_ERR)
            CM.ErrMsg($"The command file was not found or the path is invalid.{vbCrLf}Please check the file path and try again.", "")
            Return
        End If

        progressVisible = False
        parseErrors = New List(Of String)
        limitMessage = ""

        ' The block is taken before the Try and released in the innermost Finally, so every Return
        ' and exception below still releases it.
        AppInputBlocker.Block("CMD", 0)
        Try
            Dim loadResult = CmdFwFileLoader.Load(filePath)
            If loadResult.Success = False Then
                CM.DebOut($"[ERR][CMD][LOAD][{filePath}][{loadResult.ErrorMessage}]", LVL_ERR)
                If loadResult.Exception IsNot Nothing Then
                    CM.DebOut(loadResult.Exception.ToString(), LVL_ERR)
                End If
                CM.ErrMsg(loadResult.ErrorMessage, "")
                ' This Return still goes through the Finally blocks. Progress was never opened, so
                ' only the flag reset and the unblock run.
                Return
            End If

            Dim totalLines As Integer = loadResult.Lines.Count
            ' An empty file opens no progress and leaves flgCmdNow False. The loop then does
            ' nothing and no message is shown.
            If totalLines > 0 Then
                ProgressHub.PROGRESS_BEGIN("Executing Commands...", False, PGS_MAIN, False)
                progressVisible = True
                flgCmdNow = True
            End If

            Dim idx As Integer
            Dim traceCount As Integer

            idx = 0
            ' Every Continue While and Exit While below leaves through the inner Finally, which is
            ' the only place idx advances. Without it, a skipped line would be parsed again
            ' forever.
            While (idx < totalLines)
                Try
                    Dim parseResult = CmdFwParser.Parse(loadResult.Lines(idx), idx)
                    ' Blank lines and comment lines are skipped without counting as errors.
                    If parseResult.Status = CmdFwCommon.CMDFW_PARSE_STATUS.SKIP Then Continue While

                    If parseResult.Status = CmdFwCommon.CMDFW_PARSE_STATUS.INVALID Then
                        CM.DebOut($"[ERR][CMD][PAR][L{idx + 1}][{parseResult.ErrorMessage}][{loadResult.Lines(idx).Text}]", LVL_ERR)

                        parseErrors.Add($"Line {idx + 1}: {parseResult.ErrorMessage}")
                        Continue While
                    End If

                    Dim buildResult = CmdFwBuilder.Build(parseResult.Command, Path.GetDirectoryName(filePath))
                    If buildResult.Success = False Then
                        CM.DebOut($"[ERR][CMD][VAL][L{idx + 1}][{parseResult.Command.CommandName}][{buildResult.ErrorMessage}]", LVL_ERR)

                        parseErrors.Add($"Line {idx + 1}: {buildResult.ErrorMessage}")
                        Continue While
                    End If

                    ' A trace-type command is refused when frmTrace.isTraceEntry() reports False.
                    ' The count and the limit are read only for the log, and the remaining lines
                    ' are abandoned.
                    If CmdFwDispatcher.IsTraceCommand(buildResult.Command.CommandType) AndAlso _
                        frmTrace.isTraceEntry() = False Then
                        traceCount = frmTrace.TraceCountGet()
                        Dim traceLimit = frmTrace.TraceLimitGet()

                        CM.DebOut($"[ERR][CMD][TRC][L{idx + 1}][{parseResult.Command.CommandName}][CNT:{traceCount}/{traceLimit}]", LVL_ERR)

                        limitMessage = $"Guide line limit reached at line {idx + 1}.{vbCrLf}Command execution was stopped."
                        Exit While
                    End If

                    Try
                        CmdFwDispatcher.Execute(frm, buildResult.Command)
                    Catch ex As Exception
                        Dim paramType As String
                        paramType = If(buildResult.Command.ParameterObject Is Nothing,
                                       "Nothing",
                                       buildResult.Command.ParameterObject.GetType().FullName)

                        ' The wrapper adds the line, command and parameter type to the logged
                        ' text. The throw leaves the loop and lands in the outer Catch, so later
                        ' lines do not run.
                        Throw New InvalidOperationException(
                            $"Command execution failed. Line={idx + 1}, Command={parseResult.Command.CommandName}, Type={buildResult.Command.CommandType}, ParameterType={paramType}",
                            ex)
                    End Try
                Finally
                    idx += 1
                    If progressVisible Then
                        ' Progress counts the lines consumed, skipped ones included, so it reads 3
                        ' of 10 after the third line.
                        ProgressHub.PROGRESS_UPDATEEX(idx, totalLines, "Executing Commands...", 5, False, PGS_MAIN, False, 100)
                    End If
                End Try
            End While

            ' The limit message comes first, followed by any line errors gathered before the stop.
            If limitMessage <> "" Then
                If parseErrors.Count > 0 Then
                    CM.ErrMsg(limitMessage & vbCrLf & vbCrLf & BuildCommandErrorMessage(parseErrors), "")
                Else
                    CM.ErrMsg(limitMessage, "")
                End If
            ElseIf parseErrors.Count > 0 Then
                CM.ErrMsg(BuildCommandErrorMessage(parseErrors), "")
            End If

            Return
        Catch ex As Exception
            CM.DebOut($"[ERR][CMD][EXC][{filePath}]", LVL_ERR)
            CM.DebOut(ex.ToString(), LVL_ERR)

            ' Errors collected before the failure are still shown, appended after the general
            ' failure text.
            If parseErrors.Count > 0 Then
                CM.ErrMsg($"An error occurred while executing the command file.{vbCrLf}{vbCrLf}" & BuildCommandErrorMessage(parseErrors), "")
            Else
                CM.ErrMsg("An error occurred while executing the command file.", "")
            End If

            Return
        Finally
            ' This Try is nested so that a failure inside PROGRESS_END cannot skip the flag reset
            ' and the unblock.
            Try
                If progressVisible Then ProgressHub.PROGRESS_END("Executing Commands...", False, PGS_MAIN, False)
            Finally
                flgCmdNow = False
                AppInputBlocker.Unblock("CMD")
            End Try
        End Try
    End Sub

    Private Function BuildCommandErrorMessage(ByVal errors As List(Of String)) As String
        Const DISPLAY_LIMIT As Integer = 10

        Dim s As String

        If errors.Count = 1 Then
            s = $"1 command error was found.{vbCrLf}The invalid command was skipped."
        Else
            s = $"{errors.Count} command errors were found.{vbCrLf}Invalid commands were skipped."
        End If

        s &= vbCrLf & vbCrLf

        For idx As Integer = 0 To Math.Min(errors.Count, DISPLAY_LIMIT) - 1
            If idx > 0 Then
                s &= vbCrLf
            End If
            s &= errors(idx)
        Next

        If errors.Count > DISPLAY_LIMIT Then
            s &= vbCrLf & $"... and {errors.Count - DISPLAY_LIMIT} more errors."
        End If

        s &= vbCrLf & vbCrLf & "Please check the command file."

        Return s
    End Function

    ''' <summary>
    ''' Returns the absolute path of an existing file, or an empty string for blank, malformed or
    ''' missing input. One pair of enclosing double quotes is removed, so "  cmds.txt " becomes
    ''' cmds.txt, which GetFullPath then resolves against the current directory.
    ''' </summary>
    Private Function NormalizeExistingFilePath(ByVal inputPath As String) As String
        If String.IsNullOrWhiteSpace(inputPath) Then Return ""

        Dim targetPath As String = inputPath.Trim()

        If targetPath.Length >= 2 AndAlso
           targetPath(0) = """"c AndAlso
           targetPath(targetPath.Length - 1) = """"c Then
            targetPath = targetPath.Substring(1, targetPath.Length - 2).Trim()
        End If

        ' Catches input that held nothing but quotes, such as two quote characters.
        If targetPath = "" Then Return ""

        Try
            targetPath = Path.GetFullPath(targetPath)
        Catch ex As ArgumentException
            Return ""
        Catch ex As NotSupportedException
            Return ""
        Catch ex As PathTooLongException
            Return ""
        End Try

        ' File.Exists is False for a directory, so a folder path is rejected as well.
        If File.Exists(targetPath) = False Then Return ""

        Return targetPath
    End Function

End Module
