' Reads a command file into a list of line records, enforcing a cap on the number of lines and a
' cap on each line's length. Expected file and decoding errors become a failed result carrying a
' user message instead of an exception. The result starts out failed with an empty list, and only
' a complete read sets Success.
Option Explicit On
Option Infer On
Option Strict On

Imports System.IO
Imports System.Security
Imports System.Text

Public Module CmdFwFileLoader

    Public Function Load(ByVal filePath As String) As CmdFwCommon.T_CMDFW_LOAD_RESULT
        Dim result As New CmdFwCommon.T_CMDFW_LOAD_RESULT
        result.Success = False
        result.Lines = New List(Of CmdFwCommon.T_CMDFW_LINE)()
        result.ErrorMessage = ""
        result.Exception = Nothing

        Try
            ' Bytes that are not valid UTF-8 throw DecoderFallbackException instead of being
            ' replaced. A byte order mark, if present, selects the encoding instead.
            Using sr As New StreamReader(filePath, New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True), detectEncodingFromByteOrderMarks:=True)
                While sr.Peek() >= 0

                    ' The check runs before each read, so a file with exactly CMDFW_MAX_LINES
                    ' lines loads and one extra line fails. Lines already read stay in Lines, but
                    ' Success remains False.
                    If result.Lines.Count >= CmdFwCommon.CMDFW_MAX_LINES Then
                        result.ErrorMessage =
                            $"The command file contains too many lines.{vbCrLf}" &
                            $"Maximum: 2000 lines."
                        Return result
                    End If

                    Dim text = sr.ReadLine()
                    If text Is Nothing Then
                        Exit While
                    End If

                    ' ReadLine has already dropped the line terminator, so only the line's text
                    ' counts toward the limit. The line number in the message is 1-based.
                    If text.Length > CmdFwCommon.CMDFW_MAX_LINE_LENGTH Then
                        result.ErrorMessage =
                            $"Line {result.Lines.Count + 1} is too long.{vbCrLf}" &
                            $"Maximum: 1024 characters per line."
                        Return result
                    End If

                    result.Lines.Add(New CmdFwCommon.T_CMDFW_LINE With {
                        .Text = text
                    })
                End While
            End Using

            result.Success = True
            Return result

        Catch ex As Exception When IsFileReadException(ex)
            ' This test comes first because DecoderFallbackException derives from
            ' ArgumentException and would otherwise get the invalid-path message.
            If TypeOf ex Is DecoderFallbackException Then
                result.ErrorMessage =
                    $"The command file is not valid UTF-8.{vbCrLf}" &
                    $"Please save the file in UTF-8 format and try again."
            ElseIf TypeOf ex Is UnauthorizedAccessException OrElse
                   TypeOf ex Is SecurityException Then
                result.ErrorMessage =
                    $"Access to the command file was denied.{vbCrLf}" &
                    $"Please check the file permissions and try again."
            ElseIf TypeOf ex Is ArgumentException OrElse
                   TypeOf ex Is NotSupportedException Then
                result.ErrorMessage =
                    $"The command file path is invalid.{vbCrLf}" &
                    $"Please check the file path and try again."
            Else
                ' The remaining IOException cases, such as a missing or locked file, land here.
                result.ErrorMessage =
                    $"The command file could not be read.{vbCrLf}" &
                    $"Please make sure the file is available and try again."
            End If
            result.Exception = ex
            Return result
        End Try
    End Function

    Private Function IsFileReadException(ByVal ex As Exception) As Boolean
        Return TypeOf ex Is IOException OrElse
               TypeOf ex Is UnauthorizedAccessException OrElse
               TypeOf ex Is SecurityException OrElse
               TypeOf ex Is DecoderFallbackException OrElse
               TypeOf ex Is ArgumentException OrElse
               TypeOf ex Is NotSupportedException
    End Function

End Module
