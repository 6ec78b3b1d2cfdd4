Option Explicit On
Option Infer On
Option Strict On

''' <summary>
''' Thin adapters that pass built parameters to frmMain.
''' </summary>
Public Module CmdTgl

    ''' <summary>
    ''' Each routine here reads fields from one parameter structure and makes a single frmMain call,
    ''' so the argument order in each call must match that member's signature; CmdClear takes no
    ''' parameter and always passes True, True, False.
    ''' </summary>
    Public Sub CmdClear(ByVal frm As frmMain)
        frm.ClearClient(True, True, False)
    End Sub

    Public Sub CmdBounds(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_POSIZE_PARAM)
        ' The form's window handle is passed with the Rect, so the bounds apply to this form's own
        ' window.
        WindowPositionManager.SetVisibleWindowBounds(frm.Handle, prm.Rect)
    End Sub

    Public Sub CmdExtended(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_BOOL_PARAM)
        ' True selects GUIDE_MODE_EXTENDED and False selects GUIDE_MODE_NORMAL; the second
        ' argument is always False.
        frm.SetGuideMode(If(prm.Value, frmMain.GUIDE_MODE_EXTENDED, frmMain.GUIDE_MODE_NORMAL), False)
    End Sub

    ''' <summary>
    ''' Nothing is clamped here, so an out-of-range value passes through scaled; for example, 150
    ''' arrives as 1.5.
    ''' </summary>
    Public Sub CmdTransparent(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_INT_PARAM)
        ' Maps 0–100 to 0.0–1.0; for example, 75 becomes 0.75.
        frm.chgOpacity(prm.Value / 100.0, True)
    End Sub

    Public Sub CmdBackground(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_BACKGROUND_PARAM)
        frm.SetBackgroundImage(prm.FileName, prm.Mode)
    End Sub

    ''' <summary>
    ''' One parameter type serves the vertical, horizontal and cross commands, and commandType alone
    ''' picks the line mode.
    ''' </summary>
    Public Sub CmdPointLine(ByVal frm As frmMain, ByVal commandType As CmdFwCommon.CMDFW_COMMAND_TYPE, ByVal prm As CmdFwCommon.T_CMDFW_POINT_LINE_PARAM)
        Dim mode As Integer

        Select Case commandType
            Case CmdFwCommon.CMDFW_COMMAND_TYPE.VLINE
                mode = frmMain.LINE_V
            Case CmdFwCommon.CMDFW_COMMAND_TYPE.HLINE
                mode = frmMain.LINE_H
            Case CmdFwCommon.CMDFW_COMMAND_TYPE.CROSS
                mode = frmMain.LINE_C
            ' An unexpected type throws here, and Execute rethrows it with the line number
            ' attached.
            Case Else
                Throw New InvalidOperationException("Invalid point-line command type.")
        End Select

        ' The parameter carries only X and Y, so the second point and the angle go in as zero.
        frm.goLine(mode, prm.X, prm.Y, 0, 0, 0.0!, prm.Color, prm.Width, prm.Style, False, TRACE_LINE_ADD, False, False, False, True)
    End Sub

    Public Sub CmdAngle(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_ANGLE_LINE_PARAM)
        ' This is the only call here that fills the angle slot from the parameter instead of
        ' passing 0.0!.
        frm.goLine(frmMain.LINE_A, prm.X, prm.Y, 0, 0, prm.Angle, prm.Color, prm.Width, prm.Style, False, TRACE_LINE_ADD, False, False, False, True)
    End Sub

    ''' <summary>
    ''' Rectangles and circles both use two corner points, and commandType picks LINE_R or LINE_M.
    ''' </summary>
    Public Sub CmdAreaLine(ByVal frm As frmMain, ByVal commandType As CmdFwCommon.CMDFW_COMMAND_TYPE, ByVal prm As CmdFwCommon.T_CMDFW_AREA_LINE_PARAM)
        Dim mode As Integer

        Select Case commandType
            Case CmdFwCommon.CMDFW_COMMAND_TYPE.RECT
                mode = frmMain.LINE_R
            Case CmdFwCommon.CMDFW_COMMAND_TYPE.CIRCLE
                mode = frmMain.LINE_M
            Case Else
                Throw New InvalidOperationException("Invalid area-line command type.")
        End Select

        ' Equal is passed only for rectangle and circle commands.
        frm.goLine(mode, prm.X1, prm.Y1, prm.X2, prm.Y2, 0.0!, prm.Color, prm.Width, prm.Style, False, TRACE_LINE_ADD, False, prm.Equal, False, True)
    End Sub

    Public Sub CmdPointPoint(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_P2P_LINE_PARAM)
        ' The global p2pMode is overridden just for this draw. The Finally restores it even if
        ' goLine throws, so the command leaves the user's option unchanged.
        Dim previousMode As Integer = OptionCore.opt.p2pMode

        Try
            OptionCore.opt.p2pMode = prm.Mode
            ' Unlike the other goLine calls in this module, the final argument here is False.
            frm.goLine(frmMain.LINE_P, prm.X1, prm.Y1, prm.X2, prm.Y2, 0.0!, prm.Color, prm.Width, prm.Style, False, TRACE_LINE_ADD, False, False, False, False)
        Finally
            OptionCore.opt.p2pMode = previousMode
        End Try
    End Sub

    ''' <summary>
    ''' CenterCross and Edge share the line-style parameter and pass only color, width, style and
    ''' True.
    ''' </summary>
    Public Sub CmdCenterCross(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_LINE_STYLE_PARAM)
        frm.CenterCross(prm.Color, prm.Width, prm.Style, True)
    End Sub

    Public Sub CmdEdge(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_LINE_STYLE_PARAM)
        frm.Edge(prm.Color, prm.Width, prm.Style, True)
    End Sub

    ''' <summary>
    ''' Margin and mesh take the same parameter type, with Value passed ahead of the style fields.
    ''' </summary>
    Public Sub CmdMargin(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_VALUE_LINE_PARAM)
        frm.LineMargin(prm.Value, prm.Color, prm.Width, prm.Style, True)
    End Sub

    Public Sub CmdMesh(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_VALUE_LINE_PARAM)
        frm.mesh(prm.Value, prm.Color, prm.Width, prm.Style, True)
    End Sub

    ''' <summary>
    ''' The title, cycle seconds, detect flag and both rectangles are forwarded in this order, with
    ''' no checks here.
    ''' </summary>
    Public Sub CmdAutoFitSet(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_AUTOFIT_SET_PARAM)
        frm.ApplyAutoFitSetting(prm.Title, prm.CycleSeconds, prm.Detect, prm.TargetRect, prm.TglRect)
    End Sub

    ''' <summary>
    ''' The boolean goes straight to AutoFitMode, while CmdAutoFitExecute runs the fit once through
    ''' ExecuteAutoFitNow.
    ''' </summary>
    Public Sub CmdAutoFitMode(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_BOOL_PARAM)
        frm.AutoFitMode(prm.Value)
    End Sub

    Public Sub CmdAutoFitExecute(ByVal frm As frmMain)
        frm.ExecuteAutoFitNow()
    End Sub

    ''' <summary>
    ''' CmdFitSet passes FitNo with the title, menu and rect, and CmdFitExecute reads only FitNo
    ''' from its own parameter before calling GoFIT.
    ''' </summary>
    Public Sub CmdFitSet(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_FIT_SET_PARAM)
        frm.ApplyFitSetting(prm.FitNo, prm.Title, prm.Menu, prm.Rect)
    End Sub

    Public Sub CmdFitExecute(ByVal frm As frmMain, ByVal prm As CmdFwCommon.T_CMDFW_FIT_EXEC_PARAM)
        frm.GoFIT(prm.FitNo)
    End Sub

End Module
