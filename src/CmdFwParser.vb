' Turns one raw line into a parsed command or a SKIP or INVALID status. The text before the first
' '=' is the command name, which is looked up with CmdFwCommandTable.TryGetDefinition. The text
' after it is split into comma-separated parameters by TrySplitParameters, which understands
' double-quoted values. The definition then decides whether parameters are forbidden, how many are
' required and which positions may be empty, and the first failing check produces the error
' message.
Option Explicit On
Option Infer On
Option Strict On

Imports System.Text

Public Module CmdFwParser

    Public Function Parse(ByVal line As CmdFwCommon.T_CMDFW_LINE, ByVal lineIndex As Integer) _
        As CmdFwCommon.T_CMDFW_PARSE_RESULT

        Dim result As New CmdFwCommon.T_CMDFW_PARSE_RESULT
        ' The status starts as INVALID, so every early return that does not change it reports an
        ' error.
        result.Status = CmdFwCommon.CMDFW_PARSE_STATUS.INVALID
        result.ErrorMessage = ""

        ' A Nothing text is treated as empty and skipped.
        Dim text = If(line.Text, "").Trim()
        If text.Length = 0 Then
            result.Status = CmdFwCommon.CMDFW_PARSE_STATUS.SKIP
            Return result
        End If

        If text(0) = CmdFwCommon.CMDFW_COMMENT_PREFIX Then
            result.Status = CmdFwCommon.CMDFW_PARSE_STATUS.SKIP
            Return result
        End If

        ' Only the first '=' splits the line, so any later '=' characters stay inside the
        ' parameter text.
        Dim equalIndex = text.IndexOf("="c)

        Dim commandName As String
        Dim parametersText As String = ""

        If equalIndex < 0 Then
            commandName = text.Trim()
        Else
            commandName = text.Substring(0, equalIndex).Trim()
            ' The parameter text is not trimmed here, because TrySplitParameters trims unquoted
            ' items itself.
            parametersText = text.Substring(equalIndex + 1)
        End If

        If commandName.Length = 0 Then
            result.ErrorMessage = "Command name is empty."
            Return result
        End If

        Dim definition As New CmdFwCommon.T_CMDFW_COMMAND_DEF
        If CmdFwCommandTable.TryGetDefinition(commandName, definition) = False Then
            result.ErrorMessage = $"Unknown command: {commandName}"
            Return result
        End If

        If definition.ParameterCount = 0 Then
            ' Any '=' is rejected even with nothing after it, so NAME= fails while NAME passes.
            If equalIndex >= 0 Then
                result.ErrorMessage = $"{definition.Name} does not accept parameters."
                Return result
            End If

            ' The stored name comes from the definition, not from the text as typed.
            result.Command = New CmdFwCommon.T_CMDFW_PARSED_COMMAND With {
                .LineIndex = lineIndex,
                .CommandType = definition.CommandType,
                .CommandName = definition.Name,
                .Parameters = System.Array.Empty(Of String)()
            }
            result.Status = CmdFwCommon.CMDFW_PARSE_STATUS.VALID
            Return result
        End If

        If equalIndex < 0 Then
            result.ErrorMessage = $"{definition.Name} requires parameters."
            Return result
        End If

        Dim parameters As String() = Nothing
        Dim splitErrorMessage As String = ""
        ' NAME= on a command that takes parameters yields one empty item, so it fails either the
        ' count check or the empty check.
        If TrySplitParameters(parametersText, parameters, splitErrorMessage) = False Then
            result.ErrorMessage = splitErrorMessage
            Return result
        End If

        ' Counts must match exactly. A trailing comma adds an empty item, so a,b, counts as 3.
        If parameters.Length <> definition.ParameterCount Then
            result.ErrorMessage =
                $"Invalid parameter count for {definition.Name}. " &
                $"Expected={definition.ParameterCount}, Actual={parameters.Length}"
            Return result
        End If

        For idx = 0 To parameters.Length - 1
            ' Empty means zero length after splitting. An unquoted item of spaces is trimmed to
            ' empty, while a quoted "" also arrives empty.
            If parameters(idx).Length = 0 AndAlso
               IsEmptyAllowed(definition.AllowEmptyIndexes, idx) = False Then
                result.ErrorMessage = $"Parameter {idx + 1} of {definition.Name} is empty."
                Return result
            End If
        Next

        result.Command = New CmdFwCommon.T_CMDFW_PARSED_COMMAND With {
            .LineIndex = lineIndex,
            .CommandType = definition.CommandType,
            .CommandName = definition.Name,
            .Parameters = parameters
        }
        result.Status = CmdFwCommon.CMDFW_PARSE_STATUS.VALID
        Return result
    End Function

    ''' <summary>
    ''' Nothing means no position may be empty. Positions are 0-based, matching idx in the caller.
    ''' </summary>
    Private Function IsEmptyAllowed(ByVal indexes As Integer(), ByVal index As Integer) As Boolean
        If indexes Is Nothing Then Return False
        Return Array.IndexOf(indexes, index) >= 0
    End Function

    ''' <summary>
    ''' Splits on commas that fall outside quotes. Unquoted items are trimmed, while quoted items
    ''' keep their inner text exactly, with a doubled quote standing for one quote. For example, 1 ,
    ''' "a,b" , "say ""hi""" gives 1, then a,b, then say "hi".
    ''' </summary>
    Private Function TrySplitParameters(ByVal text As String,
                                        ByRef parameters As String(),
                                        ByRef errorMessage As String) As Boolean

        Dim items As New List(Of String)()
        Dim current As New StringBuilder()
        Dim inQuote As Boolean = False
        Dim afterQuote As Boolean = False
        Dim valueStarted As Boolean = False

        For idx = 0 To text.Length - 1
            Dim ch = text(idx)

            If inQuote Then
                If ch = """"c Then
                    If idx + 1 < text.Length AndAlso text(idx + 1) = """"c Then
                        current.Append(""""c)
                        ' Skips the second quote of the pair by advancing the loop variable.
                        idx += 1
                    Else
                        inQuote = False
                        afterQuote = True
                    End If
                Else
                    current.Append(ch)
                End If
                Continue For
            End If

            If afterQuote Then
                If ch = ","c Then
                    items.Add(current.ToString())
                    current.Clear()
                    afterQuote = False
                    valueStarted = False
                    Continue For
                End If
                ' Whitespace between a closing quote and the next comma is ignored.
                If Char.IsWhiteSpace(ch) Then Continue For

                errorMessage = "Invalid character after the closing quote."
                Return False
            End If

            If ch = ","c Then
                items.Add(current.ToString().Trim())
                current.Clear()
                valueStarted = False
            ElseIf ch = """"c Then
                ' A quote may only open an item. Text before it, as in x"y", is rejected, while
                ' leading spaces are allowed and discarded by Clear.
                If valueStarted OrElse current.ToString().Trim().Length > 0 Then
                    errorMessage = "A quote is in an invalid position."
                    Return False
                End If
                current.Clear()
                inQuote = True
                valueStarted = True
            Else
                current.Append(ch)
                If Char.IsWhiteSpace(ch) = False Then valueStarted = True
            End If
        Next

        If inQuote Then
            errorMessage = "The closing quote is missing."
            Return False
        End If

        ' The last item is always added, so empty text gives one empty item and a trailing comma
        ' gives a final empty item.
        If afterQuote Then
            ' A quoted last item is added untrimmed. Spaces after its closing quote were never
            ' appended.
            items.Add(current.ToString())
        Else
            items.Add(current.ToString().Trim())
        End If

        parameters = items.ToArray()
        Return True
    End Function

End Module
