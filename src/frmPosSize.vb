' Lets the user view and edit, as numbers, the position and size of the main window, of its
' picture box and of an external target window, and pushes each edit straight to frmMain. Load
' fills the boxes from the live windows with both update flags cleared, then sets the flags again.
' After that, edits in a TGL box call frmMain.UpdateSizePosMain and edits in a target box call
' frmMain.UpdateMainSizePosTarget. Editing a picture-box size turns it into a window size by
' adding the current frame gap. The two rectangles can be saved to and loaded from a versioned
' JSON file, and every value is range-checked against its box before any value is applied.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json

Public Class frmPosSize
    ''' <summary>
    ''' Written into saved files, and a loaded file must match it exactly, case included.
    ''' </summary>
    Friend Const JSON_FILE_TYPE As String = "TurboGuideLine.Position"
    ''' <summary>
    ''' Saved files carry this number, and loading accepts only an equal value.
    ''' </summary>
    Friend Const JSON_VERSION As Integer = 1
    ''' <summary>
    ''' The Win32 show command SW_RESTORE, for ShowWindow's nCmdShow argument.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9

    ''' <summary>
    ''' Returns True when the window is minimized; PosSizeTarget reads no bounds in that case.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function IsIconic(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Returns IntPtr.Zero when no top-level window matches; a Nothing argument matches any class
    ''' or any title.
    ''' </summary>
    Public Declare Unicode Function FindWindow Lib "user32.dll" Alias "FindWindowW" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    ''' <summary>
    ''' Set True once the dialog has been shown.
    ''' </summary>
    Private flgShow As Boolean = False
    ''' <summary>
    ''' While False, the TGL and picture-box ValueChanged handlers do nothing, so boxes can be
    ''' filled without moving the main window.
    ''' </summary>
    Public flgUpdateTGL As Boolean = True
    ''' <summary>
    ''' While False, the target ValueChanged handlers send nothing to frmMain.
    ''' </summary>
    Public flgUpdateTarget As Boolean = True
    ''' <summary>
    ''' The visible window size minus the picture box size at initialization, e.g. a visible width
    ''' of 1040 over a pbx width of 1024 gives 16.
    ''' </summary>
    Public GapWidth As Integer
    Public GapHeight As Integer

    ''' <summary>
    ''' Copies the four TGL boxes into wPosSize and has frmMain apply them whatever flgUpdateTGL is,
    ''' so the shown values are applied even when live updates were suppressed.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        wPosSize.pos_x = numLeftTGL.Value
        wPosSize.pos_y = numTopTGL.Value
        wPosSize.siz_w = numWidthTGL.Value
        wPosSize.siz_h = numHeightTGL.Value
        frmMain.UpdateSizePos()
    End Sub

    ''' <summary>
    ''' Callers must clear flgUpdateTGL first, because every Value assignment here raises
    ''' ValueChanged. Each value must lie within its control's range, or the assignment throws. When
    ''' centerOnOwner is True, Owner must be set. For example, an owner at (100,100) sized 800x600 places this
    ''' 749x376 dialog at (125,212).
    ''' </summary>
    Public Sub inzPosSizeTGL(centerOnOwner As Boolean)
        Dim rect As Rectangle
        Call WindowPositionManager.GetVisibleWindowBounds(frmMain.Handle, rect)
        GapWidth = rect.Width - frmMain.pbx.Width
        GapHeight = rect.Height - frmMain.pbx.Height
        numLeftTGL.Value = rect.Left
        numTopTGL.Value = rect.Top
        numWidthTGL.Value = rect.Width
        numHeightTGL.Value = rect.Height
        ' If flgUpdateTGL were still True here, these two assignments would run the pbx handlers,
        ' which rewrite numWidthTGL and numHeightTGL and so resize the main window.
        numPbxWidth.Value = frmMain.pbx.Width
        numPbxHeight.Value = frmMain.pbx.Height
        If centerOnOwner Then
            Me.TopMost = frmMain.TopMost
            Me.Location = New Point(Me.Owner.Location.X + (Me.Owner.Width - Me.Width) \ 2, Me.Owner.Location.Y + (Me.Owner.Height - Me.Height) \ 2)
        End If
    End Sub

    ''' <summary>
    ''' Fills the four target boxes from hwnd's visible bounds with flgUpdateTarget cleared, so the
    ''' fill does not send four partial updates through UpdateSizePosTarget. The flag ends True
    ''' whatever it was before.
    ''' </summary>
    Public Sub PosSizeTarget(hwnd As IntPtr)
        If Not IsIconic(hwnd) Then '最小化状態ならサイズ取得しない。
            flgUpdateTarget = False
            Dim rect As Rectangle
            Call WindowPositionManager.GetVisibleWindowBounds(hwnd, rect)
            numLeftTarget.Value = rect.Left
            numTopTarget.Value = rect.Top
            numWidthTarget.Value = rect.Width
            numHeightTarget.Value = rect.Height
            flgUpdateTarget = True
        End If
    End Sub

    Public Sub inzPosSizeTarget()
        ' An empty target title disables the whole target group and leaves its boxes at their
        ' current values; otherwise the window found for that title supplies them.
        If frmMain.prmAFT.AFT_TARGET_TITLE = "" Then
            grpTarget.Enabled = False
        Else
            PosSizeTarget(frmMain.isExistTarget(frmMain.prmAFT.AFT_TARGET_TITLE, True))
        End If
    End Sub

    Private Sub frmLoad()
        ' Both flags stay False for the whole load, so filling the boxes moves no window; they are
        ' set True only at the end.
        flgUpdateTGL = False
        flgUpdateTarget = False
        DebOut("[DEB][POS]Load", LVL_DEBUG)
        ' The file, options and invert buttons are enabled only when JudgeLicense(3) returns True;
        ' otherwise this method leaves them as they are.
        If LicenseManager.JudgeLicense(3) Then
            btnFileOpen.Enabled = True
            btnFileSave.Enabled = True
            btnOptStart.Enabled = True
            btnRev.Enabled = True
        End If
        inzPosSizeTGL(True)
        inzPosSizeTarget()
        SetSelectAllOnEnter(Me)
        tip.SetToolTip(btnFileOpen, "Open File")
        tip.SetToolTip(btnFileSave, "Save File")
        tip.SetToolTip(btnOptStart, "Set Current Values in Options")
        tip.SetToolTip(btnRev, "Invert Background Color")
        AdjustDPI()
        DebOut($"[BTN][WIDTH:{btnFileOpen.Width}][HEIGHT:{btnFileOpen.Height}]", LVL_DEBUG)
        flgUpdateTGL = True
        flgUpdateTarget = True
    End Sub

    Private Sub AdjustDPI()
        ' Exactly 96 selects imlPOS96, and any other value, e.g. 120 or 144, selects imlPOS192.
        Select Case GetDPI(Me)
            Case 96
                btnFileOpen.ImageList = imlPOS96
                btnFileSave.ImageList = imlPOS96
                btnOptStart.ImageList = imlPOS96
                btnRev.ImageList = imlPOS96
            Case Else
                btnFileOpen.ImageList = imlPOS192
                btnFileSave.ImageList = imlPOS192
                btnOptStart.ImageList = imlPOS192
                btnRev.ImageList = imlPOS192
        End Select
    End Sub

    Private Sub frmPosSize_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frmLoad()
        ' Restore runs after frmLoad has centered the dialog on its owner, so any location it sets
        ' replaces the centered one.
        WindowPositionManager.Restore(Me)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Sends all four target boxes to frmMain unless flgUpdateTarget is False.
    ''' </summary>
    Private Sub UpdateSizePosTarget()
        If flgUpdateTarget Then
            frmMain.UpdateMainSizePosTarget(numLeftTarget.Value, numTopTarget.Value, numWidthTarget.Value, numHeightTarget.Value, IntPtr.Zero)
        End If
    End Sub

    ''' <summary>
    ''' Clears flgUpdateTGL while it resizes the main window and reads back the picture box size.
    ''' Without that, setting numPbxWidth or numPbxHeight would re-enter the pbx handlers and change
    ''' the TGL width or height again.
    ''' </summary>
    Private Sub UpdateSizePosTGL()
        If flgUpdateTGL Then
            flgUpdateTGL = False
            frmMain.UpdateSizePosMain(numLeftTGL.Value, numTopTGL.Value, numWidthTGL.Value, numHeightTGL.Value)
            ' Read after the resize, so these boxes show the picture box size that the new window
            ' size actually produced.
            numPbxWidth.Value = frmMain.pbx.Width
            numPbxHeight.Value = frmMain.pbx.Height
            flgUpdateTGL = True
        End If
    End Sub

    ''' <summary>
    ''' Each of the four TGL boxes triggers a full update with all four current values, not only the
    ''' one that changed.
    ''' </summary>
    Private Sub numLeftTGL_ValueChanged(sender As Object, e As EventArgs) Handles numLeftTGL.ValueChanged
        UpdateSizePosTGL()
    End Sub

    Private Sub numTopTGL_ValueChanged(sender As Object, e As EventArgs) Handles numTopTGL.ValueChanged
        UpdateSizePosTGL()
    End Sub

    Private Sub numWidthTGL_ValueChanged(sender As Object, e As EventArgs) Handles numWidthTGL.ValueChanged
        UpdateSizePosTGL()
    End Sub

    Private Sub numHeightTGL_ValueChanged(sender As Object, e As EventArgs) Handles numHeightTGL.ValueChanged
        UpdateSizePosTGL()
    End Sub

    Private Sub btnFileSave_Click(sender As Object, e As EventArgs) Handles btnFileSave.Click
        SavePosition()
    End Sub

    Private Sub btnFileOpen_Click(sender As Object, e As EventArgs) Handles btnFileOpen.Click
        LoadPosition()
    End Sub

    Private Sub SavePosition()
        ' Nothing is written if the dialog is cancelled. A failed write shows only a generic
        ' message, and SaveDataJson logs the exception detail.
        sfdSave.Filter = "JSON files (*.json)|*.json"
        sfdSave.DefaultExt = "json"
        sfdSave.AddExtension = True
        If sfdSave.ShowDialog(Me) = DialogResult.OK Then
            Dim fname = sfdSave.FileName
            DebOut("[INF][POS][FIL][SAV][" & fname & "]", LVL_INFO)
            If Not SaveDataJson(fname) Then
                ErrMsg("Failed to save the position file.", "")
            End If
        End If
    End Sub

    Private Sub LoadPosition()
        Dim errText As String = ""
        ofdLoad.Filter = "JSON files (*.json)|*.json"
        ofdLoad.DefaultExt = "json"
        ofdLoad.AddExtension = True
        If ofdLoad.ShowDialog(Me) = DialogResult.OK Then
            Dim fname = ofdLoad.FileName
            DebOut("[INF][POS][FIL][LOD][" & fname & "]", LVL_INFO)
            If Not LoadDataJson(fname, errText) Then
                ' Falls back to a generic message if LoadDataJson returned False without setting
                ' any text.
                If errText = "" Then
                    errText = "Failed to load the position file."
                End If
                ErrMsg(errText, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds root, then DATA, then tgl and target, and writes them as indented JSON, replacing any
    ''' existing file. Returns True only when the write completes; every caught exception is logged
    ''' and becomes False.
    ''' </summary>
    Private Function SaveDataJson(fname As String) As Boolean
        Try
            Dim jrecord = New T_POSITION_JSON_ROOT()
            Dim jdata = New T_POSITION_JSON_DATA()
            Dim jrectTGL = New T_POSITION_JSON_RECT()
            Dim jrectTarget = New T_POSITION_JSON_RECT()

            jrectTGL.x = numLeftTGL.Value
            jrectTGL.y = numTopTGL.Value
            jrectTGL.width = numWidthTGL.Value
            jrectTGL.height = numHeightTGL.Value

            jrectTarget.x = numLeftTarget.Value
            jrectTarget.y = numTopTarget.Value
            jrectTarget.width = numWidthTarget.Value
            jrectTarget.height = numHeightTarget.Value

            jdata.tgl = jrectTGL
            jdata.target = jrectTarget

            jrecord.FileType = JSON_FILE_TYPE
            jrecord.Version = JSON_VERSION
            jrecord.DATA = jdata

            Dim json As String = JsonConvert.SerializeObject(jrecord, Formatting.Indented)
            DebOut("[DEB][POS][SAV][JSN][" & json & "]", LVL_DEBUG)
            File.WriteAllText(fname, json)

            Return True
        Catch ex As JsonSerializationException
            DebOut("[ERR][POS][SAV]シリアライズ中にエラーが発生しました: " & ex.Message, LVL_ERR)
        Catch ex As UnauthorizedAccessException
            DebOut("[ERR][POS][SAV]アクセス権限エラー: " & ex.Message, LVL_ERR)
        Catch ex As ArgumentException
            DebOut("[ERR][POS][SAV]無効なファイルパス: " & ex.Message, LVL_ERR)
        Catch ex As PathTooLongException
            DebOut("[ERR][POS][SAV]ファイルパスが長すぎます: " & ex.Message, LVL_ERR)
        Catch ex As DirectoryNotFoundException
            DebOut("[ERR][POS][SAV]ディレクトリが見つかりません: " & ex.Message, LVL_ERR)
        Catch ex As IOException
            DebOut("[ERR][POS][SAV]入出力エラー: " & ex.Message, LVL_ERR)
        Catch ex As Security.SecurityException
            DebOut("[ERR][POS][SAV]セキュリティエラー: " & ex.Message, LVL_ERR)
        Catch ex As Exception
            DebOut("[ERR][POS][SAV]予期しないエラーが発生しました: " & ex.Message, LVL_ERR)
        End Try

        Return False
    End Function

    Private Function LoadDataJson(fname As String, ByRef errText As String) As Boolean
        errText = ""
        Try
            Dim json As String = File.ReadAllText(fname)
            DebOut("[DEB][POS][LOD][JSN][" & json & "]", LVL_DEBUG)
            ' A file holding only the JSON literal null deserializes to Nothing, which the next
            ' check catches.
            Dim jrecord = JsonConvert.DeserializeObject(Of T_POSITION_JSON_ROOT)(json)

            If jrecord Is Nothing Then
                DebOut("[ERR][POS][LOD]JSON root is null.", LVL_ERR)
                errText = "Invalid position data."
                Return False
            End If

            ' Ordinal comparison is case-sensitive: a missing FileType deserializes to Nothing and
            ' fails, and so does a value with different casing.
            If Not String.Equals(jrecord.FileType, JSON_FILE_TYPE, StringComparison.Ordinal) Then
                DebOut($"[ERR][POS][LOD]Invalid FileType.({jrecord.FileType})", LVL_ERR)
                errText = "Not a Turbo Guide Line position file."
                Return False
            End If

            ' The version must equal JSON_VERSION exactly; a missing Version deserializes to 0 and
            ' is rejected just as 2 would be.
            If jrecord.Version <> JSON_VERSION Then
                DebOut($"[ERR][POS][LOD]Invalid Version.({jrecord.Version.ToString()})", LVL_ERR)
                errText = "Unsupported position file version."
                Return False
            End If

            ' All eight values are checked before ApplyJsonData changes any box, so a file with
            ' one bad value leaves the dialog and the windows untouched.
            If Not CheckValidate(jrecord.DATA) Then
                errText = "Invalid position data."
                Return False
            End If

            ApplyJsonData(jrecord.DATA)

            Return True
        Catch ex As JsonReaderException
            DebOut("[ERR][POS][LOD]JSON形式が無効です: " & ex.Message, LVL_ERR)
        Catch ex As JsonSerializationException
            DebOut("[ERR][POS][LOD]デシリアライズ中にエラーが発生しました: " & ex.Message, LVL_ERR)
        Catch ex As FileNotFoundException
            DebOut("[ERR][POS][LOD]ファイルが見つかりません: " & ex.Message, LVL_ERR)
        Catch ex As UnauthorizedAccessException
            DebOut("[ERR][POS][LOD]アクセス権限エラー: " & ex.Message, LVL_ERR)
        Catch ex As ArgumentException
            DebOut("[ERR][POS][LOD]無効なファイルパス: " & ex.Message, LVL_ERR)
        Catch ex As PathTooLongException
            DebOut("[ERR][POS][LOD]ファイルパスが長すぎます: " & ex.Message, LVL_ERR)
        Catch ex As DirectoryNotFoundException
            DebOut("[ERR][POS][LOD]ディレクトリが見つかりません: " & ex.Message, LVL_ERR)
        Catch ex As IOException
            DebOut("[ERR][POS][LOD]ファイル読み込み中にエラーが発生しました: " & ex.Message, LVL_ERR)
        Catch ex As Security.SecurityException
            DebOut("[ERR][POS][LOD]セキュリティエラー: " & ex.Message, LVL_ERR)
        Catch ex As Exception
            DebOut("[ERR][POS][LOD]予期しないエラーが発生しました: " & ex.Message, LVL_ERR)
        End Try

        errText = "Failed to load the position file."
        Return False
    End Function

    ''' <summary>
    ''' Checks tgl first, then target, and stops at the first failure; a missing DATA, tgl or target
    ''' object fails.
    ''' </summary>
    Private Function CheckValidate(jdata As T_POSITION_JSON_DATA) As Boolean
        If jdata Is Nothing Then
            DebOut("[ERR][POS][LOD]DATA is null.", LVL_ERR)
            Return False
        End If

        If Not CheckRectValidate(jdata.tgl, numLeftTGL, numTopTGL, numWidthTGL, numHeightTGL, "TGL") Then
            Return False
        End If

        If Not CheckRectValidate(jdata.target, numLeftTarget, numTopTarget, numWidthTarget, numHeightTarget, "TARGET") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks x, y, width and height, in that order, against the matching boxes; only the first
    ''' out-of-range field is logged, with a name such as TGL.width.
    ''' </summary>
    Private Function CheckRectValidate(jrect As T_POSITION_JSON_RECT, numLeft As NumericUpDown, numTop As NumericUpDown, numWidth As NumericUpDown, numHeight As NumericUpDown, dataName As String) As Boolean
        If jrect Is Nothing Then
            DebOut($"[ERR][POS][LOD]{dataName} is null.", LVL_ERR)
            Return False
        End If

        If Not CheckNumericRange(jrect.x, numLeft, dataName & ".x") Then
            Return False
        End If

        If Not CheckNumericRange(jrect.y, numTop, dataName & ".y") Then
            Return False
        End If

        If Not CheckNumericRange(jrect.width, numWidth, dataName & ".width") Then
            Return False
        End If

        If Not CheckNumericRange(jrect.height, numHeight, dataName & ".height") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Bounds are inclusive and come from the control itself: with Minimum 0 and Maximum 4000, 4000
    ''' passes and 4001 fails. Passing here means the later Value assignment cannot go out of range.
    ''' A field missing from the JSON arrives as 0, so it passes only if 0 lies in the range.
    ''' </summary>
    Private Function CheckNumericRange(value As Integer, num As NumericUpDown, dataName As String) As Boolean
        If value < num.Minimum OrElse value > num.Maximum Then
            DebOut($"[ERR][POS][LOD]Out of range {dataName}.({value.ToString()})", LVL_ERR)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sets target first, then TGL, with both flags cleared so the eight assignments do not each
    ''' move a window. Finally sets the flags again even if an assignment throws. The two update
    ''' calls must come after the Finally, because each does nothing while its flag is False.
    ''' </summary>
    Private Sub ApplyJsonData(jdata As T_POSITION_JSON_DATA)
        flgUpdateTGL = False
        flgUpdateTarget = False
        Try
            numLeftTarget.Value = jdata.target.x
            numTopTarget.Value = jdata.target.y
            numWidthTarget.Value = jdata.target.width
            numHeightTarget.Value = jdata.target.height

            numLeftTGL.Value = jdata.tgl.x
            numTopTGL.Value = jdata.tgl.y
            numWidthTGL.Value = jdata.tgl.width
            numHeightTGL.Value = jdata.tgl.height
        Finally
            flgUpdateTGL = True
            flgUpdateTarget = True
        End Try

        UpdateSizePosTGL()
        UpdateSizePosTarget()
    End Sub

    ''' <summary>
    ''' Json.NET uses these property names as the JSON keys, so renaming one stops existing files
    ''' from loading; a missing key leaves 0.
    ''' </summary>
    Friend Class T_POSITION_JSON_RECT
        Public Property x As Integer
        Public Property y As Integer
        Public Property width As Integer
        Public Property height As Integer
    End Class

    ''' <summary>
    ''' A missing tgl or target key leaves Nothing, which CheckRectValidate rejects.
    ''' </summary>
    Friend Class T_POSITION_JSON_DATA
        Public Property tgl As T_POSITION_JSON_RECT
        Public Property target As T_POSITION_JSON_RECT
    End Class

    ''' <summary>
    ''' FileType and Version are checked before DATA is used.
    ''' </summary>
    Friend Class T_POSITION_JSON_ROOT
        Public Property FileType As String
        Public Property Version As Integer
        Public Property DATA As T_POSITION_JSON_DATA
    End Class

    ''' <summary>
    ''' Copies all eight values into the Options form's fields on tab index 1. frmOption.flgFromPS
    ''' is True only while the values are assigned and frmChildOpen runs, and it is cleared when
    ''' frmChildOpen returns. No range check is made here, so each Options box must accept its
    ''' value.
    ''' </summary>
    Private Sub btnOptStart_Click(sender As Object, e As EventArgs) Handles btnOptStart.Click
        frmOption.tbcOption.SelectedIndex = 1
        frmOption.flgFromPS = True
        frmOption.numAftLeftTarget.Value = numLeftTarget.Value
        frmOption.numAftTopTarget.Value = numTopTarget.Value
        frmOption.numAftWidthTarget.Value = numWidthTarget.Value
        frmOption.numAftHeightTarget.Value = numHeightTarget.Value
        frmOption.numAftLeftTGL.Value = numLeftTGL.Value
        frmOption.numAftTopTGL.Value = numTopTGL.Value
        frmOption.numAftWidthTGL.Value = numWidthTGL.Value
        frmOption.numAftHeightTGL.Value = numHeightTGL.Value
        frmMain.frmChildOpen(frmOption, True)
        frmOption.flgFromPS = False
    End Sub

    ''' <summary>
    ''' Each change sends the target values at once; PosSizeTarget and ApplyJsonData clear
    ''' flgUpdateTarget to batch their writes.
    ''' </summary>
    Private Sub numLeftTarget_ValueChanged(sender As Object, e As EventArgs) Handles numLeftTarget.ValueChanged
        UpdateSizePosTarget()
    End Sub

    Private Sub numTopTarget_ValueChanged(sender As Object, e As EventArgs) Handles numTopTarget.ValueChanged
        UpdateSizePosTarget()
    End Sub

    Private Sub numWidthTarget_ValueChanged(sender As Object, e As EventArgs) Handles numWidthTarget.ValueChanged
        UpdateSizePosTarget()
    End Sub

    Private Sub numHeightTarget_ValueChanged(sender As Object, e As EventArgs) Handles numHeightTarget.ValueChanged
        UpdateSizePosTarget()
    End Sub

    Private Sub frmPosSize_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        DebOut("[DEB][POS]Show", LVL_DEBUG)
        flgShow = True
        ShowFormSize(Me)
        ' BeginInvoke queues the focus call to run after the Shown handler has returned; CanFocus
        ' skips it if the box is disabled or hidden by then.
        BeginInvoke(New Action(Sub()
                                   If numLeftTGL.CanFocus Then
                                       numLeftTGL.Focus()
                                   End If
                               End Sub))
    End Sub

    ''' <summary>
    ''' Handles Leave only for the eight TGL and target boxes, not the pbx ones, so DirectCast to
    ''' NumericUpDown always succeeds.
    ''' </summary>
    Public Sub NumUpDnLeaveProc(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numLeftTGL.Leave, numLeftTarget.Leave, numTopTGL.Leave, numTopTarget.Leave, numWidthTGL.Leave, numWidthTarget.Leave, numHeightTGL.Leave, numHeightTarget.Leave
        NumUndo(DirectCast(sender, NumericUpDown))
        DebOut($"[DEB][NUM][{DirectCast(sender, NumericUpDown).Value.ToString()}]", LVL_DEBUG)
    End Sub

    Private Sub frmPosSize_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Passes the dialog to WindowPositionManager.Save on every close, whichever way it was
        ' closed.
        WindowPositionManager.Save(Me)
    End Sub

    ''' <summary>
    ''' The gap is measured again from the live window and not taken from GapWidth. For example, a
    ''' window 820 wide with pbx 800 gives a gap of 20, so entering 1000 sets numWidthTGL to 1020. A
    ''' sum above numWidthTGL's Maximum gives that Maximum. If the bounds call returns False, nothing
    ''' changes.
    ''' </summary>
    Private Sub numPbxWidth_ValueChanged(sender As Object, e As EventArgs) Handles numPbxWidth.ValueChanged
        If flgUpdateTGL Then
            Dim rect As Rectangle
            If WindowPositionManager.GetVisibleWindowBounds(frmMain.Handle, rect) Then
                Dim widthGap As Integer = rect.Width - frmMain.pbx.Width
                numWidthTGL.Value = Math.Min(numWidthTGL.Maximum, numPbxWidth.Value + widthGap)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like numPbxWidth_ValueChanged but for height: a visible height of 650 over a pbx
    ''' height of 600 gives a gap of 50, so entering 500 sets numHeightTGL to 550, capped at its
    ''' Maximum.
    ''' </summary>
    Private Sub numPbxHeight_ValueChanged(sender As Object, e As EventArgs) Handles numPbxHeight.ValueChanged
        If flgUpdateTGL Then
            Dim rect As Rectangle
            If WindowPositionManager.GetVisibleWindowBounds(frmMain.Handle, rect) Then
                Dim heightGap As Integer = rect.Height - frmMain.pbx.Height
                numHeightTGL.Value = Math.Min(numHeightTGL.Maximum, numPbxHeight.Value + heightGap)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Its tooltip reads Invert Background Color; frmMain.BackcolorRev does the work.
    ''' </summary>
    Private Sub btnRev_Click(sender As Object, e As EventArgs) Handles btnRev.Click
        frmMain.BackcolorRev()
    End Sub
End Class
