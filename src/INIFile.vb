Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Globalization

Public Class INIFile
    Private ReadOnly filePath As String
    Private BUF_SIZE As Integer = 1024

    <DllImport("Kernel32.dll", EntryPoint:="GetPrivateProfileString")>
    Public Shared Function GetPrivateProfileString(
    ByVal lpAppName As String,
    ByVal lpKeyName As String,
    ByVal lpDefault As String,
    ByVal lpReturnedString As Text.StringBuilder,
    ByVal nSize As Integer,
    ByVal lpFileName As String) As Integer
    End Function

    <DllImport("Kernel32.dll", EntryPoint:="GetPrivateProfileInt")>
    Public Shared Function GetPrivateProfileInt(
        lpAppName As String,
        lpKeyName As String,
        nDefault As Integer,
        lpFileName As String) As Integer
    End Function

    <DllImport("Kernel32.dll", EntryPoint:="WritePrivateProfileString")>
    Public Shared Function WritePrivateProfileString(
    ByVal lpAppName As String,
    ByVal lpKeyName As String,
    ByVal lpString As String,
    ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' A blank path is reported but never rejected: the constructor stores it and does not throw.
    ''' </summary>
    Sub New(ByVal iniFilePath As String)
        If String.IsNullOrWhiteSpace(iniFilePath) Then
            Call DebOut(String.Format("[ERR][INI][File Not Found][{0}]", iniFilePath), LVL_DEBUG)
            ' VB compares Nothing as equal to "", so the message box appears only for a
            ' whitespace-only path, while a null or empty path is only logged.
            If iniFilePath <> "" Then
                Call ErrMsg(String.Format("[ERR][INI][File Not Found][{0}]", iniFilePath))
            End If
        End If

        filePath = iniFilePath
    End Sub

    Function ReadValueString(
        ByVal section As String,
        ByVal key As String,
        Optional ByVal defaultValue As String = "") As String

        ' The capacity limits what the API can return, so values longer than the buffer come back
        ' truncated.
        Dim valueBuffer As New StringBuilder(BUF_SIZE)
        valueBuffer.Clear()
        GetPrivateProfileString(section, key, defaultValue, valueBuffer, valueBuffer.Capacity, filePath)
        Return valueBuffer.ToString()
    End Function

    Function ReadValueInt(
    ByVal section As String,
    ByVal key As String,
    Optional ByVal defaultValue As Integer = 0) As Integer

        ' A missing key yields defaultValue.
        Return GetPrivateProfileInt(section, key, defaultValue, filePath)
    End Function

    Function ReadValueSingle(
    ByVal section As String,
    ByVal key As String,
    ByVal defaultValue As Single) As Single

        Dim valueBuffer As New StringBuilder(BUF_SIZE)
        valueBuffer.Clear()

        ' defaultValue is passed as text, so a missing key returns it as a string that is trimmed
        ' and parsed below like a stored value.
        Call GetPrivateProfileString(section, key, defaultValue, valueBuffer, valueBuffer.Capacity, filePath)

        Dim valueText As String = valueBuffer.ToString().Trim()

        If String.IsNullOrEmpty(valueText) Then
            Return defaultValue
        End If

        Dim culture As CultureInfo = CultureInfo.InvariantCulture ' 変換のカルチャを選択
        Dim result As Single

        ' The invariant culture reads "1.5" the same under any locale, matching the format
        ' WriteValueSingle writes. Text that fails to parse falls back to defaultValue.
        If Single.TryParse(valueText, NumberStyles.Float, culture, result) Then
            Return result
        Else
            Return defaultValue ' 無効な文字列の場合、デフォルト値を返す
        End If
    End Function

    Function ReadValueBool(
    ByVal section As String,
    ByVal key As String,
    ByVal defaultValue As Boolean) As Boolean

        Dim valueBuffer As New StringBuilder(BUF_SIZE)
        valueBuffer.Clear()

        ' defaultValue becomes "True" or "False" here, which Boolean.TryParse accepts, so a
        ' missing key returns the default.
        Call GetPrivateProfileString(section, key, defaultValue, valueBuffer, valueBuffer.Capacity, filePath)

        Dim BoolVal As Boolean
        Dim valueText As String = valueBuffer.ToString().Trim()

        If String.IsNullOrEmpty(valueText) Then
            Return defaultValue
        End If

        ' Accepts "true" and "false" in any letter case, and also "1" and "0". Any other text
        ' returns defaultValue.
        If Boolean.TryParse(valueText, BoolVal) Then
            Return BoolVal
        ElseIf valueText = "1" Then
            Return True
        ElseIf valueText = "0" Then
            Return False
        Else
            ' 無効な文字列の場合、デフォルト値を返す
            Return defaultValue
        End If
    End Function

    Sub WriteValueEx(
    ByVal section As String,
    ByVal key As String,
    ByVal value As String)

        Dim writeResult As Integer = WritePrivateProfileString(section, key, value, Me.filePath)
        ' A zero return means the write failed. The failure is logged and shown, but no exception
        ' reaches the caller.
        If writeResult = 0 Then
            Dim msg As String = "[ERR][INI][WWRI][" + Me.filePath + "][" + section + "][" + key + "][" + value + "]"
            Call DebOut(msg, LVL_DEBUG)
            Call ErrMsg(msg)
        End If
    End Sub

    Sub WriteValueString(
    ByVal section As String,
    ByVal key As String,
    ByVal value As String)
        Call WriteValueEx(section, key, value)
    End Sub

    Sub WriteValueInt(
    ByVal section As String,
    ByVal key As String,
    ByVal value As Integer)

        ' 数値を文字列に変換
        Call WriteValueEx(section, key, value.ToString(Globalization.CultureInfo.InvariantCulture))
    End Sub

    Sub WriteValueSingle(
    ByVal section As String,
    ByVal key As String,
    ByVal value As Single)

        Dim culture As CultureInfo = CultureInfo.InvariantCulture
        ' Invariant formatting keeps the decimal separator a dot, so ReadValueSingle can parse the
        ' value back.
        Call WriteValueEx(section, key, value.ToString(culture))
    End Sub

    Sub WriteValueBool(
    ByVal section As String,
    ByVal key As String,
    ByVal value As Boolean)

        ' Writes "True" or "False", which ReadValueBool reads back.
        Call WriteValueEx(section, key, value.ToString())
    End Sub
End Class
