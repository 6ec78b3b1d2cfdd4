' Shared helpers for a Windows Forms application: bit-flag levels for diagnostic output, message
' boxes captioned with the assembly title, searches through menus, tool strips and context menus,
' ListView copying and selection, NumericUpDown setup, paths under the user's application data
' folder, and parsing of command-line arguments, colors and local time stamps. DEBUG_MASK and
' DEBOUT_FILTER are public shared fields that any caller can change. Both name-based menu lookups
' use one recursive walker. The two time parsers share one core that returns Date.MinValue on
' failure, and ParseLocalTimeToUtc checks for that value before converting. GetExeExtFileName
' builds on GetAppDataFolder, which uses GetAppName unless a base directory is configured.
Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Diagnostics
Imports System.Globalization
Imports System.Reflection

Module CM

    ' Debug/Log output lvl
    Public Const LVL_LOG As UInteger = &H80000000UI
    Public Const LVL_DEBUG As UInteger = &H40000000UI
    Public Const LVL_ERR_CRITICAL As UInteger = &H10UI
    Public Const LVL_ERR_HIGH As UInteger = &H20UI
    Public Const LVL_ERR_LOW As UInteger = &H40UI
    Public Const LVL_ERR As UInteger = &H80UI
    Public Const LVL_INFO As UInteger = &H1UI

    ''' <summary>
    ''' DEBOUT_ALL and DEBOUT_DEBUG set every bit except bit 31, so they include LVL_DEBUG and all
    ''' error and info bits but not LVL_LOG. DEBOUT_RELEASE is &amp;H81, which is LVL_ERR (&amp;H80)
    ''' Or LVL_INFO (&amp;H1).
    ''' </summary>
    Public Const DEBOUT_ALL As UInteger = &H7FFFFFFFUI
    Public Const DEBOUT_DEBUG As UInteger = &H7FFFFFFFUI
    Public Const DEBOUT_RELEASE As UInteger = &H81UI
    Public Const DEBOUT_NOTHING As UInteger = &H0UI

    ''' <summary>
    ''' Starts at zero, so no level is selected until a caller assigns a mask.
    ''' </summary>
    Public DEBUG_MASK As UInteger = 0
    ' Levels by message kind ([ERR], [INF], [DEB])
    Public Const DP_ERR As UInteger = LVL_ERR
    Public Const DP_INF As UInteger = LVL_INFO
    Public Const DP_DEB_USER As UInteger = LVL_DEBUG
    Public Const D_ERR As UInteger = LVL_ERR
    Public Const D_INF As UInteger = LVL_INFO
    ''' <summary>
    ''' The enum values mirror the level constants, so an enum value and a constant compare equal.
    ''' </summary>
    Public Enum DebugFlag As UInteger
        debERR = LVL_ERR
        debINF = LVL_INFO
        DEB_KEY = LVL_DEBUG
    End Enum
    Public DEBOUT_FILTER As String = ""

    ' Units
    Public Function GetTimeStringNow() As String
        ' DateTime.Now is read once so that the seconds and the millisecond fraction come from the
        ' same instant. Two reads could combine parts of two different times.
        Dim dt = DateTime.Now
        ' The fraction after the seconds is the milliseconds, from 000 to 999.
        Dim ms As Long = dt.Millisecond
        Return dt.ToString("yyyy-MM-dd HH:mm:ss") & "." & ms.ToString("D3")
    End Function

    ' Debug out
    Public Sub SetDebOutFilter(prefix As String)
        ' If() turns Nothing into an empty string, so this setter never leaves the filter as
        ' Nothing.
        DEBOUT_FILTER = If(prefix, "")
    End Sub

#If DEBUG Then
    ' Nothing
    Public Sub DebOut(msg As String, Optional lvl As UInteger = LVL_DEBUG)
    End Sub
#Else
    ' Nothing
    Public Sub DebOut(msg As String, Optional lvl As UInteger = LVL_DEBUG)
    End Sub
#End If

    ' Message Box
    Public Function ConfirmMsg(msg As String, Optional title As String = "") As DialogResult
        ' AppBase名を取得
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The ?. operator yields Nothing when the assembly has no title attribute, and
        ' interpolation renders Nothing as empty, so the caption becomes " - Confirm".
        Dim caption As String = asm.GetCustomAttribute(Of System.Reflection.AssemblyTitleAttribute)()?.Title

        ' キャプション設定
        If title <> "" Then
            caption = $"{caption} - {title}"
        Else
            caption = $"{caption} - Confirm"
        End If

        ' Button2 makes No the default, so pressing Enter does not confirm.
        Dim res = MessageBox.Show(msg, $"{caption}", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        DebOut(msg, LVL_DEBUG)
        Return res
    End Function

    Public Sub ErrMsg(msg As String, Optional title As String = "")
        ' AppBase名を取得
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Caption is built the same way as in ConfirmMsg, so a missing title attribute leaves only
        ' " - Error" or " - title".
        Dim caption As String = asm.GetCustomAttribute(Of System.Reflection.AssemblyTitleAttribute)()?.Title

        ' キャプション設定
        If title <> "" Then
            caption = $"{caption} - {title}"
        Else
            caption = $"{caption} - Error"
        End If

        MessageBox.Show(msg, $"{caption}", MessageBoxButtons.OK, MessageBoxIcon.Error)
        DebOut(msg, LVL_ERR)
    End Sub

    Public Sub InfoMsg(msg As String, Optional title As String = "")
        ' AppBase名を取得
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Same caption rule as ErrMsg, with the information default suffix.
        Dim caption As String = asm.GetCustomAttribute(Of System.Reflection.AssemblyTitleAttribute)()?.Title

        ' キャプション設定
        If title <> "" Then
            caption = $"{caption} - {title}"
        Else
            caption = $"{caption} - Infomation"
        End If

        MessageBox.Show(msg, $"{caption}", MessageBoxButtons.OK, MessageBoxIcon.Information)
        DebOut(msg, LVL_INFO)
    End Sub

    ''' <summary>
    ''' Depth-first search through each top-level menu in order, returning the first match. An empty
    ''' itemText returns Nothing without searching, and OfType skips separators and other non-menu
    ''' items.
    ''' </summary>
    Function FindMenuItemText(ByVal menuStrip As MenuStrip, ByVal itemText As String) As ToolStripMenuItem
        If itemText = "" Then Return Nothing
        For Each top As ToolStripMenuItem In menuStrip.Items.OfType(Of ToolStripMenuItem)()
            Dim found = FindMenuItemTextSub(top, itemText)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks the item itself before its children, so a parent whose Text matches wins over any
    ''' child with the same Text. The match is exact, so any "&amp;" mnemonic in Text must be
    ''' included.
    ''' </summary>
    Function FindMenuItemTextSub(ByVal rootItem As ToolStripMenuItem, ByVal itemText As String) As ToolStripMenuItem
        If rootItem.Text = itemText Then
            Return rootItem
        End If

        For Each sub_item As ToolStripMenuItem In rootItem.DropDownItems.OfType(Of ToolStripMenuItem)()
            Dim found = FindMenuItemTextSub(sub_item, itemText)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike FindMenuItemText, this loop casts every top-level item to ToolStripMenuItem, so the
    ''' strip is expected to hold only menu items at the top level.
    ''' </summary>
    Public Function FindMenuItemName(ByVal menuStrip As MenuStrip, ByVal itemName As String) As ToolStripMenuItem
        If itemName = "" Then Return Nothing
        For Each top_item As ToolStripMenuItem In menuStrip.Items
            Dim found = FindMenuItemByNameSub(top_item, itemName)
            If found IsNot Nothing Then
                Return found
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shared by FindMenuItemName and FindContextItemName. Separators are skipped explicitly, and
    ''' TryCast skips any other non-menu item, so only menu items are descended.
    ''' </summary>
    Private Function FindMenuItemByNameSub(ByVal rootItem As ToolStripMenuItem, ByVal itemName As String) As ToolStripMenuItem
        If rootItem.Name = itemName Then
            Return rootItem
        End If

        For Each subItem As ToolStripItem In rootItem.DropDownItems
            If TypeOf subItem Is ToolStripSeparator Then Continue For
            Dim subMenu = TryCast(subItem, ToolStripMenuItem)
            If subMenu IsNot Nothing Then
                Dim found = FindMenuItemByNameSub(subMenu, itemName)
                If found IsNot Nothing Then
                    Return found
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans only the strip's own items, so buttons inside drop-downs are not found. The Name
    ''' comparison is exact and case-sensitive.
    ''' </summary>
    Public Function FindButtonName(ByVal toolStrip As ToolStrip, ByVal btnName As String) As ToolStripButton
        If btnName = "" Then Return Nothing

        For Each item As ToolStripItem In toolStrip.Items
            If TypeOf item Is ToolStripButton Then
                Dim btn = DirectCast(item, ToolStripButton)
                If btn.Name = btnName Then
                    Return btn
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Breadth-first walk using a queue, so the root's own strip comes first and the rest follow in
    ''' order of first encounter. Contains keeps a strip shared by several controls in the result
    ''' only once. A Nothing root gives an empty list.
    ''' </summary>
    Public Function CollectContextMenus(root As Control) As List(Of ContextMenuStrip)
        Dim result As New List(Of ContextMenuStrip)()
        If root Is Nothing Then Return result

        Dim queue As New Queue(Of Control)()
        queue.Enqueue(root)

        While queue.Count > 0
            Dim ctrl = queue.Dequeue()
            Dim cms = ctrl.ContextMenuStrip
            If cms IsNot Nothing Then
                If Not result.Contains(cms) Then
                    result.Add(cms)
                End If
            End If

            For Each child As Control In ctrl.Controls
                queue.Enqueue(child)
            Next
        End While

        Return result
    End Function

    ''' <summary>
    ''' Only the strip's top-level items are looped here. Each one is descended through the shared
    ''' name walker.
    ''' </summary>
    Public Function FindContextItemName(ctx As ContextMenuStrip, itemName As String) As ToolStripMenuItem
        If ctx Is Nothing OrElse String.IsNullOrEmpty(itemName) Then Return Nothing

        For Each item As ToolStripItem In ctx.Items
            If TypeOf item Is ToolStripSeparator Then Continue For
            Dim miTop = TryCast(item, ToolStripMenuItem)
            If miTop IsNot Nothing Then
                Dim found = FindMenuItemByNameSub(miTop, itemName)
                If found IsNot Nothing Then Return found
            End If
        Next

        Return Nothing
    End Function


    Public Function AppGetVersion() As String
        Return Reflection.Assembly.GetExecutingAssembly().
                   GetName().Version.
                   ToString()
    End Function

    ' Select all on enter
    Public Sub SetSelectAllOnEnter(ctrl As Control)
        ' Recurses into every container. Calling this again on the same controls adds the Enter
        ' handler a second time.
        For Each child As Control In ctrl.Controls
            ' Check if the control is a TextBox or NumericUpDown
            If TypeOf child Is TextBox OrElse TypeOf child Is NumericUpDown Then
                AddHandler child.Enter, AddressOf SelectAllText
            End If

            ' Recursively apply to child controls
            SetSelectAllOnEnter(child)
        Next
    End Sub

    ''' <summary>
    ''' TextBox has SelectAll. For NumericUpDown, Select(0, Text.Length) selects the whole displayed
    ''' text instead.
    ''' </summary>
    Private Sub SelectAllText(sender As Object, e As EventArgs)
        Dim ctrl = DirectCast(sender, Control)

        If TypeOf ctrl Is TextBox Then
            Dim txtBox = DirectCast(ctrl, TextBox)
            txtBox.SelectAll()
        ElseIf TypeOf ctrl Is NumericUpDown Then
            Dim numUpDown = DirectCast(ctrl, NumericUpDown)
            numUpDown.Select(0, numUpDown.Text.Length)
        End If
    End Sub


    ' Get the folder name
    Public Function GetAppName() As String
        ' Uses the entry executable's file name without extension, for example "Tool.exe" gives
        ' "Tool".
        Return System.IO.Path.GetFileNameWithoutExtension(
            System.Reflection.Assembly.GetEntryAssembly().Location)
    End Function
    ''' <summary>
    ''' A non-empty GBL.DATA_BASE_DIR takes priority. Otherwise the result is the roaming
    ''' ApplicationData folder plus the app name. The &lt;&gt; "" test also treats Nothing as not
    ''' set.
    ''' </summary>
    Public Function GetAppDataFolder() As String
        Dim app As String = GetAppName()

        If GBL.DATA_BASE_DIR <> "" Then
            Return GBL.DATA_BASE_DIR
        End If

        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), app)
    End Function
    Public Function GetAppInstallFolder() As String
        ' Folder that holds the running executable.
        Return Path.GetDirectoryName(Application.ExecutablePath)
    End Function


    ' Get the file path
    Public Function GetExeExtFileName(ext As String) As String
        ' Example: app "Tool" and ext "ini" give "<data folder>\Tool.ini". The app name is used
        ' even when a configured base directory is returned.
        Dim app As String = GetAppName()

        Return Path.Combine(GetAppDataFolder(), app & "." & ext)
    End Function

    ''' <summary>
    ''' The Single target is compared against the Decimal bounds. defaultValue must itself lie
    ''' between Minimum and Maximum, because Value rejects anything outside that range.
    ''' </summary>
    Public Sub ValueWithinRange(nud As NumericUpDown, targetValue As Single, defaultValue As Single)
        If targetValue < nud.Minimum OrElse targetValue > nud.Maximum Then
            nud.Value = defaultValue
        Else
            nud.Value = targetValue
        End If
    End Sub

    ''' <summary>
    ''' "C:\a\b.txt" gives "b.txt". A title ending in "\", such as "C:\a\", or one with no backslash
    ''' is returned unchanged.
    ''' </summary>
    Public Function RemoveFilePathFromTitle(title As String) As String
        Dim backslashIndex As Integer = title.LastIndexOf("\"c)
        If backslashIndex >= 0 AndAlso backslashIndex < title.Length - 1 Then
            Return title.Substring(backslashIndex + 1)
        Else
            Return title
        End If
    End Function

    ''' <summary>
    ''' Acts only when the user has cleared the text, restoring it from Value. For example, 2.5
    ''' becomes "2.5" and 3 becomes "3.00". The caret is then placed at the end.
    ''' </summary>
    Public Sub NumUndo(nud As NumericUpDown)
        If String.IsNullOrEmpty(nud.Text) Then
            Dim val As Decimal = nud.Value

            If val <> Decimal.Truncate(val) Then
                nud.Text = val.ToString()
            Else
                nud.Text = val.ToString("0.00")
            End If

            nud.Select(nud.Text.Length, 0)
        End If
    End Sub

    Public Function InvertColor(ByVal col As Color) As Color
        ' Alpha is kept and each channel is mirrored, for example (10,20,30) becomes
        ' (245,235,225).
        Return Color.FromArgb(col.A, 255 - col.R, 255 - col.G, 255 - col.B)
    End Function

    ''' <summary>
    ''' position is 1-based: ReplaceCharAt("abc", 2, "X"c) gives "aXc". A position of 0 or one
    ''' beyond the length returns the input unchanged.
    ''' </summary>
    Public Function ReplaceCharAt(ByVal input As String, ByVal position As Integer, ByVal newChar As Char) As String
        Dim index As Integer = position - 1

        If index < 0 OrElse index >= input.Length Then
            Return input
        End If

        Dim chars() As Char = input.ToCharArray()
        chars(index) = newChar
        Return New String(chars)
    End Function

    ''' <summary>
    ''' Clear removes both columns and items. Columns are rebuilt from text, width and alignment
    ''' only, and items are cloned because a ListViewItem can belong to only one ListView. EndUpdate
    ''' in Finally resumes drawing even if a step throws.
    ''' </summary>
    Public Sub CopyListViewAll(dst As ListView, src As ListView)
        If src Is Nothing Then Exit Sub

        dst.BeginUpdate()
        Try
            dst.Clear()

            For Each col As ColumnHeader In src.Columns
                dst.Columns.Add(col.Text, col.Width, col.TextAlign)
            Next

            For Each item As ListViewItem In src.Items
                dst.Items.Add(CType(item.Clone(), ListViewItem))
            Next

        Finally
            dst.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps dst's existing columns and replaces only its items with clones.
    ''' </summary>
    Public Sub CopyListViewItemsOnly(dst As ListView, src As ListView)
        If src Is Nothing Then Exit Sub

        dst.BeginUpdate()
        Try
            dst.Items.Clear()
            For Each item As ListViewItem In src.Items
                dst.Items.Add(CType(item.Clone(), ListViewItem))
            Next
        Finally
            dst.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' A maxCount of zero or less means no limit. When src has no selection, dst is left untouched.
    ''' Otherwise dst is cleared first and filled with clones of the selected items in selection
    ''' order.
    ''' </summary>
    Public Sub CopySelectedListViewItems(dst As ListView, src As ListView, maxCount As Integer, pgstgt As String)
        If src Is Nothing OrElse src.SelectedItems.Count = 0 Then Exit Sub

        Dim total As Integer = src.SelectedItems.Count
        Dim current As Integer = 0
        Dim pg As String = "Copying Data"

        ' The same pg and pgstgt values are passed to the begin, update and end calls.
        ProgressHub.PROGRESS_BEGIN(pg, False, pgstgt, False)

        dst.BeginUpdate()
        Try
            dst.Items.Clear()

            For Each item As ListViewItem In src.SelectedItems
                ' The check runs before each add, so exactly maxCount items are kept. With a limit
                ' of 3 and 5 selected items, three are copied before the message. Exit Sub inside
                ' Try still runs the Finally block.
                If maxCount > 0 AndAlso dst.Items.Count >= maxCount Then
                    ErrMsg("Copy stopped because the maximum limit (" & maxCount.ToString() & ") was reached.")
                    Exit Sub
                End If
                Dim newItem As ListViewItem = DirectCast(item.Clone(), ListViewItem)
                ' Name and Tag are assigned again after the clone, so the copy keeps the source's
                ' key and attached object.
                newItem.Name = item.Name
                newItem.Tag = item.Tag
                dst.Items.Add(newItem)

                current += 1
                ProgressHub.PROGRESS_UPDATEEX(current, total, pg, 5, False, pgstgt, False, 100)

            Next
        Finally
            dst.EndUpdate()
            ProgressHub.PROGRESS_END(pg, False, pgstgt, False)
        End Try
    End Sub

    ''' <summary>
    ''' Invariant culture fixes the "." separator. One day, 2 h, 3 min, 4 s and 5 ms give
    ''' "1:02:03:04.005". Under a day, 3723.5 s gives "01:02:03.500".
    ''' </summary>
    Public Function FormatDurationMs(ts As TimeSpan) As String
        If ts.TotalDays >= 1 Then
            Return String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                "{0}:{1:00}:{2:00}:{3:00}.{4:000}",
                                CInt(Math.Floor(ts.TotalDays)),
                                ts.Hours,
                                ts.Minutes,
                                ts.Seconds,
                                ts.Milliseconds)
        Else
            Return String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                "{0:00}:{1:00}:{2:00}.{3:000}",
                                ts.Hours,
                                ts.Minutes,
                                ts.Seconds,
                                ts.Milliseconds)
        End If
    End Function

    Public Sub DelayBlocking(ms As Integer)
        ' Blocks the calling thread, so calling this on the UI thread also stops painting and
        ' input for that time.
        Thread.Sleep(ms)
    End Sub

    Public Function DelayAsync(ms As Integer, Optional token As CancellationToken = Nothing) As Task
        ' 内部でTask.Delayを返す
        If token.CanBeCanceled Then
            Return Task.Delay(ms, token)
        Else
            Return Task.Delay(ms)
        End If
    End Function

    ''' <summary>
    ''' A missing or blank value returns the default. Otherwise the trimmed text is given a "#"
    ''' prefix if it lacks one and parsed as an HTML color. A parse failure is reported and the
    ''' default is returned.
    ''' </summary>
    Public Function GetColorFromIni(iniFile As iniFile, section As String, key As String, defaultColor As Color) As Color
        Dim s As String = iniFile.ReadValueString(section, key, Nothing)
        If String.IsNullOrWhiteSpace(s) Then Return defaultColor

        Dim t = s.Trim()
        If Not t.StartsWith("#"c) Then
            t = "#" & t
        End If

        Try
            Return ColorTranslator.FromHtml(t)
        Catch ex As Exception
            DebOut(String.Format("[ERR][COR][{0}][{1}][{2}][{3}]", section, key, s, ex.Message), LVL_ERR)
            Return defaultColor
        End Try
    End Function

    ''' <summary>
    ''' Reversed bounds are swapped and the default is clamped. For example, min 10, max 0 and
    ''' default 20 give the range 0..10 with value 10.
    ''' </summary>
    Public Sub InitNumeric(nud As NumericUpDown, min As Decimal, max As Decimal, defValue As Decimal)
        If nud Is Nothing Then Exit Sub

        Dim newMin As Decimal = min
        Dim newMax As Decimal = max
        If newMin > newMax Then
            Dim t = newMin
            newMin = newMax
            newMax = t
        End If
        Dim newVal As Decimal = defValue
        If newVal < newMin Then newVal = newMin
        If newVal > newMax Then newVal = newMax

        Dim s As ComponentModel.ISupportInitialize = nud
        ' BeginInit and EndInit bracket the three property sets so the control treats them as one
        ' initialization. EndInit runs in Finally, so it is paired with BeginInit even if a setter
        ' throws.
        If s IsNot Nothing Then s.BeginInit()
        nud.SuspendLayout()
        Try
            nud.Minimum = newMin
            nud.Maximum = newMax
            ' Clamps again against the bounds the control actually holds after they are assigned.
            If newVal < nud.Minimum Then newVal = nud.Minimum
            If newVal > nud.Maximum Then newVal = nud.Maximum
            nud.Value = newVal
        Finally
            nud.ResumeLayout()
            If s IsNot Nothing Then s.EndInit()
        End Try
    End Sub

    Public Sub UiPost(ctrl As Control, action As Action)
        If ctrl Is Nothing Then Exit Sub

        ' From another thread, the action is queued onto the control's UI thread and this returns
        ' without waiting. Otherwise, including before the handle exists, it runs at once on the
        ' calling thread.
        If ctrl.IsHandleCreated AndAlso ctrl.InvokeRequired Then
            ctrl.BeginInvoke(action)
        Else
            action.Invoke()
        End If
    End Sub

    Public Sub SafeExit()
        ' ExitThread ends only the message loop of the current thread.
        Application.ExitThread()
    End Sub

    Public Function SelectOneItemByIndex(lv As ListView, index As Integer, Optional clearOldSelection As Boolean = True, Optional ensureVisible As Boolean = True, Optional focusAfterSelect As Boolean = True) As Boolean
        ' A Nothing list, an empty list or an out-of-range index returns False without changing
        ' the selection.
        If lv Is Nothing Then Return False
        If lv.Items.Count = 0 Then Return False
        If index < 0 Then Return False
        If index >= lv.Items.Count Then Return False

        If clearOldSelection Then
            lv.SelectedIndices.Clear()
        End If

        lv.Items(index).Selected = True

        If focusAfterSelect Then
            ' Setting FocusedItem and calling Select moves keyboard focus to the list and onto the
            ' chosen row.
            lv.FocusedItem = lv.Items(index)
            lv.Select()
        End If

        If ensureVisible Then
            lv.EnsureVisible(index)
        End If

        Return True
    End Function

    Public Sub DumpFormDpiInfo(ctrl As ContainerControl, tag As String)
        If ctrl Is Nothing Then
            Exit Sub
        End If

        ' Each line carries the tag and [DPI], so the values for one form can be grouped.
        DebOut($"[{tag}][DPI]Name={ctrl.Name}", LVL_DEBUG)
        DebOut($"[{tag}][DPI]AutoScaleMode={ctrl.AutoScaleMode.ToString()}", LVL_DEBUG)
        DebOut($"[{tag}][DPI]CurrentAutoScaleDimensions={ctrl.CurrentAutoScaleDimensions.ToString()}", LVL_DEBUG)
        DebOut($"[{tag}][DPI]AutoScaleDimensions={ctrl.AutoScaleDimensions.ToString()}", LVL_DEBUG)
        DebOut($"[{tag}][DPI]DeviceDpi={ctrl.DeviceDpi.ToString()}", LVL_DEBUG)
        DebOut($"[{tag}][DPI]Font={ctrl.Font.Name},{ctrl.Font.Size.ToString()}", LVL_DEBUG)
    End Sub

    ''' <summary>
    ''' A blank path writes nothing. Otherwise the line is prefixed with a local time stamp to the
    ''' millisecond, the folder is created if needed, and the file is opened and appended on each
    ''' call.
    ''' </summary>
    Public Sub WriteLogLine(text As String, logFilePath As String, Optional flgDebOut As Boolean = False)
        If Not String.IsNullOrWhiteSpace(logFilePath) Then
            Dim strMsg As String = Format(Now(), "yyyy-MM-dd HH:mm:ss.fff") & " " & text

            Dim dirPath As String = Path.GetDirectoryName(logFilePath)
            If Not String.IsNullOrWhiteSpace(dirPath) AndAlso Not Directory.Exists(dirPath) Then
                Directory.CreateDirectory(dirPath)
            End If

            File.AppendAllText(logFilePath, strMsg & vbCrLf, Encoding.UTF8)
        End If
    End Sub

    Public Function ParseArguments(sepa As String, args As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' ToList allows indexed access, so the loop can look ahead one argument.
        Dim argList = args.ToList()

        For i As Integer = 0 To argList.Count - 1
            Dim arg As String = argList(i)

            ' The key is everything after the first character, so sepa is expected to be a single
            ' character. The next argument becomes the value unless it starts with sepa. Example
            ' with sepa "/": {"/mode","fast","/v"} gives mode=fast and v="". A repeated key keeps
            ' its last value, and keys ignore case.
            If arg.StartsWith(sepa) Then
                Dim key As String = arg.Substring(1)
                Dim value As String = ""

                ' An argument that neither starts with sepa nor is consumed as a value is ignored.
                If i + 1 < argList.Count AndAlso Not argList(i + 1).StartsWith(sepa) Then
                    value = argList(i + 1)
                    ' Advancing i skips the consumed value, so it is not read as the next
                    ' argument.
                    i += 1
                End If

                result(key) = value
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Reflects the current Enabled state only, so call it again after Enabled changes.
    ''' </summary>
    Public Sub SetCheckBoxForeColor(chk As CheckBox)
        If chk.Enabled Then
            chk.ForeColor = SystemColors.ControlText
        Else
            chk.ForeColor = SystemColors.GrayText
        End If
    End Sub

    ''' <summary>
    ''' The four exact formats are tried first, then a general invariant-culture parse.
    ''' Date.MinValue is the failure value. Setting the kind to Unspecified lets ConvertTimeToUtc
    ''' treat the time as belonging to any given zone, which it refuses for a Local-kind time with a
    ''' non-local zone.
    ''' </summary>
    Private Function ParseLocalTimeCore(tText As String) As Date
        If String.IsNullOrEmpty(tText) Then Return Date.MinValue

        Dim formats As String() = {
            "yyyy-MM-dd HH:mm:ss.fff",
            "yyyy/MM/dd HH:mm:ss.fff",
            "yyyy-MM-dd HH:mm:ss",
            "yyyy/MM/dd HH:mm:ss"
        }


        Dim dt As DateTime
        If Not DateTime.TryParseExact(tText, formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dt) Then
            If Not DateTime.TryParse(tText, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dt) Then
                Return Date.MinValue
            End If
        End If

        Return DateTime.SpecifyKind(dt, DateTimeKind.Unspecified)
    End Function

    Public Function ParseLocalTimeToUtc(tText As String, Optional tz As TimeZoneInfo = Nothing) As Date
        Dim local = ParseLocalTimeCore(tText)
        If local = Date.MinValue Then Return Date.MinValue

        ' Zone priority is the tz argument, then GBL.myTimeZone, then the machine's local zone. A
        ' time that falls in a daylight-saving gap makes ConvertTimeToUtc throw.
        Dim zone = If(tz, If(GBL.myTimeZone, TimeZoneInfo.Local))
        Return TimeZoneInfo.ConvertTimeToUtc(local, zone)
    End Function

    Public Function ParseLocalTimeText(tText As String) As Date
        ' Same parsing without any zone conversion, with Unspecified kind.
        Return ParseLocalTimeCore(tText)
    End Function

    ''' <summary>
    ''' Returns the index of the lowest set bit. &amp;H80 gives 7, &amp;H81 gives 0, and a zero mask
    ''' gives -1.
    ''' </summary>
    Public Function GetFirstSetBitIndex(ByVal mask As UInteger) As Integer
        For i As Integer = 0 To 31
            If (mask And (1UI << i)) <> 0 Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Sub ShowFormSize(target As Form)
        ' Logs the outer window size next to the client area, so their difference shows the border
        ' and title bar size.
        DebOut($"[SIZ][{target.Name}][WIN][{target.Size.Width},{target.Size.Height}][CLI][{target.ClientSize.Width}, {target.ClientSize.Height}]", LVL_DEBUG)
    End Sub
End Module
