' Turns a parsed command's raw string parameters into a typed parameter object. It picks a builder
' by CommandType and wraps the outcome in a build result that holds either the validated command
' or an error message. Each TryBuild helper reads fixed positions of the parameter array, parses
' them with the shared TryParse helpers below, checks ranges through CmdFwValueCheck, and returns
' False with a message on the first bad value. CmdFwDispatcher.Execute later casts the parameter
' object back to a concrete type, so the type each command builds here must match what the
' dispatcher expects.
Option Strict On

Public Module CmdFwBuilder

    ''' <summary>
    ''' Success starts False and ErrorMessage empty, so a failing builder only has to supply the
    ''' message. Command is assigned only after success and otherwise keeps its default.
    ''' baseDirectory is used only for BACKGROUND, to resolve a relative image path.
    ''' </summary>
    Public Function Build(parsed As T_CMDFW_PARSED_COMMAND,
                          Optional baseDirectory As String = "") As T_CMDFW_BUILD_RESULT

        Dim result As New T_CMDFW_BUILD_RESULT
        result.Success = False
        result.ErrorMessage = ""

        Dim parameterObject As Object = Nothing
        Dim errorMessage As String = ""
        Dim success As Boolean

        Select Case parsed.CommandType

            ' These two take no parameters, so parameterObject stays Nothing; the dispatcher does
            ' not read it for them.
            Case CMDFW_COMMAND_TYPE.CLEAR,
                 CMDFW_COMMAND_TYPE.AUTOFIT_EXEC
                success = True

            ' Both take a single YES/NO value and share the boolean parameter type.
            Case CMDFW_COMMAND_TYPE.EXTENDED,
                 CMDFW_COMMAND_TYPE.AUTOFIT
                success = TryBuildBoolean(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.TRANSPARENT
                success = TryBuildTransparent(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.BACKGROUND
                success = TryBuildBackground(parsed.Parameters, baseDirectory, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.MAIN_POSIZE
                success = TryBuildPosize(parsed.Parameters, parameterObject, errorMessage)

            ' The three share one parameter layout and type; the command type kept on the
            ' validated command is what later tells them apart.
            Case CMDFW_COMMAND_TYPE.VLINE,
                 CMDFW_COMMAND_TYPE.HLINE,
                 CMDFW_COMMAND_TYPE.CROSS
                success = TryBuildPointLine(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.ANGLE
                success = TryBuildAngleLine(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.RECT,
                 CMDFW_COMMAND_TYPE.CIRCLE
                success = TryBuildAreaLine(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.P2P
                success = TryBuildP2PLine(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.CENTER_CROSS,
                 CMDFW_COMMAND_TYPE.EDGE
                success = TryBuildLineStyle(parsed.Parameters, parameterObject, errorMessage)

            ' The command type is passed in because margin and mesh values are range-checked by
            ' different rules.
            Case CMDFW_COMMAND_TYPE.MARGIN,
                 CMDFW_COMMAND_TYPE.MESH
                success = TryBuildValueLine(parsed.CommandType, parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.AUTOFIT_SET
                success = TryBuildAutoFitSet(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.FIT_SET
                success = TryBuildFitSet(parsed.Parameters, parameterObject, errorMessage)

            Case CMDFW_COMMAND_TYPE.FIT_EXEC
                success = TryBuildFitExec(parsed.Parameters, parameterObject, errorMessage)

            ' An unhandled command type is thrown rather than returned as a build failure, so a
            ' new table entry needs a case here and in the dispatcher.
            Case Else
                Throw New InvalidOperationException($"Unsupported command type: {parsed.CommandType}")

        End Select

        ' errorMessage holds the text from the first check that failed inside the chosen builder.
        If Not success Then
            result.ErrorMessage = errorMessage
            Return result
        End If

        result.Command = New T_CMDFW_VALIDATED_COMMAND With {
                .LineIndex = parsed.LineIndex,
                .CommandType = parsed.CommandType,
                .ParameterObject = parameterObject
        }

        result.Success = True
        Return result

    End Function

    ''' <summary>
    ''' Every TryBuild helper indexes fixed positions of values, so the array must be at least as
    ''' long as the highest index read or an IndexOutOfRangeException is raised. result is only
    ''' assigned on success.
    ''' </summary>
    Private Function TryBuildBoolean(values() As String,
                                     ByRef result As Object,
                                     ByRef err As String) As Boolean

        Dim value As Boolean

        If Not TryParseYesNo(values(0), value) Then
            err = $"Invalid YES/NO value: {values(0)}"
            Return False
        End If

        result = New T_CMDFW_BOOL_PARAM With {.Value = value}

        Return True

    End Function

    Private Function TryBuildTransparent(values() As String,
                                         ByRef result As Object,
                                         ByRef err As String) As Boolean

        Dim value As Integer

        ' OrElse short-circuits, so the range check runs only on a number that parsed, and both
        ' failures give the same message.
        If Not TryParseInteger(values(0), value) OrElse
           Not CmdFwValueCheck.IsValidTransparent(value) Then

            err = $"Invalid transparent value: {values(0)}"
            Return False

        End If

        result = New T_CMDFW_INT_PARAM With {.Value = value}

        Return True

    End Function

    ''' <summary>
    ''' values(0) is the file name and values(1) the image mode. The mode is checked first, so a bad
    ''' mode is reported even when the file is also missing.
    ''' </summary>
    Private Function TryBuildBackground(values() As String,
                                        baseDirectory As String,
                                        ByRef result As Object,
                                        ByRef err As String) As Boolean

        Dim fileName As String = values(0)
        Dim mode As Integer

        If Not TryParseImageMode(values(1), mode) Then
            err = $"Invalid background image mode: {values(1)}"
            Return False
        End If

        ' The exception filter turns malformed path text into an ordinary build error and lets any
        ' other exception propagate.
        Try
            ' A relative name is joined to baseDirectory only when one is given; with an empty
            ' baseDirectory, GetFullPath resolves it against the process's current directory
            ' instead. For example, base D:\work with img\bg.png gives D:\work\img\bg.png.
            If Not IO.Path.IsPathRooted(fileName) AndAlso
               baseDirectory <> "" Then

                fileName = IO.Path.Combine(baseDirectory, fileName)

            End If

            ' GetFullPath also collapses segments such as .., so the stored FileName is always
            ' absolute.
            fileName = IO.Path.GetFullPath(fileName)

        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse
                                   TypeOf ex Is NotSupportedException OrElse
                                   TypeOf ex Is IO.PathTooLongException

            err = $"Invalid background image file: {values(0)}"
            Return False

        End Try

        ' Existence is checked at build time. Error messages quote the text as written, while the
        ' parameter keeps the resolved full path.
        If Not IO.File.Exists(fileName) Then
            err = $"Background image file not found: {values(0)}"
            Return False
        End If

        result = New T_CMDFW_BACKGROUND_PARAM With {
                .FileName = fileName,
                .Mode = mode
        }

        Return True

    End Function

    ''' <summary>
    ''' Reads x, y, width and height from values(0) to values(3), with no range check.
    ''' </summary>
    Private Function TryBuildPosize(values() As String,
                                    ByRef result As Object,
                                    ByRef err As String) As Boolean

        Dim rect As Rectangle

        If Not TryParseRectangle(values, 0, rect) Then
            err = "Invalid position/size parameter."
            Return False
        End If

        result = New T_CMDFW_POSIZE_PARAM With {.Rect = rect}

        Return True

    End Function

    Private Function TryBuildPointLine(values() As String,
                                       ByRef result As Object,
                                       ByRef err As String) As Boolean

        Dim x As Integer
        Dim y As Integer
        Dim color As Color
        Dim width As Integer
        Dim style As Integer

        ' Layout is x and y, then color, width and style at values(2) to values(4).
        If Not TryParseInteger(values(0), x) OrElse
           Not TryParseInteger(values(1), y) Then

            err = "Invalid coordinate."
            Return False

        End If

        ' TryParseDrawAttributes writes its own message into err, so the caller just returns.
        If Not TryParseDrawAttributes(values(2), values(3), values(4),
                                      color, width, style, err) Then

            Return False

        End If

        result = New T_CMDFW_POINT_LINE_PARAM With {
                .X = x,
                .Y = y,
                .Color = color,
                .Width = width,
                .Style = style
        }

        Return True

    End Function

    ''' <summary>
    ''' Layout is x, y and angle, then color, width and style at values(3) to values(5).
    ''' </summary>
    Private Function TryBuildAngleLine(values() As String,
                                       ByRef result As Object,
                                       ByRef err As String) As Boolean

        Dim x As Integer
        Dim y As Integer
        Dim angle As Single
        Dim color As Color
        Dim width As Integer
        Dim style As Integer

        If Not TryParseInteger(values(0), x) OrElse
           Not TryParseInteger(values(1), y) Then

            err = "Invalid coordinate."
            Return False

        End If

        ' TryParseSingle accepts a sign and a decimal point but no whitespace or exponent, so
        ' "45.5" parses while " 45.5" and "4e1" fail.
        If Not TryParseSingle(values(2), angle) OrElse
           Not CmdFwValueCheck.IsValidAngle(angle) Then

            err = $"Invalid angle: {values(2)}"
            Return False

        End If

        If Not TryParseDrawAttributes(values(3), values(4), values(5),
                                      color, width, style, err) Then

            Return False

        End If

        result = New T_CMDFW_ANGLE_LINE_PARAM With {
                .X = x,
                .Y = y,
                .Angle = angle,
                .Color = color,
                .Width = width,
                .Style = style
        }

        Return True

    End Function

    ''' <summary>
    ''' Shared by RECT and CIRCLE. It reads two corner points at values(0) to values(3), drawing
    ''' attributes at values(4) to values(6) and a YES/NO equal flag at values(7): eight values,
    ''' matching the table's ParameterCount.
    ''' </summary>
    Private Function TryBuildAreaLine(values() As String,
                                      ByRef result As Object,
                                      ByRef err As String) As Boolean

        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim color As Color
        Dim width As Integer
        Dim style As Integer
        Dim equal As Boolean

        ' Coordinates are only parsed, not range-checked, so negative values and x2 smaller than
        ' x1 both pass.
        If Not TryParseInteger(values(0), x1) OrElse
           Not TryParseInteger(values(1), y1) OrElse
           Not TryParseInteger(values(2), x2) OrElse
           Not TryParseInteger(values(3), y2) Then

            err = "Invalid coordinate."
            Return False

        End If

        If Not TryParseDrawAttributes(values(4), values(5), values(6),
                                      color, width, style, err) Then

            Return False

        End If

        If Not TryParseYesNo(values(7), equal) Then
            err = $"Invalid equal value: {values(7)}"
            Return False
        End If

        result = New T_CMDFW_AREA_LINE_PARAM With {
                .X1 = x1,
                .Y1 = y1,
                .X2 = x2,
                .Y2 = y2,
                .Color = color,
                .Width = width,
                .Style = style,
                .Equal = equal
        }

        Return True

    End Function

    ''' <summary>
    ''' Same layout as TryBuildAreaLine, except that values(7) is a FULL/SHORT mode instead of the
    ''' equal flag.
    ''' </summary>
    Private Function TryBuildP2PLine(values() As String,
                                     ByRef result As Object,
                                     ByRef err As String) As Boolean

        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim color As Color
        Dim width As Integer
        Dim style As Integer
        Dim mode As Integer

        If Not TryParseInteger(values(0), x1) OrElse
           Not TryParseInteger(values(1), y1) OrElse
           Not TryParseInteger(values(2), x2) OrElse
           Not TryParseInteger(values(3), y2) Then

            err = "Invalid coordinate."
            Return False

        End If

        If Not TryParseDrawAttributes(values(4), values(5), values(6),
                                      color, width, style, err) Then

            Return False

        End If

        If Not TryParseP2PMode(values(7), mode) Then
            err = $"Invalid P2P mode: {values(7)}"
            Return False
        End If

        result = New T_CMDFW_P2P_LINE_PARAM With {
                .X1 = x1,
                .Y1 = y1,
                .X2 = x2,
                .Y2 = y2,
                .Color = color,
                .Width = width,
                .Style = style,
                .Mode = mode
        }

        Return True

    End Function

    ''' <summary>
    ''' Shared by CENTER_CROSS and EDGE, which take only color, width and style at values(0) to
    ''' values(2).
    ''' </summary>
    Private Function TryBuildLineStyle(values() As String,
                                       ByRef result As Object,
                                       ByRef err As String) As Boolean

        Dim width As Integer
        Dim style As Integer
        Dim color As Color

        If Not TryParseDrawAttributes(values(0), values(1), values(2),
                                      color, width, style, err) Then

            Return False

        End If

        result = New T_CMDFW_LINE_STYLE_PARAM With {
                .Color = color,
                .Width = width,
                .Style = style
        }

        Return True

    End Function

    Private Function TryBuildValueLine(commandType As CMDFW_COMMAND_TYPE,
                                       values() As String,
                                       ByRef result As Object,
                                       ByRef err As String) As Boolean

        Dim value As Integer
        Dim width As Integer
        Dim style As Integer
        Dim color As Color

        If Not TryParseInteger(values(0), value) Then
            err = $"Invalid numeric value: {values(0)}"
            Return False
        End If

        ' Only MARGIN and MESH are routed here, so any type other than MARGIN is checked as a mesh
        ' value.
        If commandType = CMDFW_COMMAND_TYPE.MARGIN Then
            If Not CmdFwValueCheck.IsValidMargin(value) Then
                err = $"Invalid margin value: {values(0)}"
                Return False
            End If
        ElseIf Not CmdFwValueCheck.IsValidMesh(value) Then
            err = $"Invalid mesh value: {values(0)}"
            Return False
        End If

        If Not TryParseDrawAttributes(values(1), values(2), values(3),
                                      color, width, style, err) Then

            Return False

        End If

        result = New T_CMDFW_VALUE_LINE_PARAM With {
                .Value = value,
                .Color = color,
                .Width = width,
                .Style = style
        }

        Return True

    End Function

    ''' <summary>
    ''' Layout: title at values(0), first rectangle at values(1) to values(4), second rectangle at
    ''' values(5) to values(8), cycle at values(9) and detect flag at values(10). That is eleven
    ''' values, matching the table.
    ''' </summary>
    Private Function TryBuildAutoFitSet(values() As String,
                                        ByRef result As Object,
                                        ByRef err As String) As Boolean

        Dim tglRect As Rectangle
        Dim targetRect As Rectangle
        Dim cycleSeconds As Integer
        Dim detect As Boolean

        ' The title is not trimmed, so a title made only of spaces passes this check.
        If values(0).Length = 0 Then
            err = "AutoFit title is empty."
            Return False
        End If

        If Not TryParseRectangle(values, 1, tglRect) OrElse
           Not TryParseRectangle(values, 5, targetRect) Then

            err = "Invalid AutoFit position/size parameter."
            Return False

        End If

        If Not TryParseInteger(values(9), cycleSeconds) OrElse
           Not CmdFwValueCheck.IsValidAutoFitCycle(cycleSeconds) Then

            err = $"Invalid AutoFit cycle: {values(9)}"
            Return False

        End If

        If Not TryParseYesNo(values(10), detect) Then
            err = $"Invalid AutoFit detect value: {values(10)}"
            Return False
        End If

        result = New T_CMDFW_AUTOFIT_SET_PARAM With {
                .Title = values(0),
                .TglRect = tglRect,
                .TargetRect = targetRect,
                .CycleSeconds = cycleSeconds,
                .Detect = detect
        }

        Return True

    End Function

    ''' <summary>
    ''' Layout: fit number at values(0), title and menu at values(1) and values(2), rectangle at
    ''' values(3) to values(6). Title and menu are stored as given with no check, in line with the
    ''' table allowing those two positions to be empty.
    ''' </summary>
    Private Function TryBuildFitSet(values() As String,
                                    ByRef result As Object,
                                    ByRef err As String) As Boolean

        Dim fitNo As Integer
        Dim rect As Rectangle

        If Not TryParseInteger(values(0), fitNo) OrElse
           Not CmdFwValueCheck.IsValidFitNo(fitNo) Then

            err = $"Invalid Fit number: {values(0)}"
            Return False

        End If

        If Not TryParseRectangle(values, 3, rect) Then
            err = "Invalid Fit position/size parameter."
            Return False
        End If

        result = New T_CMDFW_FIT_SET_PARAM With {
                .FitNo = fitNo,
                .Title = values(1),
                .Menu = values(2),
                .Rect = rect
        }

        Return True

    End Function

    ''' <summary>
    ''' Uses the same fit-number rule as FIT_SET.
    ''' </summary>
    Private Function TryBuildFitExec(values() As String,
                                     ByRef result As Object,
                                     ByRef err As String) As Boolean

        Dim fitNo As Integer

        If Not TryParseInteger(values(0), fitNo) OrElse
           Not CmdFwValueCheck.IsValidFitNo(fitNo) Then

            err = $"Invalid Fit number: {values(0)}"
            Return False

        End If

        result = New T_CMDFW_FIT_EXEC_PARAM With {
                .FitNo = fitNo
        }

        Return True

    End Function

    ''' <summary>
    ''' Reads four consecutive integers from startIndex as x, y, width and height; for example,
    ''' startIndex 5 reads values(5) to values(8). Nothing is range-checked, and rect is left
    ''' untouched on failure.
    ''' </summary>
    Private Function TryParseRectangle(values() As String,
                                       startIndex As Integer,
                                       ByRef rect As Rectangle) As Boolean

        Dim x As Integer
        Dim y As Integer
        Dim width As Integer
        Dim height As Integer

        If Not TryParseInteger(values(startIndex), x) OrElse
           Not TryParseInteger(values(startIndex + 1), y) OrElse
           Not TryParseInteger(values(startIndex + 2), width) OrElse
           Not TryParseInteger(values(startIndex + 3), height) Then

            Return False

        End If

        rect = New Rectangle(x, y, width, height)

        Return True

    End Function

    ''' <summary>
    ''' Checks color, then width, then style, and stops at the first failure with a message naming
    ''' that value. Callers pass the three texts from different offsets of their parameter arrays.
    ''' </summary>
    Private Function TryParseDrawAttributes(colorText As String,
                                            widthText As String,
                                            styleText As String,
                                            ByRef color As Color,
                                            ByRef width As Integer,
                                            ByRef style As Integer,
                                            ByRef err As String) As Boolean

        If Not TryParseDrawColor(colorText, color) Then
            err = $"Invalid color: {colorText}"
            Return False
        End If

        If Not TryParseInteger(widthText, width) OrElse
           Not CmdFwValueCheck.IsValidLineWidth(width) Then

            err = $"Invalid line width: {widthText}"
            Return False

        End If

        If Not TryParseLineStyle(styleText, style) Then
            err = $"Invalid line style: {styleText}"
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' NumberStyles.Integer with the invariant culture allows surrounding whitespace and a leading
    ''' sign but no thousands separator or decimal point. So " -12 " gives -12, while "1,000" and
    ''' "3.0" fail; a value outside the Integer range also fails.
    ''' </summary>
    Private Function TryParseInteger(text As String,
                                     ByRef value As Integer) As Boolean

        Return Integer.TryParse(text, Globalization.NumberStyles.Integer,
                                Globalization.CultureInfo.InvariantCulture,
                                value)

    End Function

    ''' <summary>
    ''' Unlike TryParseInteger, surrounding whitespace is rejected here. The invariant culture makes
    ''' the decimal separator a period, so "12,5" fails.
    ''' </summary>
    Private Function TryParseSingle(text As String,
                                    ByRef value As Single) As Boolean

        Return Single.TryParse(text, Globalization.NumberStyles.AllowLeadingSign Or
                                     Globalization.NumberStyles.AllowDecimalPoint,
                               Globalization.CultureInfo.InvariantCulture,
                               value)

    End Function

    ''' <summary>
    ''' The text is trimmed and upper-cased, so "yes", " Yes " and "YES" all give True. Any other
    ''' text fails and leaves value unchanged.
    ''' </summary>
    Private Function TryParseYesNo(text As String,
                                   ByRef value As Boolean) As Boolean

        Select Case text.Trim().ToUpperInvariant()
            Case "YES"
                value = True
                Return True

            Case "NO"
                value = False
                Return True

            Case Else
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Compares the trimmed text with each entry's Name in DRAW_COLORS, ignoring case, and returns
    ''' the first match. A name missing from that list fails even if it is a valid system color
    ''' name.
    ''' </summary>
    Private Function TryParseDrawColor(text As String,
                                       ByRef value As Color) As Boolean

        For Each drawColor As Color In CmdTglValueDefinition.DRAW_COLORS

            If String.Equals(drawColor.Name, text.Trim(), StringComparison.OrdinalIgnoreCase) Then
                value = drawColor
                Return True
            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' The name is mapped to a constant and then still passed through IsValidLineStyle, so a known
    ''' name can still be rejected by that rule.
    ''' </summary>
    Private Function TryParseLineStyle(text As String,
                                       ByRef value As Integer) As Boolean

        Select Case text.Trim().ToUpperInvariant()
            Case "SOLID"
                value = LINE_STYLE_SOLID
            Case "DASH"
                value = LINE_STYLE_DASH
            Case "DOT"
                value = LINE_STYLE_DOT
            Case Else
                Return False
        End Select

        Return CmdFwValueCheck.IsValidLineStyle(value)

    End Function

    ''' <summary>
    ''' NORMAL maps to IMAGE_MODE_NONE. Unlike the line style and P2P mode, the mapped value is not
    ''' re-checked by CmdFwValueCheck.
    ''' </summary>
    Private Function TryParseImageMode(text As String,
                                       ByRef value As Integer) As Boolean

        Select Case text.Trim().ToUpperInvariant()
            Case "NORMAL"
                value = IMAGE_MODE_NONE
            Case "STRETCH"
                value = IMAGE_MODE_STRETCH
            Case "CENTER"
                value = IMAGE_MODE_CENTER
            Case "ZOOM"
                value = IMAGE_MODE_ZOOM
            Case Else
                Return False
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Accepts FULL or SHORT after trimming and upper-casing, then re-checks the mapped value with
    ''' IsValidP2PMode.
    ''' </summary>
    Private Function TryParseP2PMode(text As String,
                                     ByRef value As Integer) As Boolean

        Select Case text.Trim().ToUpperInvariant()
            Case "FULL"
                value = P2PMODE_FULL
            Case "SHORT"
                value = P2PMODE_SHORT
            Case Else
                Return False
        End Select

        Return CmdFwValueCheck.IsValidP2PMode(value)

    End Function

End Module
