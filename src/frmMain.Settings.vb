' Loads the program's INI settings into the shared `opt` object, the form's global fields and its
' menus, and writes auto-fit, fit and cursor-calibration values back to `INI_FileName`. Startup
' runs in order: `frmMain_Load` resets the file names, parses the command line (license 3 only)
' and calls `frmLoad`. `frmLoad` builds the FIT menu, applies the license mode and runs `LoadINI`,
' which calls the setting, auto-fit, fit, mesh and hot-key loaders in turn. Several features check
' `LicenseManager.JudgeLicense(3)` and fall back to off or zero without it. Cursor calibration
' shares `flgCursorCalibration` and the saved offsets across its start, complete, reset, cancel
' and end steps.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports TGL.common_declare
Imports TGL.CM
Imports TGL.OptionCore

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Copies the SETTING values into `opt` and then into the form's working fields;
    ''' `LoadINI_Setting` also calls it part-way through. Returns 0 on every path.
    ''' </summary>
    Public Function LoadINI_Option(ByVal iniFName As String) As UInteger
        Dim ini As New iniFile(iniFName)
        Dim secName As String = "SETTING"
        opt.mouseRight = ini.ReadValueInt(secName, "Mouse_Right", 0)
        opt.mouseCenter = ini.ReadValueInt(secName, "Mouse_Center", 0)
        opt.p2pMode = ini.ReadValueInt(secName, "P2P_Mode", 0)
        opt.judgeGap = ini.ReadValueInt(secName, "JudgeGap", 3)
        opt.imageMode = ini.ReadValueInt(secName, "Image_Mode", 0)
        ' Slots 0 and 1 take the configured right and centre mouse functions. Slot 2 is always
        ' `MOUSE_FUNC_LINE`.
        mfBotton(0) = opt.mouseRight
        mfBotton(1) = opt.mouseCenter
        mfBotton(2) = MOUSE_FUNC_LINE
        P2Pmode = opt.p2pMode
        JudgeGap = opt.judgeGap
        IMAGE_MODE = opt.imageMode

        ' Without license 3 only the working slots are zeroed, so `opt.mouseRight` and
        ' `opt.mouseCenter` still hold the file's values.
        If (LicenseManager.JudgeLicense(3) = False) Then
            mfBotton(0) = 0
            mfBotton(1) = 0
        End If
        ' Called after `IMAGE_MODE` is assigned, so it sees the value just loaded.
        ImageAdjust()

        Return 0
    End Function

    ''' <summary>
    ''' Reads the DEBUG, SETTING and AUTOFIT sections, applies window layout, opacity and drawing
    ''' defaults, and leaves license gating to `AdjustLicense` at the end. Returns 0.
    ''' </summary>
    Private Function LoadINI_Setting(ByVal iniFName As String) As UInteger
        Dim ini As New iniFile(iniFName)
        Dim secName As String
        Dim pos As T_POSSIZE
        Dim trans As Integer
        Dim sfit As Boolean
        Dim debMsg As String

        secName = "DEBUG"
        debMsg = ini.ReadValueString(secName, "info", "")
        DebOut($"[DEB][INI][LAD][DEB]★{debMsg}", &H40000000UI)

        'SETTING sec
        secName = "SETTING"
        pos.pos_x = ini.ReadValueInt(secName, "left", 0)
        pos.pos_y = ini.ReadValueInt(secName, "top", 0)
        pos.siz_w = ini.ReadValueInt(secName, "width", 800)
        pos.siz_h = ini.ReadValueInt(secName, "height", 600)
        ' The layout is applied at once, before any other setting is read. Width and height fall
        ' back to 800 x 600.
        ChangeFormLayout(pos.pos_x, pos.pos_y, pos.siz_w, pos.siz_h)
        trans = ini.ReadValueInt(secName, "transparent", 100)
        def_mesh = ini.ReadValueInt(secName, "mesh", 0)
        ' The mesh default is forced to 0 without license 3, whatever the file holds.
        If (LicenseManager.JudgeLicense(3) = False) Then
            def_mesh = 0
        End If
        ' The percentage is scaled to a fraction. For example, transparent=80 gives 0.8 and the
        ' default 100 gives 1.0.
        chgOpacity(Double.Parse(trans * 0.01), False)
        mnuAlwaysTop.Checked = ini.ReadValueBool(secName, "alwaystop", False)
        AlwaysTopProc()
        degDiagonal = ini.ReadValueSingle(secName, "angle", 45.0F)

        ' Centre-cross and edge flags are read as booleans and stored as 1 or 0. The margin flag
        ' below is read as a raw integer, so values other than 0 and 1 pass through.
        inzPrm(INZ_IDX_CENTERCROSS).flg = If(ini.ReadValueBool(secName, "centercross", False), 1, 0)
        inzPrm(INZ_IDX_CENTERCROSS).width = ini.ReadValueInt(secName, "centercross_width", 1)
        inzPrm(INZ_IDX_CENTERCROSS).style = ini.ReadValueInt(secName, "centercross_style", 0)
        inzPrm(INZ_IDX_CENTERCROSS).col = ini.ReadValueInt(secName, "centercross_color", 0)

        inzPrm(INZ_IDX_EDGE).flg = If(ini.ReadValueBool(secName, "edge", False), 1, 0)
        inzPrm(INZ_IDX_EDGE).width = ini.ReadValueInt(secName, "edge_width", 1)
        inzPrm(INZ_IDX_EDGE).style = ini.ReadValueInt(secName, "edge_style", 0)
        inzPrm(INZ_IDX_EDGE).col = ini.ReadValueInt(secName, "edge_color", 0)

        inzPrm(INZ_IDX_MARGIN).flg = ini.ReadValueInt(secName, "margin", 0)
        inzPrm(INZ_IDX_MARGIN).width = ini.ReadValueInt(secName, "margin_width", 1)
        inzPrm(INZ_IDX_MARGIN).style = ini.ReadValueInt(secName, "margin_style", 0)
        inzPrm(INZ_IDX_MARGIN).col = ini.ReadValueInt(secName, "margin_color", 0)

        flgAutoRepaint = ini.ReadValueBool(secName, "auto_repaint", True)

        DEFAULT_LINE = ini.ReadValueInt(secName, "default_mode", 0)
        DEFAULT_WIDTH = ini.ReadValueInt(secName, "default_width", 1)
        DEFAULT_TYPE = ini.ReadValueInt(secName, "default_style", 0)
        DEFAULT_COLOR = ini.ReadValueInt(secName, "default_color", 0)

        ' The stored mode, style and colour are shifted by fixed offsets. For example,
        ' default_mode=2 becomes 12, default_style=1 becomes 19 and default_color=3 becomes 25.
        DEFAULT_LINE = DEFAULT_LINE + 10
        DEFAULT_TYPE = DEFAULT_TYPE + 18
        DEFAULT_COLOR = DEFAULT_COLOR + 22

        ' Only the widths 1-5, 8 and 10 map to 33-39. Any other value, such as 6 or 0, falls to
        ' 33, the same as width 1.
        Select Case DEFAULT_WIDTH
            Case 1
                DEFAULT_WIDTH = 33
            Case 2
                DEFAULT_WIDTH = 34
            Case 3
                DEFAULT_WIDTH = 35
            Case 4
                DEFAULT_WIDTH = 36
            Case 5
                DEFAULT_WIDTH = 37
            Case 8
                DEFAULT_WIDTH = 38
            Case 10
                DEFAULT_WIDTH = 39
            Case Else
                DEFAULT_WIDTH = 33
        End Select

        ' Re-opens the same file and fills the mouse, P2P, judge-gap and image-mode fields after
        ' the defaults above are set.
        LoadINI_Option(iniFName)

        'AUTO FIT sec
        secName = "AUTOFIT"
        sfit = ini.ReadValueBool(secName, "autofit", False)

        ' Auto-fit can only start enabled under license 3. Otherwise both the menu check and the
        ' timer stay off.
        If (LicenseManager.JudgeLicense(3) = False) Then
            sfit = False
        End If
        If (sfit) Then
            mnuAutoFit.Checked = True
            timAutoFit.Enabled = True
        Else
            mnuAutoFit.Checked = False
            timAutoFit.Enabled = False
        End If

        If (LicenseManager.JudgeLicense(3)) Then
            Me.TopMost = mnuAlwaysTop.Checked
        End If
        AdjustLicense()

        Return 0
    End Function
    ''' <summary>
    ''' Reads the AutoFit section, hands it to `opt.SetAutoFit`, and mirrors the resulting `opt`
    ''' values into `prmAFT`. Returns 0.
    ''' </summary>
    Public Function LoadINI_AutoFit(ByVal iniFName As String) As UInteger
        Dim ini As New iniFile(iniFName)
        Dim wkTitle As String = opt.aftTargetTitle
        Dim secName As String
        Dim title As String
        Dim detect As Boolean
        Dim cycle As Integer
        Dim ttl_pos As T_POSSIZE
        Dim ttl_siz As T_POSSIZE
        Dim prefix As String

        secName = "AutoFit"
        title = ini.ReadValueString(secName, "title", "")
        detect = ini.ReadValueBool(secName, "detect", False)
        cycle = ini.ReadValueInt(secName, "cycle", 0)
        prefix = "target_"
        ' The "target_" keys fill one rectangle and the "tgl_" keys fill another. Every coordinate
        ' falls back to 0.
        ttl_pos.pos_x = ini.ReadValueInt(secName, prefix & "left", 0)
        ttl_pos.pos_y = ini.ReadValueInt(secName, prefix & "top", 0)
        ttl_pos.siz_w = ini.ReadValueInt(secName, prefix & "width", 0)
        ttl_pos.siz_h = ini.ReadValueInt(secName, prefix & "height", 0)
        prefix = "tgl_"
        ttl_siz.pos_x = ini.ReadValueInt(secName, prefix & "left", 0)
        ttl_siz.pos_y = ini.ReadValueInt(secName, prefix & "top", 0)
        ttl_siz.siz_w = ini.ReadValueInt(secName, prefix & "width", 0)
        ttl_siz.siz_h = ini.ReadValueInt(secName, prefix & "height", 0)

        '指定値による設定
        opt.SetAutoFit(title, cycle, detect, ttl_pos, ttl_siz)

        '現在値をグローバル変数へ
        prmAFT.auto_start = ini.ReadValueBool(secName, "autofit", False)
        ' `prmAFT` copies from `opt` rather than from the raw file values, so any adjustment
        ' `SetAutoFit` makes is what the rest of the form sees.
        prmAFT.AFT_TARGET_TITLE = opt.aftTargetTitle
        prmAFT.detect = opt.aftDetect
        prmAFT.cyc = opt.aftCycle
        prmAFT.target = opt.aftTarget
        prmAFT.tgl = opt.aftTGL

        '対象TITLEが変更されたときはウィンドウ監視を後始末，再設定
        If (flgTMonInz AndAlso (wkTitle <> opt.aftTargetTitle)) Then
            ' Monitoring is stopped on any title change once it has been initialised. It restarts
            ' only for a non-empty title, so clearing the title leaves it stopped.
            WindowEventMonitor.StopMonitoring()
            If (opt.aftTargetTitle <> "") Then
                WindowEventMonitor.StartMonitoring(0, opt.aftTargetTitle)
            End If
        End If

        ' The timer is touched only while auto-fit is checked. It is disabled first and re-armed
        ' in milliseconds, e.g. cycle 5 gives 5000. A cycle of 0 or less leaves it off.
        If (mnuAutoFit.Checked) Then
            timAutoFit.Enabled = False
            If (opt.aftCycle > 0) Then
                timAutoFit.Interval = opt.aftCycle * 1000
                timAutoFit.Enabled = True
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Applies auto-fit values from the caller, converts the two rectangles to `T_POSSIZE`,
    ''' persists them to the AUTOFIT section and refreshes `prmAFT`, the window monitor and the
    ''' timer.
    ''' </summary>
    Public Sub ApplyAutoFitSetting(title As String, cycleSeconds As Integer, detect As Boolean,
                                   targetRect As Rectangle, tglRect As Rectangle)
        Dim ini As New iniFile(INI_FileName)
        Dim wkTitle As String = opt.aftTargetTitle
        Dim targetPos As T_POSSIZE
        Dim tglPos As T_POSSIZE

        targetPos.pos_x = targetRect.X
        targetPos.pos_y = targetRect.Y
        targetPos.siz_w = targetRect.Width
        targetPos.siz_h = targetRect.Height
        tglPos.pos_x = tglRect.X
        tglPos.pos_y = tglRect.Y
        tglPos.siz_w = tglRect.Width
        tglPos.siz_h = tglRect.Height

        opt.SetAutoFit(title, cycleSeconds, detect, targetPos, tglPos)
        ' The values are written from `opt` after `SetAutoFit`, so the file holds what `opt`
        ' accepted rather than the raw arguments.
        ini.WriteValueInt("AUTOFIT", "cycle", opt.aftCycle)
        ini.WriteValueBool("AUTOFIT", "detect", opt.aftDetect)
        ini.WriteValueString("AUTOFIT", "title", opt.aftTargetTitle)
        ini.WriteValueInt("AUTOFIT", "target_left", opt.aftTarget.pos_x)
        ini.WriteValueInt("AUTOFIT", "target_top", opt.aftTarget.pos_y)
        ini.WriteValueInt("AUTOFIT", "target_width", opt.aftTarget.siz_w)
        ini.WriteValueInt("AUTOFIT", "target_height", opt.aftTarget.siz_h)
        ini.WriteValueInt("AUTOFIT", "tgl_left", opt.aftTGL.pos_x)
        ini.WriteValueInt("AUTOFIT", "tgl_top", opt.aftTGL.pos_y)
        ini.WriteValueInt("AUTOFIT", "tgl_width", opt.aftTGL.siz_w)
        ini.WriteValueInt("AUTOFIT", "tgl_height", opt.aftTGL.siz_h)

        prmAFT.AFT_TARGET_TITLE = opt.aftTargetTitle
        prmAFT.detect = opt.aftDetect
        prmAFT.cyc = opt.aftCycle
        prmAFT.target = opt.aftTarget
        prmAFT.tgl = opt.aftTGL

        ' Follows the same restart rule as `LoadINI_AutoFit`: monitoring restarts only when it is
        ' already initialised and the title actually changed.
        If (flgTMonInz AndAlso (wkTitle <> opt.aftTargetTitle)) Then
            WindowEventMonitor.StopMonitoring()
            If (opt.aftTargetTitle <> "") Then
                WindowEventMonitor.StartMonitoring(0, opt.aftTargetTitle)
            End If
        End If

        If (mnuAutoFit.Checked) Then
            timAutoFit.Enabled = False
            If (opt.aftCycle > 0) Then
                timAutoFit.Interval = opt.aftCycle * 1000
                timAutoFit.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs one fit immediately with the current `opt` targets, independent of the auto-fit timer.
    ''' </summary>
    Public Sub ExecuteAutoFitNow()
        AutoFit(opt.aftTargetTitle, opt.aftTarget, opt.aftTGL, IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' Stores one FIT slot in `opt`, writes it to section FITn and applies it to the menu.
    ''' </summary>
    Public Sub ApplyFitSetting(fitNo As Integer, title As String, menu As String, rect As Rectangle)
        Dim ini As iniFile
        Dim secName As String
        Dim fit As T_FIT

        ' Slot numbers outside 1-9 return silently and write nothing.
        If (fitNo < 1 OrElse fitNo > 9) Then
            Exit Sub
        End If

        opt.SetFit(fitNo, menu, title, rect)
        ' `opt.fit` is zero-based, so slot 3 is element 2 and is saved to section "FIT3".
        fit = opt.fit(fitNo - 1)
        ini = New iniFile(INI_FileName)
        secName = $"FIT{fitNo.ToString}"
        ini.WriteValueString(secName, "title", fit.title)
        ini.WriteValueString(secName, "menu", fit.menu)
        ini.WriteValueInt(secName, "left", fit.rect.X)
        ini.WriteValueInt(secName, "top", fit.rect.Y)
        ini.WriteValueInt(secName, "width", fit.rect.Width)
        ini.WriteValueInt(secName, "height", fit.rect.Height)
        ApplyFit(fitNo)
    End Sub

    ''' <summary>
    ''' Loads sections FIT1 to FIT9 into `opt` and applies each one to its menu item. Returns 0.
    ''' </summary>
    Public Function LoadINI_Fit(ByVal iniFName As String) As UInteger
        Dim ini As New iniFile(iniFName)
        Dim secName As String
        Dim wkFit As T_FIT
        Dim nFit As Integer

        ' `ApplyFit` relies on the nine menu items, so the menu is rebuilt first if it is missing
        ' or has the wrong length.
        If (mnuFitItems Is Nothing OrElse mnuFitItems.Length <> 9) Then
            FitMenuInz()
        End If

        For nFit = 1 To 9
            secName = "FIT" & nFit.ToString
            wkFit = New T_FIT
            wkFit.title = ini.ReadValueString(secName, "title", "")
            wkFit.menu = ini.ReadValueString(secName, "menu", "")
            ' Missing keys yield a 0,0,0,0 rectangle and empty title and menu text.
            wkFit.rect = New Rectangle(
            ini.ReadValueInt(secName, "left", 0),
            ini.ReadValueInt(secName, "top", 0),
            ini.ReadValueInt(secName, "width", 0),
            ini.ReadValueInt(secName, "height", 0))
            opt.SetFit(nFit, wkFit.menu, wkFit.title, wkFit.rect)
            ApplyFit(nFit)
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Both `meshPrm` entries read the same three keys, so after loading they always hold identical
    ''' width, style and colour. Returns 0.
    ''' </summary>
    Private Function LoadINI_MESH(ByVal iniFName As String) As UInteger
        Dim ini As New iniFile(iniFName)
        Dim secName As String

        secName = "SETTING"
        meshPrm(0).width = ini.ReadValueInt(secName, "mesh_width", 1)
        meshPrm(0).style = ini.ReadValueInt(secName, "mesh_style", 0)
        meshPrm(0).col = ini.ReadValueInt(secName, "mesh_color", 0)

        meshPrm(1).width = ini.ReadValueInt(secName, "mesh_width", 1)
        meshPrm(1).style = ini.ReadValueInt(secName, "mesh_style", 0)
        meshPrm(1).col = ini.ReadValueInt(secName, "mesh_color", 0)

        Return 0
    End Function

    ''' <summary>
    ''' Fills `GlobalHotKey` from the HotKey section. It returns `INI_ERR_GLOBALHOTKEY` whether or
    ''' not a key was found or parsed.
    ''' </summary>
    Private Function LoadINI_GLOBALHOTKEY(ByVal iniFName As String) As UInteger
        Dim ini As New iniFile(iniFName)
        Dim secName As String
        Dim wrkkey As String

        secName = "HotKey"
        GlobalHotKey.flg = ini.ReadValueBool(secName, "use", False)
        GlobalHotKey.ctrl = ini.ReadValueBool(secName, "ctrl", False)
        GlobalHotKey.sft = ini.ReadValueBool(secName, "sft", False)
        GlobalHotKey.alt = ini.ReadValueBool(secName, "alt", False)
        wrkkey = ini.ReadValueString(secName, "key", "")
        If (wrkkey <> "") Then
            ' Parsing ignores case, so "f5" or "F5" both give `Keys.F5`. An unknown name is only
            ' logged.
            If [Enum].TryParse(Of Keys)(wrkkey, True, GlobalHotKey.key) Then
                DebOut(String.Concat("[INF][HKY][", wrkkey, "]"), D_INF)
            Else
                DebOut(String.Concat("[ERR][HKY]Invalid Key[", wrkkey, "]"), D_ERR)
            End If
        Else
            DebOut(String.Concat("[INF][HKY]Not Found"), D_INF)
        End If
        Return INI_ERR_GLOBALHOTKEY
    End Function

    ''' <summary>
    ''' Compares the file's VERSION/version string with `chkVer` by exact string equality. A missing
    ''' key reads as "**.**".
    ''' </summary>
    Private Function CheckINIVersion(ByVal iniFName As String, chkVer As String) As Boolean
        Dim ini As New iniFile(iniFName)
        Dim secName As String
        Dim iniVer As String
        Dim bRet As Boolean

        secName = "VERSION"
        iniVer = ini.ReadValueString(secName, "version", "**.**")
        DebOut($"[INI][VER][DEB][{iniVer}][{chkVer}])", &H40000000UI)

        If (iniVer = chkVer) Then
            bRet = True
        Else
            bRet = False
        End If

        Return bRet
    End Function

    Private Function LoadINI(ByVal iniFName As String) As UInteger
        Dim ret As UInteger = 0

        ' The version is checked only when the file exists. A mismatch only shows a message, and
        ' loading continues.
        If (IO.File.Exists(iniFName) = True) Then
            If (CheckINIVersion(iniFName, DEF_INIVER) = False) Then
                ErrMsg("INI file version mismatch.", "")
            End If
        End If

        ' The loaders run in this order, and the result is the sum of their return values. The
        ' shown loaders all return 0 except the hot-key loader.
        ret += LoadINI_Setting(iniFName)
        ret += LoadINI_AutoFit(iniFName)
        ret += LoadINI_Fit(iniFName)
        ret += LoadINI_MESH(iniFName)
        ret += LoadINI_GLOBALHOTKEY(iniFName)
        Return ret
    End Function
    ''' <summary>
    ''' Sets the check state of a menu item and of its mirrored toolbar button, if the menu table
    ''' names one for this item.
    ''' </summary>
    Private Sub MenuCheckSet(item As ToolStripMenuItem, chk As Boolean)
        Dim mm As MenuTable.T_MENU_CTRL
        Dim ts As ToolStripButton

        mm = MenuTable.GetMenuCtrl(MENU_TABLE_MAIN, item)
        item.Checked = chk
        If (String.IsNullOrEmpty(mm.tbb) = False) Then
            ts = CM.FindButtonName(F, mm.tbb)
            If (ts IsNot Nothing) Then
                ts.Checked = chk
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the menu entry by index with a linear scan, then calls the item overload. It throws
    ''' `KeyNotFoundException` when the index is not in `MENU_TABLE_MAIN` or no menu item has the
    ''' registered name.
    ''' </summary>
    Private Sub MenuCheckSet(fidx As Integer, chk As Boolean)
        Dim mm As MenuTable.T_MENU_CTRL = Nothing
        Dim item As ToolStripMenuItem

        For Each menuItem In MENU_TABLE_MAIN
            If (menuItem.idx = fidx) Then
                mm = menuItem
                Exit For
            End If
        Next
        If (mm Is Nothing) Then
            Throw New KeyNotFoundException("Menu index not registered: " & fidx.ToString)
        End If

        item = CM.FindMenuItemName(mnuMain, mm.name)
        If (item Is Nothing) Then
            Throw New KeyNotFoundException("Menu item not found: " & mm.name)
        End If

        MenuCheckSet(item, chk)

    End Sub

    ''' <summary>
    ''' Reads the saved X and Y offsets, falling back to the calibration defaults, and applies them
    ''' through `SetCursorOffset`. `frmLoad` calls it only under license 3.
    ''' </summary>
    Private Sub LoadCursorCalibration(iniFName As String)
        Dim ini As New iniFile(iniFName)
        Dim offX As Integer
        Dim offY As Integer

        offX = ini.ReadValueInt(CALIBRATION_SECTION, CALIBRATION_KEY_OFFSET_X, CALIBRATION_DEFAULT_OFFSET_X)
        offY = ini.ReadValueInt(CALIBRATION_SECTION, CALIBRATION_KEY_OFFSET_Y, CALIBRATION_DEFAULT_OFFSET_Y)
        SetCursorOffset(offX, offY)
        DebOut($"[CAL][LOD][X:{offset_X}][Y:{offset_Y}]", &H40000000UI)
    End Sub

    ''' <summary>
    ''' Writes the current `offset_X` and `offset_Y`. Callers wrap it in Try, so a write failure
    ''' surfaces to them.
    ''' </summary>
    Private Sub SaveCursorCalibration()
        Dim ini As New iniFile(INI_FileName)

        ini.WriteValueInt(CALIBRATION_SECTION, CALIBRATION_KEY_OFFSET_X, offset_X)
        ini.WriteValueInt(CALIBRATION_SECTION, CALIBRATION_KEY_OFFSET_Y, offset_Y)
        DebOut($"[CAL][SAV][X:{offset_X}][Y:{offset_Y}]", &H40000000UI)
    End Sub

    ''' <summary>
    ''' This runs before LoadINI in frmLoad. Trial mode (1) clears INI_FileName, so the later loads
    ''' run with an empty file name. Any value other than 1, 2 or 3 ends the process.
    ''' </summary>
    Private Sub ChangeLicenseMode(lic As Integer)
        ' The offset is zeroed before the mode is handled. Only mode 3 reloads a saved calibration
        ' in `frmLoad`, so the other modes keep 0,0.
        SetCursorOffset(0, 0)
        Select Case lic
            Case 1
                INI_FileName = ""
                InfoMsg("INI file are not supported in trial mode.", "")
            Case 2
            Case 3
            Case Else
                Environment.Exit(EXIT_CODE_ERR_LICENSE_NG)
        End Select

        DebOut($"[CAL][SET][X:{offset_X}][Y:{offset_Y}]", &H40000000UI)
    End Sub

    Private Function isPROMODE(lic As Integer) As Boolean
        If (lic = 3) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the table width for an exact DPI key. Otherwise it returns the width of the nearest
    ''' key, and on a tie the smaller key wins.
    ''' </summary>
    Private Function GetCalibrationWidth(dpi As Integer) As Integer
        Dim closestDpi As Integer = 0
        Dim closestDistance As Integer = Integer.MaxValue
        Dim cnt As Integer
        Dim distance As Integer

        If (CALIBRATION_WIDTH_TABLE.TryGetValue(dpi, cnt)) Then
            Return cnt
        Else
            For Each entry In CALIBRATION_WIDTH_TABLE
                distance = Math.Abs(entry.Key - dpi)

                ' The `closestDpi = 0` test lets the first entry win a tie against the initial
                ' state. For example, with keys 96 and 144 and a DPI of 120, both are 24 away, 96
                ' is taken first and 144 does not replace it.
                If (distance < closestDistance OrElse (distance = closestDistance AndAlso (closestDpi = 0 OrElse entry.Key < closestDpi))) Then
                    closestDpi = entry.Key
                    closestDistance = distance
                    cnt = entry.Value
                End If
            Next
            DebOut($"[CAL][DPI][DPI:{dpi}][Near:{closestDpi}][Width:{cnt}]", &H40000000UI)
            Return cnt
        End If
    End Function

    Private Sub mnuCCB_Click(sender As Object, e As EventArgs) Handles mnuCCB.Click
        ' The calibration runs only if the menu table allows this item under the current license
        ' mode.
        If MenuTable.AllowMenu(MENU_TABLE_MAIN, sender, LicenseManager.LICENSE_MODE) Then
            CursorCalibration()
        End If
    End Sub

    ''' <summary>
    ''' Puts the form into calibration mode: it draws a crosshair at the target point and waits for
    ''' a click.
    ''' </summary>
    Public Sub CursorCalibration()
        Dim calibrationWidth As Integer
        Dim dpi As Integer

        ' A second start while calibration is active is ignored.
        If (flgCursorCalibration) Then
            Exit Sub
        End If

        If (ConfirmMsg("Start cursor calibration?" & vbCrLf & vbCrLf _
                        & "The screen will be cleared." & vbCrLf _
                        & "Align the center of the cursor with the center of the crosshair, then click." & vbCrLf _
                        & "Right-click to reset the cursor calibration." & vbCrLf _
                        & "Press [ESC] to cancel.", "Cursor Calibration") <> DialogResult.Yes) Then
            Exit Sub
        End If

        ClearClient(True, True, False)
        ' The current offsets are kept so that `CursorCalibrationCancel` can restore them. The
        ' live offset is then zeroed, so the user's click is measured raw.
        cursorCalibrationOffsetX = offset_X
        cursorCalibrationOffsetY = offset_Y
        SetCursorOffset(0, 0)
        LineColorSub(mnuRed)
        dpi = DpiScaleModule.GetDPI(Me)
        ' The crosshair line width follows the form's DPI through the lookup table.
        calibrationWidth = GetCalibrationWidth(dpi)
        LineTypeSub(mnuSolid)

        ' The title is saved before the suffix is added, and `CursorCalibrationEnd` restores it
        ' from this copy.
        cursorCalibrationTitle = Text
        Text = cursorCalibrationTitle & " - CURSOR CALIBRATION"
        flgCursorCalibration = True

        ' Focus goes to `pbx` afterwards so that its click and key handlers receive the
        ' calibration input.
        goLine(LINE_C, CALIBRATION_TARGET_X, CALIBRATION_TARGET_Y, 0, 0, 0, LineGetColor(), calibrationWidth, LineGetDashStyle(), False, 1, False, False, False, True)
        pbx.Focus()
        DebOut($"[CAL][STA][X:{CALIBRATION_TARGET_X}][Y:{CALIBRATION_TARGET_Y}]", &H40000000UI)
    End Sub

    ''' <summary>
    ''' The offset is the target minus the clicked point. For example, a click 3 px right of and 2
    ''' px below the target gives X -3 and Y -2.
    ''' </summary>
    Private Sub CursorCalibrationComplete(pos As Point)
        Dim userOffsetX As Integer
        Dim userOffsetY As Integer

        userOffsetX = CALIBRATION_TARGET_X - pos.X
        userOffsetY = CALIBRATION_TARGET_Y - pos.Y
        SetCursorOffset(userOffsetX, userOffsetY)

        ' If saving fails, the offset is zeroed and the method returns before
        ' `CursorCalibrationEnd`.
        Try
            SaveCursorCalibration()
        Catch ex As Exception
            SetCursorOffset(0, 0)
            DebOut(ex.ToString, D_ERR)
            ErrMsg("Cursor calibration could not be saved.", "")
            Exit Sub
        End Try

        CursorCalibrationEnd()
        InfoMsg("Cursor calibration completed." & vbCrLf _
                & $"Offset X:{offset_X} Y:{offset_Y}", "")
    End Sub

    ''' <summary>
    ''' Sets the offset to 0,0, saves it, and then ends calibration mode.
    ''' </summary>
    Private Sub CursorCalibrationReset()
        SetCursorOffset(0, 0)
        Try
            SaveCursorCalibration()
        Catch ex As Exception
            DebOut(ex.ToString, D_ERR)
            ErrMsg("Cursor calibration could not be reset.", "")
            Exit Sub
        End Try
        CursorCalibrationEnd()
        InfoMsg("Cursor calibration has been reset.", "")
    End Sub
    ''' <summary>
    ''' Restores the offsets saved at start. It does nothing when calibration is not active.
    ''' </summary>
    Private Sub CursorCalibrationCancel()
        If (flgCursorCalibration) Then
            SetCursorOffset(cursorCalibrationOffsetX, cursorCalibrationOffsetY)
            CursorCalibrationEnd()
            DebOut($"[CAL][CAN]", &H40000000UI)
        End If
    End Sub

    ''' <summary>
    ''' Clears the mode flag, restores the saved title if one exists and resets the saved values. It
    ''' is shared by complete, reset and cancel.
    ''' </summary>
    Private Sub CursorCalibrationEnd()
        flgCursorCalibration = False
        If (Not String.IsNullOrEmpty(cursorCalibrationTitle)) Then
            Text = cursorCalibrationTitle
        End If
        cursorCalibrationTitle = ""
        cursorCalibrationOffsetX = 0
        cursorCalibrationOffsetY = 0
        pbx.Focus()
    End Sub

    ''' <summary>
    ''' Runs the start-up sequence after argument parsing. The order matters: the FIT menu is built
    ''' before the menu table and INI load, and the license mode is set before `LoadINI`, so trial
    ''' mode loads from an empty file name.
    ''' </summary>
    Private Sub frmLoad()
        Dim sbMessage As New Text.StringBuilder(BUF_SIZE)
        Dim ret As UInteger
        Dim Title As String = ""
        Dim version As String
        Dim asmb As Reflection.Assembly

        frmTrace.TraceInz()
        frmManual.inzParam()

        pbx.Dock = DockStyle.Fill

        FitMenuInz()
        MenuTable.MenuMode(LicenseManager.LICENSE_MODE, mnuMain, Me, MENU_TABLE_MAIN, False, True, Me.F)
        ChangeLicenseMode(LicenseManager.LICENSE_MODE)
        RedoMenuUpdate()

        Call UpdateBorderWidth()
        ret = LoadINI(INI_FileName)
        If (isPROMODE(LicenseManager.LICENSE_MODE)) Then
            LoadCursorCalibration(INI_FileName)
        End If

        ' The mask keeps every bit, so this tests whether `LoadINI`'s sum is nonzero. Among the
        ' shown loaders only the hot-key loader can return nonzero, through
        ' `INI_ERR_GLOBALHOTKEY`.
        If (isPROMODE(LicenseManager.LICENSE_MODE) AndAlso ((ret And &HFFFFFFFFFFFFFFFFUL) <> 0UL)) Then
            SetGlobalHotKey(HOTKEY_ID, GlobalHotKey)
        End If

        ' In clear mode, lime becomes the transparency key, so lime areas of the form show
        ' through. The menu and `F` keep the system control colour so they stay visible. This also
        ' overrides any `/B` colour given on the command line.
        If (flgTransMode = TRANS_MODE_CLEAR) Then
            Me.TransparencyKey = Color.Lime
            Me.BackColor = Me.TransparencyKey
            BACK_COLOR = Me.TransparencyKey
            mnuMain.BackColor = SystemColors.Control
            F.BackColor = SystemColors.Control
        End If

        asmb = Reflection.Assembly.GetExecutingAssembly()
        ' If the assembly has no title attribute, `?.` yields Nothing and the title stays empty.
        Title &= asmb.GetCustomAttribute(Of Reflection.AssemblyTitleAttribute)()?.Title
        version = $"- {LicenseDefine.LICENSE_NAME(LicenseManager.LICENSE_MODE)}"
        TITLEMSG = New TitleManager(Me, Title, version)
        pbx.BackColor = BACK_COLOR
        ' Window monitoring starts with the target title that `LoadINI_AutoFit` placed in `opt`.
        TargetMonStart(opt.aftTargetTitle)
        mnuMDebug.Enabled = False
        mnuMDebug.Visible = False
        Cursor = Cursors.Default
        pbx.Cursor = Cursors.Cross
    End Sub

    Private Sub ArgsProc()
        Dim args As Dictionary(Of String, String) = ParseArguments("/", My.Application.CommandLineArgs)

        DebOut($"[DEB][ARG][Count][{args.Count.ToString}]", &H40000000UI)
        If (args.Count > 0) Then
            For Each kvp As KeyValuePair(Of String, String) In args
                DebOut($"[DEB][ARG][KEY][{kvp.Key}]", &H40000000UI)
                Select Case kvp.Key
                    Case "D"
                        DEMO_FLAG = True
                    Case "I"
                        backFileName = kvp.Value
                        ImageFile(backFileName)
                    Case "P"
                        ' "0" and "1" select the two copy-angle modes. Any other value turns
                        ' copying of the angle off.
                        Select Case kvp.Value
                            Case "0"
                                CopyAngle = COPY_ANGLE_NORMAL
                            Case "1"
                                CopyAngle = COPY_ANGLE_LIGHTROOM
                            Case Else
                                CopyAngle = COPY_ANGLE_NONE
                        End Select
                    Case "T"
                        TRC_FileName = kvp.Value
                    Case "B"
                        Try
                            ' The value is given without "#", e.g. "FF0000". An invalid code shows
                            ' an error, and `BACK_COLOR` keeps its previous value.
                            BACK_COLOR = ColorTranslator.FromHtml($"#{kvp.Value}")
                        Catch ex As Exception
                            DebOut($"[ERR][ARG][C  ]Color code[{kvp.Value}]", D_ERR)
                            ErrMsg("Parameter Error." & vbCrLf &
                                    $"Bad color code : {kvp.Value} (exp.FFFFFF)", "")
                        End Try
                    Case "C"
                        CMD_FileName = kvp.Value
                End Select
                DebOut($"[ARG][{kvp.Key}][{kvp.Value}]", &H40000000UI)
            Next
        End If
    End Sub

    Private Sub MakeAppDataFolder()
        IO.Directory.CreateDirectory(CM.GetAppDataFolder())
    End Sub

    ''' <summary>
    ''' Resets the file names and copy-angle state, parses arguments under license 3, and then runs
    ''' `frmLoad`.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Application.UseWaitCursor = True
        Application.DoEvents()
        GBL.BOOT_MODE = 1
        backFileName = ""
        CopyAngle = COPY_ANGLE_NONE
        ' The INI path is set here, before `frmLoad` runs `ChangeLicenseMode`, which may clear it
        ' for trial mode.
        INI_FileName = CM.GetExeExtFileName("ini")
        TRC_FileName = ""
        CMD_FileName = ""

        AddHandler frmTrace.RedoStatusChanged, AddressOf RedoMenuUpdate
        If (LicenseManager.JudgeLicense(3)) Then
            ArgsProc()
        End If

        MouseZoomTool.Initialize(Me, pbx, mnuZoomView, AddressOf AllowMouseZoomMenu)

        frmLoad()

        ' The runtime flag is set only after loading finishes, and only then does a command file
        ' given by /C run.
        flgRuntimeInitialized = True
        If (CMD_FileName <> "") Then
            CmdFwExecute.Execute(Me, CMD_FileName)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the nine FIT menu items. Old items are unhooked and disposed first, so handlers do
    ''' not stack across rebuilds.
    ''' </summary>
    Private Sub FitMenuInz()
        Dim i As Integer
        Dim menuIndex As Integer
        Dim newItem As ToolStripMenuItem

        If (mnuFitItems IsNot Nothing) Then
            For Each item In mnuFitItems
                If (item IsNot Nothing) Then
                    RemoveHandler item.Click, AddressOf FitMenuItem_Click
                    item.Dispose()
                End If
            Next
        End If

        mnuFitOpt.DropDownItems.Clear()
        ReDim mnuFitItems(8)

        For i = 0 To 8
            menuIndex = i + 1
            newItem = New ToolStripMenuItem()
            newItem.Name = "mnuFIT" & menuIndex.ToString
            newItem.Text = "FIT" & menuIndex.ToString
            ' The tag holds the 1-based slot number, matching the FIT section number. Items start
            ' hidden.
            newItem.Tag = menuIndex
            newItem.Visible = False
            AddHandler newItem.Click, AddressOf FitMenuItem_Click
            mnuFitItems(i) = newItem
            mnuFitOpt.DropDownItems.Add(newItem)
        Next
    End Sub
End Class
