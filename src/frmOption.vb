Imports System.IO
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents cmbMouseCenter As ComboBox
    Friend WithEvents Label46 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents cmbMouseRight As ComboBox
    Friend WithEvents Label47 As Label
    Friend WithEvents cmbP2PMode As ComboBox
    Friend WithEvents Label49 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents cmbImageMode As ComboBox
    Friend WithEvents cmbTrans As ComboBox
    Friend WithEvents lblFit As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents chkRev As CheckBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents chkAutoFitDetect As CheckBox
    Friend WithEvents Label28 As Label
    Friend WithEvents numAutoFitCyc As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents chkAftAutoRepaint As CheckBox
    Friend WithEvents btnGetWin As Button

    ''' <summary>
    ''' Declared with no As clause, so JSON_ID is typed Object and any member access on it is bound
    ''' late, at run time.
    ''' </summary>
    Dim JSON_ID

    ''' <summary>
    ''' These are plain private fields, not WithEvents, so no Handles clause can bind to them and
    ''' any event on these controls needs AddHandler.
    ''' </summary>
    Dim tabFit As TabPage
    Dim tabFitCtrl As TabControl

    ''' <summary>
    ''' The four suffixes all differ, and they must stay distinct so that one base name joined with
    ''' each still gives four separate keys.
    ''' </summary>
    Private Const KEY_MODE As String = "_mode"
    Private Const KEY_COLOR As String = "_color"
    Private Const KEY_WIDTH As String = "_width"
    Private Const KEY_STYLE As String = "_style"

    ''' <summary>
    ''' The Integer defaults line up with the mode, colour, width and style suffixes above, while
    ''' DEFAULT_FLG has no matching suffix.
    ''' </summary>
    Private Const DEFAULT_FLG As Boolean = False
    Private Const DEFAULT_COLOR As Integer = 0
    Private Const DEFAULT_WIDTH As Integer = 1
    Private Const DEFAULT_STYLE As Integer = 0
    Private Const DEFAULT_MODE As Integer = 0

    ''' <summary>
    ''' This is public and not initialised in this class, so it reads False until something else
    ''' sets it.
    ''' </summary>
    Public flgFromPS As Boolean

    '編集中かどうか
    Private fitEditActive As Boolean
    '編集中データ逃し
    Private fitEditOrg As T_FITITEM

    ''' <summary>
    ''' One row of the Manual Fit list. no is the fit number 1 to 9 ([FIT1] to [FIT9], opt.fit(no - 1));
    ''' the rest is what frmMain keeps for that fit.
    ''' </summary>
    Private Structure T_FITITEM
        Public no As Integer
        Public title As String
        Public menu As String
        Public rect As Rectangle
    End Structure

    ''' <summary>
    ''' One entry of a settings list: the text shown and the value kept in the INI file.
    ''' </summary>
    Private Class T_LISTITEM
        Public val As Integer
        Public text As String

        Public Sub New(v As Integer, t As String)
            val = v
            text = t
        End Sub

        Public Overrides Function ToString() As String
            Return text
        End Function
    End Class

    ''' <summary>
    ''' Section names as frmMain.Settings.vb reads them (the INI file ignores case, so AutoFit and AUTOFIT
    ''' are one section).
    ''' </summary>
    Private Const SEC_VERSION As String = "VERSION"
    Private Const SEC_SETTING As String = "SETTING"
    Private Const SEC_AUTOFIT As String = "AUTOFIT"
    Private Const SEC_HOTKEY As String = "HotKey"

    ''' <summary>
    ''' The widths of the Width menu (mnuW1 to mnuW10); LoadINI_Setting maps only these.
    ''' </summary>
    Private ReadOnly WIDTH_LIST As Integer() = {1, 2, 3, 4, 5, 8, 10}

#Region "Load"
    Private Sub frmOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frmLoad()
    End Sub

    ''' <summary>
    ''' Runs at every opening. When Position and Size opens the dialog (flgFromPS), the tab and the
    ''' eight Auto Fit rectangle values it set beforehand are kept.
    ''' </summary>
    Private Sub frmLoad()
        DebOut($"[INF][OPT][LOD][PS:{flgFromPS}][{frmMain.INI_FileName}]", LVL_INFO)
        ' The angle range in the designer is -89.99 to 89.99, so it is shown with two decimals.
        numDefAngle.DecimalPlaces = 2
        ' As in Position and Size, the file buttons are for tier 3 only.
        btnFileOpen.Enabled = LicenseManager.JudgeLicense(3)
        btnFileOpen.Visible = btnFileOpen.Enabled
        btnFileSave.Enabled = btnFileOpen.Enabled
        btnFileSave.Visible = btnFileOpen.Enabled
        EndFitEdit()

        InzList()
        LoadSetting(frmMain.INI_FileName)
        If Not flgFromPS Then
            tbcOption.SelectedIndex = 0
        End If
        ShowFormSize(Me)
    End Sub

    ''' <summary>
    ''' Fills the lists. Each value is the one the INI key holds; the default mode, style and colour
    ''' are the raw values before LoadINI_Setting adds its menu offsets.
    ''' </summary>
    Private Sub InzList()
        Dim lst As List(Of T_LISTITEM)
        Dim kColor As New List(Of T_LISTITEM)
        Dim kStyle As New List(Of T_LISTITEM)
        Dim kWidth As New List(Of T_LISTITEM)

        ' The steps of the Transparency menu (mnuTrans010 to mnuTrans100).
        lst = New List(Of T_LISTITEM)
        For v As Integer = 10 To 100 Step 10
            lst.Add(New T_LISTITEM(v, $"{v}%"))
        Next
        SetList(cmbTrans, lst)

        lst = New List(Of T_LISTITEM) From {
            New T_LISTITEM(frmMain.MOUSE_FUNC_NOT_USED, "Not Used"),
            New T_LISTITEM(frmMain.MOUSE_FUNC_W_LINE, "W Line"),
            New T_LISTITEM(frmMain.MOUSE_FUNC_UNDO, "Undo"),
            New T_LISTITEM(frmMain.MOUSE_FUNC_TOGGLE, "Toggle H/V")}
        SetList(cmbMouseRight, lst)
        SetList(cmbMouseCenter, lst)

        SetList(cmbP2PMode, New List(Of T_LISTITEM) From {
            New T_LISTITEM(P2PMODE_FULL, "Full"),
            New T_LISTITEM(P2PMODE_SHORT, "Short")})

        SetList(cmbImageMode, New List(Of T_LISTITEM) From {
            New T_LISTITEM(IMAGE_MODE_NONE, "None"),
            New T_LISTITEM(IMAGE_MODE_STRETCH, "Stretch"),
            New T_LISTITEM(IMAGE_MODE_CENTER, "Center"),
            New T_LISTITEM(IMAGE_MODE_ZOOM, "Zoom")})

        ' The Margin menu items (mnuM50 to mnuM95) and the Mesh menu items; 0 draws none.
        SetList(cmbMargin, New List(Of T_LISTITEM) From {
            New T_LISTITEM(0, "None"), New T_LISTITEM(50, "50%"), New T_LISTITEM(60, "60%"),
            New T_LISTITEM(70, "70%"), New T_LISTITEM(80, "80%"), New T_LISTITEM(90, "90%"),
            New T_LISTITEM(95, "95%")})
        SetList(cmbMesh, New List(Of T_LISTITEM) From {
            New T_LISTITEM(0, "None"), New T_LISTITEM(50, "50"), New T_LISTITEM(100, "100"),
            New T_LISTITEM(200, "200"), New T_LISTITEM(300, "300")})

        ' default_mode 0 is Horizontal (LINE_H): LoadINI_Setting adds 10.
        lst = New List(Of T_LISTITEM)
        For Each kv In frmMain.DrawMode
            If kv.Key >= frmMain.LINE_H AndAlso kv.Key <= frmMain.LINE_C Then
                lst.Add(New T_LISTITEM(kv.Key - frmMain.LINE_H, kv.Value))
            End If
        Next
        SetList(cmbDefaultMode, lst)

        For Each kv In frmMain.PenStyle
            kStyle.Add(New T_LISTITEM(kv.Key, kv.Value))
        Next
        For Each w In WIDTH_LIST
            kWidth.Add(New T_LISTITEM(w, w.ToString))
        Next
        For Each kv In frmMain.DrawColor
            kColor.Add(New T_LISTITEM(kv.Key, kv.Value.Name))
        Next
        SetList(cmbCCStyle, kStyle)
        SetList(cmbCCWidth, kWidth)
        SetList(cmbCCColor, kColor)
        SetList(cmbEdgeStyle, kStyle)
        SetList(cmbEdgeWidth, kWidth)
        SetList(cmbEdgeColor, kColor)
        SetList(cmbMarginStyle, kStyle)
        SetList(cmbMarginWidth, kWidth)
        SetList(cmbMarginColor, kColor)
        SetList(cmbMeshStyle, kStyle)
        SetList(cmbMeshWidth, kWidth)
        SetList(cmbMeshColor, kColor)
        SetList(cmbDefaultStyle, kStyle)
        SetList(cmbDefaultWidth, kWidth)
        ' The default colour has only the Color menu's five (mnuBlack to mnuWhite, idx 22 to 26).
        SetList(cmbDefaultColor, kColor.Where(Function(c) c.val <= COLOR_WHITE))

        ' The hot key is kept by its Keys name, which LoadINI_GLOBALHOTKEY parses back.
        cmbGHK.Items.Clear()
        For k As Keys = Keys.F1 To Keys.F12
            cmbGHK.Items.Add(k)
        Next
        For k As Keys = Keys.A To Keys.Z
            cmbGHK.Items.Add(k)
        Next
    End Sub

    ''' <summary>
    ''' Reads the keys and defaults of frmMain's LoadINI_Setting, LoadINI_Option, LoadINI_MESH,
    ''' LoadINI_AutoFit, LoadINI_Fit and LoadINI_GLOBALHOTKEY.
    ''' </summary>
    Private Sub LoadSetting(iniName As String)
        Dim ini As New INIFile(iniName)
        Dim sec As String
        Dim angle As Single
        Dim keyName As String
        Dim key As Keys
        Dim fit As T_FITITEM

        sec = SEC_SETTING
        CM.ValueWithinRange(numWinPosLeft, ini.ReadValueInt(sec, "left", DEFAULT_WINDOW_LEFT), DEFAULT_WINDOW_LEFT)
        CM.ValueWithinRange(numWinPosTop, ini.ReadValueInt(sec, "top", DEFAULT_WINDOW_TOP), DEFAULT_WINDOW_TOP)
        CM.ValueWithinRange(numWinPosWidth, ini.ReadValueInt(sec, "width", DEFAULT_WINDOW_WIDTH), DEFAULT_WINDOW_WIDTH)
        CM.ValueWithinRange(numWinPosHeight, ini.ReadValueInt(sec, "height", DEFAULT_WINDOW_HEIGHT), DEFAULT_WINDOW_HEIGHT)
        SelectList(cmbTrans, ini.ReadValueInt(sec, "transparent", DEFAULT_TRANSPARENT), DEFAULT_TRANSPARENT)
        chkAlwaysTop.Checked = ini.ReadValueBool(sec, "alwaystop", DEFAULT_ALWAYSTOP)
        chkAutoRepaint.Checked = ini.ReadValueBool(sec, "auto_repaint", DEFAULT_AUTOREPAINT)
        ' As in frmAngle, the box holds the size of the angle and chkRev its sign.
        angle = ini.ReadValueSingle(sec, "angle", DEFAULT_ANGLE)
        CM.ValueWithinRange(numDefAngle, Math.Abs(angle), DEFAULT_ANGLE)
        chkRev.Checked = (angle < 0)
        CM.ValueWithinRange(numJudgeGap, ini.ReadValueInt(sec, "JudgeGap", DEFAULT_GAP), DEFAULT_GAP)
        SelectList(cmbMouseRight, ini.ReadValueInt(sec, "Mouse_Right", DEFAULT_MOUSE_RIGHT), DEFAULT_MOUSE_RIGHT)
        SelectList(cmbMouseCenter, ini.ReadValueInt(sec, "Mouse_Center", DEFAULT_MOUSE_CENTER), DEFAULT_MOUSE_CENTER)
        SelectList(cmbP2PMode, ini.ReadValueInt(sec, "P2P_Mode", DEFAULT_P2P_MODE), DEFAULT_P2P_MODE)
        SelectList(cmbImageMode, ini.ReadValueInt(sec, "Image_Mode", DEFAULT_IMAGE_MODE), DEFAULT_IMAGE_MODE)

        chkCC.Checked = ini.ReadValueBool(sec, "centercross", DEFAULT_FLG)
        LoadLineParam(ini, "centercross", cmbCCWidth, cmbCCStyle, cmbCCColor)
        chkEdge.Checked = ini.ReadValueBool(sec, "edge", DEFAULT_FLG)
        LoadLineParam(ini, "edge", cmbEdgeWidth, cmbEdgeStyle, cmbEdgeColor)
        SelectList(cmbMargin, ini.ReadValueInt(sec, "margin", 0), 0)
        LoadLineParam(ini, "margin", cmbMarginWidth, cmbMarginStyle, cmbMarginColor)
        SelectList(cmbMesh, ini.ReadValueInt(sec, "mesh", 0), 0)
        LoadLineParam(ini, "mesh", cmbMeshWidth, cmbMeshStyle, cmbMeshColor)
        SelectList(cmbDefaultMode, ini.ReadValueInt(sec, "default" & KEY_MODE, DEFAULT_MODE), DEFAULT_MODE)
        LoadLineParam(ini, "default", cmbDefaultWidth, cmbDefaultStyle, cmbDefaultColor)

        sec = SEC_AUTOFIT
        chkAutoFit.Checked = ini.ReadValueBool(sec, "autofit", DEFAULT_AFT_AUTO_START)
        txtTarget.Text = ini.ReadValueString(sec, "title", DEFAULT_AFT_TITLE)
        chkAutoFitDetect.Checked = ini.ReadValueBool(sec, "detect", DEFAULT_AFT_DETECT)
        CM.ValueWithinRange(numAutoFitCyc, ini.ReadValueInt(sec, "cycle", DEFAULT_AFT_CYCLE), DEFAULT_AFT_CYCLE)
        If Not flgFromPS Then
            CM.ValueWithinRange(numAftLeftTarget, ini.ReadValueInt(sec, "target_left", DEFAULT_AFT_X_TARGET), DEFAULT_AFT_X_TARGET)
            CM.ValueWithinRange(numAftTopTarget, ini.ReadValueInt(sec, "target_top", DEFAULT_AFT_Y_TARGET), DEFAULT_AFT_Y_TARGET)
            CM.ValueWithinRange(numAftWidthTarget, ini.ReadValueInt(sec, "target_width", DEFAULT_AFT_W_TARGET), DEFAULT_AFT_W_TARGET)
            CM.ValueWithinRange(numAftHeightTarget, ini.ReadValueInt(sec, "target_height", DEFAULT_AFT_H_TARGET), DEFAULT_AFT_H_TARGET)
            CM.ValueWithinRange(numAftLeftTGL, ini.ReadValueInt(sec, "tgl_left", DEFAULT_AFT_X_TGL), DEFAULT_AFT_X_TGL)
            CM.ValueWithinRange(numAftTopTGL, ini.ReadValueInt(sec, "tgl_top", DEFAULT_AFT_Y_TGL), DEFAULT_AFT_Y_TGL)
            CM.ValueWithinRange(numAftWidthTGL, ini.ReadValueInt(sec, "tgl_width", DEFAULT_AFT_W_TGL), DEFAULT_AFT_W_TGL)
            CM.ValueWithinRange(numAftHeightTGL, ini.ReadValueInt(sec, "tgl_height", DEFAULT_AFT_H_TGL), DEFAULT_AFT_H_TGL)
        End If

        ' Row n of the list is fit n, so row index = fit number - 1.
        lvwFit.Items.Clear()
        For nFit As Integer = 1 To 9
            sec = "FIT" & nFit.ToString
            fit.no = nFit
            fit.title = ini.ReadValueString(sec, "title", DEFAULT_FIT_TITLE)
            fit.menu = ini.ReadValueString(sec, "menu", DEFAULT_FIT_MENU)
            fit.rect = New Rectangle(ini.ReadValueInt(sec, "left", DEFAULT_FIT_X_TARGET),
                                     ini.ReadValueInt(sec, "top", DEFAULT_FIT_Y_TARGET),
                                     ini.ReadValueInt(sec, "width", DEFAULT_FIT_W_TARGET),
                                     ini.ReadValueInt(sec, "height", DEFAULT_FIT_H_TARGET))
            lvwFit.Items.Add(MakeFitRow(fit))
        Next

        sec = SEC_HOTKEY
        chkGHK.Checked = ini.ReadValueBool(sec, "use", DEFAULT_GTK)
        chkGHKCtrl.Checked = ini.ReadValueBool(sec, "ctrl", DEFAULT_GTK_CTRL)
        chkGHKSft.Checked = ini.ReadValueBool(sec, "sft", DEFAULT_GTK_SHIFT)
        chkGHKAlt.Checked = ini.ReadValueBool(sec, "alt", DEFAULT_GTK_ALT)
        keyName = ini.ReadValueString(sec, "key", DEFAULT_GTK_KEY)
        If [Enum].TryParse(Of Keys)(keyName, True, key) AndAlso cmbGHK.Items.Contains(key) Then
            cmbGHK.SelectedItem = key
        Else
            cmbGHK.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' The width, style and colour of one guide: keys baseKey_width, baseKey_style, baseKey_color.
    ''' </summary>
    Private Sub LoadLineParam(ini As INIFile, baseKey As String, cmbWidth As ComboBox, cmbStyle As ComboBox, cmbColor As ComboBox)
        SelectList(cmbWidth, ini.ReadValueInt(SEC_SETTING, baseKey & KEY_WIDTH, DEFAULT_WIDTH), DEFAULT_WIDTH)
        SelectList(cmbStyle, ini.ReadValueInt(SEC_SETTING, baseKey & KEY_STYLE, DEFAULT_STYLE), DEFAULT_STYLE)
        SelectList(cmbColor, ini.ReadValueInt(SEC_SETTING, baseKey & KEY_COLOR, DEFAULT_COLOR), DEFAULT_COLOR)
    End Sub

    Private Sub SetList(cmb As ComboBox, items As IEnumerable(Of T_LISTITEM))
        cmb.Items.Clear()
        For Each itm In items
            cmb.Items.Add(itm)
        Next
    End Sub

    ''' <summary>
    ''' A value that is not in the list (a hand-edited file) shows the entry of defVal, the value the
    ''' program reads when the key is missing.
    ''' </summary>
    Private Sub SelectList(cmb As ComboBox, val As Integer, defVal As Integer)
        For Each v In {val, defVal}
            For i As Integer = 0 To cmb.Items.Count - 1
                If DirectCast(cmb.Items(i), T_LISTITEM).val = v Then
                    cmb.SelectedIndex = i
                    Exit Sub
                End If
            Next
        Next
    End Sub

    Private Function GetListValue(cmb As ComboBox) As Integer
        Return DirectCast(cmb.SelectedItem, T_LISTITEM).val
    End Function
#End Region

#Region "OK / Close"
    ''' <summary>
    ''' Writes the settings, then hands them to the main window. A fit edit not taken in with Update
    ''' is dropped.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        EndFitEdit()
        SaveSetting(frmMain.INI_FileName)
        ApplySetting()
        Close()
    End Sub

    ''' <summary>
    ''' Nothing is written. A fit row being edited gets back what it held when the edit began.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        If fitEditActive Then
            lvwFit.Items(fitEditOrg.no - 1) = MakeFitRow(fitEditOrg)
            EndFitEdit()
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Writes [VERSION], [SETTING], [HotKey] and the Auto Start flag of [AUTOFIT] under the keys
    ''' frmMain reads. The rest of [AUTOFIT] and [FIT1] to [FIT9] are written by the main window's
    ''' ApplyAutoFitSetting and ApplyFitSetting (ApplySetting). default_mode, default_style and
    ''' default_color are the raw list values; LoadINI_Setting adds 10, 18 and 22 and maps
    ''' default_width itself.
    ''' </summary>
    Private Sub SaveSetting(iniName As String)
        Dim ini As New INIFile(iniName)
        Dim sec As String
        Dim angle As Single
        Dim keyName As String = ""

        DebOut($"[INF][OPT][SAV][{iniName}]", LVL_INFO)
        ini.WriteValueString(SEC_VERSION, "version", frmMain.DEF_INIVER)

        sec = SEC_SETTING
        ini.WriteValueInt(sec, "left", CInt(numWinPosLeft.Value))
        ini.WriteValueInt(sec, "top", CInt(numWinPosTop.Value))
        ini.WriteValueInt(sec, "width", CInt(numWinPosWidth.Value))
        ini.WriteValueInt(sec, "height", CInt(numWinPosHeight.Value))
        ini.WriteValueInt(sec, "transparent", GetListValue(cmbTrans))
        ini.WriteValueBool(sec, "alwaystop", chkAlwaysTop.Checked)
        ini.WriteValueBool(sec, "auto_repaint", chkAutoRepaint.Checked)
        angle = CSng(numDefAngle.Value)
        If chkRev.Checked Then
            angle = angle * -1
        End If
        ini.WriteValueSingle(sec, "angle", angle)
        ini.WriteValueInt(sec, "JudgeGap", CInt(numJudgeGap.Value))
        ini.WriteValueInt(sec, "Mouse_Right", GetListValue(cmbMouseRight))
        ini.WriteValueInt(sec, "Mouse_Center", GetListValue(cmbMouseCenter))
        ini.WriteValueInt(sec, "P2P_Mode", GetListValue(cmbP2PMode))
        ini.WriteValueInt(sec, "Image_Mode", GetListValue(cmbImageMode))

        ini.WriteValueBool(sec, "centercross", chkCC.Checked)
        SaveLineParam(ini, "centercross", cmbCCWidth, cmbCCStyle, cmbCCColor)
        ini.WriteValueBool(sec, "edge", chkEdge.Checked)
        SaveLineParam(ini, "edge", cmbEdgeWidth, cmbEdgeStyle, cmbEdgeColor)
        ini.WriteValueInt(sec, "margin", GetListValue(cmbMargin))
        SaveLineParam(ini, "margin", cmbMarginWidth, cmbMarginStyle, cmbMarginColor)
        ini.WriteValueInt(sec, "mesh", GetListValue(cmbMesh))
        SaveLineParam(ini, "mesh", cmbMeshWidth, cmbMeshStyle, cmbMeshColor)
        ini.WriteValueInt(sec, "default" & KEY_MODE, GetListValue(cmbDefaultMode))
        SaveLineParam(ini, "default", cmbDefaultWidth, cmbDefaultStyle, cmbDefaultColor)

        ini.WriteValueBool(SEC_AUTOFIT, "autofit", chkAutoFit.Checked)

        sec = SEC_HOTKEY
        ini.WriteValueBool(sec, "use", chkGHK.Checked)
        ini.WriteValueBool(sec, "ctrl", chkGHKCtrl.Checked)
        ini.WriteValueBool(sec, "sft", chkGHKSft.Checked)
        ini.WriteValueBool(sec, "alt", chkGHKAlt.Checked)
        If cmbGHK.SelectedItem IsNot Nothing Then
            keyName = cmbGHK.SelectedItem.ToString
        End If
        ini.WriteValueString(sec, "key", keyName)
    End Sub

    Private Sub SaveLineParam(ini As INIFile, baseKey As String, cmbWidth As ComboBox, cmbStyle As ComboBox, cmbColor As ComboBox)
        ini.WriteValueInt(SEC_SETTING, baseKey & KEY_WIDTH, GetListValue(cmbWidth))
        ini.WriteValueInt(SEC_SETTING, baseKey & KEY_STYLE, GetListValue(cmbStyle))
        ini.WriteValueInt(SEC_SETTING, baseKey & KEY_COLOR, GetListValue(cmbColor))
    End Sub

    ''' <summary>
    ''' The mouse, point-to-point, gap and image settings take effect at once (LoadINI_Option reads
    ''' them back); Auto Fit and the fits go through the main window, which also writes them. The
    ''' other [SETTING] and [HotKey] values are read at the next start.
    ''' </summary>
    Private Sub ApplySetting()
        Dim fit As T_FITITEM

        frmMain.LoadINI_Option(frmMain.INI_FileName)
        frmMain.ApplyAutoFitSetting(txtTarget.Text, CInt(numAutoFitCyc.Value), chkAutoFitDetect.Checked,
            New Rectangle(CInt(numAftLeftTarget.Value), CInt(numAftTopTarget.Value), CInt(numAftWidthTarget.Value), CInt(numAftHeightTarget.Value)),
            New Rectangle(CInt(numAftLeftTGL.Value), CInt(numAftTopTGL.Value), CInt(numAftWidthTGL.Value), CInt(numAftHeightTGL.Value)))
        For Each item As ListViewItem In lvwFit.Items
            fit = DirectCast(item.Tag, T_FITITEM)
            frmMain.ApplyFitSetting(fit.no, fit.title, fit.menu, fit.rect)
        Next
    End Sub
#End Region

#Region "Manual Fit"
    Private Function MakeFitRow(fit As T_FITITEM) As ListViewItem
        Dim item As New ListViewItem({fit.no.ToString, fit.title, fit.menu,
            fit.rect.X.ToString, fit.rect.Y.ToString, fit.rect.Width.ToString, fit.rect.Height.ToString})
        item.Tag = fit
        Return item
    End Function

    ''' <summary>
    ''' The chosen row goes into the edit group; fitEditOrg keeps it as it was.
    ''' </summary>
    Private Sub lvwFit_DoubleClick(sender As Object, e As EventArgs) Handles lvwFit.DoubleClick
        If lvwFit.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        fitEditOrg = DirectCast(lvwFit.SelectedItems(0).Tag, T_FITITEM)
        fitEditActive = True
        numFitNo.Value = fitEditOrg.no
        lblFit.Text = fitEditOrg.no.ToString
        txtFitTitle.Text = fitEditOrg.title
        txtFitMenu.Text = fitEditOrg.menu
        numFitLeft.Value = fitEditOrg.rect.X
        numFitTop.Value = fitEditOrg.rect.Y
        numFitWidth.Value = fitEditOrg.rect.Width
        numFitHeight.Value = fitEditOrg.rect.Height
        grpFitEdit.Enabled = True
        DebOut($"[DEB][OPT][FIT][EDT][{fitEditOrg.no}]", LVL_DEBUG)
    End Sub

    ''' <summary>
    ''' Update: the edit goes back into its row. It reaches the INI file and the Fit menu only with OK.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fit As T_FITITEM

        If Not fitEditActive Then
            Exit Sub
        End If
        fit.no = CInt(numFitNo.Value)
        fit.title = txtFitTitle.Text
        fit.menu = txtFitMenu.Text
        fit.rect = New Rectangle(CInt(numFitLeft.Value), CInt(numFitTop.Value), CInt(numFitWidth.Value), CInt(numFitHeight.Value))
        lvwFit.Items(fit.no - 1) = MakeFitRow(fit)
        EndFitEdit()
        DebOut($"[DEB][OPT][FIT][UPD][{fit.no}][{fit.title}]", LVL_DEBUG)
    End Sub

    Private Sub EndFitEdit()
        fitEditActive = False
        grpFitEdit.Enabled = False
    End Sub

    ''' <summary>
    ''' The "Window Title" label takes the window title of the Auto Fit target into the fit being
    ''' edited. It is clickable only while editing, as the edit group is disabled otherwise.
    ''' </summary>
    Private Sub Label33_Click(sender As Object, e As EventArgs) Handles Label33.Click
        txtFitTitle.Text = txtTarget.Text
    End Sub
#End Region

    ''' <summary>
    ''' Wired only to NumericUpDown controls. DirectCast throws for any other sender.
    ''' </summary>
    Public Sub NumUpDnLeaveProc(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numAftHeightTGL.Leave, numAftHeightTarget.Leave, numAftLeftTGL.Leave, numAftLeftTarget.Leave, numAftTopTGL.Leave, numAftTopTarget.Leave, numAftWidthTGL.Leave, numAftWidthTarget.Leave, numDefAngle.Leave, numFitHeight.Leave, numFitLeft.Leave, numFitTop.Leave, numFitWidth.Leave, numJudgeGap.Leave, numWinPosHeight.Leave, numWinPosLeft.Leave, numWinPosTop.Leave, numWinPosWidth.Leave
        NumUndo(DirectCast(sender, NumericUpDown))
        DebOut($"[DEB][NUM][{DirectCast(sender, NumericUpDown).Value.ToString()}]", LVL_DEBUG)
    End Sub

#Region "Auto Fit file"
    Private Sub btnFileOpen_Click(sender As Object, e As EventArgs) Handles btnFileOpen.Click
        Dim errText As String = ""

        ofdLoad.DefaultExt = "json"
        If ofdLoad.ShowDialog(Me) = DialogResult.OK Then
            DebOut("[INF][OPT][FIL][LOD][" & ofdLoad.FileName & "]", LVL_INFO)
            If Not LoadDataJson(ofdLoad.FileName, errText) Then
                ErrMsg(errText, "")
            End If
        End If
    End Sub

    Private Sub btnFileSave_Click(sender As Object, e As EventArgs) Handles btnFileSave.Click
        sfdSave.DefaultExt = "json"
        sfdSave.AddExtension = True
        If sfdSave.ShowDialog(Me) = DialogResult.OK Then
            DebOut("[INF][OPT][FIL][SAV][" & sfdSave.FileName & "]", LVL_INFO)
            If Not SaveDataJson(sfdSave.FileName) Then
                ErrMsg("Failed to save the position file.", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the Auto Fit TGL and target rectangles in frmPosSize's file format. Any failure is only
    ''' logged and reported as False.
    ''' </summary>
    Private Function SaveDataJson(fname As String) As Boolean
        Dim jrecord As New frmPosSize.T_POSITION_JSON_ROOT()

        jrecord.FileType = frmPosSize.JSON_FILE_TYPE
        jrecord.Version = frmPosSize.JSON_VERSION
        jrecord.DATA = New frmPosSize.T_POSITION_JSON_DATA()
        jrecord.DATA.tgl = New frmPosSize.T_POSITION_JSON_RECT() With {
            .x = CInt(numAftLeftTGL.Value), .y = CInt(numAftTopTGL.Value),
            .width = CInt(numAftWidthTGL.Value), .height = CInt(numAftHeightTGL.Value)}
        jrecord.DATA.target = New frmPosSize.T_POSITION_JSON_RECT() With {
            .x = CInt(numAftLeftTarget.Value), .y = CInt(numAftTopTarget.Value),
            .width = CInt(numAftWidthTarget.Value), .height = CInt(numAftHeightTarget.Value)}
        Try
            File.WriteAllText(fname, JsonConvert.SerializeObject(jrecord, Formatting.Indented))
            Return True
        Catch ex As Exception
            DebOut("[ERR][OPT][SAV]" & ex.Message, LVL_ERR)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads a Position and Size file into the Auto Fit rectangles. The file is checked whole
    ''' (type, version, and every value within its box's range) before any box changes.
    ''' </summary>
    Private Function LoadDataJson(fname As String, ByRef errText As String) As Boolean
        Dim jrecord As frmPosSize.T_POSITION_JSON_ROOT

        Try
            jrecord = JsonConvert.DeserializeObject(Of frmPosSize.T_POSITION_JSON_ROOT)(File.ReadAllText(fname))
        Catch ex As Exception
            DebOut("[ERR][OPT][LOD]" & ex.Message, LVL_ERR)
            errText = "Failed to load the position file."
            Return False
        End Try

        If jrecord Is Nothing OrElse Not String.Equals(jrecord.FileType, frmPosSize.JSON_FILE_TYPE, StringComparison.Ordinal) Then
            errText = "Not a Turbo Guide Line position file."
            Return False
        End If
        If jrecord.Version <> frmPosSize.JSON_VERSION Then
            errText = "Unsupported position file version."
            Return False
        End If
        If jrecord.DATA Is Nothing _
            OrElse Not CheckRect(jrecord.DATA.tgl, numAftLeftTGL, numAftTopTGL, numAftWidthTGL, numAftHeightTGL) _
            OrElse Not CheckRect(jrecord.DATA.target, numAftLeftTarget, numAftTopTarget, numAftWidthTarget, numAftHeightTarget) Then
            errText = "Invalid position data."
            Return False
        End If

        numAftLeftTGL.Value = jrecord.DATA.tgl.x
        numAftTopTGL.Value = jrecord.DATA.tgl.y
        numAftWidthTGL.Value = jrecord.DATA.tgl.width
        numAftHeightTGL.Value = jrecord.DATA.tgl.height
        numAftLeftTarget.Value = jrecord.DATA.target.x
        numAftTopTarget.Value = jrecord.DATA.target.y
        numAftWidthTarget.Value = jrecord.DATA.target.width
        numAftHeightTarget.Value = jrecord.DATA.target.height
        Return True
    End Function

    Private Function CheckRect(jrect As frmPosSize.T_POSITION_JSON_RECT, numLeft As NumericUpDown, numTop As NumericUpDown, numWidth As NumericUpDown, numHeight As NumericUpDown) As Boolean
        If jrect Is Nothing Then
            Return False
        End If
        Return InRange(jrect.x, numLeft) AndAlso InRange(jrect.y, numTop) _
            AndAlso InRange(jrect.width, numWidth) AndAlso InRange(jrect.height, numHeight)
    End Function

    ''' <summary>
    ''' The box's own Minimum and Maximum, so a value that passes can be assigned to it.
    ''' </summary>
    Private Function InRange(value As Integer, num As NumericUpDown) As Boolean
        If value < num.Minimum OrElse value > num.Maximum Then
            DebOut($"[ERR][OPT][LOD]Out of range {num.Name}.({value})", LVL_ERR)
            Return False
        End If
        Return True
    End Function

#End Region

End Class
