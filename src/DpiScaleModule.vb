''' <summary>
''' Keeps WinForms tool strips, menu strips and status strips at the right physical size when the
''' DPI a form runs at differs from the DPI it was designed at. InitializeToolStripDpi walks a form
''' once and records design-time values in weak tables: strip paddings, image scaling sizes, fixed
''' item sizes and margins, menu item paddings, fixed status label widths and the root's design DPI.
''' It must run before the Apply methods, because every scaling step skips anything that was not
''' recorded. ApplyToolStripDpi then rewrites each recorded value as design value times new DPI over
''' design DPI, so repeated DPI changes never compound rounding. Drop-downs take a separate path: an
''' opening handler rescales each drop-down to its owner's DPI through the framework's own rescale
''' routine, then hooks that drop-down's sub-items too.
''' </summary>
Public Module DpiScaleModule
    ''' <summary>
    ''' Baseline for 100% display scaling. It is the fallback current DPI in most scaling helpers.
    ''' </summary>
    Public Const DESIGN_DPI_96 As Integer = 96
    ''' <summary>
    ''' Baseline for 200% display scaling. It is the default design DPI assumed when a caller gives
    ''' none or gives a non-positive value.
    ''' </summary>
    Public Const DESIGN_DPI_192 As Integer = 192

    ''' <summary>
    ''' The per-object holder classes below exist because ConditionalWeakTable requires
    ''' reference-type values. Each holder stores the values captured when its key was first seen.
    ''' </summary>
    Private Class T_FIXED_STATUS_SIZE
        Public DesignWidth As Integer
    End Class

    Private Class T_TOOLSTRIP_ITEM_SIZE
        Public DesignSize As Size
        Public DesignMargin As Padding
    End Class

    ''' <summary>
    ''' Holds the strip's own ImageScalingSize and Padding at capture time. Both are later scaled
    ''' from these values, not from whatever the strip currently shows.
    ''' </summary>
    Private Class T_TOOLSTRIP_SIZE
        Public DesignImageScalingSize As Size
        Public DesignPadding As Padding
    End Class

    Private Class T_MENU_ITEM_PADDING
        Public DesignPadding As Padding
    End Class

    Private Class T_TOOLSTRIP_DPI_CONTEXT
        Public DesignDpi As Integer
    End Class

    ''' <summary>
    ''' Mutable on purpose: the drop-down opening handler updates AppliedDpi in place after a
    ''' successful rescale, so the table entry never needs replacing.
    ''' </summary>
    Private Class T_DROPDOWN_DPI_STATE
        Public AppliedDpi As Integer
    End Class

    ''' <summary>
    ''' Every table is keyed weakly: an entry lives only as long as its control or item, so recorded
    ''' values never keep a disposed form alive. Each key gets at most one entry, because capture
    ''' code checks TryGetValue before Add.
    ''' </summary>
    Private ReadOnly fixedStatusSize As New Runtime.CompilerServices.ConditionalWeakTable(Of ToolStripItem, T_FIXED_STATUS_SIZE)
    Private ReadOnly toolStripItemSize As New Runtime.CompilerServices.ConditionalWeakTable(Of ToolStripItem, T_TOOLSTRIP_ITEM_SIZE)
    Private ReadOnly toolStripSize As New Runtime.CompilerServices.ConditionalWeakTable(Of ToolStrip, T_TOOLSTRIP_SIZE)
    Private ReadOnly menuItemPadding As New Runtime.CompilerServices.ConditionalWeakTable(Of ToolStripItem, T_MENU_ITEM_PADDING)
    Private ReadOnly toolStripDpiContext As New Runtime.CompilerServices.ConditionalWeakTable(Of ContainerControl, T_TOOLSTRIP_DPI_CONTEXT)
    Private ReadOnly dropDownDpiState As New Runtime.CompilerServices.ConditionalWeakTable(Of ToolStripDropDown, T_DROPDOWN_DPI_STATE)

    ''' <summary>
    ''' Reads the DPI from CurrentAutoScaleDimensions.Width, which equals the DPI when the container
    ''' auto-scales by Dpi. A missing target or a zero width falls back to defaultDpi.
    ''' </summary>
    Public Function GetCurrentAutoScaleDpi(target As ContainerControl, Optional defaultDpi As Integer = DESIGN_DPI_192) As Integer
        Dim currentDpi As Integer = defaultDpi
        If target IsNot Nothing Then
            currentDpi = CInt(target.CurrentAutoScaleDimensions.Width)
        End If

        If currentDpi <= 0 Then
            currentDpi = defaultDpi
        End If

        Return currentDpi
    End Function

    ''' <summary>
    ''' Scales a design-time height to the current DPI, with a result of at least 1. Example: 25
    ''' designed at 192 and shown at 144 gives 25*144/192 = 18.75, and CInt rounds that to 19. A
    ''' non-positive designDpi returns the height unscaled. Note that defaultDpi here is 96, while
    ''' GetCurrentAutoScaleDpi defaults to 192.
    ''' </summary>
    Public Function ScaleHeightByCurrentDpi(baseHeight As Integer, target As ContainerControl, Optional designDpi As Integer = DESIGN_DPI_192, Optional defaultDpi As Integer = DESIGN_DPI_96) As Integer
        If designDpi <= 0 Then
            Return Math.Max(1, baseHeight)
        End If

        Dim currentDpi As Integer = GetCurrentAutoScaleDpi(target, defaultDpi)
        Return Math.Max(1, CInt(CSng(baseHeight) * currentDpi / designDpi))
    End Function

    ''' <summary>
    ''' Width counterpart of ScaleHeightByCurrentDpi, with the same Single arithmetic, the same
    ''' clamp to at least 1 and the same fallbacks.
    ''' </summary>
    Public Function ScaleWidthByCurrentDpi(baseWidth As Integer, target As ContainerControl, Optional designDpi As Integer = DESIGN_DPI_192, Optional defaultDpi As Integer = DESIGN_DPI_96) As Integer
        If designDpi <= 0 Then
            Return Math.Max(1, baseWidth)
        End If

        Dim currentDpi As Integer = GetCurrentAutoScaleDpi(target, defaultDpi)
        Return Math.Max(1, CInt(CSng(baseWidth) * currentDpi / designDpi))
    End Function

    ''' <summary>
    ''' Scales both dimensions with one DPI lookup. Each dimension is clamped to at least 1 on its
    ''' own, so 1x1 at 192 shown at 96 stays 1x1 instead of becoming 0x0.
    ''' </summary>
    Public Function ScaleSizeByCurrentDpi(baseSize As Size, target As ContainerControl, Optional designDpi As Integer = DESIGN_DPI_192, Optional defaultDpi As Integer = DESIGN_DPI_96) As Size
        If designDpi <= 0 Then
            Return New Size(Math.Max(1, baseSize.Width), Math.Max(1, baseSize.Height))
        End If

        Dim currentDpi As Integer = GetCurrentAutoScaleDpi(target, defaultDpi)
        Dim scaledWidth As Integer = Math.Max(1, CInt(CSng(baseSize.Width) * currentDpi / designDpi))
        Dim scaledHeight As Integer = Math.Max(1, CInt(CSng(baseSize.Height) * currentDpi / designDpi))
        Return New Size(scaledWidth, scaledHeight)
    End Function

    ''' <summary>
    ''' Same formula as the helpers above but with an explicit current DPI and Double arithmetic.
    ''' Example: 32x32 designed at 192 and shown at 144 gives 24x24. A non-positive DPI returns the
    ''' base size, only clamped to at least 1.
    ''' </summary>
    Public Function ScaleSizeByDpi(baseSize As Size, currentDpi As Integer, Optional designDpi As Integer = DESIGN_DPI_192) As Size
        If currentDpi <= 0 OrElse designDpi <= 0 Then
            Return New Size(Math.Max(1, baseSize.Width), Math.Max(1, baseSize.Height))
        End If

        Dim scaledWidth As Integer = Math.Max(1, CInt(CDbl(baseSize.Width) * currentDpi / designDpi))
        Dim scaledHeight As Integer = Math.Max(1, CInt(CDbl(baseSize.Height) * currentDpi / designDpi))
        Return New Size(scaledWidth, scaledHeight)
    End Function

    Public Structure T_DPI_INFO
        Public DesignDpi As Integer
        Public CurrentDpi As Integer
    End Structure

    ''' <summary>
    ''' Returns both the design DPI (AutoScaleDimensions) and the current DPI
    ''' (CurrentAutoScaleDimensions) of the container, and replaces each non-positive value with
    ''' defaultDpi on its own.
    ''' </summary>
    Public Function GetAutoScaleDpi(target As ContainerControl, Optional defaultDpi As Integer = DESIGN_DPI_96) As T_DPI_INFO
        Dim dpiInfo As T_DPI_INFO
        dpiInfo.DesignDpi = defaultDpi
        dpiInfo.CurrentDpi = defaultDpi

        If target IsNot Nothing Then
            dpiInfo.DesignDpi = CInt(target.AutoScaleDimensions.Width)
            dpiInfo.CurrentDpi = GetCurrentAutoScaleDpi(target, defaultDpi)
        End If

        If dpiInfo.DesignDpi <= 0 Then
            dpiInfo.DesignDpi = defaultDpi
        End If

        If dpiInfo.CurrentDpi <= 0 Then
            dpiInfo.CurrentDpi = defaultDpi
        End If

        Return dpiInfo
    End Function

    ''' <summary>
    ''' Entry point that must run before any ApplyToolStripDpi call on this root. Only the first
    ''' call per root records the design DPI; later calls keep the stored value even if they pass a
    ''' different designDpi. They still recapture controls added since then.
    ''' </summary>
    Public Sub InitializeToolStripDpi(root As ContainerControl, Optional designDpi As Integer = DESIGN_DPI_192)
        Dim dpiContext As T_TOOLSTRIP_DPI_CONTEXT = Nothing

        If root Is Nothing Then Return

        If designDpi <= 0 Then
            designDpi = DESIGN_DPI_192
        End If

        ' First registration wins, so a later call with another designDpi cannot move the baseline
        ' that earlier captures were measured against.
        If Not toolStripDpiContext.TryGetValue(root, dpiContext) Then
            toolStripDpiContext.Add(root, New T_TOOLSTRIP_DPI_CONTEXT With {.DesignDpi = designDpi})
        End If

        InitializeToolStripDpiControls(root)
    End Sub

    ''' <summary>
    ''' Recursive walk over the whole control tree. Each capture helper skips objects it has already
    ''' recorded, so the walk can be repeated without overwriting design values with values that
    ''' were already scaled.
    ''' </summary>
    Private Sub InitializeToolStripDpiControls(root As Control)
        For Each currentControl As Control In root.Controls
            Dim targetToolStrip As ToolStrip = TryCast(currentControl, ToolStrip)
            If targetToolStrip IsNot Nothing Then
                CaptureToolStripSize(targetToolStrip)
                ' Item sizes are only recorded for strips whose AutoSize is off; see
                ' CaptureToolStripItemSizes.
                CaptureToolStripItemSizes(targetToolStrip)

                Dim targetMenuStrip As MenuStrip = TryCast(targetToolStrip, MenuStrip)
                If targetMenuStrip IsNot Nothing Then
                    CaptureMenuStripItemPadding(targetMenuStrip)
                End If

                ' Only top-level items of this strip are hooked here. Nested drop-downs get hooked
                ' when their parent opens.
                AttachToolStripDropDownDpiSync(targetToolStrip)

                Dim targetStatusStrip As StatusStrip = TryCast(targetToolStrip, StatusStrip)
                If targetStatusStrip IsNot Nothing Then
                    CaptureFixedStatusStripItemSizes(targetStatusStrip)
                End If
            End If

            If currentControl.HasChildren Then
                InitializeToolStripDpiControls(currentControl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resolves the design DPI in this order: the value recorded by InitializeToolStripDpi, then
    ''' the root's AutoScaleDimensions width, then 192.
    ''' </summary>
    Public Function GetToolStripDesignDpi(root As ContainerControl) As Integer
        Dim dpiContext As T_TOOLSTRIP_DPI_CONTEXT = Nothing

        If root Is Nothing Then Return DESIGN_DPI_192

        If toolStripDpiContext.TryGetValue(root, dpiContext) Then
            Return dpiContext.DesignDpi
        End If

        Dim designDpi As Integer = CInt(root.AutoScaleDimensions.Width)
        If designDpi <= 0 Then designDpi = DESIGN_DPI_192
        Return designDpi
    End Function

    ''' <summary>
    ''' Asks the framework to rescale every strip in the tree from oldDpi to newDpi, through
    ''' RescaleToolStripFamily. It does nothing for a non-positive DPI or when the DPI has not
    ''' changed.
    ''' </summary>
    Public Sub ApplyToolStripInitialFrameworkDpi(root As ContainerControl, oldDpi As Integer, newDpi As Integer)
        If root Is Nothing Then Return
        If oldDpi <= 0 OrElse newDpi <= 0 OrElse oldDpi = newDpi Then Return

        RescaleToolStripFamily(root, oldDpi, newDpi)
    End Sub

    ''' <summary>
    ''' Scales from recorded design values to newDpi. The design DPI is passed for the old-DPI slot
    ''' because every value is derived from its design baseline, not from the previous DPI.
    ''' </summary>
    Public Sub ApplyToolStripDpi(root As ContainerControl, newDpi As Integer)
        If root Is Nothing Then Return
        Dim designDpi As Integer = GetToolStripDesignDpi(root)
        ApplyToolStripDpiCore(root, root.Font, designDpi, newDpi, designDpi)
    End Sub

    Public Sub ApplyToolStripDpi(root As ContainerControl, oldDpi As Integer, newDpi As Integer)
        If root Is Nothing Then Return
        Dim designDpi As Integer = GetToolStripDesignDpi(root)
        ApplyToolStripDpiCore(root, root.Font, oldDpi, newDpi, designDpi)
    End Sub

    ''' <summary>
    ''' The order matters: fonts are assigned first, so the explicit paddings, image sizes, item
    ''' sizes and label widths written afterwards are the last values set. A single PerformLayout on
    ''' the root at the end replaces per-status-strip layouts, which are suppressed by passing
    ''' False.
    ''' </summary>
    Private Sub ApplyToolStripDpiCore(root As Control, sourceFont As Font, oldDpi As Integer, newDpi As Integer, designDpi As Integer)
        If root Is Nothing Then Return
        If newDpi <= 0 OrElse designDpi <= 0 Then Return

        SyncToolStripFamilyFont(root, sourceFont)
        ScaleToolStripPaddingFamily(root, newDpi, designDpi)
        ScaleMenuStripItemPaddingFamily(root, newDpi, designDpi)
        ScaleToolStripImageFamily(root, newDpi, designDpi)
        ScaleToolStripItemFamily(root, newDpi, designDpi)
        ScaleFixedStatusStripFamily(root, newDpi, designDpi)
        root.PerformLayout()
    End Sub

    ''' <summary>
    ''' Records the strip's ImageScalingSize and Padding only the first time it is seen. Recording
    ''' again after scaling would make the scaled values the new baseline and compound the scale.
    ''' </summary>
    Private Sub CaptureToolStripSize(target As ToolStrip)
        Dim existing As T_TOOLSTRIP_SIZE = Nothing

        If target Is Nothing Then Return
        If toolStripSize.TryGetValue(target, existing) Then Return

        toolStripSize.Add(target, New T_TOOLSTRIP_SIZE With {
                          .DesignImageScalingSize = target.ImageScalingSize,
                          .DesignPadding = target.Padding})
    End Sub

    Private Sub ScaleToolStripPaddingFamily(root As Control, currentDpi As Integer, designDpi As Integer)
        For Each currentControl As Control In root.Controls
            Dim targetToolStrip As ToolStrip = TryCast(currentControl, ToolStrip)
            If targetToolStrip IsNot Nothing Then
                ScaleToolStripPadding(targetToolStrip, currentDpi, designDpi)
            End If

            If currentControl.HasChildren Then
                ScaleToolStripPaddingFamily(currentControl, currentDpi, designDpi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' MenuStrip and StatusStrip keep their own padding: menus are handled per item, and status
    ''' strips are left as they are. Unlike sizes, these paddings are not clamped, so small values
    ''' can round to 0. Example: 1 at 192 shown at 96 gives 0.5, and CInt rounds half to even, so
    ''' the result is 0; 3 gives 1.5, which rounds to 2.
    ''' </summary>
    Private Sub ScaleToolStripPadding(target As ToolStrip, currentDpi As Integer, designDpi As Integer)
        Dim baseSize As T_TOOLSTRIP_SIZE = Nothing
        Dim basePadding As Padding

        If target Is Nothing Then Return
        If currentDpi <= 0 OrElse designDpi <= 0 Then Return
        If TypeOf target Is MenuStrip Then Return
        If TypeOf target Is StatusStrip Then Return
        If Not toolStripSize.TryGetValue(target, baseSize) Then Return

        basePadding = baseSize.DesignPadding
        target.Padding = New Padding(
            CInt(CDbl(basePadding.Left) * currentDpi / designDpi),
            CInt(CDbl(basePadding.Top) * currentDpi / designDpi),
            CInt(CDbl(basePadding.Right) * currentDpi / designDpi),
            CInt(CDbl(basePadding.Bottom) * currentDpi / designDpi))
    End Sub

    ''' <summary>
    ''' A strip with AutoSize on is skipped entirely, so its items are never captured and therefore
    ''' never scaled. Only button, drop-down button and split button items are recorded.
    ''' </summary>
    Private Sub CaptureToolStripItemSizes(target As ToolStrip)
        If target Is Nothing Then Return
        If target.AutoSize Then Return

        For Each currentItem As ToolStripItem In target.Items
            Dim existingSize As T_TOOLSTRIP_ITEM_SIZE = Nothing

            If TypeOf currentItem Is ToolStripButton OrElse
               TypeOf currentItem Is ToolStripDropDownButton OrElse
               TypeOf currentItem Is ToolStripSplitButton Then

                If toolStripItemSize.TryGetValue(currentItem, existingSize) Then Continue For

                toolStripItemSize.Add(currentItem, New T_TOOLSTRIP_ITEM_SIZE With {
                                      .DesignSize = currentItem.Size,
                                      .DesignMargin = currentItem.Margin})
            End If
        Next
    End Sub

    ''' <summary>
    ''' Captures padding only for the menu strip's top-level ToolStripMenuItems. Items inside
    ''' drop-downs are not recorded here.
    ''' </summary>
    Private Sub CaptureMenuStripItemPadding(target As MenuStrip)
        If target Is Nothing Then Return

        For Each currentItem As ToolStripItem In target.Items
            Dim targetMenuItem As ToolStripMenuItem = TryCast(currentItem, ToolStripMenuItem)
            Dim existing As T_MENU_ITEM_PADDING = Nothing

            If targetMenuItem Is Nothing Then Continue For
            If menuItemPadding.TryGetValue(targetMenuItem, existing) Then Continue For

            menuItemPadding.Add(targetMenuItem, New T_MENU_ITEM_PADDING With {
                                .DesignPadding = targetMenuItem.Padding})
        Next
    End Sub

    Private Sub ScaleMenuStripItemPaddingFamily(root As Control, currentDpi As Integer, designDpi As Integer)
        For Each currentControl As Control In root.Controls
            Dim targetMenuStrip As MenuStrip = TryCast(currentControl, MenuStrip)
            If targetMenuStrip IsNot Nothing Then
                ScaleMenuStripItemPadding(targetMenuStrip, currentDpi, designDpi)
            End If

            If currentControl.HasChildren Then
                ScaleMenuStripItemPaddingFamily(currentControl, currentDpi, designDpi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites each captured top-level menu item padding as design padding times currentDpi over
    ''' designDpi. Items that were never captured keep their current padding.
    ''' </summary>
    Private Sub ScaleMenuStripItemPadding(target As MenuStrip, currentDpi As Integer, designDpi As Integer)
        If target Is Nothing Then Return
        If currentDpi <= 0 OrElse designDpi <= 0 Then Return

        For Each currentItem As ToolStripItem In target.Items
            Dim targetMenuItem As ToolStripMenuItem = TryCast(currentItem, ToolStripMenuItem)
            Dim existing As T_MENU_ITEM_PADDING = Nothing

            If targetMenuItem Is Nothing Then Continue For
            If Not menuItemPadding.TryGetValue(targetMenuItem, existing) Then Continue For

            Dim basePadding As Padding = existing.DesignPadding
            targetMenuItem.Padding = New Padding(
                CInt(CDbl(basePadding.Left) * currentDpi / designDpi),
                CInt(CDbl(basePadding.Top) * currentDpi / designDpi),
                CInt(CDbl(basePadding.Right) * currentDpi / designDpi),
                CInt(CDbl(basePadding.Bottom) * currentDpi / designDpi))
        Next
    End Sub

    Private Sub ScaleToolStripImageFamily(root As Control, currentDpi As Integer, designDpi As Integer)
        For Each currentControl As Control In root.Controls
            Dim targetToolStrip As ToolStrip = TryCast(currentControl, ToolStrip)
            If targetToolStrip IsNot Nothing Then
                ScaleToolStripImage(targetToolStrip, currentDpi, designDpi)
            End If

            If currentControl.HasChildren Then
                ScaleToolStripImageFamily(currentControl, currentDpi, designDpi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Always scales from the captured design ImageScalingSize. A strip that was never captured
    ''' keeps its current image size.
    ''' </summary>
    Private Sub ScaleToolStripImage(target As ToolStrip, currentDpi As Integer, designDpi As Integer)
        Dim baseSize As T_TOOLSTRIP_SIZE = Nothing

        If target Is Nothing Then Return
        If toolStripSize.TryGetValue(target, baseSize) Then
            target.ImageScalingSize = ScaleSizeByDpi(baseSize.DesignImageScalingSize, currentDpi, designDpi)
        End If
    End Sub

    Private Sub ScaleToolStripItemFamily(root As Control, currentDpi As Integer, designDpi As Integer)
        For Each currentControl As Control In root.Controls
            Dim targetToolStrip As ToolStrip = TryCast(currentControl, ToolStrip)
            If targetToolStrip IsNot Nothing Then
                ScaleToolStripItems(targetToolStrip, currentDpi, designDpi)
            End If

            If currentControl.HasChildren Then
                ScaleToolStripItemFamily(currentControl, currentDpi, designDpi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Layout is suspended while sizes and margins change and resumed with an immediate layout, so
    ''' the strip lays out once instead of once per item. AutoSize is turned off so the explicit
    ''' Size is not recomputed from content. Margins follow the same rounding as paddings and are
    ''' not clamped.
    ''' </summary>
    Private Sub ScaleToolStripItems(target As ToolStrip, currentDpi As Integer, designDpi As Integer)
        If target Is Nothing Then Return

        target.SuspendLayout()

        For Each currentItem As ToolStripItem In target.Items
            Dim baseSizeInfo As T_TOOLSTRIP_ITEM_SIZE = Nothing

            If toolStripItemSize.TryGetValue(currentItem, baseSizeInfo) Then
                Dim baseSize As Size = baseSizeInfo.DesignSize
                Dim baseMargin As Padding = baseSizeInfo.DesignMargin
                Dim scaledSize As Size = ScaleSizeByDpi(baseSize, currentDpi, designDpi)

                currentItem.AutoSize = False
                currentItem.Size = scaledSize
                currentItem.Margin = New Padding(
                    CInt(CDbl(baseMargin.Left) * currentDpi / designDpi),
                    CInt(CDbl(baseMargin.Top) * currentDpi / designDpi),
                    CInt(CDbl(baseMargin.Right) * currentDpi / designDpi),
                    CInt(CDbl(baseMargin.Bottom) * currentDpi / designDpi))
            End If
        Next

        target.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Passes False for performLayout because ApplyToolStripDpiCore lays out the whole root once
    ''' after all steps.
    ''' </summary>
    Private Sub ScaleFixedStatusStripFamily(root As Control, currentDpi As Integer, designDpi As Integer)
        For Each currentControl As Control In root.Controls
            Dim targetStatusStrip As StatusStrip = TryCast(currentControl, StatusStrip)
            If targetStatusStrip IsNot Nothing Then
                ScaleFixedStatusStripItems(targetStatusStrip, currentDpi, designDpi, False)
            End If

            If currentControl.HasChildren Then
                ScaleFixedStatusStripFamily(currentControl, currentDpi, designDpi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Records widths only for status labels with fixed width: AutoSize and Spring labels size
    ''' themselves, so scaling them would fight the layout engine.
    ''' </summary>
    Public Sub CaptureFixedStatusStripItemSizes(target As StatusStrip)
        If target Is Nothing Then Return

        For Each currentItem As ToolStripItem In target.Items
            Dim targetStatusLabel As ToolStripStatusLabel = TryCast(currentItem, ToolStripStatusLabel)
            Dim existing As T_FIXED_STATUS_SIZE = Nothing

            If targetStatusLabel Is Nothing Then Continue For
            If targetStatusLabel.AutoSize OrElse targetStatusLabel.Spring Then Continue For
            If fixedStatusSize.TryGetValue(targetStatusLabel, existing) Then Continue For

            fixedStatusSize.Add(targetStatusLabel, New T_FIXED_STATUS_SIZE With {
                                .DesignWidth = targetStatusLabel.Width})
        Next
    End Sub

    ''' <summary>
    ''' Uncaptured fixed labels are skipped. Example: a 200 pixel label designed at 192 and shown at
    ''' 120 becomes 200*120/192 = 125. performLayout lets callers that run several steps defer
    ''' layout to a single pass.
    ''' </summary>
    Public Sub ScaleFixedStatusStripItems(target As StatusStrip, currentDpi As Integer, Optional designDpi As Integer = DESIGN_DPI_192, Optional performLayout As Boolean = True)
        If target Is Nothing Then Return
        If currentDpi <= 0 OrElse designDpi <= 0 Then Return

        For Each currentItem As ToolStripItem In target.Items
            Dim targetStatusLabel As ToolStripStatusLabel = TryCast(currentItem, ToolStripStatusLabel)
            Dim existing As T_FIXED_STATUS_SIZE = Nothing

            If targetStatusLabel Is Nothing Then Continue For
            ' The same filter as capture, so labels that became AutoSize or Spring since capture
            ' are left alone.
            If targetStatusLabel.AutoSize OrElse targetStatusLabel.Spring Then Continue For

            If Not fixedStatusSize.TryGetValue(targetStatusLabel, existing) Then
                CM.DebOut(String.Format("[DPI][STS][SCL][ERR][Name:{0}][Base:NotCaptured]", targetStatusLabel.Name), LVL_ERR)
                Continue For
            End If

            targetStatusLabel.Width = Math.Max(1, CInt(CDbl(existing.DesignWidth) * currentDpi / designDpi))
        Next

        If performLayout Then
            target.PerformLayout()
        End If
    End Sub

    ''' <summary>
    ''' Gives every ToolStrip in the tree the same Font instance as the source, so strip text
    ''' follows the root's font whenever the strip sizes itself from content.
    ''' </summary>
    Public Sub SyncToolStripFamilyFont(root As Control, sourceFont As Font)
        If root Is Nothing OrElse sourceFont Is Nothing Then Return

        For Each currentControl As Control In root.Controls
            Dim targetToolStrip As ToolStrip = TryCast(currentControl, ToolStrip)
            If targetToolStrip IsNot Nothing Then
                targetToolStrip.Font = sourceFont
            End If

            If currentControl.HasChildren Then
                SyncToolStripFamilyFont(currentControl, sourceFont)
            End If
        Next
    End Sub

    ''' <summary>
    ''' For a drop-down, prefers the DPI this module last rescaled it to, because DeviceDpi can lag
    ''' behind a rescale done through reflection. Other strips report DeviceDpi. Returns 0 for
    ''' Nothing, which the caller treats as unknown.
    ''' </summary>
    Private Function GetToolStripAppliedDpi(target As ToolStrip) As Integer
        Dim targetDropDown As ToolStripDropDown = TryCast(target, ToolStripDropDown)
        Dim dropDownState As T_DROPDOWN_DPI_STATE = Nothing

        If target Is Nothing Then Return 0

        If targetDropDown IsNot Nothing AndAlso dropDownDpiState.TryGetValue(targetDropDown, dropDownState) AndAlso dropDownState.AppliedDpi > 0 Then
            Return dropDownState.AppliedDpi
        End If

        Return target.DeviceDpi
    End Function

    ''' <summary>
    ''' Recursively applies the framework rescale to every ToolStrip in the tree. A failure on one
    ''' strip is reported through its return value, which is ignored here, so the walk continues.
    ''' </summary>
    Private Sub RescaleToolStripFamily(root As Control, oldDpi As Integer, newDpi As Integer)
        If root Is Nothing Then Return

        For Each currentControl As Control In root.Controls
            Dim targetToolStrip As ToolStrip = TryCast(currentControl, ToolStrip)
            If targetToolStrip IsNot Nothing Then
                RescaleToolStrip(targetToolStrip, oldDpi, newDpi)
            End If

            If currentControl.HasChildren Then
                RescaleToolStripFamily(currentControl, oldDpi, newDpi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Calls ToolStrip's non-public RescaleConstantsForDpi(Integer, Integer) through reflection.
    ''' Returns True when there is nothing to do (same or non-positive DPI) or when the call
    ''' succeeds, and False when the method is absent or throws. Callers use the result to decide
    ''' whether to record a new applied DPI.
    ''' </summary>
    Private Function RescaleToolStrip(target As ToolStrip, oldDpi As Integer, newDpi As Integer) As Boolean
        Dim method As Reflection.MethodInfo

        If target Is Nothing Then Return False
        If oldDpi <= 0 OrElse newDpi <= 0 OrElse oldDpi = newDpi Then Return True

        method = GetType(ToolStrip).GetMethod("RescaleConstantsForDpi", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
                                              Nothing, New Type() {GetType(Integer), GetType(Integer)}, Nothing)
        If method Is Nothing Then
            CM.DebOut(String.Format("[DPI][TS][RSC][ERR][Name:{0}][Method:NotFound]", target.Name), LVL_ERR)
            Return False
        End If

        ' Exceptions from the invoked method are caught and turned into False. Reflection wraps
        ' the method's own exception, so ex describes that wrapper.
        Try
            method.Invoke(target, New Object() {oldDpi, newDpi})
            target.PerformLayout()
            CM.DebOut(String.Format("[DPI][TS][RSC][Name:{0}][Old:{1}][New:{2}]", target.Name, oldDpi, newDpi), LVL_DEBUG)
            Return True
        Catch ex As Exception
            CM.DebOut(String.Format("[DPI][TS][RSC][ERR][Name:{0}][{1}:{2}]", target.Name, ex.GetType.Name, ex.Message), LVL_ERR)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lays out each strip before the root, so the root arranges its children with their updated
    ''' sizes.
    ''' </summary>
    Public Sub RefreshToolStripLayout(root As Control)
        If root Is Nothing Then Return

        For Each currentControl As Control In root.Controls
            Dim targetToolStrip As ToolStrip = TryCast(currentControl, ToolStrip)
            If targetToolStrip IsNot Nothing Then
                targetToolStrip.PerformLayout()
            End If

            If currentControl.HasChildren Then
                RefreshToolStripLayout(currentControl)
            End If
        Next

        root.PerformLayout()
    End Sub

    ''' <summary>
    ''' Removes the handler before adding it, so repeated calls leave exactly one subscription per
    ''' item. Removing a handler that was never added does nothing.
    ''' </summary>
    Public Sub AttachToolStripDropDownDpiSync(target As ToolStrip)
        If target Is Nothing Then Return

        For Each currentItem As ToolStripItem In target.Items
            Dim targetDropDownItem As ToolStripDropDownItem = TryCast(currentItem, ToolStripDropDownItem)
            If targetDropDownItem IsNot Nothing Then
                RemoveHandler targetDropDownItem.DropDownOpening, AddressOf ToolStripDropDownOpening_DpiSync
                AddHandler targetDropDownItem.DropDownOpening, AddressOf ToolStripDropDownOpening_DpiSync
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs just before a drop-down is shown and brings it to its owner's DPI. Example: the
    ''' drop-down reports 96, its owner was applied at 144; it is rescaled 96 to 144 and 144 is
    ''' recorded. The next opening finds 144 on both sides and does nothing.
    ''' </summary>
    Private Sub ToolStripDropDownOpening_DpiSync(sender As Object, e As EventArgs)
        Dim targetDropDownItem As ToolStripDropDownItem = TryCast(sender, ToolStripDropDownItem)
        Dim targetDropDown As ToolStripDropDown

        If targetDropDownItem Is Nothing Then Return

        targetDropDown = targetDropDownItem.DropDown
        Dim ownerToolStrip As ToolStrip = targetDropDownItem.Owner
        If ownerToolStrip Is Nothing Then Return
        Dim dropDownDpi As Integer = targetDropDown.DeviceDpi
        Dim ownerDpi As Integer = GetToolStripAppliedDpi(ownerToolStrip)
        Dim dropDownState As T_DROPDOWN_DPI_STATE = Nothing
        Dim appliedDropDownDpi As Integer

        ' The first opening seeds the drop-down's applied DPI from its DeviceDpi. After that, the
        ' recorded value is trusted over DeviceDpi.
        If dropDownDpiState.TryGetValue(targetDropDown, dropDownState) Then
            appliedDropDownDpi = dropDownState.AppliedDpi
        Else
            appliedDropDownDpi = dropDownDpi
            dropDownState = New T_DROPDOWN_DPI_STATE With {.AppliedDpi = appliedDropDownDpi}
            dropDownDpiState.Add(targetDropDown, dropDownState)
        End If

        ' Nested drop-downs chain correctly: a submenu's owner is its parent drop-down, whose
        ' recorded applied DPI is what GetToolStripAppliedDpi returns.
        If appliedDropDownDpi > 0 AndAlso ownerDpi > 0 AndAlso appliedDropDownDpi <> ownerDpi Then
            If RescaleToolStrip(targetDropDown, appliedDropDownDpi, ownerDpi) Then
                ' The applied DPI is recorded only after a successful rescale, so a failed attempt
                ' is retried at the next opening.
                dropDownState.AppliedDpi = ownerDpi
                targetDropDown.PerformLayout()
            End If
        End If

        ' Hooks this drop-down's own items, so submenus get the same treatment when they are first
        ' opened.
        AttachToolStripDropDownDpiSync(targetDropDown)
    End Sub

    ''' <summary>
    ''' Returns the DPI of the display the form is currently on (DeviceDpi), with no fallback for a
    ''' zero or negative value.
    ''' </summary>
    Public Function GetDPI(frm As Form) As Integer
        Dim currentDpi As Integer = frm.DeviceDpi
        CM.DebOut(String.Format("[DPI][Name:{0}][DPI:{1}]", frm.Name, currentDpi), LVL_DEBUG)
        Return currentDpi
    End Function
End Module
