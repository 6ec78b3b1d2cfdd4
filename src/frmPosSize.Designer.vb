<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosSize
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSize))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnFileOpen = New System.Windows.Forms.Button()
        Me.imlPOS192 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnFileSave = New System.Windows.Forms.Button()
        Me.sfdSave = New System.Windows.Forms.SaveFileDialog()
        Me.ofdLoad = New System.Windows.Forms.OpenFileDialog()
        Me.btnOptStart = New System.Windows.Forms.Button()
        Me.grpMe = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.numHeightTGL = New System.Windows.Forms.NumericUpDown()
        Me.numWidthTGL = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numTopTGL = New System.Windows.Forms.NumericUpDown()
        Me.numLeftTGL = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numPbxWidth = New System.Windows.Forms.NumericUpDown()
        Me.numPbxHeight = New System.Windows.Forms.NumericUpDown()
        Me.grpTarget = New System.Windows.Forms.GroupBox()
        Me.numHeightTarget = New System.Windows.Forms.NumericUpDown()
        Me.numWidthTarget = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.numTopTarget = New System.Windows.Forms.NumericUpDown()
        Me.numLeftTarget = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnRev = New System.Windows.Forms.Button()
        Me.imlPOS96 = New System.Windows.Forms.ImageList(Me.components)
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpMe.SuspendLayout()
        CType(Me.numHeightTGL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWidthTGL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTopTGL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLeftTGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numPbxWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPbxHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTarget.SuspendLayout()
        CType(Me.numHeightTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWidthTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTopTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLeftTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(409, 306)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(150, 50)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Visible = False
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(579, 306)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(150, 50)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnFileOpen
        '
        Me.btnFileOpen.Enabled = False
        Me.btnFileOpen.ImageIndex = 0
        Me.btnFileOpen.ImageList = Me.imlPOS192
        Me.btnFileOpen.Location = New System.Drawing.Point(20, 306)
        Me.btnFileOpen.Name = "btnFileOpen"
        Me.btnFileOpen.Size = New System.Drawing.Size(48, 48)
        Me.btnFileOpen.TabIndex = 3
        Me.btnFileOpen.UseVisualStyleBackColor = True
        '
        'imlPOS192
        '
        Me.imlPOS192.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlPOS192.ImageStream = CType(resources.GetObject("imlPOS192.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlPOS192.TransparentColor = System.Drawing.Color.Transparent
        Me.imlPOS192.Images.SetKeyName(0, "OpenFile.png")
        Me.imlPOS192.Images.SetKeyName(1, "Save.png")
        Me.imlPOS192.Images.SetKeyName(2, "MoveProperty.png")
        Me.imlPOS192.Images.SetKeyName(3, "Activity.png")
        '
        'btnFileSave
        '
        Me.btnFileSave.Enabled = False
        Me.btnFileSave.ImageIndex = 1
        Me.btnFileSave.ImageList = Me.imlPOS192
        Me.btnFileSave.Location = New System.Drawing.Point(73, 306)
        Me.btnFileSave.Name = "btnFileSave"
        Me.btnFileSave.Size = New System.Drawing.Size(48, 48)
        Me.btnFileSave.TabIndex = 4
        Me.btnFileSave.UseVisualStyleBackColor = True
        '
        'sfdSave
        '
        Me.sfdSave.Filter = "Position Size Files (*.pos)|*.pos|All Files (*.*)|*.*"
        '
        'ofdLoad
        '
        Me.ofdLoad.Filter = "Position Size Files (*.pos)|*.pos|All Files (*.*)|*.*"
        '
        'btnOptStart
        '
        Me.btnOptStart.Enabled = False
        Me.btnOptStart.ImageKey = "MoveProperty.png"
        Me.btnOptStart.ImageList = Me.imlPOS192
        Me.btnOptStart.Location = New System.Drawing.Point(126, 306)
        Me.btnOptStart.Name = "btnOptStart"
        Me.btnOptStart.Size = New System.Drawing.Size(48, 48)
        Me.btnOptStart.TabIndex = 5
        Me.btnOptStart.Text = vbCrLf
        Me.btnOptStart.UseVisualStyleBackColor = True
        '
        'grpMe
        '
        Me.grpMe.Controls.Add(Me.Label13)
        Me.grpMe.Controls.Add(Me.numHeightTGL)
        Me.grpMe.Controls.Add(Me.numWidthTGL)
        Me.grpMe.Controls.Add(Me.Label2)
        Me.grpMe.Controls.Add(Me.Label1)
        Me.grpMe.Controls.Add(Me.numTopTGL)
        Me.grpMe.Controls.Add(Me.numLeftTGL)
        Me.grpMe.Controls.Add(Me.Label3)
        Me.grpMe.Controls.Add(Me.Label4)
        Me.grpMe.Controls.Add(Me.GroupBox1)
        Me.grpMe.Location = New System.Drawing.Point(20, 20)
        Me.grpMe.Name = "grpMe"
        Me.grpMe.Size = New System.Drawing.Size(424, 266)
        Me.grpMe.TabIndex = 1
        Me.grpMe.TabStop = False
        Me.grpMe.Text = "TGL"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(266, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(123, 32)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Draw Area"
        '
        'numHeightTGL
        '
        Me.numHeightTGL.Location = New System.Drawing.Point(126, 187)
        Me.numHeightTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numHeightTGL.Name = "numHeightTGL"
        Me.numHeightTGL.Size = New System.Drawing.Size(114, 39)
        Me.numHeightTGL.TabIndex = 4
        '
        'numWidthTGL
        '
        Me.numWidthTGL.Location = New System.Drawing.Point(126, 138)
        Me.numWidthTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numWidthTGL.Name = "numWidthTGL"
        Me.numWidthTGL.Size = New System.Drawing.Size(114, 39)
        Me.numWidthTGL.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 32)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Height"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 32)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Width"
        '
        'numTopTGL
        '
        Me.numTopTGL.Location = New System.Drawing.Point(126, 89)
        Me.numTopTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numTopTGL.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numTopTGL.Name = "numTopTGL"
        Me.numTopTGL.Size = New System.Drawing.Size(114, 39)
        Me.numTopTGL.TabIndex = 2
        '
        'numLeftTGL
        '
        Me.numLeftTGL.Location = New System.Drawing.Point(126, 40)
        Me.numLeftTGL.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numLeftTGL.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numLeftTGL.Name = "numLeftTGL"
        Me.numLeftTGL.Size = New System.Drawing.Size(114, 39)
        Me.numLeftTGL.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 32)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Top"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 32)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Left"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numPbxWidth)
        Me.GroupBox1.Controls.Add(Me.numPbxHeight)
        Me.GroupBox1.Location = New System.Drawing.Point(250, 98)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(154, 148)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'numPbxWidth
        '
        Me.numPbxWidth.Location = New System.Drawing.Point(20, 40)
        Me.numPbxWidth.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numPbxWidth.Name = "numPbxWidth"
        Me.numPbxWidth.Size = New System.Drawing.Size(114, 39)
        Me.numPbxWidth.TabIndex = 5
        '
        'numPbxHeight
        '
        Me.numPbxHeight.Location = New System.Drawing.Point(20, 89)
        Me.numPbxHeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numPbxHeight.Name = "numPbxHeight"
        Me.numPbxHeight.Size = New System.Drawing.Size(114, 39)
        Me.numPbxHeight.TabIndex = 8
        '
        'grpTarget
        '
        Me.grpTarget.Controls.Add(Me.numHeightTarget)
        Me.grpTarget.Controls.Add(Me.numWidthTarget)
        Me.grpTarget.Controls.Add(Me.Label11)
        Me.grpTarget.Controls.Add(Me.Label12)
        Me.grpTarget.Controls.Add(Me.numTopTarget)
        Me.grpTarget.Controls.Add(Me.numLeftTarget)
        Me.grpTarget.Controls.Add(Me.Label9)
        Me.grpTarget.Controls.Add(Me.Label10)
        Me.grpTarget.Location = New System.Drawing.Point(464, 20)
        Me.grpTarget.Name = "grpTarget"
        Me.grpTarget.Size = New System.Drawing.Size(265, 246)
        Me.grpTarget.TabIndex = 2
        Me.grpTarget.TabStop = False
        Me.grpTarget.Text = "Target"
        '
        'numHeightTarget
        '
        Me.numHeightTarget.Location = New System.Drawing.Point(126, 187)
        Me.numHeightTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numHeightTarget.Name = "numHeightTarget"
        Me.numHeightTarget.Size = New System.Drawing.Size(114, 39)
        Me.numHeightTarget.TabIndex = 4
        '
        'numWidthTarget
        '
        Me.numWidthTarget.Location = New System.Drawing.Point(126, 138)
        Me.numWidthTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numWidthTarget.Name = "numWidthTarget"
        Me.numWidthTarget.Size = New System.Drawing.Size(114, 39)
        Me.numWidthTarget.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 190)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 32)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Height"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(20, 141)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 32)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Width"
        '
        'numTopTarget
        '
        Me.numTopTarget.Location = New System.Drawing.Point(126, 89)
        Me.numTopTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numTopTarget.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numTopTarget.Name = "numTopTarget"
        Me.numTopTarget.Size = New System.Drawing.Size(114, 39)
        Me.numTopTarget.TabIndex = 2
        '
        'numLeftTarget
        '
        Me.numLeftTarget.Location = New System.Drawing.Point(126, 40)
        Me.numLeftTarget.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numLeftTarget.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.numLeftTarget.Name = "numLeftTarget"
        Me.numLeftTarget.Size = New System.Drawing.Size(114, 39)
        Me.numLeftTarget.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 32)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Top"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 43)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 32)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Left"
        '
        'btnRev
        '
        Me.btnRev.Enabled = False
        Me.btnRev.ImageIndex = 3
        Me.btnRev.ImageList = Me.imlPOS192
        Me.btnRev.Location = New System.Drawing.Point(179, 306)
        Me.btnRev.Name = "btnRev"
        Me.btnRev.Size = New System.Drawing.Size(48, 48)
        Me.btnRev.TabIndex = 6
        Me.btnRev.Text = vbCrLf
        Me.btnRev.UseVisualStyleBackColor = True
        '
        'imlPOS96
        '
        Me.imlPOS96.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlPOS96.ImageStream = CType(resources.GetObject("imlPOS96.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlPOS96.TransparentColor = System.Drawing.Color.Transparent
        Me.imlPOS96.Images.SetKeyName(0, "OpenFile.png")
        Me.imlPOS96.Images.SetKeyName(1, "Save.png")
        Me.imlPOS96.Images.SetKeyName(2, "MoveProperty.png")
        Me.imlPOS96.Images.SetKeyName(3, "Activity.png")
        '
        'frmPosSize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(749, 376)
        Me.Controls.Add(Me.btnRev)
        Me.Controls.Add(Me.grpTarget)
        Me.Controls.Add(Me.grpMe)
        Me.Controls.Add(Me.btnOptStart)
        Me.Controls.Add(Me.btnFileSave)
        Me.Controls.Add(Me.btnFileOpen)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPosSize"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Position & Size"
        Me.grpMe.ResumeLayout(False)
        Me.grpMe.PerformLayout()
        CType(Me.numHeightTGL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWidthTGL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTopTGL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLeftTGL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.numPbxWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPbxHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTarget.ResumeLayout(False)
        Me.grpTarget.PerformLayout()
        CType(Me.numHeightTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWidthTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTopTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLeftTarget, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnFileOpen As Button
    Friend WithEvents btnFileSave As Button
    Friend WithEvents sfdSave As SaveFileDialog
    Friend WithEvents ofdLoad As OpenFileDialog
    Friend WithEvents btnOptStart As Button
    Friend WithEvents grpMe As GroupBox
    Friend WithEvents grpTarget As GroupBox
    Friend WithEvents numPbxHeight As NumericUpDown
    Friend WithEvents numHeightTGL As NumericUpDown
    Friend WithEvents numPbxWidth As NumericUpDown
    Friend WithEvents numWidthTGL As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents numTopTGL As NumericUpDown
    Friend WithEvents numLeftTGL As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents numHeightTarget As NumericUpDown
    Friend WithEvents numWidthTarget As NumericUpDown
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents numTopTarget As NumericUpDown
    Friend WithEvents numLeftTarget As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnRev As Button
    Friend WithEvents imlPOS192 As ImageList
    Friend WithEvents imlPOS96 As ImageList
    Friend WithEvents tip As ToolTip
End Class
