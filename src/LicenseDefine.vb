''' <summary>
''' Values fixed by the licence mode (LicenseManager.LICENSE_MODE: 0 NG, 1 Trial, 2 Normal, 3 Pro).
''' The arrays are indexed by the mode, so they hold the modes 0 to 3 in that order.
''' </summary>
Public Module LicenseDefine

    ''' <summary>
    ''' The pre-operational test mode. It lies outside the four licence modes, so no licence gives
    ''' it; only this mode hands the second point on to the drawing (frmMain.Lines.vb).
    ''' </summary>
    Public Const LICENSE_PRE_OPERATIONAL_TEST As Integer = 4

    ''' <summary>
    ''' The most guide lines the trace list holds in each mode.
    ''' </summary>
    Public ReadOnly LICENSE_COUNT As Integer() = {TC_NG, TC_TRIAL, TC_NORMAL, TC_PRO}

    ''' <summary>
    ''' The name of each mode, shown in the title and the version dialog.
    ''' </summary>
    Public ReadOnly LICENSE_NAME As String() = {"NG", "Trial", "Normal", "Pro"}

End Module

''' <summary>
''' Licence judgements made outside the menu handlers.
''' </summary>
Public Class LicenseJudge

    ''' <summary>
    ''' True when a command text file may run: the rule of the mnuCmdFile entry in the menu table of
    ''' the form that holds menu, so a mode below that entry's level refuses the run. A menu that
    ''' is not on frmMain, or has no mnuCmdFile, refuses it.
    ''' </summary>
    Public Shared Function isInputTextFile(menu As MenuStrip) As Boolean
        Dim frm As frmMain = TryCast(menu.FindForm(), frmMain)
        Dim itm As ToolStripMenuItem = CM.FindMenuItemName(menu, "mnuCmdFile")
        If frm Is Nothing OrElse itm Is Nothing Then
            CM.DebOut("[ERR][LIC][CMD]mnuCmdFile not found", 128UI)
            Return False
        End If
        Return MenuTable.AllowMenu(frm.MENU_TABLE_MAIN, itm, LicenseManager.LICENSE_MODE)
    End Function

End Class
