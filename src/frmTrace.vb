''' <summary>
''' Keeps an ordered list of guide lines in one shared ListView and replays that list onto the main
''' form. Rows enter through TraceAdd from drawing, from the manual editor or from a JSON load. Each
''' row stores its coordinates, angle, mode, width, style and colour as display text, and
''' TraceGetListView parses a row back into a T_TRACE for saving, editing and TraceRepaint. JSON
''' files wrap the rows in a root with a file type and a version, and loading checks both before it
''' validates each entry. A shared redo stack, capped at REDO_MAX, is flushed by adding, clearing,
''' deleting the selected row and applying edits, and each change to it raises RedoStatusChanged. A
''' licence-based count caps the rows and sets the colour of the status label.
''' </summary>
Public Class frmTrace
    Private Const FRM_TITLE As String = "Trace"

    Public Const TRACE_YES As Integer = 1
    Public Const TRACE_NO As Integer = 0
    Public Const TRACE_DATA As Integer = -1
    Public Const TRACE_REPAINT_UI_YES As Boolean = True
    Public Const TRACE_REPAINT_UI_NO As Boolean = False
    ''' <summary>
    ''' Margin in pixels between the panel edge and the list view; TraceListViewSizeAdjust subtracts
    ''' it twice from both the panel width and height.
    ''' </summary>
    Public Const LVW_OFFSET_X = 20
    Public Const LVW_OFFSET_Y = 20

    ''' <summary>
    ''' Sub-item indexes into a row. Index 0 is the "No" text, so these follow the column order
    ''' added in TraceListViewInz: Mode at 1, X1 to Y2 at 2 to 5, Deg 6, Width 7, Style 8, Color 9.
    ''' </summary>
    Private Const SI_MODE = 1
    Private Const SI_X1 = 2
    Private Const SI_Y1 = 3
    Private Const SI_X2 = 4
    Private Const SI_Y2 = 5
    Private Const SI_DEG = 6
    Private Const SI_WIDTH = 7
    Private Const SI_STYLE = 8
    Private Const SI_COLOR = 9

    ' JSON file type identifier for Trace data.
    Private Const JSON_FILE_TYPE As String = "TurboGuideLine.Trace"

    ' Current JSON schema version.
    Private Const JSON_VERSION As Integer = 1

    ''' <summary>
    ''' Shape of one JSON entry. Coordinates and angle are numbers, while mode and style are names
    ''' and colour is "#RRGGBB" text, so the file does not carry the integer codes used inside the
    ''' program.
    ''' </summary>
    Private Class T_TRACEJSON
        Public x1 As Integer
        Public y1 As Integer
        Public x2 As Integer
        Public y2 As Integer
        Public deg As Single
        Public mode As String
        Public width As Integer
        Public style As String
        Public color As String
    End Class

    ' JSON root structure for Trace data.
    Private Class T_TRACEJSON_ROOT
        Public Property FileType As String
        Public Property Version As Integer
        ''' <summary>
        ''' Holds the list of entries; LoadDataJson stops without adding anything when this comes
        ''' back as Nothing.
        ''' </summary>
        Public Property DATA As List(Of T_TRACEJSON)
    End Class

    ''' <summary>
    ''' In-memory form of one row. TraceGetListView fills it and TracePutListView writes it back,
    ''' and lmode and lstyle hold the integer codes that frmMain's drawing routines take.
    ''' </summary>
    Public Structure T_TRACE
        Public x1 As Integer
        Public y1 As Integer
        Public x2 As Integer
        Public y2 As Integer
        Public deg As Single
        Public lmode As Integer
        Public lwidth As Integer
        Public lstyle As Integer
        Public lcolor As Color
        Public flgSkip As Boolean
    End Structure

    Private wkTRC As T_TRACE
    ''' <summary>
    ''' Marker values for wIdx. -1 means no edit is open, and -2 means the editor result is appended
    ''' as a new row. Any value of 0 or more is the row to overwrite.
    ''' </summary>
    Public Const TRACE_NOT_EDIT As Integer = -1
    Public Const TRACE_ADD_EDIT As Integer = -2
    Public wIdx As Integer
    ''' <summary>
    ''' Set by Escape on this form. isBreak reads it together with frmMain's flag to stop a repaint
    ''' part way, and InzBreak resets both before a repaint starts.
    ''' </summary>
    Public _ESC_KEY_ As Boolean = False

    ''' <summary>
    ''' Bounds that CheckValidate applies to JSON entries, inclusive at both ends: an angle of 90
    ''' passes and 90.5 fails, a width of 10 passes and 11 fails.
    ''' </summary>
    Private Const CHK_DEG_LO = -90
    Private Const CHK_DEG_HI = 90
    Private Const CHK_MODE_LO = 10
    Private Const CHK_MODE_HI = 16
    Private Const CHK_WIDTH_LO = 1
    Private Const CHK_WIDTH_HI = 10
    Private Const CHK_STYLE_LO = 0
    Private Const CHK_STYLE_HI = 2
    Private Const CHK_COLOR_LO = 0
    Private Const CHK_COLOR_HI = 9

    ''' <summary>
    ''' Win32 profile (INI) file functions used for the INI form of the trace.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("Kernel32.dll", EntryPoint:="GetPrivateProfileString")>
    Public Shared Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("Kernel32.dll", EntryPoint:="GetPrivateProfileInt")>
    Public Shared Function GetPrivateProfileInt(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("Kernel32.dll", EntryPoint:="WritePrivateProfileString")>
    Public Shared Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' Row cap checked by TraceAdd and used as the loop bound when saving and repainting;
    ''' TraceListViewInz replaces the starting 1000 with the licence count.
    ''' </summary>
    Public Shared TRACE_MAX = 1000

    ''' <summary>
    ''' Maximum number of entries in redoTrace. RedoPush drops the oldest entries beyond it, so at 1
    ''' only the latest pushed trace is kept.
    ''' </summary>
    Public Shared REDO_MAX = 1

    ''' <summary>
    ''' Raised by RedoStatusUpdate after each flush, each push and each successful pop; RedoCan
    ''' gives the current state.
    ''' </summary>
    Public Shared Event RedoStatusChanged()

    ''' <summary>
    ''' Redo stack shared by the class. RedoPush appends at the end and RedoPop takes from the end,
    ''' so the newest trace comes back first.
    ''' </summary>
    Private Shared redoTrace As New List(Of T_TRACE)
    ''' <summary>
    ''' Set to True in frmLoad; until then TraceListViewSizeAdjust does nothing.
    ''' </summary>
    Private Shared flgLvw As Boolean = False
    ''' <summary>
    ''' One list view shared through the class, created when the type loads and placed on the panel
    ''' in TraceListViewInz. Its items are the trace rows themselves, so every read and write goes
    ''' through it.
    ''' </summary>
    Private Shared lvwTrace As New ListView

    '************************************************************************
    '   func: Trace list-view size adjust
    '   para: none
    '    ret: none
    '************************************************************************
    Public Shared Sub TraceListViewSizeAdjust()
        Dim rpw As Integer
        Dim plw As Integer
        Dim plh As Integer

        ' Skipped before frmLoad has run, so a resize before load leaves the list alone.
        ' frmTrace.pnl here is the panel of the default form instance.
        If flgLvw = True Then
            rpw = frmTrace.pnl.Width
            ' Example: a 500x300 panel gives a 460x260 list placed at (20,20).
            plw = frmTrace.pnl.Width - 2 * LVW_OFFSET_X
            plh = frmTrace.pnl.Height - 2 * LVW_OFFSET_Y
            lvwTrace.Size = New Size(plw, plh)
            lvwTrace.Location = New Point(LVW_OFFSET_X, LVW_OFFSET_Y)
            CM.DebOut("[DEB][TRC][RSZ]X:" & lvwTrace.Location.X.ToString() & " Y:" & lvwTrace.Location.Y.ToString() & " W:" & lvwTrace.Size.Width.ToString() & " H:" & lvwTrace.Size.Height.ToString(), CM.DP_DEB_USER)
            lvwTrace.SelectedItems.Clear()
        End If
    End Sub

    '************************************************************************
    '   func: Trace list-view initialize
    '   para: none
    '    ret: none
    '************************************************************************
    Public Shared Sub TraceListViewInz()

        lvwTrace.Parent = frmTrace.pnl
        lvwTrace.View = View.Details
        lvwTrace.FullRowSelect = True
        lvwTrace.MultiSelect = False
        lvwTrace.GridLines = True
        lvwTrace.Dock = DockStyle.Fill
        ' The cap follows the licence mode at initialisation time. TraceLimitGet, isTraceEntry and
        ' TracePanelUpdate read the licence count afresh each time they run.
        TRACE_MAX = LicenseDefine.LICENSE_COUNT(LicenseManager.LICENSE_MODE)

        TraceListViewSizeAdjust()

        ' This column order fixes the SI_* constants and the sub-item positions in TraceAdd's
        ' debug output, so adding or moving a column means changing those too.
        lvwTrace.Columns.Add("No", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("Mode", 150, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("X1", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("Y1", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("X2", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("Y2", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("Deg", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("Width", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("Style", 100, HorizontalAlignment.Left)
        lvwTrace.Columns.Add("Color", 200, HorizontalAlignment.Left)

        ' A double-click opens the manual editor for the selected row through ListView_DoubleClick
        ' on the default form instance.
        AddHandler lvwTrace.DoubleClick, AddressOf frmTrace.ListView_DoubleClick

        frmTrace.pnl.Controls.Add(lvwTrace)

    End Sub

    '************************************************************************
    '   func: Trace parameter initialize
    '   para: none
    '    ret: none
    '************************************************************************
    Public Shared Sub TraceInz()

        ' The list view must exist and TRACE_MAX must be set before TraceClear empties the list
        ' and TracePanelUpdate reads the count.
        TraceListViewInz()
        frmTrace.TraceClear()
        RedoInz()
        frmTrace.TracePanelUpdate(frmMain.stsCount)

    End Sub


    Public Shared Sub RedoInz()
        RedoFlush()
    End Sub

    ''' <summary>
    ''' Empties the stack and raises RedoStatusChanged, even when the stack was already empty.
    ''' </summary>
    Public Shared Sub RedoFlush()
        redoTrace.Clear()
        RedoStatusUpdate()
        CM.DebOut("[INF][REDO][FLS]", CM.DP_INF)
    End Sub

    Private Shared Sub RedoStatusUpdate()
        RaiseEvent RedoStatusChanged()
    End Sub

    ''' <summary>
    ''' Appends trc, then removes from the front until the count is within REDO_MAX. Example: with
    ''' REDO_MAX 1 and one entry held, a push makes the count 2 and the loop removes the older
    ''' entry. A REDO_MAX of 0 or less leaves the list empty after each push.
    ''' </summary>
    Public Shared Sub RedoPush(ByVal trc As T_TRACE)

        redoTrace.Add(trc)
        Do While redoTrace.Count > REDO_MAX
            redoTrace.RemoveAt(0)
        Loop
        RedoStatusUpdate()
        CM.DebOut($"[INF][REDO][PSH][{redoTrace.Count.ToString()}]", CM.DP_INF)

    End Sub

    ''' <summary>
    ''' Returns False and leaves trc unchanged when the stack is empty. Otherwise it hands back the
    ''' newest entry and removes it, so each pushed trace can be popped once.
    ''' </summary>
    Public Shared Function RedoPop(ByRef trc As T_TRACE) As Boolean
        Dim idx As Integer

        If redoTrace.Count <= 0 Then
            CM.DebOut("[INF][REDO][POP]No Data", CM.DP_INF)
            Return False
        End If
        idx = redoTrace.Count - 1
        trc = redoTrace(idx)
        redoTrace.RemoveAt(idx)
        RedoStatusUpdate()
        CM.DebOut($"[INF][REDO][POP][{redoTrace.Count.ToString()}]", CM.DP_INF)

        Return True

    End Function

    ''' <summary>
    ''' True while at least one trace is waiting in the redo stack.
    ''' </summary>
    Public Shared Function RedoCan() As Boolean
        If redoTrace.Count > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Flushes redo, empties the rows and refreshes the count label. The lines already drawn on the
    ''' main form are not touched here.
    ''' </summary>
    Public Shared Sub TraceClear()
        RedoFlush()
        lvwTrace.Items.Clear()
        frmTrace.TracePanelUpdate(frmMain.stsCount)
        CM.DebOut("[INF][TRC][CLR]" & lvwTrace.Items.Count.ToString(), CM.DP_INF)
    End Sub


    ''' <summary>
    ''' Appends one row unless TRACE_MAX rows already exist; in that case the line is only logged as
    ''' an error. Passing flgRedoFlush as False keeps the redo stack. Mode and style are stored as
    ''' frmMain display names, which TraceGetListView turns back into codes.
    ''' </summary>
    Public Sub TraceAdd(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal deg As Single, ByVal mode As Integer, ByVal lwidth As Integer, ByVal lstyle As Integer, ByVal lcolor As Color, Optional ByVal flgRedoFlush As Boolean = True)
        ' lvwItems is the item that gets built and added; lvwItem receives the reference returned
        ' by Items.Add and is used only for the log text.
        Dim lvwItems As New ListViewItem
        Dim lvwItem As New ListViewItem

        If flgRedoFlush = True Then
            RedoFlush()
        End If
        If lvwTrace.Items.Count < TRACE_MAX Then
            ' The row number is the count plus one, so the first row shows 1. TraceReNumber
            ' restores this sequence after deletions.
            lvwItems.Text = (lvwTrace.Items.Count + 1).ToString()
            lvwItems.SubItems.Add(frmMain.GetDrawModeString(mode))
            lvwItems.SubItems.Add(x1.ToString())
            lvwItems.SubItems.Add(y1.ToString())
            lvwItems.SubItems.Add(x2.ToString())
            lvwItems.SubItems.Add(y2.ToString())
            ' The angle lives in the list view as two-decimal text, and TraceGetListView parses
            ' that text back. Saving, editing and repaint therefore use the rounded value: 12.345
            ' becomes "12.35", which becomes 12.35. Formatting and parsing both use the current
            ' culture.
            lvwItems.SubItems.Add(deg.ToString("F2"))
            lvwItems.SubItems.Add(lwidth.ToString())
            lvwItems.SubItems.Add(frmMain.GetPenStyleString(lstyle))
            ' The colour is kept only as its Name text. TraceGetListView rebuilds it with
            ' Color.FromName, so a colour is recovered only when its Name is one that FromName
            ' knows.
            lvwItems.SubItems.Add(lcolor.Name)
            lvwItem = lvwTrace.Items.Add(lvwItems)


            ' Scrolls the new last row into view.
            lvwTrace.EnsureVisible(lvwTrace.Items.Count - 1)

            CM.DebOut($"[INF][TRC][ADD][{lvwItem.Text}]({lvwItem.SubItems(2).Text},{lvwItem.SubItems(3).Text})-({lvwItem.SubItems(4).Text},{lvwItem.SubItems(5).Text})[{lvwItem.SubItems(6).Text}][{lvwItem.SubItems(1).Text}]{lvwItem.SubItems(7).Text}][{lvwItem.SubItems(8).Text}][{lvwItem.SubItems(9).Text}]", CM.DP_INF)
            TracePanelUpdate(frmMain.stsCount)
        Else
            CM.DebOut("[ERR][TRC][ADD]COUNT OVER !![" & lvwTrace.Items.Count.ToString() & "]", CM.DP_ERR)
        End If
    End Sub


    ''' <summary>
    ''' Parses row idx back into trc. Only an index at or past the end returns False; a negative
    ''' index, or cell text that does not parse, throws from the list or from the conversion calls.
    ''' </summary>
    Public Function TraceGetListView(ByVal idx As Integer, ByRef trc As T_TRACE) As Boolean
        Dim ret As Boolean = True

        If idx >= lvwTrace.Items.Count Then
            Return False
        End If
        trc.x1 = Convert.ToInt32(lvwTrace.Items(idx).SubItems(frmTrace.SI_X1).Text)
        trc.y1 = Convert.ToInt32(lvwTrace.Items(idx).SubItems(frmTrace.SI_Y1).Text)
        trc.x2 = Convert.ToInt32(lvwTrace.Items(idx).SubItems(frmTrace.SI_X2).Text)
        trc.y2 = Convert.ToInt32(lvwTrace.Items(idx).SubItems(frmTrace.SI_Y2).Text)
        trc.deg = Single.Parse(lvwTrace.Items(idx).SubItems(frmTrace.SI_DEG).Text)
        ' Mode and style go through frmMain's name-to-code lookups, the reverse of the name
        ' lookups used when the row is written.
        trc.lmode = frmMain.GetDrawModeInteger(lvwTrace.Items(idx).SubItems(frmTrace.SI_MODE).Text)
        trc.lwidth = Convert.ToInt32(lvwTrace.Items(idx).SubItems(frmTrace.SI_WIDTH).Text)
        trc.lstyle = frmMain.GetPenStyleInteger(lvwTrace.Items(idx).SubItems(frmTrace.SI_STYLE).Text)
        trc.lcolor = Color.FromName(lvwTrace.Items(idx).SubItems(frmTrace.SI_COLOR).Text)

        Return ret
    End Function

    ''' <summary>
    ''' Overwrites every column of row idx except the number, using the same text formats as
    ''' TraceAdd. An index at or past the end returns False; trc is passed ByRef but is not changed.
    ''' </summary>
    Public Function TracePutListView(ByVal idx As Integer, ByRef trc As T_TRACE) As Boolean
        Dim ret As Boolean = True

        If idx >= lvwTrace.Items.Count Then
            Return False
        End If

        lvwTrace.Items(idx).SubItems(frmTrace.SI_X1).Text = trc.x1.ToString
        lvwTrace.Items(idx).SubItems(frmTrace.SI_Y1).Text = trc.y1.ToString
        lvwTrace.Items(idx).SubItems(frmTrace.SI_X2).Text = trc.x2.ToString
        lvwTrace.Items(idx).SubItems(frmTrace.SI_Y2).Text = trc.y2.ToString
        ' Rounded to two decimals as in TraceAdd, so edited rows and added rows read back the same
        ' way.
        lvwTrace.Items(idx).SubItems(frmTrace.SI_DEG).Text = trc.deg.ToString("F2")
        lvwTrace.Items(idx).SubItems(frmTrace.SI_MODE).Text = frmMain.GetDrawModeString(trc.lmode)
        lvwTrace.Items(idx).SubItems(frmTrace.SI_WIDTH).Text = trc.lwidth.ToString()
        lvwTrace.Items(idx).SubItems(frmTrace.SI_STYLE).Text = frmMain.GetPenStyleString(trc.lstyle)
        lvwTrace.Items(idx).SubItems(frmTrace.SI_COLOR).Text = trc.lcolor.Name

        Return ret
    End Function


    ''' <summary>
    ''' Writes each row to its own INI section, named tsection plus the zero-based index: with
    ''' "DATA_", the third row goes to section DATA_2. The loop stops at the row count or at
    ''' TRACE_MAX, whichever comes first. As a Shared method, it reaches the row parser through the
    ''' default frmTrace instance.
    ''' </summary>
    Public Shared Sub TraceWriteINI(iniFile As String, tsection As String)
        Dim wTRC As New T_TRACE

        For i = 0 To TRACE_MAX - 1
            If i = lvwTrace.Items.Count Then
                CM.DebOut("[DEB][TRC][SAV]End", CM.DP_DEB_USER)
                Exit For
            End If
            If frmTrace.TraceGetListView(i, wTRC) = True Then

                WritePrivateProfileString(tsection & i.ToString(), "x1", wTRC.x1.ToString(), iniFile)
                WritePrivateProfileString(tsection & i.ToString(), "y1", wTRC.y1.ToString(), iniFile)
                WritePrivateProfileString(tsection & i.ToString(), "x2", wTRC.x2.ToString(), iniFile)
                WritePrivateProfileString(tsection & i.ToString(), "y2", wTRC.y2.ToString(), iniFile)
                WritePrivateProfileString(tsection & i.ToString(), "deg", wTRC.deg.ToString(), iniFile)
                WritePrivateProfileString(tsection & i.ToString(), "mode", wTRC.lmode.ToString(), iniFile)
                WritePrivateProfileString(tsection & i.ToString(), "width", wTRC.lwidth.ToString(), iniFile)
                WritePrivateProfileString(tsection & i.ToString(), "style", wTRC.lstyle.ToString(), iniFile)
                ' Colour is stored as the Win32 integer from ColorTranslator.ToWin32, which
                ' LoadData turns back with FromWin32.
                WritePrivateProfileString(tsection & i.ToString(), "color", ColorTranslator.ToWin32(wTRC.lcolor).ToString(), iniFile)
                CM.DebOut("[INF][TRC][SAV][" & (i + 1).ToString() & "}[X1:" & wTRC.x1.ToString() & "][Y1:" & wTRC.y1.ToString() & "][X2:" & wTRC.x2.ToString() & "][Y2:" & wTRC.y2.ToString() & "][DEG:" & wTRC.deg.ToString() & "][MODE:" & wTRC.lmode.ToString() & "][WIDTH:" & wTRC.lwidth.ToString() & "][STYLE:" & wTRC.lstyle.ToString() & "][COLOR:" & wTRC.lcolor.ToString() & "]", CM.DP_INF)
            Else
                CM.DebOut($"[ERR][TRC][SAV][{(i + 1).ToString()}]", CM.DP_INF)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps the list sized to the panel whenever the form resizes; does nothing before frmLoad
    ''' sets flgLvw.
    ''' </summary>
    Private Sub frmTrace_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        TraceListViewSizeAdjust()
    End Sub

    ''' <summary>
    ''' Enables list resizing, hooks the draw handlers and centres the form on its owner. Example:
    ''' an 800x600 owner at (100,100) and a 400x300 form put the form at (300,250). An Owner must be
    ''' set, because Me.Owner is read without a check.
    ''' </summary>
    Private Sub frmLoad()
        flgLvw = True
        TraceListViewSizeAdjust()
        ' The ListView raises these Draw events only while its OwnerDraw property is True.
        AddHandler lvwTrace.DrawColumnHeader, AddressOf lvwTrace_DrawColumnHeader
        AddHandler lvwTrace.DrawItem, AddressOf lvwTrace_DrawItem
        AddHandler lvwTrace.DrawSubItem, AddressOf lvwTrace_DrawSubItem

        Me.Location = New Point(Me.Owner.Location.X + ((Me.Owner.Width - Me.Width) \ 2), Me.Owner.Location.Y + ((Me.Owner.Height - Me.Height) \ 2))
        ' Copies the main form's TopMost setting as it is at load time.
        Me.TopMost = frmMain.TopMost
    End Sub

    Private Sub frmTrace_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frmLoad()
        ' Runs after the centring, so any position Restore applies replaces the centred one.
        WindowPositionManager.Restore(Me)
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub frmTrace_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        CM.DebOut("[DEB][frmTrace]Close", CM.DP_DEB_USER)
    End Sub

    ''' <summary>
    ''' A close by the user only hides the form and keeps the instance, so it can be shown again;
    ''' closes for other reasons go ahead. The window position is saved in both cases.
    ''' </summary>
    Private Sub frmTrace_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
            CM.DebOut("[DEB][frmTrace]Hide", CM.DP_DEB_USER)
        End If
        WindowPositionManager.Save(Me)
    End Sub

    Private Sub AllClearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllClearToolStripMenuItem.Click
        TraceClear()
    End Sub

    ''' <summary>
    ''' Redo is flushed before the selection check, so it is cleared even when nothing is selected.
    ''' Renumbering then closes the gap: deleting row 2 of 3 turns the labels 1, 3 into 1, 2.
    ''' </summary>
    Private Sub TraceDeleteSelected()
        Dim str As String

        RedoFlush()
        If lvwTrace.SelectedItems.Count > 0 Then
            str = lvwTrace.SelectedItems(0).Text
            lvwTrace.Items.Remove(lvwTrace.SelectedItems(0))
            CM.DebOut("[INF][TRC][DEL][" & str & "]", CM.DP_INF)
        Else
            CM.DebOut("[INF][TRC][DEL]No Select", CM.DP_INF)
        End If
        TraceReNumber()
        TracePanelUpdate(frmMain.stsCount)
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        TraceDeleteSelected()
    End Sub

    Private Sub LoadTrace()

        odgTrace.Filter = "JSON files (*.json)|*.json"
        odgTrace.DefaultExt = "json"
        odgTrace.AddExtension = True

        ' Cancelling the dialog loads nothing.
        If odgTrace.ShowDialog = DialogResult.OK Then
            Dim fname As String = odgTrace.FileName


            CM.DebOut("[INF][TRC][FIL][LOD][" & fname & "]", CM.DP_INF)
            LoadDataJson(fname)

        End If

    End Sub

    ''' <summary>
    ''' Appends the file's entries to the current rows without clearing first, and each TraceAdd
    ''' flushes redo. The file needs FileType equal to the expected text (ordinal, case-sensitive),
    ''' Version 1 and a DATA list; otherwise loading stops with nothing added. Invalid entries are
    ''' logged and skipped while valid ones still load, and entries beyond TRACE_MAX are refused by
    ''' TraceAdd.
    ''' </summary>
    Public Sub LoadDataJson(fname As String)
        Try
            ' A missing or unreadable file throws here, outside the inner Try, so the outer
            ' handler logs it as an open error.
            Dim jsonText As String = System.IO.File.ReadAllText(fname)

            CM.DebOut("[DEB][TRC][LOD][JSN][" & jsonText & "]", CM.DP_DEB_USER)

            Dim traceRoot As T_TRACEJSON_ROOT

            Try
                ' Malformed JSON text raises JsonReaderException, and JSON that does not fit the
                ' root shape raises JsonSerializationException; both are caught below. A JSON null
                ' gives Nothing.
                traceRoot = Newtonsoft.Json.JsonConvert.DeserializeObject(Of T_TRACEJSON_ROOT)(jsonText)

                If traceRoot Is Nothing Then
                    CM.DebOut("[ERR][TRC][LOD]JSON root is null.", CM.DP_ERR)
                    Exit Sub
                End If

                ' Ordinal comparison, so letter case must match exactly.
                If Not String.Equals(traceRoot.FileType, JSON_FILE_TYPE, StringComparison.Ordinal) Then
                    CM.DebOut($"[ERR][TRC][LOD]Invalid FileType.({traceRoot.FileType})", CM.DP_ERR)
                    Exit Sub
                End If

                If traceRoot.Version <> JSON_VERSION Then
                    CM.DebOut($"[ERR][TRC][LOD]Invalid Version.({traceRoot.Version.ToString()})", CM.DP_ERR)
                    Exit Sub
                End If

                If traceRoot.DATA Is Nothing Then
                    CM.DebOut("[ERR][TRC][LOD]DATA is null.", CM.DP_ERR)
                    Exit Sub
                End If

                Dim progressTitle As String = "Trace Loading..."
                ProgressHub.PROGRESS_BEGIN(progressTitle, False, PGS_MAIN, False)

                Dim idx As Integer = 0
                For Each tdt In traceRoot.DATA
                    Dim w_mode As Integer
                    Dim w_style As Integer
                    Dim w_color As Color

                    ' CheckValidate turns the mode, style and colour text into codes and a Color,
                    ' and logs every failing field of the entry before it returns.
                    If CheckValidate(tdt, w_mode, w_style, w_color) Then

                        Me.TraceAdd(tdt.x1, tdt.y1, tdt.x2, tdt.y2, tdt.deg, w_mode, tdt.width, w_style, w_color)

                        ' Progress advances only for accepted entries and is measured against the
                        ' full entry count.
                        ProgressHub.PROGRESS_UPDATEEX(idx, traceRoot.DATA.Count, progressTitle, 5, False, PGS_MAIN, False, 100)
                        idx = idx + 1
                    Else
                        CM.DebOut($"[ERR][TRC][LOD]Invalid data.({idx.ToString()})", CM.DP_ERR)
                    End If
                Next

                ProgressHub.PROGRESS_END(progressTitle, False, PGS_MAIN, False)

            Catch jrex As Newtonsoft.Json.JsonReaderException
                CM.DebOut("[ERR][TRC][LOD]Invalid JSON format: " & jrex.Message, CM.DP_ERR)
            Catch jsex As Newtonsoft.Json.JsonSerializationException
                CM.DebOut("[ERR][TRC][LOD]An error occurred during deserialization: " & jsex.Message, CM.DP_ERR)
            Catch fnfex As System.IO.FileNotFoundException
                CM.DebOut("[ERR][TRC][LOD]File not found: " & fnfex.Message, CM.DP_ERR)
            Catch ioex As System.IO.IOException
                CM.DebOut("[ERR][TRC][LOD]An error occurred while reading the file: " & ioex.Message, CM.DP_ERR)
            Catch ex As Exception
                CM.DebOut("[ERR][TRC][LOD]An unexpected error occurred: " & ex.Message, CM.DP_ERR)
            End Try

        Catch ex As Exception
            ' Handle any file read errors.
            CM.DebOut("[ERR][TRC][LOD][File Open Error][" & fname & "]", CM.DP_ERR)
        End Try
    End Sub

    ''' <summary>
    ''' Reads INI sections DATA_0, DATA_1 and so on, the names TraceWriteINI produces with the
    ''' "DATA_" prefix, and replaces the current rows with them. A missing file returns before
    ''' anything is cleared.
    ''' </summary>
    Private Sub LoadData(fname As String)
        Dim inif As New iniFile(fname)
        Dim wTRC As New T_TRACE

        If System.IO.File.Exists(fname) = False Then
            CM.DebOut("[ERR][TRC][FIL][NotFound][" & fname & "]", CM.DP_ERR)
            Exit Sub
        End If
        TraceClear()
        For i = 0 To TRACE_MAX - 1
            Dim wSection As String = "DATA_"
            wTRC.x1 = inif.ReadValueInt(wSection & i.ToString(), "x1", 0)
            wTRC.y1 = inif.ReadValueInt(wSection & i.ToString(), "y1", 0)
            wTRC.x2 = inif.ReadValueInt(wSection & i.ToString(), "x2", 0)
            wTRC.y2 = inif.ReadValueInt(wSection & i.ToString(), "y2", 0)
            wTRC.deg = inif.ReadValueInt(wSection & i.ToString(), "deg", 0)
            wTRC.lmode = inif.ReadValueInt(wSection & i.ToString(), "mode", 0)
            wTRC.lwidth = inif.ReadValueInt(wSection & i.ToString(), "width", 0)
            wTRC.lstyle = inif.ReadValueInt(wSection & i.ToString(), "style", 0)
            ' Rebuilds the colour from the Win32 integer that TraceWriteINI stored.
            wTRC.lcolor = ColorTranslator.FromWin32(inif.ReadValueInt(wSection & i.ToString(), "color", 0))
            ' A width of 0, the default when the key is absent, marks the end of the saved list;
            ' rows read before it stay loaded.
            If wTRC.lwidth = 0 Then
                CM.DebOut("[ERR][TRC][LOD]Not Find Section [" & wSection & (i + 1).ToString() & "]", CM.DP_ERR)
                Exit Sub
            End If
            CM.DebOut("[INF][TRC][LOD]Restore Line [" & (i + 1).ToString() & "]", CM.DP_INF)
            TraceAdd(wTRC.x1, wTRC.y1, wTRC.x2, wTRC.y2, wTRC.deg, wTRC.lmode, wTRC.lwidth, wTRC.lstyle, wTRC.lcolor)
        Next
    End Sub

    ''' <summary>
    ''' Saves only in JSON form; cancelling the dialog does nothing.
    ''' </summary>
    Private Sub SaveTrace()
        sdgTrace.Filter = "JSON files (*.json)|*.json"
        sdgTrace.DefaultExt = "json"
        sdgTrace.AddExtension = True
        If sdgTrace.ShowDialog = DialogResult.OK Then
            Dim fname As String = sdgTrace.FileName

            CM.DebOut("[INF][TRC][FIL][SAV][" & fname & "]", CM.DP_INF)
            ' The trace is written beside the file first, so a failed write leaves the old file.
            If SaveDataJson(fname & ".tmp") Then
                ' The old file is deleted first because File.Move throws when the destination
                ' already exists.
                If System.IO.File.Exists(fname) = True Then
                    System.IO.File.Delete(fname)
                End If
                System.IO.File.Move(fname & ".tmp", fname)
            Else
                CM.ErrMsg("Failed to save the trace file.", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the INI form through TraceWriteINI with the "DATA_" prefix, the same prefix that
    ''' LoadData reads.
    ''' </summary>
    Private Sub SaveData(fname As String)
        Dim inif As New iniFile(fname)

        TraceWriteINI(fname, "DATA_")

    End Sub

    ''' <summary>
    ''' Builds the JSON root from every row and writes it to fname. Returns True only once
    ''' WriteAllText succeeds; serialisation and file errors are logged and give False. Mode and
    ''' style become names and colour becomes "#RRGGBB", the forms that LoadDataJson reads back.
    ''' </summary>
    Private Function SaveDataJson(fname As String) As Boolean
        Dim wTRC As New T_TRACE
        Dim w_list As New List(Of T_TRACEJSON)

        For idx = 0 To TRACE_MAX - 1

            ' Ends at the row count; TRACE_MAX only bounds the loop.
            If idx = lvwTrace.Items.Count Then
                CM.DebOut("[DEB][TRC][SAV]End", CM.DP_DEB_USER)
                Exit For
            End If

            If TraceGetListView(idx, wTRC) = True Then

                Dim wtr As New T_TRACEJSON
                wtr.x1 = wTRC.x1
                wtr.y1 = wTRC.y1
                wtr.x2 = wTRC.x2
                wtr.y2 = wTRC.y2
                wtr.deg = wTRC.deg
                wtr.mode = GetTraceJsonModeString(wTRC.lmode)
                wtr.width = wTRC.lwidth
                wtr.style = GetTraceJsonStyleString(wTRC.lstyle)
                ' Example: a colour of (255,0,0) becomes "#FF0000"; alpha is dropped.
                wtr.color = GetTraceJsonColorString(wTRC.lcolor)
                w_list.Add(wtr)
            Else
                CM.DebOut($"[ERR][TRC][SAV][JSN][{(idx + 1).ToString()}]", CM.DP_INF)
            End If
        Next

        Dim w_root As New T_TRACEJSON_ROOT

        w_root.FileType = JSON_FILE_TYPE
        w_root.Version = JSON_VERSION
        w_root.DATA = w_list

        ' JSON文字列に変換
        Try

            Dim wjson As String
            ' Indented output; the JSON keys follow the field and property names of T_TRACEJSON
            ' and T_TRACEJSON_ROOT.
            wjson = Newtonsoft.Json.JsonConvert.SerializeObject(w_root, Newtonsoft.Json.Formatting.Indented)

            CM.DebOut("[DEB][TRC][SAV][JSN][" & wjson & "]", CM.DP_DEB_USER)
            ' ファイルに書き込み
            Try
                IO.File.WriteAllText(fname, wjson)
                Return True
            Catch ex As System.UnauthorizedAccessException
                CM.DebOut("[ERR][TRC][SAV]Access denied: " & ex.Message, CM.DP_ERR)
            Catch ex As ArgumentException
                CM.DebOut("[ERR][TRC][SAV]Invalid file path: " & ex.Message, CM.DP_ERR)
            Catch ex As System.IO.PathTooLongException
                CM.DebOut("[ERR][TRC][SAV]File path is too long: " & ex.Message, CM.DP_ERR)
            Catch ex As System.IO.DirectoryNotFoundException
                CM.DebOut("[ERR][TRC][SAV]Directory not found: " & ex.Message, CM.DP_ERR)
            Catch ex As System.IO.IOException
                CM.DebOut("[ERR][TRC][SAV]I/O error: " & ex.Message, CM.DP_ERR)
            Catch ex As System.Security.SecurityException
                CM.DebOut("[ERR][TRC][SAV]Security error: " & ex.Message, CM.DP_ERR)
            Catch ex As Exception
                CM.DebOut("[ERR][TRC][SAV]Unexpected error: " & ex.Message, CM.DP_ERR)
            End Try

        Catch jsex As Newtonsoft.Json.JsonSerializationException
            CM.DebOut("[ERR][TRC][SAV]An error occurred during serialization: " & jsex.Message, CM.DP_ERR)
        Catch ex As Exception
            CM.DebOut("[ERR][TRC][SAV]An unexpected error occurred: " & ex.Message, CM.DP_ERR)
        End Try
        Return False
    End Function

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        SaveTrace()

    End Sub

    Private Sub LoadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadToolStripMenuItem.Click
        LoadTrace()
    End Sub

    ''' <summary>
    ''' Redraws every row on the main form in list order. With UI updates on, it shows progress,
    ''' highlights each row while the form is visible, and lets Escape on either form stop the run;
    ''' with them off, it draws straight through. Input is blocked under the "TRACE" key for the
    ''' whole run, and an empty list returns before blocking.
    ''' </summary>
    Public Sub TraceRepaint(Optional flgUiUpdate As Boolean = TRACE_REPAINT_UI_YES)
        Dim idx As Integer = 0
        Dim wTRC As New T_TRACE

        If lvwTrace.Items.Count = 0 Then
            Exit Sub
        End If

        ' While CmdFwExecute.flgCmdNow is True, progress, highlighting and break checks are turned
        ' off whatever the caller passed.
        If CmdFwExecute.flgCmdNow = True Then
            flgUiUpdate = TRACE_REPAINT_UI_NO
        End If

        ' フレームワーク連携：入力ブロックON
        AppInputBlocker.Block("TRACE", 0)

        Dim progressTitle As String = "Trace Drawing..."

        If flgUiUpdate = True Then
            ' プログレスバー
            ProgressHub.PROGRESS_BEGIN(progressTitle, False, PGS_MAIN, False)

            ' Trace描画
            InzBreak()
        End If

        ' TRACE_MAX bounds the loop, but TraceGetListView returns False at the first index past
        ' the last row, and that ends the loop.
        For idx = 0 To TRACE_MAX - 1

            If flgUiUpdate = TRACE_REPAINT_UI_YES Then
                ProgressHub.PROGRESS_UPDATEEX(idx, lvwTrace.Items.Count, progressTitle, 5, False, PGS_MAIN, False, 100)
            End If

            If flgUiUpdate = True Then
                If isBreak() = True Then
                    ' TRACE中断
                    Exit For
                End If
            End If
            If flgUiUpdate = True Then
                CM.DebOut("[DEB][TRC][DRW][" & idx.ToString() & "]", CM.DP_DEB_USER)
            End If
            If TraceGetListView(idx, wTRC) <> True Then
                If flgUiUpdate = False Then
                    Exit For
                End If
                CM.DebOut("[DEB][TRC][DRW]End", CM.DP_DEB_USER)
                Exit For
            Else
                If flgUiUpdate = True Then
                    If isTraceShow() = True Then
                        lvwTrace.SelectedItems.Clear()
                        lvwTrace.Items(idx).Selected = True
                        lvwTrace.EnsureVisible(idx)
                        lvwTrace.Focus()
                        ' Lets the selection paint and lets queued key presses such as Escape be
                        ' handled before the next line is drawn.
                        Application.DoEvents()
                    End If
                End If


                ' Mesh and margin take x1 as their only position value, edge and centre cross take
                ' none, and every other mode goes to goLine with both points and the angle.
                If wTRC.lmode = frmMain.LINE_MESH Then
                    frmMain.mesh(wTRC.x1, wTRC.lcolor, wTRC.lwidth, wTRC.lstyle, False)
                ElseIf wTRC.lmode = frmMain.LINE_MARGIN Then
                    frmMain.LineMargin(wTRC.x1, wTRC.lcolor, wTRC.lwidth, wTRC.lstyle, False)
                ElseIf wTRC.lmode = frmMain.LINE_EDGE Then
                    frmMain.Edge(wTRC.lcolor, wTRC.lwidth, wTRC.lstyle, False)
                ElseIf wTRC.lmode = frmMain.LINE_CENTERCROSS Then
                    frmMain.CenterCross(wTRC.lcolor, wTRC.lwidth, wTRC.lstyle, False)
                Else
                    frmMain.goLine(wTRC.lmode, wTRC.x1, wTRC.y1, wTRC.x2, wTRC.y2, wTRC.deg, wTRC.lcolor, wTRC.lwidth, wTRC.lstyle, False, -1, False, False, False, True)
                End If
            End If
        Next

        ' A break leaves the loop and still reaches the end of the progress display and the input
        ' unblock below.
        If flgUiUpdate = True Then
            ProgressHub.PROGRESS_END(progressTitle, False, PGS_MAIN, False)
        End If

        ' フレームワーク連携：入力ブロックOFF
        AppInputBlocker.Unblock("TRACE")
    End Sub

    Private Sub TraceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TraceToolStripMenuItem.Click
        TraceRepaint()
    End Sub

    ''' <summary>
    ''' Clears only the drawing on the main form; the rows stay, so TraceRepaint can draw them
    ''' again.
    ''' </summary>
    Private Sub ClearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearToolStripMenuItem.Click
        frmMain.ClearClient(False, False, False)
    End Sub

    ''' <summary>
    ''' Returns the index of the last row, or -1 when the list is empty, in which case trc is left
    ''' unchanged.
    ''' </summary>
    Public Function TraceGetLast(ByRef trc As T_TRACE) As Integer
        Dim traceIdx As Integer = lvwTrace.Items.Count - 1

        If traceIdx >= 0 Then
            TraceGetListView(traceIdx, trc)
        End If
        Return traceIdx
    End Function

    ''' <summary>
    ''' Removes a row by zero-based index and renumbers; unlike TraceDeleteSelected, it leaves the
    ''' redo stack alone. An index at or past the count is logged and skipped, and renumbering and
    ''' the label update run either way.
    ''' </summary>
    Public Sub TraceDelete(ByVal idx As Integer)
        CM.DebOut($"[DEB][TRC][DEL][{idx.ToString()}]", CM.DP_DEB_USER)

        If lvwTrace.Items.Count() > 0 Then

            If lvwTrace.Items.Count() > idx Then
                lvwTrace.Items.RemoveAt(idx)
            Else
                CM.DebOut($"[ERR][TRC][DEL][{idx.ToString()}]Max Over", CM.DP_ERR)
            End If
        Else
            CM.DebOut($"[ERR][TRC][DEL][{idx.ToString()}]No Item", CM.DP_ERR)
        End If
        TraceReNumber()
        TracePanelUpdate(frmMain.stsCount)
    End Sub

    Private Sub lvwTrace_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs)
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Paints the row background, light blue when selected and white otherwise; DrawDefault False
    ''' leaves the text to DrawSubItem.
    ''' </summary>
    Private Sub lvwTrace_DrawItem(sender As Object, e As DrawListViewItemEventArgs)
        If e.Item.Selected Then
            ' 選択中の背景色
            e.Graphics.FillRectangle(Brushes.LightBlue, e.Bounds)
        Else
            ' 通常の背景色
            e.Graphics.FillRectangle(Brushes.White, e.Bounds)
        End If
        e.DrawDefault = False
    End Sub

    ' サブアイテムの描画
    Private Sub lvwTrace_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs)
        ' Column 1 (Mode) is drawn in black, right-aligned and vertically centred; every other
        ' column uses default drawing.
        If e.ColumnIndex = 1 Then
            e.Graphics.DrawString(e.SubItem.Text, lvwTrace.Font, Brushes.Black,
                              New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height),
                              New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center})
        Else
            ' 通常の描画
            e.DrawDefault = True
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the No column as 1 to count in the current order; the other columns are not
    ''' touched.
    ''' </summary>
    Public Sub TraceReNumber()
        Dim idx As Integer

        CM.DebOut("[DEB][TRC][RNO]", CM.DP_DEB_USER)
        For idx = 0 To lvwTrace.Items.Count() - 1
            lvwTrace.Items(idx).Text = (idx + 1).ToString()
        Next
    End Sub

    ' ラインダブルクリック
    Private Sub ListView_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim lstView As ListView = CType(sender, ListView)

        ' リストボックスでアイテムを選択している時
        If lstView.SelectedItems.Count > 0 Then
            ' 選択されているアイテムのインデックス番号を取得
            Dim idx As Integer = lstView.SelectedItems(0).Index
            ' Index is the zero-based row, the form that TraceEdit and TraceGetListView take.
            TraceEdit(idx)
        End If
    End Sub

    ''' <summary>
    ''' Reads row idx into a T_TRACE and passes it to the manual editor, with idx recorded as the
    ''' row to overwrite.
    ''' </summary>
    Public Sub TraceEdit(ByVal idx As Integer)
        Dim trc As New frmTrace.T_TRACE

        CM.DebOut("[TRC][EDT]", CM.DP_DEB_USER)
        TraceGetListView(idx, trc)
        TraceEditSub(idx, trc)
    End Sub

    ''' <summary>
    ''' wIdx holds the target row only while frmManual.ManualEdit runs. TraceEditUpdate reads it then
    ''' to choose between appending and overwriting. It returns to -1 afterwards.
    ''' </summary>
    Public Sub TraceEditSub(ByVal idx As Integer, ByVal trc As T_TRACE)

        CM.DebOut($"[TRC][EDT][SUB]idx:{idx.ToString()}", CM.DP_DEB_USER)
        wIdx = idx
        frmManual.ManualEdit(trc)
        ' Reset once ManualEdit returns, whether or not an update was applied.
        wIdx = TRACE_NOT_EDIT
    End Sub

    ''' <summary>
    ''' Applies the editor result after flushing redo. When wIdx is TRACE_ADD_EDIT the trace is
    ''' appended; otherwise row wIdx is overwritten in place. Only the list text changes here, and
    ''' the main form is not redrawn.
    ''' </summary>
    Public Sub TraceEditUpdate(ByVal trc As T_TRACE)
        CM.DebOut("[TRC][EDT][UPD]", CM.DP_DEB_USER)
        RedoFlush()
        If wIdx = TRACE_ADD_EDIT Then
            TraceAdd(trc.x1, trc.y1, trc.x2, trc.y2, trc.deg, trc.lmode, trc.lwidth, trc.lstyle, trc.lcolor)
        Else
            TracePutListView(wIdx, trc)
        End If
        wIdx = TRACE_NOT_EDIT
    End Sub

    ''' <summary>
    ''' Opens the editor on a new line with zero coordinates and angle, frmMain's default mode,
    ''' width 3, solid style and the colour GetDrawColorCode returns for 0. TRACE_ADD_EDIT makes the
    ''' result append.
    ''' </summary>
    Public Sub TraceEditAdd()
        Dim trc As New frmTrace.T_TRACE

        CM.DebOut("[TRC][EDT][ADD]", CM.DP_DEB_USER)
        ' 座標設定
        trc.x1 = 0
        trc.y1 = 0
        trc.x2 = 0
        trc.y2 = 0
        trc.deg = 0
        trc.lmode = frmMain.DEFAULT_LINE
        trc.lwidth = 3
        trc.lstyle = LINE_STYLE_SOLID
        trc.lcolor = frmMain.GetDrawColorCode(0)

        TraceEditSub(TRACE_ADD_EDIT, trc)

    End Sub

    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        TraceEditAdd()
    End Sub

    Public Sub TraceSelectedClear()
        lvwTrace.SelectedItems.Clear()
    End Sub

    ''' <summary>
    ''' Escape sets the flag that isBreak reads during TraceRepaint; other keys are ignored.
    ''' </summary>
    Private Sub frmTrace_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            Case Keys.Escape
                _ESC_KEY_ = True

        End Select
    End Sub

    ''' <summary>
    ''' Clears both this form's and the main form's Escape flags, so an earlier key press does not
    ''' stop the next repaint.
    ''' </summary>
    Private Sub InzBreak()

        frmMain._ESC_KEY_ = False
        _ESC_KEY_ = False

    End Sub

    ''' <summary>
    ''' True when Escape was pressed on either form since InzBreak.
    ''' </summary>
    Private Function isBreak()
        If (frmMain._ESC_KEY_ = True) Or (_ESC_KEY_ = True) Then
            Return True
        End If
        Return False
    End Function

    Public Shared Function TraceCountGet() As Integer
        Return lvwTrace.Items.Count
    End Function

    ''' <summary>
    ''' Reads the licence count afresh, so it can differ from TRACE_MAX if the licence mode changed
    ''' after TraceListViewInz.
    ''' </summary>
    Public Shared Function TraceLimitGet() As Integer
        Return LicenseDefine.LICENSE_COUNT(LicenseManager.LICENSE_MODE)
    End Function

    ''' <summary>
    ''' True while another row fits under the licence count. Example: with a limit of 10, 9 rows
    ''' give True and 10 give False.
    ''' </summary>
    Public Function isTraceEntry() As Boolean

        If lvwTrace.Items.Count() < LicenseDefine.LICENSE_COUNT(LicenseManager.LICENSE_MODE) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Shows count/limit, each padded to three digits: 7 rows of 50 give "007/050". The label turns
    ''' white on red once the list is full, and the method returns the same text.
    ''' </summary>
    Public Function TracePanelUpdate(ByVal stp As System.Windows.Forms.ToolStripStatusLabel) As String
        Dim stsBuf As String

        If isTraceEntry() = True Then
            stp.ForeColor = SystemColors.ControlText
            stp.BackColor = SystemColors.Control

        Else
            stp.ForeColor = Color.White
            stp.BackColor = Color.Red
        End If
        stsBuf = $"{lvwTrace.Items.Count.ToString("D3")}/{LicenseDefine.LICENSE_COUNT(LicenseManager.LICENSE_MODE).ToString("D3")}"
        stp.Text = stsBuf
        Return stsBuf
    End Function

    ''' <summary>
    ''' Maps frmMain mode codes to the names written to JSON. An unknown code gives "***", which
    ''' GetTraceJsonModeInteger does not accept.
    ''' </summary>
    Private Function GetTraceJsonModeString(ByVal lmode As Integer) As String
        Dim ret As String

        Select Case lmode
            Case frmMain.LINE_H
                ret = "HLINE"
            Case frmMain.LINE_V
                ret = "VLINE"
            Case frmMain.LINE_A
                ret = "ANGLE"
            Case frmMain.LINE_R
                ret = "RECTANGLE"
            Case frmMain.LINE_M
                ret = "CIRCLE"
            Case frmMain.LINE_P
                ret = "P2P"
            Case frmMain.LINE_C
                ret = "CROSS"
            Case frmMain.LINE_CENTERCROSS
                ret = "CENTER_CROSS"
            Case frmMain.LINE_EDGE
                ret = "EDGE"
            Case frmMain.LINE_MARGIN
                ret = "MARGIN"
            Case frmMain.LINE_MESH
                ret = "MESH"
            Case Else
                ret = "***"
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Reverse of GetTraceJsonModeString, ignoring surrounding spaces and letter case, so " hline "
    ''' maps to LINE_H. lmode is -1 when False is returned.
    ''' </summary>
    Private Function GetTraceJsonModeInteger(ByVal mode As String, ByRef lmode As Integer) As Boolean
        lmode = -1

        If String.IsNullOrWhiteSpace(mode) Then
            Return False
        End If

        Select Case mode.Trim().ToUpperInvariant()
            Case "HLINE"
                lmode = frmMain.LINE_H
            Case "VLINE"
                lmode = frmMain.LINE_V
            Case "ANGLE"
                lmode = frmMain.LINE_A
            Case "RECTANGLE"
                lmode = frmMain.LINE_R
            Case "CIRCLE"
                lmode = frmMain.LINE_M
            Case "P2P"
                lmode = frmMain.LINE_P
            Case "CROSS"
                lmode = frmMain.LINE_C
            Case "CENTER_CROSS"
                lmode = frmMain.LINE_CENTERCROSS
            Case "EDGE"
                lmode = frmMain.LINE_EDGE
            Case "MARGIN"
                lmode = frmMain.LINE_MARGIN
            Case "MESH"
                lmode = frmMain.LINE_MESH
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Maps style codes to JSON names; an unknown code gives "***".
    ''' </summary>
    Private Function GetTraceJsonStyleString(ByVal lstyle As Integer) As String
        Dim ret As String

        Select Case lstyle
            Case LINE_STYLE_SOLID
                ret = "SOLID"
            Case LINE_STYLE_DASH
                ret = "DASH"
            Case LINE_STYLE_DOT
                ret = "DOT"
            Case Else
                ret = "***"
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Reverse of GetTraceJsonStyleString, ignoring surrounding spaces and letter case; lstyle is 0
    ''' when False is returned.
    ''' </summary>
    Private Function GetTraceJsonStyleInteger(ByVal style As String, ByRef lstyle As Integer) As Boolean
        lstyle = 0

        If String.IsNullOrWhiteSpace(style) Then
            Return False
        End If

        Select Case style.Trim().ToUpperInvariant()
            Case "SOLID"
                lstyle = LINE_STYLE_SOLID
            Case "DASH"
                lstyle = LINE_STYLE_DASH
            Case "DOT"
                lstyle = LINE_STYLE_DOT
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function GetTraceJsonColorString(ByVal lcolor As Color) As String
        ' Writes the red, green and blue bytes as two upper-case hex digits each; alpha is not
        ' written.
        Return String.Format("#{0:X2}{1:X2}{2:X2}", lcolor.R, lcolor.G, lcolor.B)
    End Function

    ''' <summary>
    ''' Accepts "#" followed by six characters that parse as hex, then searches frmMain.DrawColor
    ''' for the same colour. Only a colour from that table is accepted, and the table's own Color
    ''' value is returned, not the parsed one. lcolor is Color.Empty when False is returned.
    ''' </summary>
    Private Function GetTraceJsonColor(ByVal colorText As String, ByRef lcolor As Color) As Boolean
        lcolor = Color.Empty

        If String.IsNullOrWhiteSpace(colorText) Then
            Return False
        End If

        Dim wText As String = colorText.Trim()
        If wText.Length <> 7 OrElse wText(0) <> "#"c Then
            Return False
        End If

        Dim rgb As Integer
        ' Parsed with the invariant culture; six hex digits fit well within an Integer.
        If Not Integer.TryParse(wText.Substring(1), Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, rgb) Then
            Return False
        End If

        ' Shifting and masking split the value into bytes: 0x1E90FF gives R 30, G 144 and B 255.
        ' FromArgb sets alpha to 255, and ToArgb includes alpha in the comparison below.
        Dim wColor As Color = Color.FromArgb((rgb >> 16) And &HFF, (rgb >> 8) And &HFF, rgb And &HFF)
        For Each kv In frmMain.DrawColor
            If kv.Value.ToArgb() = wColor.ToArgb() Then
                lcolor = kv.Value
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks every field without stopping at the first failure, so each bad field is logged;
    ''' coordinates are not range-checked. The ByRef outputs hold converted values only for the
    ''' fields that passed.
    ''' </summary>
    Private Function CheckValidate(ByVal tdt As T_TRACEJSON, ByRef lmode As Integer, ByRef lstyle As Integer, ByRef lcolor As Color) As Boolean
        Dim ret As Boolean = True

        If Not (CHK_DEG_LO <= tdt.deg And tdt.deg <= CHK_DEG_HI) Then
            CM.DebOut($"[ERR][TRC][LOD][DEG][{tdt.deg}]", CM.DP_ERR)
            ret = False
        End If
        If Not GetTraceJsonModeInteger(tdt.mode, lmode) Then
            CM.DebOut($"[ERR][TRC][LOD][MOD][{tdt.mode}]", CM.DP_ERR)
            ret = False
        End If
        If Not (CHK_WIDTH_LO <= tdt.width And tdt.width <= CHK_WIDTH_HI) Then
            CM.DebOut($"[ERR][TRC][LOD][WID][{tdt.width}]", CM.DP_ERR)
            ret = False
        End If
        If Not GetTraceJsonStyleInteger(tdt.style, lstyle) Then
            CM.DebOut($"[ERR][TRC][LOD][STY][{tdt.style}]", CM.DP_ERR)
            ret = False
        End If
        If Not GetTraceJsonColor(tdt.color, lcolor) Then
            CM.DebOut($"[ERR][TRC][LOD][COL][{tdt.color}]", CM.DP_ERR)
            ret = False
        End If
        Return ret
    End Function

    ''' <summary>
    ''' TraceRepaint highlights rows only while this returns True.
    ''' </summary>
    Public Function isTraceShow() As Boolean
        Return Me.Visible
    End Function

End Class
