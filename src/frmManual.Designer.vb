<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManual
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
        Me.lblX1 = New System.Windows.Forms.Label()
        Me.numX1 = New System.Windows.Forms.NumericUpDown()
        Me.lblY1 = New System.Windows.Forms.Label()
        Me.numY1 = New System.Windows.Forms.NumericUpDown()
        Me.lblX2 = New System.Windows.Forms.Label()
        Me.numX2 = New System.Windows.Forms.NumericUpDown()
        Me.lblY2 = New System.Windows.Forms.Label()
        Me.numY2 = New System.Windows.Forms.NumericUpDown()
        Me.lblDeg = New System.Windows.Forms.Label()
        Me.numDeg = New System.Windows.Forms.NumericUpDown()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmbMode = New System.Windows.Forms.ComboBox()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.numWidth = New System.Windows.Forms.NumericUpDown()
        Me.lblStyle = New System.Windows.Forms.Label()
        Me.cmbStyle = New System.Windows.Forms.ComboBox()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.cmbColor = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.numX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numY1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numX2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numY2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDeg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblX1
        '
        Me.lblX1.Location = New System.Drawing.Point(20, 23)
        Me.lblX1.Name = "lblX1"
        Me.lblX1.Size = New System.Drawing.Size(100, 32)
        Me.lblX1.TabIndex = 0
        Me.lblX1.Text = "X1"
        '
        'numX1
        '
        Me.numX1.Location = New System.Drawing.Point(130, 20)
        Me.numX1.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.numX1.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.numX1.Name = "numX1"
        Me.numX1.Size = New System.Drawing.Size(210, 39)
        Me.numX1.TabIndex = 1
        '
        'lblY1
        '
        Me.lblY1.Location = New System.Drawing.Point(20, 73)
        Me.lblY1.Name = "lblY1"
        Me.lblY1.Size = New System.Drawing.Size(100, 32)
        Me.lblY1.TabIndex = 2
        Me.lblY1.Text = "Y1"
        '
        'numY1
        '
        Me.numY1.Location = New System.Drawing.Point(130, 70)
        Me.numY1.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.numY1.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.numY1.Name = "numY1"
        Me.numY1.Size = New System.Drawing.Size(210, 39)
        Me.numY1.TabIndex = 3
        '
        'lblX2
        '
        Me.lblX2.Location = New System.Drawing.Point(20, 123)
        Me.lblX2.Name = "lblX2"
        Me.lblX2.Size = New System.Drawing.Size(100, 32)
        Me.lblX2.TabIndex = 4
        Me.lblX2.Text = "X2"
        '
        'numX2
        '
        Me.numX2.Location = New System.Drawing.Point(130, 120)
        Me.numX2.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.numX2.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.numX2.Name = "numX2"
        Me.numX2.Size = New System.Drawing.Size(210, 39)
        Me.numX2.TabIndex = 5
        '
        'lblY2
        '
        Me.lblY2.Location = New System.Drawing.Point(20, 173)
        Me.lblY2.Name = "lblY2"
        Me.lblY2.Size = New System.Drawing.Size(100, 32)
        Me.lblY2.TabIndex = 6
        Me.lblY2.Text = "Y2"
        '
        'numY2
        '
        Me.numY2.Location = New System.Drawing.Point(130, 170)
        Me.numY2.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.numY2.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.numY2.Name = "numY2"
        Me.numY2.Size = New System.Drawing.Size(210, 39)
        Me.numY2.TabIndex = 7
        '
        'lblDeg
        '
        Me.lblDeg.Location = New System.Drawing.Point(20, 223)
        Me.lblDeg.Name = "lblDeg"
        Me.lblDeg.Size = New System.Drawing.Size(100, 32)
        Me.lblDeg.TabIndex = 8
        Me.lblDeg.Text = "Deg"
        '
        'numDeg
        '
        Me.numDeg.DecimalPlaces = 2
        Me.numDeg.Location = New System.Drawing.Point(130, 220)
        Me.numDeg.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.numDeg.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.numDeg.Name = "numDeg"
        Me.numDeg.Size = New System.Drawing.Size(210, 39)
        Me.numDeg.TabIndex = 9
        '
        'lblMode
        '
        Me.lblMode.Location = New System.Drawing.Point(20, 273)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(100, 32)
        Me.lblMode.TabIndex = 10
        Me.lblMode.Text = "Mode"
        '
        'cmbMode
        '
        Me.cmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMode.FormattingEnabled = True
        Me.cmbMode.Location = New System.Drawing.Point(130, 270)
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Size = New System.Drawing.Size(210, 40)
        Me.cmbMode.TabIndex = 11
        '
        'lblWidth
        '
        Me.lblWidth.Location = New System.Drawing.Point(20, 323)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(100, 32)
        Me.lblWidth.TabIndex = 12
        Me.lblWidth.Text = "Width"
        '
        'numWidth
        '
        Me.numWidth.Location = New System.Drawing.Point(130, 320)
        Me.numWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numWidth.Name = "numWidth"
        Me.numWidth.Size = New System.Drawing.Size(210, 39)
        Me.numWidth.TabIndex = 13
        Me.numWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblStyle
        '
        Me.lblStyle.Location = New System.Drawing.Point(20, 373)
        Me.lblStyle.Name = "lblStyle"
        Me.lblStyle.Size = New System.Drawing.Size(100, 32)
        Me.lblStyle.TabIndex = 14
        Me.lblStyle.Text = "Style"
        '
        'cmbStyle
        '
        Me.cmbStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStyle.FormattingEnabled = True
        Me.cmbStyle.Location = New System.Drawing.Point(130, 370)
        Me.cmbStyle.Name = "cmbStyle"
        Me.cmbStyle.Size = New System.Drawing.Size(210, 40)
        Me.cmbStyle.TabIndex = 15
        '
        'lblColor
        '
        Me.lblColor.Location = New System.Drawing.Point(20, 423)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(100, 32)
        Me.lblColor.TabIndex = 16
        Me.lblColor.Text = "Color"
        '
        'cmbColor
        '
        Me.cmbColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColor.FormattingEnabled = True
        Me.cmbColor.Location = New System.Drawing.Point(130, 420)
        Me.cmbColor.Name = "cmbColor"
        Me.cmbColor.Size = New System.Drawing.Size(210, 40)
        Me.cmbColor.TabIndex = 17
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(20, 480)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(150, 50)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(190, 480)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(150, 50)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmManual
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 550)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmbColor)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.cmbStyle)
        Me.Controls.Add(Me.lblStyle)
        Me.Controls.Add(Me.numWidth)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.cmbMode)
        Me.Controls.Add(Me.lblMode)
        Me.Controls.Add(Me.numDeg)
        Me.Controls.Add(Me.lblDeg)
        Me.Controls.Add(Me.numY2)
        Me.Controls.Add(Me.lblY2)
        Me.Controls.Add(Me.numX2)
        Me.Controls.Add(Me.lblX2)
        Me.Controls.Add(Me.numY1)
        Me.Controls.Add(Me.lblY1)
        Me.Controls.Add(Me.numX1)
        Me.Controls.Add(Me.lblX1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmManual"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manual"
        CType(Me.numX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numY1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numX2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numY2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDeg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblX1 As Label
    Friend WithEvents numX1 As NumericUpDown
    Friend WithEvents lblY1 As Label
    Friend WithEvents numY1 As NumericUpDown
    Friend WithEvents lblX2 As Label
    Friend WithEvents numX2 As NumericUpDown
    Friend WithEvents lblY2 As Label
    Friend WithEvents numY2 As NumericUpDown
    Friend WithEvents lblDeg As Label
    Friend WithEvents numDeg As NumericUpDown
    Friend WithEvents lblMode As Label
    Friend WithEvents cmbMode As ComboBox
    Friend WithEvents lblWidth As Label
    Friend WithEvents numWidth As NumericUpDown
    Friend WithEvents lblStyle As Label
    Friend WithEvents cmbStyle As ComboBox
    Friend WithEvents lblColor As Label
    Friend WithEvents cmbColor As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
