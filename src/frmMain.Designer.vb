Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmMain))
        mnuMain = New MenuStrip()
        mnuMFile = New ToolStripMenuItem()
        mnuOpacity = New ToolStripMenuItem()
        mnuTrans010 = New ToolStripMenuItem()
        mnuTrans020 = New ToolStripMenuItem()
        mnuTrans030 = New ToolStripMenuItem()
        mnuTrans040 = New ToolStripMenuItem()
        mnuTrans050 = New ToolStripMenuItem()
        mnuTrans060 = New ToolStripMenuItem()
        mnuTrans070 = New ToolStripMenuItem()
        mnuTrans080 = New ToolStripMenuItem()
        mnuTrans090 = New ToolStripMenuItem()
        mnuTrans100 = New ToolStripMenuItem()
        ToolStripMenuItem18 = New ToolStripSeparator()
        mnuExt = New ToolStripMenuItem()
        mnuExtTrans = New ToolStripMenuItem()
        ToolStripMenuItem2 = New ToolStripSeparator()
        mnuPositionSize = New ToolStripMenuItem()
        ToolStripMenuItem17 = New ToolStripSeparator()
        mnuOption = New ToolStripMenuItem()
        mnuFileSepa3 = New ToolStripSeparator()
        mnuExit = New ToolStripMenuItem()
        mnuMEdit = New ToolStripMenuItem()
        mnuUndo = New ToolStripMenuItem()
        ToolStripMenuItem15 = New ToolStripSeparator()
        mnuRedo = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripSeparator()
        mnuClearScreen = New ToolStripMenuItem()
        ToolStripMenuItem16 = New ToolStripSeparator()
        mnuRepaint = New ToolStripMenuItem()
        mnuMLine = New ToolStripMenuItem()
        mnuClear = New ToolStripMenuItem()
        mnuLineSepa1 = New ToolStripSeparator()
        mnuHorizontal = New ToolStripMenuItem()
        mnuVertical = New ToolStripMenuItem()
        mnuAngle = New ToolStripMenuItem()
        mnuRectangle = New ToolStripMenuItem()
        mnuCircle = New ToolStripMenuItem()
        mnuPP = New ToolStripMenuItem()
        mnuCross = New ToolStripMenuItem()
        mneLineSepa2 = New ToolStripSeparator()
        mnuWidth = New ToolStripMenuItem()
        mnuW1 = New ToolStripMenuItem()
        mnuW2 = New ToolStripMenuItem()
        mnuW3 = New ToolStripMenuItem()
        mnuW4 = New ToolStripMenuItem()
        mnuW5 = New ToolStripMenuItem()
        mnuW8 = New ToolStripMenuItem()
        mnuW10 = New ToolStripMenuItem()
        mnuType = New ToolStripMenuItem()
        mnuSolid = New ToolStripMenuItem()
        mnuDash = New ToolStripMenuItem()
        mnuDot = New ToolStripMenuItem()
        mnuColor = New ToolStripMenuItem()
        mnuBlack = New ToolStripMenuItem()
        mnuRed = New ToolStripMenuItem()
        mnuGreen = New ToolStripMenuItem()
        mnuBlue = New ToolStripMenuItem()
        mnuWhite = New ToolStripMenuItem()
        mnuLineSepa3 = New ToolStripSeparator()
        mnuCenterCross = New ToolStripMenuItem()
        mnuEdge = New ToolStripMenuItem()
        mnuMargin = New ToolStripMenuItem()
        mnuM50 = New ToolStripMenuItem()
        mnuM60 = New ToolStripMenuItem()
        mnuM70 = New ToolStripMenuItem()
        mnuM80 = New ToolStripMenuItem()
        mnuM90 = New ToolStripMenuItem()
        mnuM95 = New ToolStripMenuItem()
        mnuMesh = New ToolStripMenuItem()
        ToolStripMenuItem32 = New ToolStripMenuItem()
        ToolStripMenuItem29 = New ToolStripMenuItem()
        ToolStripMenuItem30 = New ToolStripMenuItem()
        ToolStripMenuItem31 = New ToolStripMenuItem()
        ToolStripMenuItem14 = New ToolStripSeparator()
        mnuStartDraw = New ToolStripMenuItem()
        ToolStripMenuItem5 = New ToolStripSeparator()
        mnuLDP = New ToolStripMenuItem()
        mnuMFit = New ToolStripMenuItem()
        mnuFitNow = New ToolStripMenuItem()
        mnuAutoFit = New ToolStripMenuItem()
        mnuTargetInfo = New ToolStripMenuItem()
        ToolStripMenuItem39 = New ToolStripSeparator()
        mnuFitOpt = New ToolStripMenuItem()
        mnuFIT1 = New ToolStripMenuItem()
        mnuFIT2 = New ToolStripMenuItem()
        mnuFIT3 = New ToolStripMenuItem()
        ToolStripMenuItem12 = New ToolStripSeparator()
        mnuFIT1_1 = New ToolStripMenuItem()
        mnuFIT2_3 = New ToolStripMenuItem()
        ToolStripMenuItem13 = New ToolStripSeparator()
        StealthToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem1 = New ToolStripSeparator()
        mnuMtool = New ToolStripMenuItem()
        mnuAlwaysTop = New ToolStripMenuItem()
        ToolStripMenuItem19 = New ToolStripSeparator()
        mnuTrace = New ToolStripMenuItem()
        ToolStripMenuItem20 = New ToolStripSeparator()
        mnuImage = New ToolStripMenuItem()
        mnuImageLoad = New ToolStripMenuItem()
        mnuImagePaste = New ToolStripMenuItem()
        mnuImageClear = New ToolStripMenuItem()
        ToolStripMenuItem21 = New ToolStripSeparator()
        mnuJageGap = New ToolStripMenuItem()
        ToolStripMenuItem4 = New ToolStripSeparator()
        mnuZoomView = New ToolStripMenuItem()
        ToolStripMenuItem6 = New ToolStripSeparator()
        mnuCCB = New ToolStripMenuItem()
        ToolStripMenuItem7 = New ToolStripSeparator()
        mnuCmdFile = New ToolStripMenuItem()
        mnuMDebug = New ToolStripMenuItem()
        AToolStripMenuItem = New ToolStripMenuItem()
        FIT1ToolStripMenuItem = New ToolStripMenuItem()
        AddToolStripMenuItem = New ToolStripMenuItem()
        InzDrawToolStripMenuItem = New ToolStripMenuItem()
        LoopToolStripMenuItem = New ToolStripMenuItem()
        EditToolStripMenuItem = New ToolStripMenuItem()
        ColorTestToolStripMenuItem = New ToolStripMenuItem()
        ProcessListToolStripMenuItem = New ToolStripMenuItem()
        PosSizeToolStripMenuItem = New ToolStripMenuItem()
        MoveWindowToolStripMenuItem = New ToolStripMenuItem()
        ModeChangeToolStripMenuItem = New ToolStripMenuItem()
        NormalToolStripMenuItem = New ToolStripMenuItem()
        ExtendedToolStripMenuItem = New ToolStripMenuItem()
        GetWinToolStripMenuItem = New ToolStripMenuItem()
        PRGRESSTESTToolStripMenuItem = New ToolStripMenuItem()
        TBBSizeToolStripMenuItem = New ToolStripMenuItem()
        mnuFHelp = New ToolStripMenuItem()
        mnuRegister = New ToolStripMenuItem()
        ToolStripMenuItem22 = New ToolStripSeparator()
        mnuVersion = New ToolStripMenuItem()
        ToolStripMenuItem23 = New ToolStripSeparator()
        AspectToolStripMenuItem = New ToolStripMenuItem()
        mnuHomepage = New ToolStripMenuItem()
        ToolStripMenuItem24 = New ToolStripSeparator()
        mnuDemo = New ToolStripMenuItem()
        mnuDebug = New ToolStripMenuItem()
        timAutoFit = New Timer(components)
        sfdSave = New SaveFileDialog()
        OpenFileDialog1 = New OpenFileDialog()
        ofdLoad = New OpenFileDialog()
        ofdIMG = New OpenFileDialog()
        F = New ToolStrip()
        tbbExt = New ToolStripButton()
        ToolStripSeparator2 = New ToolStripSeparator()
        tbbClr = New ToolStripButton()
        ToolStripSeparator3 = New ToolStripSeparator()
        tbbUndo = New ToolStripButton()
        ToolStripSeparator8 = New ToolStripSeparator()
        tbbHorizontal = New ToolStripButton()
        tbbVertical = New ToolStripButton()
        tbbAngle = New ToolStripButton()
        tbbRectangle = New ToolStripButton()
        tbbCircle = New ToolStripButton()
        tbbPP = New ToolStripButton()
        tbbCross = New ToolStripButton()
        ToolStripSeparator7 = New ToolStripSeparator()
        tbbW = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        tbbColorBlack = New ToolStripButton()
        tbbColorRed = New ToolStripButton()
        tbbColorGreen = New ToolStripButton()
        tbbColorBlue = New ToolStripButton()
        tbbColorWhite = New ToolStripButton()
        ToolStripSeparator5 = New ToolStripSeparator()
        tbbSolid = New ToolStripButton()
        tbbDash = New ToolStripButton()
        tbbDot = New ToolStripButton()
        ToolStripSeparator6 = New ToolStripSeparator()
        tbbW1 = New ToolStripButton()
        tbbW2 = New ToolStripButton()
        tbbW3 = New ToolStripButton()
        tbbW4 = New ToolStripButton()
        tbbW5 = New ToolStripButton()
        tbbW8 = New ToolStripButton()
        tbbW10 = New ToolStripButton()
        timImageLoad = New Timer(components)
        stsMain = New StatusStrip()
        stsCount = New ToolStripStatusLabel()
        stsP1 = New ToolStripStatusLabel()
        stsP2 = New ToolStripStatusLabel()
        stsProgressInfo = New ToolStripStatusLabel()
        stsProgressBar = New ToolStripProgressBar()
        stsDmy = New ToolStripStatusLabel()
        pbx = New PictureBox()
        mnuMain.SuspendLayout()
        F.SuspendLayout()
        stsMain.SuspendLayout()
        CType(pbx, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' mnuMain
        ' 
        mnuMain.ImageScalingSize = New Size(32, 32)
        mnuMain.Items.AddRange(New ToolStripItem() {mnuMFile, mnuMEdit, mnuMLine, mnuMFit, mnuMtool, mnuMDebug, mnuFHelp})
        mnuMain.Location = New Point(0, 0)
        mnuMain.Name = "mnuMain"
        mnuMain.Size = New Size(1393, 40)
        mnuMain.TabIndex = 0
        mnuMain.Text = "MenuStrip1"
        ' 
        ' mnuMFile
        ' 
        mnuMFile.DropDownItems.AddRange(New ToolStripItem() {mnuOpacity, ToolStripMenuItem18, mnuExt, mnuExtTrans, ToolStripMenuItem2, mnuPositionSize, ToolStripMenuItem17, mnuOption, mnuFileSepa3, mnuExit})
        mnuMFile.Name = "mnuMFile"
        mnuMFile.Size = New Size(157, 36)
        mnuMFile.Text = "WIndow(&W)"
        ' 
        ' mnuOpacity
        ' 
        mnuOpacity.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuOpacity.DropDownItems.AddRange(New ToolStripItem() {mnuTrans010, mnuTrans020, mnuTrans030, mnuTrans040, mnuTrans050, mnuTrans060, mnuTrans070, mnuTrans080, mnuTrans090, mnuTrans100})
        mnuOpacity.ImageScaling = ToolStripItemImageScaling.None
        mnuOpacity.Name = "mnuOpacity"
        mnuOpacity.Size = New Size(391, 44)
        mnuOpacity.Text = "Transparent(&T)"
        ' 
        ' mnuTrans010
        ' 
        mnuTrans010.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans010.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans010.Name = "mnuTrans010"
        mnuTrans010.Size = New Size(206, 44)
        mnuTrans010.Text = "10%"
        ' 
        ' mnuTrans020
        ' 
        mnuTrans020.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans020.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans020.Name = "mnuTrans020"
        mnuTrans020.Size = New Size(206, 44)
        mnuTrans020.Text = "20%"
        ' 
        ' mnuTrans030
        ' 
        mnuTrans030.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans030.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans030.Name = "mnuTrans030"
        mnuTrans030.Size = New Size(206, 44)
        mnuTrans030.Text = "30%"
        ' 
        ' mnuTrans040
        ' 
        mnuTrans040.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans040.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans040.Name = "mnuTrans040"
        mnuTrans040.Size = New Size(206, 44)
        mnuTrans040.Text = "40%"
        ' 
        ' mnuTrans050
        ' 
        mnuTrans050.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans050.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans050.Name = "mnuTrans050"
        mnuTrans050.Size = New Size(206, 44)
        mnuTrans050.Text = "50%"
        ' 
        ' mnuTrans060
        ' 
        mnuTrans060.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans060.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans060.Name = "mnuTrans060"
        mnuTrans060.Size = New Size(206, 44)
        mnuTrans060.Text = "60%"
        ' 
        ' mnuTrans070
        ' 
        mnuTrans070.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans070.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans070.Name = "mnuTrans070"
        mnuTrans070.Size = New Size(206, 44)
        mnuTrans070.Text = "70%"
        ' 
        ' mnuTrans080
        ' 
        mnuTrans080.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans080.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans080.Name = "mnuTrans080"
        mnuTrans080.Size = New Size(206, 44)
        mnuTrans080.Text = "80%"
        ' 
        ' mnuTrans090
        ' 
        mnuTrans090.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans090.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans090.Name = "mnuTrans090"
        mnuTrans090.Size = New Size(206, 44)
        mnuTrans090.Text = "90%"
        ' 
        ' mnuTrans100
        ' 
        mnuTrans100.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrans100.ImageScaling = ToolStripItemImageScaling.None
        mnuTrans100.Name = "mnuTrans100"
        mnuTrans100.Size = New Size(206, 44)
        mnuTrans100.Text = "100%"
        ' 
        ' ToolStripMenuItem18
        ' 
        ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        ToolStripMenuItem18.Size = New Size(388, 6)
        ' 
        ' mnuExt
        ' 
        mnuExt.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuExt.ImageScaling = ToolStripItemImageScaling.None
        mnuExt.Name = "mnuExt"
        mnuExt.Size = New Size(391, 44)
        mnuExt.Text = "Extended"
        ' 
        ' mnuExtTrans
        ' 
        mnuExtTrans.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuExtTrans.ImageScaling = ToolStripItemImageScaling.None
        mnuExtTrans.Name = "mnuExtTrans"
        mnuExtTrans.Size = New Size(391, 44)
        mnuExtTrans.Text = "Extended Transparency"
        ' 
        ' ToolStripMenuItem2
        ' 
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(388, 6)
        ' 
        ' mnuPositionSize
        ' 
        mnuPositionSize.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuPositionSize.ImageScaling = ToolStripItemImageScaling.None
        mnuPositionSize.Name = "mnuPositionSize"
        mnuPositionSize.Size = New Size(391, 44)
        mnuPositionSize.Text = "Postion&&Size(&P)..."
        ' 
        ' ToolStripMenuItem17
        ' 
        ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        ToolStripMenuItem17.Size = New Size(388, 6)
        ' 
        ' mnuOption
        ' 
        mnuOption.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuOption.ImageScaling = ToolStripItemImageScaling.None
        mnuOption.Name = "mnuOption"
        mnuOption.Size = New Size(391, 44)
        mnuOption.Text = "Option(&O)..."
        ' 
        ' mnuFileSepa3
        ' 
        mnuFileSepa3.Name = "mnuFileSepa3"
        mnuFileSepa3.Size = New Size(388, 6)
        ' 
        ' mnuExit
        ' 
        mnuExit.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuExit.ImageScaling = ToolStripItemImageScaling.None
        mnuExit.Name = "mnuExit"
        mnuExit.Size = New Size(391, 44)
        mnuExit.Text = "Exit(&X)"
        ' 
        ' mnuMEdit
        ' 
        mnuMEdit.DropDownItems.AddRange(New ToolStripItem() {mnuUndo, ToolStripMenuItem15, mnuRedo, ToolStripMenuItem3, mnuClearScreen, ToolStripMenuItem16, mnuRepaint})
        mnuMEdit.Name = "mnuMEdit"
        mnuMEdit.Size = New Size(100, 36)
        mnuMEdit.Text = "Edit(&E)"
        ' 
        ' mnuUndo
        ' 
        mnuUndo.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuUndo.ImageScaling = ToolStripItemImageScaling.None
        mnuUndo.Name = "mnuUndo"
        mnuUndo.Size = New Size(300, 44)
        mnuUndo.Text = "Undo(&U)"
        ' 
        ' ToolStripMenuItem15
        ' 
        ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        ToolStripMenuItem15.Size = New Size(297, 6)
        ' 
        ' mnuRedo
        ' 
        mnuRedo.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuRedo.ImageScaling = ToolStripItemImageScaling.None
        mnuRedo.Name = "mnuRedo"
        mnuRedo.Size = New Size(300, 44)
        mnuRedo.Text = "Redo(&R)"
        ' 
        ' ToolStripMenuItem3
        ' 
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(297, 6)
        ' 
        ' mnuClearScreen
        ' 
        mnuClearScreen.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuClearScreen.ImageScaling = ToolStripItemImageScaling.None
        mnuClearScreen.Name = "mnuClearScreen"
        mnuClearScreen.Size = New Size(300, 44)
        mnuClearScreen.Text = "ClearScreen(S)"
        mnuClearScreen.Visible = False
        ' 
        ' ToolStripMenuItem16
        ' 
        ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        ToolStripMenuItem16.Size = New Size(297, 6)
        ToolStripMenuItem16.Visible = False
        ' 
        ' mnuRepaint
        ' 
        mnuRepaint.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuRepaint.ImageScaling = ToolStripItemImageScaling.None
        mnuRepaint.Name = "mnuRepaint"
        mnuRepaint.Size = New Size(300, 44)
        mnuRepaint.Text = "Repaint(&R)"
        ' 
        ' mnuMLine
        ' 
        mnuMLine.DropDownItems.AddRange(New ToolStripItem() {mnuClear, mnuLineSepa1, mnuHorizontal, mnuVertical, mnuAngle, mnuRectangle, mnuCircle, mnuPP, mnuCross, mneLineSepa2, mnuWidth, mnuType, mnuColor, mnuLineSepa3, mnuCenterCross, mnuEdge, mnuMargin, mnuMesh, ToolStripMenuItem14, mnuStartDraw, ToolStripMenuItem5, mnuLDP})
        mnuMLine.Name = "mnuMLine"
        mnuMLine.Size = New Size(103, 36)
        mnuMLine.Text = "Line(&L)"
        ' 
        ' mnuClear
        ' 
        mnuClear.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuClear.ImageScaling = ToolStripItemImageScaling.None
        mnuClear.Name = "mnuClear"
        mnuClear.ShortcutKeys = Keys.Control Or Keys.C
        mnuClear.Size = New Size(374, 44)
        mnuClear.Text = "Clear(&C)"
        ' 
        ' mnuLineSepa1
        ' 
        mnuLineSepa1.Name = "mnuLineSepa1"
        mnuLineSepa1.Size = New Size(371, 6)
        ' 
        ' mnuHorizontal
        ' 
        mnuHorizontal.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuHorizontal.ImageScaling = ToolStripItemImageScaling.None
        mnuHorizontal.Name = "mnuHorizontal"
        mnuHorizontal.ShortcutKeys = Keys.Control Or Keys.H
        mnuHorizontal.Size = New Size(374, 44)
        mnuHorizontal.Text = "Horizontal(&H)"
        ' 
        ' mnuVertical
        ' 
        mnuVertical.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuVertical.ImageScaling = ToolStripItemImageScaling.None
        mnuVertical.Name = "mnuVertical"
        mnuVertical.ShortcutKeys = Keys.Control Or Keys.V
        mnuVertical.Size = New Size(374, 44)
        mnuVertical.Text = "Vertical(&V)"
        ' 
        ' mnuAngle
        ' 
        mnuAngle.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuAngle.ImageScaling = ToolStripItemImageScaling.None
        mnuAngle.Name = "mnuAngle"
        mnuAngle.ShortcutKeys = Keys.Control Or Keys.A
        mnuAngle.Size = New Size(374, 44)
        mnuAngle.Text = "Angle(&A)..."
        ' 
        ' mnuRectangle
        ' 
        mnuRectangle.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuRectangle.ImageScaling = ToolStripItemImageScaling.None
        mnuRectangle.Name = "mnuRectangle"
        mnuRectangle.ShortcutKeys = Keys.Control Or Keys.R
        mnuRectangle.Size = New Size(374, 44)
        mnuRectangle.Text = "Rectangle(&R)"
        ' 
        ' mnuCircle
        ' 
        mnuCircle.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuCircle.ImageScaling = ToolStripItemImageScaling.None
        mnuCircle.Name = "mnuCircle"
        mnuCircle.ShortcutKeys = Keys.Control Or Keys.M
        mnuCircle.Size = New Size(374, 44)
        mnuCircle.Text = "Circle(&M)"
        ' 
        ' mnuPP
        ' 
        mnuPP.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuPP.ImageScaling = ToolStripItemImageScaling.None
        mnuPP.Name = "mnuPP"
        mnuPP.ShortcutKeys = Keys.Control Or Keys.P
        mnuPP.Size = New Size(374, 44)
        mnuPP.Text = "Point-Point(&P)"
        ' 
        ' mnuCross
        ' 
        mnuCross.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuCross.ImageScaling = ToolStripItemImageScaling.None
        mnuCross.Name = "mnuCross"
        mnuCross.ShortcutKeys = Keys.Control Or Keys.O
        mnuCross.Size = New Size(374, 44)
        mnuCross.Text = "Cross(&O)"
        ' 
        ' mneLineSepa2
        ' 
        mneLineSepa2.Name = "mneLineSepa2"
        mneLineSepa2.Size = New Size(371, 6)
        ' 
        ' mnuWidth
        ' 
        mnuWidth.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuWidth.DropDownItems.AddRange(New ToolStripItem() {mnuW1, mnuW2, mnuW3, mnuW4, mnuW5, mnuW8, mnuW10})
        mnuWidth.ImageScaling = ToolStripItemImageScaling.None
        mnuWidth.Name = "mnuWidth"
        mnuWidth.Size = New Size(374, 44)
        mnuWidth.Text = "Width(&W)"
        ' 
        ' mnuW1
        ' 
        mnuW1.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuW1.ImageScaling = ToolStripItemImageScaling.None
        mnuW1.Name = "mnuW1"
        mnuW1.Size = New Size(173, 44)
        mnuW1.Text = "1"
        ' 
        ' mnuW2
        ' 
        mnuW2.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuW2.ImageScaling = ToolStripItemImageScaling.None
        mnuW2.Name = "mnuW2"
        mnuW2.Size = New Size(173, 44)
        mnuW2.Text = "2"
        ' 
        ' mnuW3
        ' 
        mnuW3.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuW3.ImageScaling = ToolStripItemImageScaling.None
        mnuW3.Name = "mnuW3"
        mnuW3.Size = New Size(173, 44)
        mnuW3.Text = "3"
        ' 
        ' mnuW4
        ' 
        mnuW4.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuW4.ImageScaling = ToolStripItemImageScaling.None
        mnuW4.Name = "mnuW4"
        mnuW4.Size = New Size(173, 44)
        mnuW4.Text = "4"
        ' 
        ' mnuW5
        ' 
        mnuW5.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuW5.ImageScaling = ToolStripItemImageScaling.None
        mnuW5.Name = "mnuW5"
        mnuW5.Size = New Size(173, 44)
        mnuW5.Text = "5"
        ' 
        ' mnuW8
        ' 
        mnuW8.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuW8.ImageScaling = ToolStripItemImageScaling.None
        mnuW8.Name = "mnuW8"
        mnuW8.Size = New Size(173, 44)
        mnuW8.Text = "8"
        ' 
        ' mnuW10
        ' 
        mnuW10.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuW10.ImageScaling = ToolStripItemImageScaling.None
        mnuW10.Name = "mnuW10"
        mnuW10.Size = New Size(173, 44)
        mnuW10.Text = "10"
        ' 
        ' mnuType
        ' 
        mnuType.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuType.DropDownItems.AddRange(New ToolStripItem() {mnuSolid, mnuDash, mnuDot})
        mnuType.ImageScaling = ToolStripItemImageScaling.None
        mnuType.Name = "mnuType"
        mnuType.Size = New Size(374, 44)
        mnuType.Text = "Style(&T)"
        ' 
        ' mnuSolid
        ' 
        mnuSolid.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuSolid.ImageScaling = ToolStripItemImageScaling.None
        mnuSolid.Name = "mnuSolid"
        mnuSolid.Size = New Size(200, 44)
        mnuSolid.Text = "Solid"
        ' 
        ' mnuDash
        ' 
        mnuDash.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuDash.ImageScaling = ToolStripItemImageScaling.None
        mnuDash.Name = "mnuDash"
        mnuDash.Size = New Size(200, 44)
        mnuDash.Text = "Dash"
        ' 
        ' mnuDot
        ' 
        mnuDot.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuDot.ImageScaling = ToolStripItemImageScaling.None
        mnuDot.Name = "mnuDot"
        mnuDot.Size = New Size(200, 44)
        mnuDot.Text = "Dot"
        ' 
        ' mnuColor
        ' 
        mnuColor.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuColor.DropDownItems.AddRange(New ToolStripItem() {mnuBlack, mnuRed, mnuGreen, mnuBlue, mnuWhite})
        mnuColor.ImageScaling = ToolStripItemImageScaling.None
        mnuColor.Name = "mnuColor"
        mnuColor.Size = New Size(374, 44)
        mnuColor.Text = "Color(&K)"
        ' 
        ' mnuBlack
        ' 
        mnuBlack.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuBlack.ImageScaling = ToolStripItemImageScaling.None
        mnuBlack.Name = "mnuBlack"
        mnuBlack.Size = New Size(211, 44)
        mnuBlack.Text = "Black"
        ' 
        ' mnuRed
        ' 
        mnuRed.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuRed.ImageScaling = ToolStripItemImageScaling.None
        mnuRed.Name = "mnuRed"
        mnuRed.Size = New Size(211, 44)
        mnuRed.Text = "Red"
        ' 
        ' mnuGreen
        ' 
        mnuGreen.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuGreen.ImageScaling = ToolStripItemImageScaling.None
        mnuGreen.Name = "mnuGreen"
        mnuGreen.Size = New Size(211, 44)
        mnuGreen.Text = "Green"
        ' 
        ' mnuBlue
        ' 
        mnuBlue.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuBlue.ImageScaling = ToolStripItemImageScaling.None
        mnuBlue.Name = "mnuBlue"
        mnuBlue.Size = New Size(211, 44)
        mnuBlue.Text = "Blue"
        ' 
        ' mnuWhite
        ' 
        mnuWhite.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuWhite.ImageScaling = ToolStripItemImageScaling.None
        mnuWhite.Name = "mnuWhite"
        mnuWhite.Size = New Size(211, 44)
        mnuWhite.Text = "White"
        ' 
        ' mnuLineSepa3
        ' 
        mnuLineSepa3.Name = "mnuLineSepa3"
        mnuLineSepa3.Size = New Size(371, 6)
        ' 
        ' mnuCenterCross
        ' 
        mnuCenterCross.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuCenterCross.ImageScaling = ToolStripItemImageScaling.None
        mnuCenterCross.Name = "mnuCenterCross"
        mnuCenterCross.Size = New Size(374, 44)
        mnuCenterCross.Text = "Center Cross(&X)"
        ' 
        ' mnuEdge
        ' 
        mnuEdge.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuEdge.ImageScaling = ToolStripItemImageScaling.None
        mnuEdge.Name = "mnuEdge"
        mnuEdge.Size = New Size(374, 44)
        mnuEdge.Text = "Edge(&E)"
        ' 
        ' mnuMargin
        ' 
        mnuMargin.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuMargin.DropDownItems.AddRange(New ToolStripItem() {mnuM50, mnuM60, mnuM70, mnuM80, mnuM90, mnuM95})
        mnuMargin.ImageScaling = ToolStripItemImageScaling.None
        mnuMargin.Name = "mnuMargin"
        mnuMargin.Size = New Size(374, 44)
        mnuMargin.Text = "Margin(&G)"
        ' 
        ' mnuM50
        ' 
        mnuM50.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuM50.ImageScaling = ToolStripItemImageScaling.None
        mnuM50.Name = "mnuM50"
        mnuM50.Size = New Size(193, 44)
        mnuM50.Text = "50%"
        ' 
        ' mnuM60
        ' 
        mnuM60.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuM60.ImageScaling = ToolStripItemImageScaling.None
        mnuM60.Name = "mnuM60"
        mnuM60.Size = New Size(193, 44)
        mnuM60.Text = "60%"
        ' 
        ' mnuM70
        ' 
        mnuM70.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuM70.ImageScaling = ToolStripItemImageScaling.None
        mnuM70.Name = "mnuM70"
        mnuM70.Size = New Size(193, 44)
        mnuM70.Text = "70%"
        ' 
        ' mnuM80
        ' 
        mnuM80.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuM80.ImageScaling = ToolStripItemImageScaling.None
        mnuM80.Name = "mnuM80"
        mnuM80.Size = New Size(193, 44)
        mnuM80.Text = "80%"
        ' 
        ' mnuM90
        ' 
        mnuM90.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuM90.ImageScaling = ToolStripItemImageScaling.None
        mnuM90.Name = "mnuM90"
        mnuM90.Size = New Size(193, 44)
        mnuM90.Text = "90%"
        ' 
        ' mnuM95
        ' 
        mnuM95.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuM95.ImageScaling = ToolStripItemImageScaling.None
        mnuM95.Name = "mnuM95"
        mnuM95.Size = New Size(193, 44)
        mnuM95.Text = "95%"
        ' 
        ' mnuMesh
        ' 
        mnuMesh.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuMesh.DropDownItems.AddRange(New ToolStripItem() {ToolStripMenuItem32, ToolStripMenuItem29, ToolStripMenuItem30, ToolStripMenuItem31})
        mnuMesh.ImageScaling = ToolStripItemImageScaling.None
        mnuMesh.Name = "mnuMesh"
        mnuMesh.Size = New Size(374, 44)
        mnuMesh.Text = "Mesh(&S)"
        ' 
        ' ToolStripMenuItem32
        ' 
        ToolStripMenuItem32.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripMenuItem32.ImageScaling = ToolStripItemImageScaling.None
        ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        ToolStripMenuItem32.Size = New Size(186, 44)
        ToolStripMenuItem32.Text = "50"
        ' 
        ' ToolStripMenuItem29
        ' 
        ToolStripMenuItem29.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripMenuItem29.ImageScaling = ToolStripItemImageScaling.None
        ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        ToolStripMenuItem29.Size = New Size(186, 44)
        ToolStripMenuItem29.Text = "100"
        ' 
        ' ToolStripMenuItem30
        ' 
        ToolStripMenuItem30.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripMenuItem30.ImageScaling = ToolStripItemImageScaling.None
        ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        ToolStripMenuItem30.Size = New Size(186, 44)
        ToolStripMenuItem30.Text = "200"
        ' 
        ' ToolStripMenuItem31
        ' 
        ToolStripMenuItem31.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripMenuItem31.ImageScaling = ToolStripItemImageScaling.None
        ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        ToolStripMenuItem31.Size = New Size(186, 44)
        ToolStripMenuItem31.Text = "300"
        ' 
        ' ToolStripMenuItem14
        ' 
        ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        ToolStripMenuItem14.Size = New Size(371, 6)
        ' 
        ' mnuStartDraw
        ' 
        mnuStartDraw.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuStartDraw.ImageScaling = ToolStripItemImageScaling.None
        mnuStartDraw.Name = "mnuStartDraw"
        mnuStartDraw.Size = New Size(374, 44)
        mnuStartDraw.Text = "Startup Draw(&D)"
        ' 
        ' ToolStripMenuItem5
        ' 
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New Size(371, 6)
        ' 
        ' mnuLDP
        ' 
        mnuLDP.CheckOnClick = True
        mnuLDP.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuLDP.ImageScaling = ToolStripItemImageScaling.None
        mnuLDP.Name = "mnuLDP"
        mnuLDP.Size = New Size(374, 44)
        mnuLDP.Text = "Live Drawing Preview"
        ' 
        ' mnuMFit
        ' 
        mnuMFit.DropDownItems.AddRange(New ToolStripItem() {mnuFitNow, mnuAutoFit, mnuTargetInfo, ToolStripMenuItem39, mnuFitOpt, ToolStripMenuItem1})
        mnuMFit.Name = "mnuMFit"
        mnuMFit.Size = New Size(86, 36)
        mnuMFit.Text = "Fit(&F)"
        ' 
        ' mnuFitNow
        ' 
        mnuFitNow.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuFitNow.ImageScaling = ToolStripItemImageScaling.None
        mnuFitNow.Name = "mnuFitNow"
        mnuFitNow.ShortcutKeys = Keys.F1
        mnuFitNow.Size = New Size(378, 44)
        mnuFitNow.Text = "Fit Now!(&N)"
        ' 
        ' mnuAutoFit
        ' 
        mnuAutoFit.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuAutoFit.ImageScaling = ToolStripItemImageScaling.None
        mnuAutoFit.Name = "mnuAutoFit"
        mnuAutoFit.ShortcutKeys = Keys.Control Or Keys.F
        mnuAutoFit.Size = New Size(378, 44)
        mnuAutoFit.Text = "Auto Fit(&F)"
        ' 
        ' mnuTargetInfo
        ' 
        mnuTargetInfo.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTargetInfo.ImageScaling = ToolStripItemImageScaling.None
        mnuTargetInfo.Name = "mnuTargetInfo"
        mnuTargetInfo.Size = New Size(378, 44)
        mnuTargetInfo.Text = "Target Infomation(T)..."
        ' 
        ' ToolStripMenuItem39
        ' 
        ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        ToolStripMenuItem39.Size = New Size(375, 6)
        ' 
        ' mnuFitOpt
        ' 
        mnuFitOpt.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuFitOpt.DropDownItems.AddRange(New ToolStripItem() {mnuFIT1, mnuFIT2, mnuFIT3, ToolStripMenuItem12, mnuFIT1_1, mnuFIT2_3, ToolStripMenuItem13, StealthToolStripMenuItem})
        mnuFitOpt.ImageScaling = ToolStripItemImageScaling.None
        mnuFitOpt.Name = "mnuFitOpt"
        mnuFitOpt.Size = New Size(378, 44)
        mnuFitOpt.Text = "Option(&O)"
        ' 
        ' mnuFIT1
        ' 
        mnuFIT1.Name = "mnuFIT1"
        mnuFIT1.Size = New Size(268, 44)
        mnuFIT1.Text = "FIT1"
        mnuFIT1.Visible = False
        ' 
        ' mnuFIT2
        ' 
        mnuFIT2.Name = "mnuFIT2"
        mnuFIT2.Size = New Size(268, 44)
        mnuFIT2.Text = "FIT2"
        mnuFIT2.Visible = False
        ' 
        ' mnuFIT3
        ' 
        mnuFIT3.Name = "mnuFIT3"
        mnuFIT3.Size = New Size(268, 44)
        mnuFIT3.Text = "FIT3"
        mnuFIT3.Visible = False
        ' 
        ' ToolStripMenuItem12
        ' 
        ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        ToolStripMenuItem12.Size = New Size(265, 6)
        ToolStripMenuItem12.Visible = False
        ' 
        ' mnuFIT1_1
        ' 
        mnuFIT1_1.Name = "mnuFIT1_1"
        mnuFIT1_1.Size = New Size(268, 44)
        mnuFIT1_1.Text = "FIT 1:1"
        mnuFIT1_1.Visible = False
        ' 
        ' mnuFIT2_3
        ' 
        mnuFIT2_3.Name = "mnuFIT2_3"
        mnuFIT2_3.Size = New Size(268, 44)
        mnuFIT2_3.Text = "FIT 2:3"
        mnuFIT2_3.Visible = False
        ' 
        ' ToolStripMenuItem13
        ' 
        ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        ToolStripMenuItem13.Size = New Size(265, 6)
        ToolStripMenuItem13.Visible = False
        ' 
        ' StealthToolStripMenuItem
        ' 
        StealthToolStripMenuItem.Name = "StealthToolStripMenuItem"
        StealthToolStripMenuItem.Size = New Size(268, 44)
        StealthToolStripMenuItem.Text = "! STEALTH !"
        StealthToolStripMenuItem.Visible = False
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(375, 6)
        ToolStripMenuItem1.Visible = False
        ' 
        ' mnuMtool
        ' 
        mnuMtool.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuMtool.DropDownItems.AddRange(New ToolStripItem() {mnuAlwaysTop, ToolStripMenuItem19, mnuTrace, ToolStripMenuItem20, mnuImage, ToolStripMenuItem21, mnuJageGap, ToolStripMenuItem4, mnuZoomView, ToolStripMenuItem6, mnuCCB, ToolStripMenuItem7, mnuCmdFile})
        mnuMtool.ImageScaling = ToolStripItemImageScaling.None
        mnuMtool.Name = "mnuMtool"
        mnuMtool.Size = New Size(105, 36)
        mnuMtool.Text = "Tool(&T)"
        ' 
        ' mnuAlwaysTop
        ' 
        mnuAlwaysTop.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuAlwaysTop.ImageScaling = ToolStripItemImageScaling.None
        mnuAlwaysTop.Name = "mnuAlwaysTop"
        mnuAlwaysTop.ShortcutKeys = Keys.Control Or Keys.T
        mnuAlwaysTop.Size = New Size(417, 44)
        mnuAlwaysTop.Text = "Always On Top (&T)"
        ' 
        ' ToolStripMenuItem19
        ' 
        ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        ToolStripMenuItem19.Size = New Size(414, 6)
        ' 
        ' mnuTrace
        ' 
        mnuTrace.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuTrace.ImageScaling = ToolStripItemImageScaling.None
        mnuTrace.Name = "mnuTrace"
        mnuTrace.Size = New Size(417, 44)
        mnuTrace.Text = "Trace(&R)..."
        ' 
        ' ToolStripMenuItem20
        ' 
        ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        ToolStripMenuItem20.Size = New Size(414, 6)
        ' 
        ' mnuImage
        ' 
        mnuImage.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuImage.DropDownItems.AddRange(New ToolStripItem() {mnuImageLoad, mnuImagePaste, mnuImageClear})
        mnuImage.ImageScaling = ToolStripItemImageScaling.None
        mnuImage.Name = "mnuImage"
        mnuImage.Size = New Size(417, 44)
        mnuImage.Text = "Background Image(&B)"
        ' 
        ' mnuImageLoad
        ' 
        mnuImageLoad.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuImageLoad.ImageScaling = ToolStripItemImageScaling.None
        mnuImageLoad.Name = "mnuImageLoad"
        mnuImageLoad.Size = New Size(230, 44)
        mnuImageLoad.Text = "Load(L)"
        ' 
        ' mnuImagePaste
        ' 
        mnuImagePaste.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuImagePaste.ImageScaling = ToolStripItemImageScaling.None
        mnuImagePaste.Name = "mnuImagePaste"
        mnuImagePaste.Size = New Size(230, 44)
        mnuImagePaste.Text = "Paste(P)"
        ' 
        ' mnuImageClear
        ' 
        mnuImageClear.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuImageClear.ImageScaling = ToolStripItemImageScaling.None
        mnuImageClear.Name = "mnuImageClear"
        mnuImageClear.Size = New Size(230, 44)
        mnuImageClear.Text = "Clear(C)"
        ' 
        ' ToolStripMenuItem21
        ' 
        ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        ToolStripMenuItem21.Size = New Size(414, 6)
        ' 
        ' mnuJageGap
        ' 
        mnuJageGap.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuJageGap.ImageScaling = ToolStripItemImageScaling.None
        mnuJageGap.Name = "mnuJageGap"
        mnuJageGap.Size = New Size(417, 44)
        mnuJageGap.Text = "Gap(&G)..."
        ' 
        ' ToolStripMenuItem4
        ' 
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New Size(414, 6)
        ToolStripMenuItem4.Visible = False
        ' 
        ' mnuZoomView
        ' 
        mnuZoomView.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuZoomView.ImageScaling = ToolStripItemImageScaling.None
        mnuZoomView.Name = "mnuZoomView"
        mnuZoomView.Size = New Size(417, 44)
        mnuZoomView.Text = "Zoom View(&Z)"
        ' 
        ' ToolStripMenuItem6
        ' 
        ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        ToolStripMenuItem6.Size = New Size(414, 6)
        ' 
        ' mnuCCB
        ' 
        mnuCCB.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuCCB.ImageScaling = ToolStripItemImageScaling.None
        mnuCCB.Name = "mnuCCB"
        mnuCCB.Size = New Size(417, 44)
        mnuCCB.Text = "Cursor Calibration(&C)"
        mnuCCB.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' ToolStripMenuItem7
        ' 
        ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        ToolStripMenuItem7.Size = New Size(414, 6)
        ' 
        ' mnuCmdFile
        ' 
        mnuCmdFile.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuCmdFile.ImageScaling = ToolStripItemImageScaling.None
        mnuCmdFile.Name = "mnuCmdFile"
        mnuCmdFile.Size = New Size(417, 44)
        mnuCmdFile.Text = "Command Text"
        ' 
        ' mnuMDebug
        ' 
        mnuMDebug.DropDownItems.AddRange(New ToolStripItem() {AToolStripMenuItem, FIT1ToolStripMenuItem, AddToolStripMenuItem, InzDrawToolStripMenuItem, LoopToolStripMenuItem, EditToolStripMenuItem, ColorTestToolStripMenuItem, ProcessListToolStripMenuItem, PosSizeToolStripMenuItem, MoveWindowToolStripMenuItem, ModeChangeToolStripMenuItem, GetWinToolStripMenuItem, PRGRESSTESTToolStripMenuItem, TBBSizeToolStripMenuItem})
        mnuMDebug.Name = "mnuMDebug"
        mnuMDebug.Size = New Size(134, 36)
        mnuMDebug.Text = "debug(D)"
        ' 
        ' AToolStripMenuItem
        ' 
        AToolStripMenuItem.Name = "AToolStripMenuItem"
        AToolStripMenuItem.Size = New Size(303, 44)
        AToolStripMenuItem.Text = "A"
        ' 
        ' FIT1ToolStripMenuItem
        ' 
        FIT1ToolStripMenuItem.Name = "FIT1ToolStripMenuItem"
        FIT1ToolStripMenuItem.Size = New Size(303, 44)
        FIT1ToolStripMenuItem.Text = "WinPos"
        FIT1ToolStripMenuItem.Visible = False
        ' 
        ' AddToolStripMenuItem
        ' 
        AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        AddToolStripMenuItem.Size = New Size(303, 44)
        AddToolStripMenuItem.Text = "Manual"
        ' 
        ' InzDrawToolStripMenuItem
        ' 
        InzDrawToolStripMenuItem.Name = "InzDrawToolStripMenuItem"
        InzDrawToolStripMenuItem.Size = New Size(303, 44)
        InzDrawToolStripMenuItem.Text = "InzDraw"
        ' 
        ' LoopToolStripMenuItem
        ' 
        LoopToolStripMenuItem.Name = "LoopToolStripMenuItem"
        LoopToolStripMenuItem.Size = New Size(303, 44)
        LoopToolStripMenuItem.Text = "Loop"
        ' 
        ' EditToolStripMenuItem
        ' 
        EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        EditToolStripMenuItem.Size = New Size(303, 44)
        EditToolStripMenuItem.Text = "Edit"
        ' 
        ' ColorTestToolStripMenuItem
        ' 
        ColorTestToolStripMenuItem.Name = "ColorTestToolStripMenuItem"
        ColorTestToolStripMenuItem.Size = New Size(303, 44)
        ColorTestToolStripMenuItem.Text = "ColorTest"
        ' 
        ' ProcessListToolStripMenuItem
        ' 
        ProcessListToolStripMenuItem.Name = "ProcessListToolStripMenuItem"
        ProcessListToolStripMenuItem.Size = New Size(303, 44)
        ProcessListToolStripMenuItem.Text = "ProcessList"
        ' 
        ' PosSizeToolStripMenuItem
        ' 
        PosSizeToolStripMenuItem.Name = "PosSizeToolStripMenuItem"
        PosSizeToolStripMenuItem.Size = New Size(303, 44)
        PosSizeToolStripMenuItem.Text = "PosSize"
        ' 
        ' MoveWindowToolStripMenuItem
        ' 
        MoveWindowToolStripMenuItem.Name = "MoveWindowToolStripMenuItem"
        MoveWindowToolStripMenuItem.Size = New Size(303, 44)
        MoveWindowToolStripMenuItem.Text = "MoveWindow"
        ' 
        ' ModeChangeToolStripMenuItem
        ' 
        ModeChangeToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {NormalToolStripMenuItem, ExtendedToolStripMenuItem})
        ModeChangeToolStripMenuItem.Name = "ModeChangeToolStripMenuItem"
        ModeChangeToolStripMenuItem.Size = New Size(303, 44)
        ModeChangeToolStripMenuItem.Text = "Mode Change"
        ' 
        ' NormalToolStripMenuItem
        ' 
        NormalToolStripMenuItem.Name = "NormalToolStripMenuItem"
        NormalToolStripMenuItem.Size = New Size(246, 44)
        NormalToolStripMenuItem.Text = "Normal"
        ' 
        ' ExtendedToolStripMenuItem
        ' 
        ExtendedToolStripMenuItem.Name = "ExtendedToolStripMenuItem"
        ExtendedToolStripMenuItem.Size = New Size(246, 44)
        ExtendedToolStripMenuItem.Text = "Extended"
        ' 
        ' GetWinToolStripMenuItem
        ' 
        GetWinToolStripMenuItem.Name = "GetWinToolStripMenuItem"
        GetWinToolStripMenuItem.Size = New Size(303, 44)
        GetWinToolStripMenuItem.Text = "GetWinParam"
        ' 
        ' PRGRESSTESTToolStripMenuItem
        ' 
        PRGRESSTESTToolStripMenuItem.Name = "PRGRESSTESTToolStripMenuItem"
        PRGRESSTESTToolStripMenuItem.Size = New Size(303, 44)
        PRGRESSTESTToolStripMenuItem.Text = "PRGRESS_TEST"
        ' 
        ' TBBSizeToolStripMenuItem
        ' 
        TBBSizeToolStripMenuItem.Name = "TBBSizeToolStripMenuItem"
        TBBSizeToolStripMenuItem.Size = New Size(303, 44)
        TBBSizeToolStripMenuItem.Text = "TBB Size"
        ' 
        ' mnuFHelp
        ' 
        mnuFHelp.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuFHelp.DropDownItems.AddRange(New ToolStripItem() {mnuRegister, ToolStripMenuItem22, mnuVersion, ToolStripMenuItem23, AspectToolStripMenuItem, mnuHomepage, ToolStripMenuItem24, mnuDemo, mnuDebug})
        mnuFHelp.ImageScaling = ToolStripItemImageScaling.None
        mnuFHelp.Name = "mnuFHelp"
        mnuFHelp.Size = New Size(127, 36)
        mnuFHelp.Text = "Other(&O)"
        ' 
        ' mnuRegister
        ' 
        mnuRegister.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuRegister.ImageScaling = ToolStripItemImageScaling.None
        mnuRegister.Name = "mnuRegister"
        mnuRegister.Size = New Size(311, 44)
        mnuRegister.Text = "Register(&R)..."
        ' 
        ' ToolStripMenuItem22
        ' 
        ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        ToolStripMenuItem22.Size = New Size(308, 6)
        ' 
        ' mnuVersion
        ' 
        mnuVersion.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuVersion.ImageScaling = ToolStripItemImageScaling.None
        mnuVersion.Name = "mnuVersion"
        mnuVersion.Size = New Size(311, 44)
        mnuVersion.Text = "Version(&V)..."
        ' 
        ' ToolStripMenuItem23
        ' 
        ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        ToolStripMenuItem23.Size = New Size(308, 6)
        ' 
        ' AspectToolStripMenuItem
        ' 
        AspectToolStripMenuItem.DisplayStyle = ToolStripItemDisplayStyle.Text
        AspectToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None
        AspectToolStripMenuItem.Name = "AspectToolStripMenuItem"
        AspectToolStripMenuItem.Size = New Size(311, 44)
        AspectToolStripMenuItem.Text = "Aspect"
        AspectToolStripMenuItem.Visible = False
        ' 
        ' mnuHomepage
        ' 
        mnuHomepage.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuHomepage.ImageScaling = ToolStripItemImageScaling.None
        mnuHomepage.Name = "mnuHomepage"
        mnuHomepage.Size = New Size(311, 44)
        mnuHomepage.Text = "Homepage(&H)..."
        mnuHomepage.Visible = False
        ' 
        ' ToolStripMenuItem24
        ' 
        ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        ToolStripMenuItem24.Size = New Size(308, 6)
        ToolStripMenuItem24.Visible = False
        ' 
        ' mnuDemo
        ' 
        mnuDemo.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuDemo.ImageScaling = ToolStripItemImageScaling.None
        mnuDemo.Name = "mnuDemo"
        mnuDemo.Size = New Size(311, 44)
        mnuDemo.Text = "Demo"
        mnuDemo.Visible = False
        ' 
        ' mnuDebug
        ' 
        mnuDebug.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuDebug.ImageScaling = ToolStripItemImageScaling.None
        mnuDebug.Name = "mnuDebug"
        mnuDebug.Size = New Size(311, 44)
        mnuDebug.Text = "Debug(D)"
        ' 
        ' timAutoFit
        ' 
        timAutoFit.Interval = 5000
        ' 
        ' sfdSave
        ' 
        sfdSave.Filter = "INI files|*.ini|All Files (*.*)|*.*"
        sfdSave.Title = "名前をつけて保存"
        ' 
        ' OpenFileDialog1
        ' 
        OpenFileDialog1.FileName = "OpenFileDialog1"
        ' 
        ' ofdLoad
        ' 
        ofdLoad.Filter = "INI files|*.ini|All Files (*.*)|*.*"
        ofdLoad.Title = "ファイルを開く"
        ' 
        ' ofdIMG
        ' 
        ofdIMG.FileName = "OpenFileDialog2"
        ofdIMG.Filter = "Image Files (*.jpg;*.jpeg;*.png;*.bmp)|*.jpg;*.jpeg;*.png;*.bmp|All Files (*.*)|*.*"
        ' 
        ' F
        ' 
        F.AutoSize = False
        F.GripStyle = ToolStripGripStyle.Hidden
        F.ImageScalingSize = New Size(32, 32)
        F.Items.AddRange(New ToolStripItem() {tbbExt, ToolStripSeparator2, tbbClr, ToolStripSeparator3, tbbUndo, ToolStripSeparator8, tbbHorizontal, tbbVertical, tbbAngle, tbbRectangle, tbbCircle, tbbPP, tbbCross, ToolStripSeparator7, tbbW, ToolStripSeparator1, tbbColorBlack, tbbColorRed, tbbColorGreen, tbbColorBlue, tbbColorWhite, ToolStripSeparator5, tbbSolid, tbbDash, tbbDot, ToolStripSeparator6, tbbW1, tbbW2, tbbW3, tbbW4, tbbW5, tbbW8, tbbW10})
        F.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow
        F.Location = New Point(0, 40)
        F.Name = "F"
        F.Size = New Size(1393, 48)
        F.TabIndex = 2
        F.Text = "ToolStrip1"
        ' 
        ' tbbExt
        ' 
        tbbExt.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbExt.Image = CType(resources.GetObject("tbbExt.Image"), Image)
        tbbExt.ImageTransparentColor = Color.Magenta
        tbbExt.Name = "tbbExt"
        tbbExt.Size = New Size(46, 42)
        tbbExt.Text = "Ext"
        tbbExt.ToolTipText = "Extended"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 48)
        ' 
        ' tbbClr
        ' 
        tbbClr.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbClr.Image = CType(resources.GetObject("tbbClr.Image"), Image)
        tbbClr.ImageTransparentColor = Color.Magenta
        tbbClr.Name = "tbbClr"
        tbbClr.Size = New Size(46, 42)
        tbbClr.Text = "Clear"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 48)
        ' 
        ' tbbUndo
        ' 
        tbbUndo.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbUndo.Image = CType(resources.GetObject("tbbUndo.Image"), Image)
        tbbUndo.ImageTransparentColor = Color.Magenta
        tbbUndo.Name = "tbbUndo"
        tbbUndo.Size = New Size(46, 42)
        tbbUndo.Text = "Undo"
        ' 
        ' ToolStripSeparator8
        ' 
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New Size(6, 48)
        ' 
        ' tbbHorizontal
        ' 
        tbbHorizontal.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbHorizontal.Image = CType(resources.GetObject("tbbHorizontal.Image"), Image)
        tbbHorizontal.ImageTransparentColor = Color.Magenta
        tbbHorizontal.Name = "tbbHorizontal"
        tbbHorizontal.Size = New Size(46, 42)
        tbbHorizontal.Text = "横"
        tbbHorizontal.ToolTipText = "Horizontal"
        ' 
        ' tbbVertical
        ' 
        tbbVertical.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbVertical.Image = CType(resources.GetObject("tbbVertical.Image"), Image)
        tbbVertical.ImageTransparentColor = Color.Magenta
        tbbVertical.Name = "tbbVertical"
        tbbVertical.Size = New Size(46, 42)
        tbbVertical.Text = "Vertical"
        ' 
        ' tbbAngle
        ' 
        tbbAngle.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbAngle.Image = CType(resources.GetObject("tbbAngle.Image"), Image)
        tbbAngle.ImageTransparentColor = Color.Magenta
        tbbAngle.Name = "tbbAngle"
        tbbAngle.Size = New Size(46, 42)
        tbbAngle.Text = "斜"
        tbbAngle.ToolTipText = "Angle"
        ' 
        ' tbbRectangle
        ' 
        tbbRectangle.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbRectangle.Image = CType(resources.GetObject("tbbRectangle.Image"), Image)
        tbbRectangle.ImageTransparentColor = Color.Magenta
        tbbRectangle.Name = "tbbRectangle"
        tbbRectangle.Size = New Size(46, 42)
        tbbRectangle.Text = "Rectangle"
        ' 
        ' tbbCircle
        ' 
        tbbCircle.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbCircle.Image = CType(resources.GetObject("tbbCircle.Image"), Image)
        tbbCircle.ImageTransparentColor = Color.Magenta
        tbbCircle.Name = "tbbCircle"
        tbbCircle.Size = New Size(46, 42)
        tbbCircle.Text = "Circle"
        tbbCircle.ToolTipText = "Circle"
        ' 
        ' tbbPP
        ' 
        tbbPP.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbPP.Image = CType(resources.GetObject("tbbPP.Image"), Image)
        tbbPP.ImageTransparentColor = Color.Magenta
        tbbPP.Name = "tbbPP"
        tbbPP.Size = New Size(46, 42)
        tbbPP.Text = "P-P"
        tbbPP.ToolTipText = "Point to Point"
        ' 
        ' tbbCross
        ' 
        tbbCross.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbCross.Image = CType(resources.GetObject("tbbCross.Image"), Image)
        tbbCross.ImageTransparentColor = Color.Magenta
        tbbCross.Name = "tbbCross"
        tbbCross.Size = New Size(46, 42)
        tbbCross.Text = "Cross"
        ' 
        ' ToolStripSeparator7
        ' 
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New Size(6, 48)
        ToolStripSeparator7.Visible = False
        ' 
        ' tbbW
        ' 
        tbbW.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW.Image = CType(resources.GetObject("tbbW.Image"), Image)
        tbbW.ImageTransparentColor = Color.Magenta
        tbbW.Name = "tbbW"
        tbbW.Size = New Size(46, 42)
        tbbW.Text = "W"
        tbbW.ToolTipText = "W-Line"
        tbbW.Visible = False
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 48)
        ' 
        ' tbbColorBlack
        ' 
        tbbColorBlack.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbColorBlack.Image = CType(resources.GetObject("tbbColorBlack.Image"), Image)
        tbbColorBlack.ImageTransparentColor = Color.Magenta
        tbbColorBlack.Name = "tbbColorBlack"
        tbbColorBlack.Size = New Size(46, 42)
        tbbColorBlack.Text = "Black"
        ' 
        ' tbbColorRed
        ' 
        tbbColorRed.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbColorRed.Image = CType(resources.GetObject("tbbColorRed.Image"), Image)
        tbbColorRed.ImageTransparentColor = Color.Magenta
        tbbColorRed.Name = "tbbColorRed"
        tbbColorRed.Size = New Size(46, 42)
        tbbColorRed.Text = "Red"
        ' 
        ' tbbColorGreen
        ' 
        tbbColorGreen.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbColorGreen.Image = CType(resources.GetObject("tbbColorGreen.Image"), Image)
        tbbColorGreen.ImageTransparentColor = Color.Magenta
        tbbColorGreen.Name = "tbbColorGreen"
        tbbColorGreen.Size = New Size(46, 42)
        tbbColorGreen.Text = "Green"
        ' 
        ' tbbColorBlue
        ' 
        tbbColorBlue.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbColorBlue.Image = CType(resources.GetObject("tbbColorBlue.Image"), Image)
        tbbColorBlue.ImageTransparentColor = Color.Magenta
        tbbColorBlue.Name = "tbbColorBlue"
        tbbColorBlue.Size = New Size(46, 42)
        tbbColorBlue.Text = "Blue"
        ' 
        ' tbbColorWhite
        ' 
        tbbColorWhite.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbColorWhite.Image = CType(resources.GetObject("tbbColorWhite.Image"), Image)
        tbbColorWhite.ImageTransparentColor = Color.Magenta
        tbbColorWhite.Name = "tbbColorWhite"
        tbbColorWhite.Size = New Size(46, 42)
        tbbColorWhite.Text = "White"
        ' 
        ' ToolStripSeparator5
        ' 
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(6, 48)
        ' 
        ' tbbSolid
        ' 
        tbbSolid.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbSolid.Image = CType(resources.GetObject("tbbSolid.Image"), Image)
        tbbSolid.ImageTransparentColor = Color.Magenta
        tbbSolid.Name = "tbbSolid"
        tbbSolid.Size = New Size(46, 42)
        tbbSolid.Text = "Solid"
        ' 
        ' tbbDash
        ' 
        tbbDash.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbDash.Image = CType(resources.GetObject("tbbDash.Image"), Image)
        tbbDash.ImageTransparentColor = Color.Magenta
        tbbDash.Name = "tbbDash"
        tbbDash.Size = New Size(46, 42)
        tbbDash.Text = "Dash"
        ' 
        ' tbbDot
        ' 
        tbbDot.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbDot.Image = CType(resources.GetObject("tbbDot.Image"), Image)
        tbbDot.ImageTransparentColor = Color.Magenta
        tbbDot.Name = "tbbDot"
        tbbDot.Size = New Size(46, 42)
        tbbDot.Text = "Dash"
        ' 
        ' ToolStripSeparator6
        ' 
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(6, 48)
        ' 
        ' tbbW1
        ' 
        tbbW1.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW1.Image = CType(resources.GetObject("tbbW1.Image"), Image)
        tbbW1.ImageTransparentColor = Color.Magenta
        tbbW1.Name = "tbbW1"
        tbbW1.Size = New Size(46, 42)
        tbbW1.Text = "1"
        ' 
        ' tbbW2
        ' 
        tbbW2.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW2.Image = CType(resources.GetObject("tbbW2.Image"), Image)
        tbbW2.ImageTransparentColor = Color.Magenta
        tbbW2.Name = "tbbW2"
        tbbW2.Size = New Size(46, 42)
        tbbW2.Text = "2"
        tbbW2.ToolTipText = "2"
        ' 
        ' tbbW3
        ' 
        tbbW3.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW3.Image = CType(resources.GetObject("tbbW3.Image"), Image)
        tbbW3.ImageTransparentColor = Color.Magenta
        tbbW3.Name = "tbbW3"
        tbbW3.Size = New Size(46, 42)
        tbbW3.Text = "3"
        ' 
        ' tbbW4
        ' 
        tbbW4.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW4.Image = CType(resources.GetObject("tbbW4.Image"), Image)
        tbbW4.ImageTransparentColor = Color.Magenta
        tbbW4.Name = "tbbW4"
        tbbW4.Size = New Size(46, 42)
        tbbW4.Text = "4"
        ' 
        ' tbbW5
        ' 
        tbbW5.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW5.Image = CType(resources.GetObject("tbbW5.Image"), Image)
        tbbW5.ImageTransparentColor = Color.Magenta
        tbbW5.Name = "tbbW5"
        tbbW5.Size = New Size(46, 42)
        tbbW5.Text = "5"
        ' 
        ' tbbW8
        ' 
        tbbW8.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW8.Image = CType(resources.GetObject("tbbW8.Image"), Image)
        tbbW8.ImageTransparentColor = Color.Magenta
        tbbW8.Name = "tbbW8"
        tbbW8.Size = New Size(46, 42)
        tbbW8.Text = "8"
        ' 
        ' tbbW10
        ' 
        tbbW10.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbbW10.Image = CType(resources.GetObject("tbbW10.Image"), Image)
        tbbW10.ImageTransparentColor = Color.Magenta
        tbbW10.Name = "tbbW10"
        tbbW10.Size = New Size(46, 42)
        tbbW10.Text = "10"
        ' 
        ' stsMain
        ' 
        stsMain.AutoSize = False
        stsMain.ImageScalingSize = New Size(32, 32)
        stsMain.Items.AddRange(New ToolStripItem() {stsCount, stsP1, stsP2, stsProgressInfo, stsProgressBar, stsDmy})
        stsMain.Location = New Point(0, 640)
        stsMain.Name = "stsMain"
        stsMain.Size = New Size(1393, 48)
        stsMain.TabIndex = 4
        stsMain.Text = "StatusStrip1"
        ' 
        ' stsCount
        ' 
        stsCount.AutoSize = False
        stsCount.BackColor = SystemColors.Control
        stsCount.DisplayStyle = ToolStripItemDisplayStyle.Text
        stsCount.Name = "stsCount"
        stsCount.Size = New Size(150, 38)
        stsCount.Text = "0000/0000"
        ' 
        ' stsP1
        ' 
        stsP1.AutoSize = False
        stsP1.BackColor = SystemColors.Control
        stsP1.BorderSides = CType((ToolStripStatusLabelBorderSides.Left Or ToolStripStatusLabelBorderSides.Right), ToolStripStatusLabelBorderSides)
        stsP1.DisplayStyle = ToolStripItemDisplayStyle.Text
        stsP1.Name = "stsP1"
        stsP1.Padding = New Padding(10, 0, 0, 0)
        stsP1.Size = New Size(260, 38)
        stsP1.Text = "(0000,0000) #000000"
        stsP1.TextDirection = ToolStripTextDirection.Horizontal
        ' 
        ' stsP2
        ' 
        stsP2.AutoSize = False
        stsP2.BackColor = SystemColors.Control
        stsP2.BorderSides = ToolStripStatusLabelBorderSides.Right
        stsP2.DisplayStyle = ToolStripItemDisplayStyle.Text
        stsP2.Name = "stsP2"
        stsP2.Padding = New Padding(10, 0, 0, 0)
        stsP2.Size = New Size(260, 38)
        ' 
        ' stsProgressInfo
        ' 
        stsProgressInfo.BackColor = SystemColors.Control
        stsProgressInfo.DisplayStyle = ToolStripItemDisplayStyle.Text
        stsProgressInfo.Name = "stsProgressInfo"
        stsProgressInfo.Size = New Size(482, 38)
        stsProgressInfo.Spring = True
        stsProgressInfo.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' stsProgressBar
        ' 
        stsProgressBar.Alignment = ToolStripItemAlignment.Right
        stsProgressBar.AutoSize = False
        stsProgressBar.BackColor = SystemColors.Control
        stsProgressBar.Name = "stsProgressBar"
        stsProgressBar.Size = New Size(150, 36)
        stsProgressBar.Style = ProgressBarStyle.Continuous
        stsProgressBar.Value = 50
        ' 
        ' stsDmy
        ' 
        stsDmy.AutoSize = False
        stsDmy.BackColor = SystemColors.Control
        stsDmy.DisplayStyle = ToolStripItemDisplayStyle.Text
        stsDmy.Name = "stsDmy"
        stsDmy.Size = New Size(10, 38)
        ' 
        ' pbx
        ' 
        pbx.BackColor = Color.White
        pbx.Location = New Point(0, 84)
        pbx.Name = "pbx"
        pbx.Size = New Size(986, 351)
        pbx.TabIndex = 3
        pbx.TabStop = False
        ' 
        ' frmMain
        ' 
        AutoScaleDimensions = New SizeF(192F, 192F)
        AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(1393, 688)
        Controls.Add(pbx)
        Controls.Add(stsMain)
        Controls.Add(F)
        Controls.Add(mnuMain)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MainMenuStrip = mnuMain
        Name = "frmMain"
        StartPosition = FormStartPosition.Manual
        Text = "Turbo Guide Line"
        mnuMain.ResumeLayout(False)
        mnuMain.PerformLayout()
        F.ResumeLayout(False)
        F.PerformLayout()
        stsMain.ResumeLayout(False)
        stsMain.PerformLayout()
        CType(pbx, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub


End Class
