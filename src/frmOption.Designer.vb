Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmOption))
        Dim ListViewItem1 As ListViewItem = New ListViewItem({"1", "LEICA SL (Typ 601) - Leica Image Shuttle", "Leica Image Shuttle""", "1595", "1060", "0", "0"}, -1)
        Dim ListViewItem2 As ListViewItem = New ListViewItem("2")
        Dim ListViewItem3 As ListViewItem = New ListViewItem("3")
        Dim ListViewItem4 As ListViewItem = New ListViewItem("4")
        Me.tbcOption = New TabControl()
        Me.TabPage1 = New TabPage()
        Me.chkRev = New CheckBox()
        Me.cmbTrans = New ComboBox()
        Me.Label50 = New Label()
        Me.cmbImageMode = New ComboBox()
        Me.Label47 = New Label()
        Me.cmbP2PMode = New ComboBox()
        Me.GroupBox11 = New GroupBox()
        Me.cmbMouseCenter = New ComboBox()
        Me.Label46 = New Label()
        Me.Label45 = New Label()
        Me.cmbMouseRight = New ComboBox()
        Me.chkAlwaysTop = New CheckBox()
        Me.chkAutoRepaint = New CheckBox()
        Me.GroupBox6 = New GroupBox()
        Me.cmbGHK = New ComboBox()
        Me.chkGHKAlt = New CheckBox()
        Me.chkGHK = New CheckBox()
        Me.chkGHKSft = New CheckBox()
        Me.chkGHKCtrl = New CheckBox()
        Me.Label27 = New Label()
        Me.Label49 = New Label()
        Me.Label26 = New Label()
        Me.numDefAngle = New NumericUpDown()
        Me.Label2 = New Label()
        Me.numJudgeGap = New NumericUpDown()
        Me.Label48 = New Label()
        Me.NumInzTrans = New Label()
        Me.TabPage2 = New TabPage()
        Me.chkAftAutoRepaint = New CheckBox()
        Me.GroupBox8 = New GroupBox()
        Me.Label7 = New Label()
        Me.chkAutoFitDetect = New CheckBox()
        Me.Label28 = New Label()
        Me.numAutoFitCyc = New NumericUpDown()
        Me.Label1 = New Label()
        Me.btnFileSave = New Button()
        Me.btnFileOpen = New Button()
        Me.GroupBox2 = New GroupBox()
        Me.numAftHeightTGL = New NumericUpDown()
        Me.numAftWidthTGL = New NumericUpDown()
        Me.Label13 = New Label()
        Me.Label14 = New Label()
        Me.numAftTopTGL = New NumericUpDown()
        Me.numAftLeftTGL = New NumericUpDown()
        Me.Label15 = New Label()
        Me.Label16 = New Label()
        Me.GroupBox1 = New GroupBox()
        Me.numAftHeightTarget = New NumericUpDown()
        Me.numAftWidthTarget = New NumericUpDown()
        Me.Label9 = New Label()
        Me.Label10 = New Label()
        Me.numAftTopTarget = New NumericUpDown()
        Me.numAftLeftTarget = New NumericUpDown()
        Me.Label11 = New Label()
        Me.Label12 = New Label()
        Me.txtTarget = New TextBox()
        Me.Label8 = New Label()
        Me.chkAutoFit = New CheckBox()
        Me.TabPage3 = New TabPage()
        Me.grpFitEdit = New GroupBox()
        Me.btnGetWin = New Button()
        Me.lblFit = New Label()
        Me.Label51 = New Label()
        Me.numFitNo = New NumericUpDown()
        Me.Button1 = New Button()
        Me.txtFitMenu = New TextBox()
        Me.txtFitTitle = New TextBox()
        Me.Label34 = New Label()
        Me.Label33 = New Label()
        Me.GroupBox7 = New GroupBox()
        Me.numFitHeight = New NumericUpDown()
        Me.numFitWidth = New NumericUpDown()
        Me.Label29 = New Label()
        Me.Label30 = New Label()
        Me.numFitTop = New NumericUpDown()
        Me.numFitLeft = New NumericUpDown()
        Me.Label31 = New Label()
        Me.Label32 = New Label()
        Me.lvwFit = New ListView()
        Me.chFitFit = CType(New ColumnHeader(), ColumnHeader)
        Me.chFitTitle = CType(New ColumnHeader(), ColumnHeader)
        Me.chFitText = CType(New ColumnHeader(), ColumnHeader)
        Me.chFitLeft = CType(New ColumnHeader(), ColumnHeader)
        Me.chFitTop = CType(New ColumnHeader(), ColumnHeader)
        Me.chFitWidth = CType(New ColumnHeader(), ColumnHeader)
        Me.chFitHeight = CType(New ColumnHeader(), ColumnHeader)
        Me.TabPage4 = New TabPage()
        Me.GroupBox10 = New GroupBox()
        Me.Label41 = New Label()
        Me.cmbDefaultMode = New ComboBox()
        Me.cmbDefaultStyle = New ComboBox()
        Me.cmbDefaultWidth = New ComboBox()
        Me.cmbDefaultColor = New ComboBox()
        Me.Label42 = New Label()
        Me.Label43 = New Label()
        Me.Label44 = New Label()
        Me.GroupBox9 = New GroupBox()
        Me.Label36 = New Label()
        Me.cmbMesh = New ComboBox()
        Me.cmbMeshStyle = New ComboBox()
        Me.cmbMeshWidth = New ComboBox()
        Me.cmbMeshColor = New ComboBox()
        Me.Label37 = New Label()
        Me.Label38 = New Label()
        Me.Label39 = New Label()
        Me.grpStartWinPos = New GroupBox()
        Me.numWinPosHeight = New NumericUpDown()
        Me.numWinPosWidth = New NumericUpDown()
        Me.Label6 = New Label()
        Me.Label5 = New Label()
        Me.numWinPosTop = New NumericUpDown()
        Me.numWinPosLeft = New NumericUpDown()
        Me.Label3 = New Label()
        Me.Label4 = New Label()
        Me.GroupBox5 = New GroupBox()
        Me.cmbEdgeStyle = New ComboBox()
        Me.cmbEdgeWidth = New ComboBox()
        Me.cmbEdgeColor = New ComboBox()
        Me.Label23 = New Label()
        Me.Label24 = New Label()
        Me.Label25 = New Label()
        Me.chkEdge = New CheckBox()
        Me.GroupBox4 = New GroupBox()
        Me.cmbCCStyle = New ComboBox()
        Me.cmbCCWidth = New ComboBox()
        Me.cmbCCColor = New ComboBox()
        Me.Label20 = New Label()
        Me.Label21 = New Label()
        Me.Label22 = New Label()
        Me.chkCC = New CheckBox()
        Me.GroupBox3 = New GroupBox()
        Me.Label35 = New Label()
        Me.cmbMargin = New ComboBox()
        Me.cmbMarginStyle = New ComboBox()
        Me.cmbMarginWidth = New ComboBox()
        Me.cmbMarginColor = New ComboBox()
        Me.Label19 = New Label()
        Me.Label18 = New Label()
        Me.Label17 = New Label()
        Me.btnClose = New Button()
        Me.btnOK = New Button()
        Me.chFit = CType(New ColumnHeader(), ColumnHeader)
        Me.chTitle = CType(New ColumnHeader(), ColumnHeader)
        Me.chMenu = CType(New ColumnHeader(), ColumnHeader)
        Me.chLeft = CType(New ColumnHeader(), ColumnHeader)
        Me.chTop = CType(New ColumnHeader(), ColumnHeader)
        Me.chWidth = CType(New ColumnHeader(), ColumnHeader)
        Me.chHeight = CType(New ColumnHeader(), ColumnHeader)
        Me.ofdLoad = New OpenFileDialog()
        Me.sfdSave = New SaveFileDialog()
        Me.tbcOption.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.numDefAngle, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJudgeGap, ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.numAutoFitCyc, ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numAftHeightTGL, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAftWidthTGL, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAftTopTGL, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAftLeftTGL, ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numAftHeightTarget, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAftWidthTarget, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAftTopTarget, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAftLeftTarget, ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.grpFitEdit.SuspendLayout()
        CType(Me.numFitNo, ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.numFitHeight, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFitWidth, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFitTop, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFitLeft, ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.grpStartWinPos.SuspendLayout()
        CType(Me.numWinPosHeight, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWinPosWidth, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWinPosTop, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWinPosLeft, ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcOption
        '
        Me.tbcOption.Controls.Add(Me.TabPage1)
        Me.tbcOption.Controls.Add(Me.TabPage2)
        Me.tbcOption.Controls.Add(Me.TabPage3)
        Me.tbcOption.Controls.Add(Me.TabPage4)
        Me.tbcOption.Location = New System.Drawing.Point(30, 30)
        Me.tbcOption.Name = "tbcOption"
        Me.tbcOption.SelectedIndex = 0
        Me.tbcOption.Size = New System.Drawing.Size(984, 627)
        Me.tbcOption.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkRev)
        Me.TabPage1.Controls.Add(Me.cmbTrans)
        Me.TabPage1.Controls.Add(Me.Label50)
        Me.TabPage1.Controls.Add(Me.cmbImageMode)
        Me.TabPage1.Controls.Add(Me.Label47)
        Me.TabPage1.Controls.Add(Me.cmbP2PMode)
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.TabPage1.Controls.Add(Me.chkAlwaysTop)
        Me.TabPage1.Controls.Add(Me.chkAutoRepaint)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.Label49)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.numDefAngle)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.numJudgeGap)
        Me.TabPage1.Controls.Add(Me.Label48)
        Me.TabPage1.Controls.Add(Me.NumInzTrans)
        Me.TabPage1.Location = New System.Drawing.Point(8, 46)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(968, 573)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " General "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkRev
        '
        Me.chkRev.Location = New System.Drawing.Point(390, 71)
        Me.chkRev.Name = "chkRev"
        Me.chkRev.Size = New System.Drawing.Size(190, 36)
        Me.chkRev.TabIndex = 3
        Me.chkRev.Text = "↘ Negative"
        Me.chkRev.UseVisualStyleBackColor = True
        '
        'cmbTrans
        '
        Me.cmbTrans.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbTrans.FormattingEnabled = True
        Me.cmbTrans.Location = New System.Drawing.Point(201, 20)
        Me.cmbTrans.Name = "cmbTrans"
        Me.cmbTrans.Size = New System.Drawing.Size(114, 40)
        Me.cmbTrans.TabIndex = 1
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(460, 345)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(170, 32)
        Me.Label50.TabIndex = 23
        Me.Label50.Text = "Image Mode"
        Me.Label50.TextAlign = ContentAlignment.MiddleRight
        '
        'cmbImageMode
        '
        Me.cmbImageMode.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbImageMode.FormattingEnabled = True
        Me.cmbImageMode.Location = New System.Drawing.Point(640, 341)
        Me.cmbImageMode.Name = "cmbImageMode"
        Me.cmbImageMode.Size = New System.Drawing.Size(170, 40)
        Me.cmbImageMode.TabIndex = 8
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(460, 395)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(160, 32)
        Me.Label47.TabIndex = 21
        Me.Label47.Text = "Point to Point"
        Me.Label47.TextAlign = ContentAlignment.MiddleRight
        '
        'cmbP2PMode
        '
        Me.cmbP2PMode.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbP2PMode.FormattingEnabled = True
        Me.cmbP2PMode.Location = New System.Drawing.Point(640, 391)
        Me.cmbP2PMode.Name = "cmbP2PMode"
        Me.cmbP2PMode.Size = New System.Drawing.Size(170, 40)
        Me.cmbP2PMode.TabIndex = 9
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cmbMouseCenter)
        Me.GroupBox11.Controls.Add(Me.Label46)
        Me.GroupBox11.Controls.Add(Me.Label45)
        Me.GroupBox11.Controls.Add(Me.cmbMouseRight)
        Me.GroupBox11.Location = New System.Drawing.Point(20, 331)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(410, 150)
        Me.GroupBox11.TabIndex = 7
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Mouse"
        '
        'cmbMouseCenter
        '
        Me.cmbMouseCenter.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMouseCenter.FormattingEnabled = True
        Me.cmbMouseCenter.Location = New System.Drawing.Point(215, 90)
        Me.cmbMouseCenter.Name = "cmbMouseCenter"
        Me.cmbMouseCenter.Size = New System.Drawing.Size(170, 40)
        Me.cmbMouseCenter.TabIndex = 2
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(20, 94)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(185, 32)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Center Button"
        Me.Label46.TextAlign = ContentAlignment.MiddleRight
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(20, 44)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(185, 32)
        Me.Label45.TabIndex = 19
        Me.Label45.Text = "Right Button"
        Me.Label45.TextAlign = ContentAlignment.MiddleRight
        '
        'cmbMouseRight
        '
        Me.cmbMouseRight.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMouseRight.FormattingEnabled = True
        Me.cmbMouseRight.Location = New System.Drawing.Point(215, 40)
        Me.cmbMouseRight.Name = "cmbMouseRight"
        Me.cmbMouseRight.Size = New System.Drawing.Size(170, 40)
        Me.cmbMouseRight.TabIndex = 1
        '
        'chkAlwaysTop
        '
        Me.chkAlwaysTop.Location = New System.Drawing.Point(20, 129)
        Me.chkAlwaysTop.Name = "chkAlwaysTop"
        Me.chkAlwaysTop.Size = New System.Drawing.Size(220, 36)
        Me.chkAlwaysTop.TabIndex = 4
        Me.chkAlwaysTop.Text = "Always On Top"
        Me.chkAlwaysTop.UseVisualStyleBackColor = True
        '
        'chkAutoRepaint
        '
        Me.chkAutoRepaint.Location = New System.Drawing.Point(20, 175)
        Me.chkAutoRepaint.Name = "chkAutoRepaint"
        Me.chkAutoRepaint.Size = New System.Drawing.Size(200, 36)
        Me.chkAutoRepaint.TabIndex = 5
        Me.chkAutoRepaint.Text = "Auto Redraw"
        Me.chkAutoRepaint.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmbGHK)
        Me.GroupBox6.Controls.Add(Me.chkGHKAlt)
        Me.GroupBox6.Controls.Add(Me.chkGHK)
        Me.GroupBox6.Controls.Add(Me.chkGHKSft)
        Me.GroupBox6.Controls.Add(Me.chkGHKCtrl)
        Me.GroupBox6.Location = New System.Drawing.Point(20, 221)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(640, 100)
        Me.GroupBox6.TabIndex = 6
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Global HotKey"
        '
        'cmbGHK
        '
        Me.cmbGHK.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbGHK.FormattingEnabled = True
        Me.cmbGHK.Location = New System.Drawing.Point(505, 40)
        Me.cmbGHK.Name = "cmbGHK"
        Me.cmbGHK.Size = New System.Drawing.Size(115, 40)
        Me.cmbGHK.TabIndex = 5
        '
        'chkGHKAlt
        '
        Me.chkGHKAlt.Location = New System.Drawing.Point(395, 42)
        Me.chkGHKAlt.Name = "chkGHKAlt"
        Me.chkGHKAlt.Size = New System.Drawing.Size(100, 36)
        Me.chkGHKAlt.TabIndex = 4
        Me.chkGHKAlt.Text = "Alt"
        Me.chkGHKAlt.UseVisualStyleBackColor = True
        '
        'chkGHK
        '
        Me.chkGHK.Location = New System.Drawing.Point(20, 42)
        Me.chkGHK.Name = "chkGHK"
        Me.chkGHK.Size = New System.Drawing.Size(125, 36)
        Me.chkGHK.TabIndex = 1
        Me.chkGHK.Text = "Enable"
        Me.chkGHK.UseVisualStyleBackColor = True
        '
        'chkGHKSft
        '
        Me.chkGHKSft.Location = New System.Drawing.Point(285, 42)
        Me.chkGHKSft.Name = "chkGHKSft"
        Me.chkGHKSft.Size = New System.Drawing.Size(100, 36)
        Me.chkGHKSft.TabIndex = 3
        Me.chkGHKSft.Text = "Shift"
        Me.chkGHKSft.UseVisualStyleBackColor = True
        '
        'chkGHKCtrl
        '
        Me.chkGHKCtrl.Location = New System.Drawing.Point(175, 42)
        Me.chkGHKCtrl.Name = "chkGHKCtrl"
        Me.chkGHKCtrl.Size = New System.Drawing.Size(100, 36)
        Me.chkGHKCtrl.TabIndex = 2
        Me.chkGHKCtrl.Text = "Ctrl"
        Me.chkGHKCtrl.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(320, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(64, 32)
        Me.Label27.TabIndex = 13
        Me.Label27.Text = "deg"
        Me.Label27.TextAlign = ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(320, 23)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(50, 32)
        Me.Label49.TabIndex = 12
        Me.Label49.Text = "%"
        Me.Label49.TextAlign = ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(759, 444)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 32)
        Me.Label26.TabIndex = 12
        Me.Label26.Text = "%"
        Me.Label26.TextAlign = ContentAlignment.MiddleRight
        '
        'numDefAngle
        '
        Me.numDefAngle.Location = New System.Drawing.Point(201, 70)
        Me.numDefAngle.Maximum = New Decimal(New Integer() {8999, 0, 0, 131072})
        Me.numDefAngle.Minimum = New Decimal(New Integer() {8999, 0, 0, -2147352576})
        Me.numDefAngle.Name = "numDefAngle"
        Me.numDefAngle.Size = New System.Drawing.Size(114, 39)
        Me.numDefAngle.TabIndex = 2
        Me.numDefAngle.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 32)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Default Angle"
        Me.Label2.TextAlign = ContentAlignment.MiddleRight
        '
        'numJudgeGap
        '
        Me.numJudgeGap.Location = New System.Drawing.Point(640, 441)
        Me.numJudgeGap.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJudgeGap.Name = "numJudgeGap"
        Me.numJudgeGap.Size = New System.Drawing.Size(114, 39)
        Me.numJudgeGap.TabIndex = 9
        Me.numJudgeGap.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(20, 24)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(171, 32)
        Me.Label48.TabIndex = 5
        Me.Label48.Text = "Transparent"
        Me.Label48.TextAlign = ContentAlignment.MiddleRight
        '
        'NumInzTrans
        '
        Me.NumInzTrans.Location = New System.Drawing.Point(460, 444)
        Me.NumInzTrans.Name = "NumInzTrans"
        Me.NumInzTrans.Size = New System.Drawing.Size(170, 32)
        Me.NumInzTrans.TabIndex = 5
        Me.NumInzTrans.Text = "Gap"
        Me.NumInzTrans.TextAlign = ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkAftAutoRepaint)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.btnFileSave)
        Me.TabPage2.Controls.Add(Me.btnFileOpen)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.txtTarget)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.chkAutoFit)
        Me.TabPage2.Location = New System.Drawing.Point(8, 46)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(968, 573)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = " Auto Fit "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkAftAutoRepaint
        '
        Me.chkAftAutoRepaint.AutoSize = True
        Me.chkAftAutoRepaint.Location = New System.Drawing.Point(352, 18)
        Me.chkAftAutoRepaint.Name = "chkAftAutoRepaint"
        Me.chkAftAutoRepaint.Size = New System.Drawing.Size(185, 36)
        Me.chkAftAutoRepaint.TabIndex = 4
        Me.chkAftAutoRepaint.Text = "Auto Repaint"
        Me.chkAftAutoRepaint.UseVisualStyleBackColor = True
        Me.chkAftAutoRepaint.Visible = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Controls.Add(Me.chkAutoFitDetect)
        Me.GroupBox8.Controls.Add(Me.Label28)
        Me.GroupBox8.Controls.Add(Me.numAutoFitCyc)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Location = New System.Drawing.Point(20, 115)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(425, 145)
        Me.GroupBox8.TabIndex = 3
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Mode"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(230, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 32)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "s"
        '
        'chkAutoFitDetect
        '
        Me.chkAutoFitDetect.Location = New System.Drawing.Point(20, 89)
        Me.chkAutoFitDetect.Name = "chkAutoFitDetect"
        Me.chkAutoFitDetect.Size = New System.Drawing.Size(250, 36)
        Me.chkAutoFitDetect.TabIndex = 2
        Me.chkAutoFitDetect.Text = "Change Detection"
        Me.chkAutoFitDetect.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(265, 45)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(155, 32)
        Me.Label28.TabIndex = 15
        Me.Label28.Text = "(0 to disable)"
        Me.Label28.TextAlign = ContentAlignment.MiddleRight
        '
        'numAutoFitCyc
        '
        Me.numAutoFitCyc.Location = New System.Drawing.Point(111, 40)
        Me.numAutoFitCyc.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numAutoFitCyc.Name = "numAutoFitCyc"
        Me.numAutoFitCyc.Size = New System.Drawing.Size(114, 39)
        Me.numAutoFitCyc.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 32)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Cycle"
        Me.Label1.TextAlign = ContentAlignment.MiddleRight
        '
        'btnFileSave
        '
        Me.btnFileSave.Enabled = False
        Me.btnFileSave.Image = CType(resources.GetObject("btnFileSave.Image"), System.Drawing.Image)
        Me.btnFileSave.Location = New System.Drawing.Point(285, 5)
        Me.btnFileSave.Margin = New Padding(0)
        Me.btnFileSave.Name = "btnFileSave"
        Me.btnFileSave.Size = New System.Drawing.Size(64, 64)
        Me.btnFileSave.TabIndex = 7
        Me.btnFileSave.UseVisualStyleBackColor = True
        Me.btnFileSave.Visible = False
        '
        'btnFileOpen
        '
        Me.btnFileOpen.Enabled = False
        Me.btnFileOpen.Image = CType(resources.GetObject("btnFileOpen.Image"), System.Drawing.Image)
        Me.btnFileOpen.Location = New System.Drawing.Point(216, 3)
        Me.btnFileOpen.Name = "btnFileOpen"
        Me.btnFileOpen.Padding = New Padding(5)
        Me.btnFileOpen.Size = New System.Drawing.Size(64, 64)
        Me.btnFileOpen.TabIndex = 6
        Me.btnFileOpen.UseVisualStyleBackColor = True
        Me.btnFileOpen.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.numAftHeightTGL)
        Me.GroupBox2.Controls.Add(Me.numAftWidthTGL)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.numAftTopTGL)
        Me.GroupBox2.Controls.Add(Me.numAftLeftTGL)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 270)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(265, 246)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "TGL"
        '
        'numAftHeightTGL
        '
        Me.numAftHeightTGL.Location = New System.Drawing.Point(126, 187)
        Me.numAftHeightTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftHeightTGL.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftHeightTGL.Name = "numAftHeightTGL"
        Me.numAftHeightTGL.Size = New System.Drawing.Size(114, 39)
        Me.numAftHeightTGL.TabIndex = 4
        '
        'numAftWidthTGL
        '
        Me.numAftWidthTGL.Location = New System.Drawing.Point(126, 138)
        Me.numAftWidthTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftWidthTGL.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftWidthTGL.Name = "numAftWidthTGL"
        Me.numAftWidthTGL.Size = New System.Drawing.Size(114, 39)
        Me.numAftWidthTGL.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(20, 190)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 32)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Height"
        Me.Label13.TextAlign = ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(20, 141)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 32)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Width"
        Me.Label14.TextAlign = ContentAlignment.MiddleRight
        '
        'numAftTopTGL
        '
        Me.numAftTopTGL.Location = New System.Drawing.Point(126, 89)
        Me.numAftTopTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftTopTGL.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftTopTGL.Name = "numAftTopTGL"
        Me.numAftTopTGL.Size = New System.Drawing.Size(114, 39)
        Me.numAftTopTGL.TabIndex = 2
        '
        'numAftLeftTGL
        '
        Me.numAftLeftTGL.Location = New System.Drawing.Point(126, 40)
        Me.numAftLeftTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftLeftTGL.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftLeftTGL.Name = "numAftLeftTGL"
        Me.numAftLeftTGL.Size = New System.Drawing.Size(114, 39)
        Me.numAftLeftTGL.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(20, 92)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 32)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Top"
        Me.Label15.TextAlign = ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(20, 43)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 32)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Left"
        Me.Label16.TextAlign = ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numAftHeightTarget)
        Me.GroupBox1.Controls.Add(Me.numAftWidthTarget)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.numAftTopTarget)
        Me.GroupBox1.Controls.Add(Me.numAftLeftTarget)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(305, 270)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(265, 246)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Target"
        '
        'numAftHeightTarget
        '
        Me.numAftHeightTarget.Location = New System.Drawing.Point(126, 187)
        Me.numAftHeightTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftHeightTarget.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftHeightTarget.Name = "numAftHeightTarget"
        Me.numAftHeightTarget.Size = New System.Drawing.Size(114, 39)
        Me.numAftHeightTarget.TabIndex = 4
        '
        'numAftWidthTarget
        '
        Me.numAftWidthTarget.Location = New System.Drawing.Point(126, 138)
        Me.numAftWidthTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftWidthTarget.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftWidthTarget.Name = "numAftWidthTarget"
        Me.numAftWidthTarget.Size = New System.Drawing.Size(114, 39)
        Me.numAftWidthTarget.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(20, 190)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 32)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Height"
        Me.Label9.TextAlign = ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(20, 141)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 32)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Width"
        Me.Label10.TextAlign = ContentAlignment.MiddleRight
        '
        'numAftTopTarget
        '
        Me.numAftTopTarget.Location = New System.Drawing.Point(126, 89)
        Me.numAftTopTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftTopTarget.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftTopTarget.Name = "numAftTopTarget"
        Me.numAftTopTarget.Size = New System.Drawing.Size(114, 39)
        Me.numAftTopTarget.TabIndex = 2
        '
        'numAftLeftTarget
        '
        Me.numAftLeftTarget.Location = New System.Drawing.Point(126, 40)
        Me.numAftLeftTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAftLeftTarget.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numAftLeftTarget.Name = "numAftLeftTarget"
        Me.numAftLeftTarget.Size = New System.Drawing.Size(114, 39)
        Me.numAftLeftTarget.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(20, 92)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 32)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Top"
        Me.Label11.TextAlign = ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 43)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 32)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Left"
        Me.Label12.TextAlign = ContentAlignment.MiddleRight
        '
        'txtTarget
        '
        Me.txtTarget.Location = New System.Drawing.Point(266, 66)
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.Size = New System.Drawing.Size(682, 39)
        Me.txtTarget.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(20, 69)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(236, 32)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Target Window Title"
        Me.Label8.TextAlign = ContentAlignment.MiddleRight
        '
        'chkAutoFit
        '
        Me.chkAutoFit.AutoSize = True
        Me.chkAutoFit.Location = New System.Drawing.Point(20, 20)
        Me.chkAutoFit.Name = "chkAutoFit"
        Me.chkAutoFit.Size = New System.Drawing.Size(153, 36)
        Me.chkAutoFit.TabIndex = 1
        Me.chkAutoFit.Text = "Auto Start"
        Me.chkAutoFit.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpFitEdit)
        Me.TabPage3.Controls.Add(Me.lvwFit)
        Me.TabPage3.Location = New System.Drawing.Point(8, 46)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(968, 573)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = " Manual Fit"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpFitEdit
        '
        Me.grpFitEdit.Controls.Add(Me.btnGetWin)
        Me.grpFitEdit.Controls.Add(Me.lblFit)
        Me.grpFitEdit.Controls.Add(Me.Label51)
        Me.grpFitEdit.Controls.Add(Me.numFitNo)
        Me.grpFitEdit.Controls.Add(Me.Button1)
        Me.grpFitEdit.Controls.Add(Me.txtFitMenu)
        Me.grpFitEdit.Controls.Add(Me.txtFitTitle)
        Me.grpFitEdit.Controls.Add(Me.Label34)
        Me.grpFitEdit.Controls.Add(Me.Label33)
        Me.grpFitEdit.Controls.Add(Me.GroupBox7)
        Me.grpFitEdit.Enabled = False
        Me.grpFitEdit.Location = New System.Drawing.Point(20, 205)
        Me.grpFitEdit.Name = "grpFitEdit"
        Me.grpFitEdit.Size = New System.Drawing.Size(928, 348)
        Me.grpFitEdit.TabIndex = 2
        Me.grpFitEdit.TabStop = False
        Me.grpFitEdit.Text = "Edit ..."
        '
        'btnGetWin
        '
        Me.btnGetWin.Location = New System.Drawing.Point(555, 195)
        Me.btnGetWin.Name = "btnGetWin"
        Me.btnGetWin.Size = New System.Drawing.Size(150, 50)
        Me.btnGetWin.TabIndex = 4
        Me.btnGetWin.Text = "Pick"
        Me.btnGetWin.UseVisualStyleBackColor = True
        '
        'lblFit
        '
        Me.lblFit.AutoSize = True
        Me.lblFit.Location = New System.Drawing.Point(194, 40)
        Me.lblFit.Name = "lblFit"
        Me.lblFit.Size = New System.Drawing.Size(34, 32)
        Me.lblFit.TabIndex = 23
        Me.lblFit.Text = " 0"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(20, 40)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(164, 32)
        Me.Label51.TabIndex = 22
        Me.Label51.Text = "Fit No"
        '
        'numFitNo
        '
        Me.numFitNo.Location = New System.Drawing.Point(783, 33)
        Me.numFitNo.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numFitNo.Name = "numFitNo"
        Me.numFitNo.Size = New System.Drawing.Size(114, 39)
        Me.numFitNo.TabIndex = 21
        Me.numFitNo.Value = New Decimal(New Integer() {8, 0, 0, 0})
        Me.numFitNo.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(555, 278)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(150, 50)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Update"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtFitMenu
        '
        Me.txtFitMenu.Location = New System.Drawing.Point(194, 131)
        Me.txtFitMenu.Name = "txtFitMenu"
        Me.txtFitMenu.Size = New System.Drawing.Size(709, 39)
        Me.txtFitMenu.TabIndex = 2
        '
        'txtFitTitle
        '
        Me.txtFitTitle.Location = New System.Drawing.Point(194, 82)
        Me.txtFitTitle.Name = "txtFitTitle"
        Me.txtFitTitle.Size = New System.Drawing.Size(709, 39)
        Me.txtFitTitle.TabIndex = 1
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(20, 134)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(164, 32)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "MenuText"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(20, 85)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(164, 32)
        Me.Label33.TabIndex = 15
        Me.Label33.Text = "Window Title"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.numFitHeight)
        Me.GroupBox7.Controls.Add(Me.numFitWidth)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.numFitTop)
        Me.GroupBox7.Controls.Add(Me.numFitLeft)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.Label32)
        Me.GroupBox7.Location = New System.Drawing.Point(20, 180)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(515, 148)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Position"
        '
        'numFitHeight
        '
        Me.numFitHeight.Location = New System.Drawing.Point(376, 89)
        Me.numFitHeight.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numFitHeight.Name = "numFitHeight"
        Me.numFitHeight.Size = New System.Drawing.Size(114, 39)
        Me.numFitHeight.TabIndex = 4
        '
        'numFitWidth
        '
        Me.numFitWidth.Location = New System.Drawing.Point(376, 40)
        Me.numFitWidth.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numFitWidth.Name = "numFitWidth"
        Me.numFitWidth.Size = New System.Drawing.Size(114, 39)
        Me.numFitWidth.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(270, 92)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(96, 32)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Height"
        Me.Label29.TextAlign = ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(270, 43)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 32)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Width"
        Me.Label30.TextAlign = ContentAlignment.MiddleRight
        '
        'numFitTop
        '
        Me.numFitTop.Location = New System.Drawing.Point(126, 89)
        Me.numFitTop.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numFitTop.Minimum = New Decimal(New Integer() {99999, 0, 0, -2147483648})
        Me.numFitTop.Name = "numFitTop"
        Me.numFitTop.Size = New System.Drawing.Size(114, 39)
        Me.numFitTop.TabIndex = 2
        '
        'numFitLeft
        '
        Me.numFitLeft.Location = New System.Drawing.Point(126, 40)
        Me.numFitLeft.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numFitLeft.Minimum = New Decimal(New Integer() {99999, 0, 0, -2147483648})
        Me.numFitLeft.Name = "numFitLeft"
        Me.numFitLeft.Size = New System.Drawing.Size(114, 39)
        Me.numFitLeft.TabIndex = 1
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(20, 92)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(96, 32)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Top"
        Me.Label31.TextAlign = ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(20, 43)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(96, 32)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Left"
        Me.Label32.TextAlign = ContentAlignment.MiddleRight
        '
        'lvwFit
        '
        Me.lvwFit.Columns.AddRange(New ColumnHeader() {Me.chFitFit, Me.chFitTitle, Me.chFitText, Me.chFitLeft, Me.chFitTop, Me.chFitWidth, Me.chFitHeight})
        Me.lvwFit.FullRowSelect = True
        Me.lvwFit.Items.AddRange(New ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4})
        Me.lvwFit.Location = New System.Drawing.Point(20, 20)
        Me.lvwFit.Name = "lvwFit"
        Me.lvwFit.Size = New System.Drawing.Size(928, 175)
        Me.lvwFit.TabIndex = 1
        Me.lvwFit.UseCompatibleStateImageBehavior = False
        Me.lvwFit.View = View.Details
        '
        'chFitFit
        '
        Me.chFitFit.Text = "No"
        Me.chFitFit.Width = 50
        '
        'chFitTitle
        '
        Me.chFitTitle.Text = "Window Title"
        Me.chFitTitle.Width = 260
        '
        'chFitText
        '
        Me.chFitText.Text = "Menu Text"
        Me.chFitText.Width = 260
        '
        'chFitLeft
        '
        Me.chFitLeft.Text = "Left"
        Me.chFitLeft.TextAlign = HorizontalAlignment.Center
        Me.chFitLeft.Width = 80
        '
        'chFitTop
        '
        Me.chFitTop.Text = "Top"
        Me.chFitTop.TextAlign = HorizontalAlignment.Center
        Me.chFitTop.Width = 80
        '
        'chFitWidth
        '
        Me.chFitWidth.Text = "Width"
        Me.chFitWidth.TextAlign = HorizontalAlignment.Right
        Me.chFitWidth.Width = 80
        '
        'chFitHeight
        '
        Me.chFitHeight.Text = "Height"
        Me.chFitHeight.TextAlign = HorizontalAlignment.Right
        Me.chFitHeight.Width = 80
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox10)
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.grpStartWinPos)
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Location = New System.Drawing.Point(8, 46)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(968, 573)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = " Startup"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label41)
        Me.GroupBox10.Controls.Add(Me.cmbDefaultMode)
        Me.GroupBox10.Controls.Add(Me.cmbDefaultStyle)
        Me.GroupBox10.Controls.Add(Me.cmbDefaultWidth)
        Me.GroupBox10.Controls.Add(Me.cmbDefaultColor)
        Me.GroupBox10.Controls.Add(Me.Label42)
        Me.GroupBox10.Controls.Add(Me.Label43)
        Me.GroupBox10.Controls.Add(Me.Label44)
        Me.GroupBox10.Location = New System.Drawing.Point(20, 276)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(265, 246)
        Me.GroupBox10.TabIndex = 4
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Default"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(20, 44)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(77, 32)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Mode"
        '
        'cmbDefaultMode
        '
        Me.cmbDefaultMode.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbDefaultMode.FormattingEnabled = True
        Me.cmbDefaultMode.Location = New System.Drawing.Point(126, 40)
        Me.cmbDefaultMode.Name = "cmbDefaultMode"
        Me.cmbDefaultMode.Size = New System.Drawing.Size(114, 40)
        Me.cmbDefaultMode.TabIndex = 1
        '
        'cmbDefaultStyle
        '
        Me.cmbDefaultStyle.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbDefaultStyle.FormattingEnabled = True
        Me.cmbDefaultStyle.Location = New System.Drawing.Point(126, 138)
        Me.cmbDefaultStyle.Name = "cmbDefaultStyle"
        Me.cmbDefaultStyle.Size = New System.Drawing.Size(114, 40)
        Me.cmbDefaultStyle.TabIndex = 3
        '
        'cmbDefaultWidth
        '
        Me.cmbDefaultWidth.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbDefaultWidth.FormattingEnabled = True
        Me.cmbDefaultWidth.Location = New System.Drawing.Point(126, 89)
        Me.cmbDefaultWidth.Name = "cmbDefaultWidth"
        Me.cmbDefaultWidth.Size = New System.Drawing.Size(114, 40)
        Me.cmbDefaultWidth.TabIndex = 2
        '
        'cmbDefaultColor
        '
        Me.cmbDefaultColor.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbDefaultColor.FormattingEnabled = True
        Me.cmbDefaultColor.Location = New System.Drawing.Point(126, 187)
        Me.cmbDefaultColor.Name = "cmbDefaultColor"
        Me.cmbDefaultColor.Size = New System.Drawing.Size(114, 40)
        Me.cmbDefaultColor.TabIndex = 4
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(20, 142)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(66, 32)
        Me.Label42.TabIndex = 3
        Me.Label42.Text = "Style"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(20, 93)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(78, 32)
        Me.Label43.TabIndex = 2
        Me.Label43.Text = "Width"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(20, 191)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(71, 32)
        Me.Label44.TabIndex = 1
        Me.Label44.Text = "Color"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label36)
        Me.GroupBox9.Controls.Add(Me.cmbMesh)
        Me.GroupBox9.Controls.Add(Me.cmbMeshStyle)
        Me.GroupBox9.Controls.Add(Me.cmbMeshWidth)
        Me.GroupBox9.Controls.Add(Me.cmbMeshColor)
        Me.GroupBox9.Controls.Add(Me.Label37)
        Me.GroupBox9.Controls.Add(Me.Label38)
        Me.GroupBox9.Controls.Add(Me.Label39)
        Me.GroupBox9.Location = New System.Drawing.Point(590, 276)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(265, 246)
        Me.GroupBox9.TabIndex = 6
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Mesh"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(20, 44)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(56, 32)
        Me.Label36.TabIndex = 5
        Me.Label36.Text = "Gap"
        '
        'cmbMesh
        '
        Me.cmbMesh.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMesh.FormattingEnabled = True
        Me.cmbMesh.Location = New System.Drawing.Point(126, 40)
        Me.cmbMesh.Name = "cmbMesh"
        Me.cmbMesh.Size = New System.Drawing.Size(114, 40)
        Me.cmbMesh.TabIndex = 1
        '
        'cmbMeshStyle
        '
        Me.cmbMeshStyle.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMeshStyle.FormattingEnabled = True
        Me.cmbMeshStyle.Location = New System.Drawing.Point(126, 138)
        Me.cmbMeshStyle.Name = "cmbMeshStyle"
        Me.cmbMeshStyle.Size = New System.Drawing.Size(114, 40)
        Me.cmbMeshStyle.TabIndex = 3
        '
        'cmbMeshWidth
        '
        Me.cmbMeshWidth.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMeshWidth.FormattingEnabled = True
        Me.cmbMeshWidth.Location = New System.Drawing.Point(126, 89)
        Me.cmbMeshWidth.Name = "cmbMeshWidth"
        Me.cmbMeshWidth.Size = New System.Drawing.Size(114, 40)
        Me.cmbMeshWidth.TabIndex = 2
        '
        'cmbMeshColor
        '
        Me.cmbMeshColor.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMeshColor.FormattingEnabled = True
        Me.cmbMeshColor.Location = New System.Drawing.Point(126, 187)
        Me.cmbMeshColor.Name = "cmbMeshColor"
        Me.cmbMeshColor.Size = New System.Drawing.Size(114, 40)
        Me.cmbMeshColor.TabIndex = 4
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(20, 142)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(66, 32)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "Style"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(20, 93)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(78, 32)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "Width"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(20, 191)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(71, 32)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "Color"
        '
        'grpStartWinPos
        '
        Me.grpStartWinPos.Controls.Add(Me.numWinPosHeight)
        Me.grpStartWinPos.Controls.Add(Me.numWinPosWidth)
        Me.grpStartWinPos.Controls.Add(Me.Label6)
        Me.grpStartWinPos.Controls.Add(Me.Label5)
        Me.grpStartWinPos.Controls.Add(Me.numWinPosTop)
        Me.grpStartWinPos.Controls.Add(Me.numWinPosLeft)
        Me.grpStartWinPos.Controls.Add(Me.Label3)
        Me.grpStartWinPos.Controls.Add(Me.Label4)
        Me.grpStartWinPos.Location = New System.Drawing.Point(20, 20)
        Me.grpStartWinPos.Name = "grpStartWinPos"
        Me.grpStartWinPos.Size = New System.Drawing.Size(265, 246)
        Me.grpStartWinPos.TabIndex = 1
        Me.grpStartWinPos.TabStop = False
        Me.grpStartWinPos.Text = "Start Position"
        '
        'numWinPosHeight
        '
        Me.numWinPosHeight.Location = New System.Drawing.Point(126, 187)
        Me.numWinPosHeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numWinPosHeight.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numWinPosHeight.Name = "numWinPosHeight"
        Me.numWinPosHeight.Size = New System.Drawing.Size(114, 39)
        Me.numWinPosHeight.TabIndex = 4
        '
        'numWinPosWidth
        '
        Me.numWinPosWidth.Location = New System.Drawing.Point(126, 138)
        Me.numWinPosWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numWinPosWidth.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numWinPosWidth.Name = "numWinPosWidth"
        Me.numWinPosWidth.Size = New System.Drawing.Size(114, 39)
        Me.numWinPosWidth.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 190)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 32)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Height"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 141)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 32)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Width"
        '
        'numWinPosTop
        '
        Me.numWinPosTop.Location = New System.Drawing.Point(126, 89)
        Me.numWinPosTop.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numWinPosTop.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numWinPosTop.Name = "numWinPosTop"
        Me.numWinPosTop.Size = New System.Drawing.Size(114, 39)
        Me.numWinPosTop.TabIndex = 2
        '
        'numWinPosLeft
        '
        Me.numWinPosLeft.Location = New System.Drawing.Point(126, 40)
        Me.numWinPosLeft.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numWinPosLeft.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numWinPosLeft.Name = "numWinPosLeft"
        Me.numWinPosLeft.Size = New System.Drawing.Size(114, 39)
        Me.numWinPosLeft.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 32)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Top"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 32)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Left"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmbEdgeStyle)
        Me.GroupBox5.Controls.Add(Me.cmbEdgeWidth)
        Me.GroupBox5.Controls.Add(Me.cmbEdgeColor)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.chkEdge)
        Me.GroupBox5.Location = New System.Drawing.Point(590, 20)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(265, 246)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Edge"
        '
        'cmbEdgeStyle
        '
        Me.cmbEdgeStyle.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbEdgeStyle.FormattingEnabled = True
        Me.cmbEdgeStyle.Location = New System.Drawing.Point(126, 138)
        Me.cmbEdgeStyle.Name = "cmbEdgeStyle"
        Me.cmbEdgeStyle.Size = New System.Drawing.Size(114, 40)
        Me.cmbEdgeStyle.TabIndex = 3
        '
        'cmbEdgeWidth
        '
        Me.cmbEdgeWidth.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbEdgeWidth.FormattingEnabled = True
        Me.cmbEdgeWidth.Location = New System.Drawing.Point(126, 89)
        Me.cmbEdgeWidth.Name = "cmbEdgeWidth"
        Me.cmbEdgeWidth.Size = New System.Drawing.Size(114, 40)
        Me.cmbEdgeWidth.TabIndex = 2
        '
        'cmbEdgeColor
        '
        Me.cmbEdgeColor.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbEdgeColor.FormattingEnabled = True
        Me.cmbEdgeColor.Location = New System.Drawing.Point(126, 187)
        Me.cmbEdgeColor.Name = "cmbEdgeColor"
        Me.cmbEdgeColor.Size = New System.Drawing.Size(114, 40)
        Me.cmbEdgeColor.TabIndex = 4
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(20, 142)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(66, 32)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Style"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(20, 93)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(78, 32)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Width"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(20, 191)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(71, 32)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Color"
        '
        'chkEdge
        '
        Me.chkEdge.AutoSize = True
        Me.chkEdge.Location = New System.Drawing.Point(20, 40)
        Me.chkEdge.Name = "chkEdge"
        Me.chkEdge.Size = New System.Drawing.Size(117, 36)
        Me.chkEdge.TabIndex = 1
        Me.chkEdge.Text = "Enable"
        Me.chkEdge.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmbCCStyle)
        Me.GroupBox4.Controls.Add(Me.cmbCCWidth)
        Me.GroupBox4.Controls.Add(Me.cmbCCColor)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.chkCC)
        Me.GroupBox4.Location = New System.Drawing.Point(305, 20)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(265, 246)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Center Cross"
        '
        'cmbCCStyle
        '
        Me.cmbCCStyle.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbCCStyle.FormattingEnabled = True
        Me.cmbCCStyle.Location = New System.Drawing.Point(126, 138)
        Me.cmbCCStyle.Name = "cmbCCStyle"
        Me.cmbCCStyle.Size = New System.Drawing.Size(114, 40)
        Me.cmbCCStyle.TabIndex = 3
        '
        'cmbCCWidth
        '
        Me.cmbCCWidth.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbCCWidth.FormattingEnabled = True
        Me.cmbCCWidth.Location = New System.Drawing.Point(126, 89)
        Me.cmbCCWidth.Name = "cmbCCWidth"
        Me.cmbCCWidth.Size = New System.Drawing.Size(114, 40)
        Me.cmbCCWidth.TabIndex = 2
        '
        'cmbCCColor
        '
        Me.cmbCCColor.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbCCColor.FormattingEnabled = True
        Me.cmbCCColor.Location = New System.Drawing.Point(126, 187)
        Me.cmbCCColor.Name = "cmbCCColor"
        Me.cmbCCColor.Size = New System.Drawing.Size(114, 40)
        Me.cmbCCColor.TabIndex = 4
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(20, 142)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(66, 32)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Style"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(20, 93)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(78, 32)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "Width"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(20, 191)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 32)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Color"
        '
        'chkCC
        '
        Me.chkCC.AutoSize = True
        Me.chkCC.Location = New System.Drawing.Point(20, 40)
        Me.chkCC.Name = "chkCC"
        Me.chkCC.Size = New System.Drawing.Size(117, 36)
        Me.chkCC.TabIndex = 1
        Me.chkCC.Text = "Enable"
        Me.chkCC.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.cmbMargin)
        Me.GroupBox3.Controls.Add(Me.cmbMarginStyle)
        Me.GroupBox3.Controls.Add(Me.cmbMarginWidth)
        Me.GroupBox3.Controls.Add(Me.cmbMarginColor)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Location = New System.Drawing.Point(305, 276)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(265, 246)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Margin"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(20, 44)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(90, 32)
        Me.Label35.TabIndex = 5
        Me.Label35.Text = "Margin"
        '
        'cmbMargin
        '
        Me.cmbMargin.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMargin.FormattingEnabled = True
        Me.cmbMargin.Location = New System.Drawing.Point(126, 40)
        Me.cmbMargin.Name = "cmbMargin"
        Me.cmbMargin.Size = New System.Drawing.Size(114, 40)
        Me.cmbMargin.TabIndex = 1
        '
        'cmbMarginStyle
        '
        Me.cmbMarginStyle.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMarginStyle.FormattingEnabled = True
        Me.cmbMarginStyle.Location = New System.Drawing.Point(126, 138)
        Me.cmbMarginStyle.Name = "cmbMarginStyle"
        Me.cmbMarginStyle.Size = New System.Drawing.Size(114, 40)
        Me.cmbMarginStyle.TabIndex = 3
        '
        'cmbMarginWidth
        '
        Me.cmbMarginWidth.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMarginWidth.FormattingEnabled = True
        Me.cmbMarginWidth.Location = New System.Drawing.Point(126, 89)
        Me.cmbMarginWidth.Name = "cmbMarginWidth"
        Me.cmbMarginWidth.Size = New System.Drawing.Size(114, 40)
        Me.cmbMarginWidth.TabIndex = 2
        '
        'cmbMarginColor
        '
        Me.cmbMarginColor.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMarginColor.FormattingEnabled = True
        Me.cmbMarginColor.Location = New System.Drawing.Point(126, 187)
        Me.cmbMarginColor.Name = "cmbMarginColor"
        Me.cmbMarginColor.Size = New System.Drawing.Size(114, 40)
        Me.cmbMarginColor.TabIndex = 4
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(20, 142)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(66, 32)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Style"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(20, 93)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(78, 32)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Width"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(20, 191)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(71, 32)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Color"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(864, 677)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(150, 50)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(694, 677)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(150, 50)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'chFit
        '
        Me.chFit.DisplayIndex = 0
        Me.chFit.Text = "FIT"
        '
        'chTitle
        '
        Me.chTitle.DisplayIndex = 1
        Me.chTitle.Text = "Title"
        Me.chTitle.Width = 293
        '
        'chMenu
        '
        Me.chMenu.DisplayIndex = 2
        Me.chMenu.Text = "MenuText"
        Me.chMenu.Width = 293
        '
        'chLeft
        '
        Me.chLeft.DisplayIndex = 3
        Me.chLeft.Text = "Left"
        Me.chLeft.Width = 85
        '
        'chTop
        '
        Me.chTop.DisplayIndex = 4
        Me.chTop.Text = "Top"
        Me.chTop.Width = 85
        '
        'chWidth
        '
        Me.chWidth.DisplayIndex = 5
        Me.chWidth.Text = "Width"
        Me.chWidth.Width = 85
        '
        'chHeight
        '
        Me.chHeight.DisplayIndex = 6
        Me.chHeight.Text = "Height"
        Me.chHeight.Width = 85
        '
        'ofdLoad
        '
        Me.ofdLoad.Filter = "JSONファイル|*.json|すべてのファイル|*.*"
        '
        'sfdSave
        '
        Me.sfdSave.Filter = "JSONファイル|*.json|すべてのファイル|*.*"
        '
        'frmOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(1034, 747)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tbcOption)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Option"
        Me.tbcOption.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.numDefAngle, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJudgeGap, ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.numAutoFitCyc, ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.numAftHeightTGL, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAftWidthTGL, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAftTopTGL, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAftLeftTGL, ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.numAftHeightTarget, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAftWidthTarget, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAftTopTarget, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAftLeftTarget, ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.grpFitEdit.ResumeLayout(False)
        Me.grpFitEdit.PerformLayout()
        CType(Me.numFitNo, ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.numFitHeight, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFitWidth, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFitTop, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFitLeft, ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.grpStartWinPos.ResumeLayout(False)
        Me.grpStartWinPos.PerformLayout()
        CType(Me.numWinPosHeight, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWinPosWidth, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWinPosTop, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWinPosLeft, ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
