''' <summary>
''' The licence table of the menu items and toolbar buttons (frmMain.MENU_TABLE_MAIN and
''' TBB_TABLE_MAIN): each entry names a control, the text it shows and the licence mode it needs.
''' </summary>
Public Class MenuTable

    ''' <summary>
    ''' One entry of the table. A Class, so a search that finds no entry gives Nothing.
    ''' idx: the number MenuCheckSet(fidx) looks up (-1: none). use: False keeps the control hidden
    ''' and refused in every mode. name: the control's Name. text: the text it shows. lvl: the lowest
    ''' licence mode that allows it. tag: set on the entries of level 2 and above; nothing here reads
    ''' it. tbb: the toolbar button that mirrors the menu item ("" for none).
    ''' </summary>
    Public Class T_MENU_CTRL
        Public idx As Integer
        Public use As Boolean
        Public name As String
        Public text As String
        Public lvl As Integer
        Public tag As Boolean
        Public tbb As String

        Public Sub New(idx As Integer, use As Boolean, name As String, text As String, lvl As Integer, tag As Boolean, tbb As String)
            Me.idx = idx
            Me.use = use
            Me.name = name
            Me.text = text
            Me.lvl = lvl
            Me.tag = tag
            Me.tbb = tbb
        End Sub
    End Class

    ''' <summary>
    ''' True when the menu item sender is in the table, in use, and its level is within mode. A
    ''' sender that is no ToolStripItem, or is not in the table, is refused.
    ''' </summary>
    Public Shared Function AllowMenu(table As List(Of T_MENU_CTRL), sender As Object, mode As Integer) As Boolean
        Return Allow(table, sender, mode)
    End Function

    ''' <summary>
    ''' AllowMenu for a toolbar button, judged by the toolbar table (entries named by the button).
    ''' </summary>
    Public Shared Function AllowTbb(table As List(Of T_MENU_CTRL), sender As Object, mode As Integer) As Boolean
        Return Allow(table, sender, mode)
    End Function

    Private Shared Function Allow(table As List(Of T_MENU_CTRL), sender As Object, mode As Integer) As Boolean
        Dim itm As ToolStripItem = TryCast(sender, ToolStripItem)
        If itm Is Nothing Then
            CM.DebOut("[ERR][LIC][MNU]Not a menu item", 128UI)
            Return False
        End If
        Dim mm As T_MENU_CTRL = GetMenuCtrl(table, itm)
        If mm Is Nothing Then
            CM.DebOut($"[ERR][LIC][MNU]Not in table:{itm.Name}", 128UI)
            Return False
        End If
        If mm.use AndAlso mm.lvl <= mode Then
            Return True
        End If
        CM.DebOut($"[INF][LIC][MNU]Refused:{itm.Name} lvl:{mm.lvl} use:{mm.use} mode:{mode}", &H40000000UI)
        Return False
    End Function

    ''' <summary>
    ''' The entry whose name is the item's Name, or Nothing.
    ''' </summary>
    Public Shared Function GetMenuCtrl(table As List(Of T_MENU_CTRL), item As ToolStripItem) As T_MENU_CTRL
        For Each mm In table
            If mm.name = item.Name Then
                Return mm
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets every control the table names for the licence mode: the menu item, the same-named items
    ''' of the form's context menus, and the entry's toolbar button. Each takes its Text from the
    ''' table. An entry not in use is hidden and disabled. An entry above the mode (locked) is hidden
    ''' when hideLocked and disabled when disableLocked; frmLoad passes False, True, so locked
    ''' entries stay in sight but greyed. Controls the table does not name are left as they are.
    ''' </summary>
    Public Shared Sub MenuMode(mode As Integer, menu As MenuStrip, frm As Form, table As List(Of T_MENU_CTRL), hideLocked As Boolean, disableLocked As Boolean, tbar As ToolStrip)
        Dim ctxs As List(Of ContextMenuStrip) = CM.CollectContextMenus(frm)

        For Each mm In table
            Dim allowed As Boolean = mm.use AndAlso mm.lvl <= mode
            Dim visible As Boolean = allowed OrElse (mm.use AndAlso Not hideLocked)
            Dim enabled As Boolean = allowed OrElse (mm.use AndAlso Not disableLocked)

            SetItem(CM.FindMenuItemName(menu, mm.name), mm.text, visible, enabled)
            For Each ctx In ctxs
                SetItem(CM.FindContextItemName(ctx, mm.name), mm.text, visible, enabled)
            Next
            If tbar IsNot Nothing Then
                SetItem(CM.FindButtonName(tbar, mm.tbb), mm.text, visible, enabled)
            End If
        Next
        CM.DebOut($"[INF][LIC][MNU]MenuMode mode:{mode} hide:{hideLocked} disable:{disableLocked}", &H40000000UI)
    End Sub

    Private Shared Sub SetItem(itm As ToolStripItem, text As String, visible As Boolean, enabled As Boolean)
        If itm Is Nothing Then Exit Sub
        itm.Text = text
        itm.Visible = visible
        itm.Enabled = enabled
    End Sub

End Class
