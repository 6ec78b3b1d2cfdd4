<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAngle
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
    Me.numAngle = New System.Windows.Forms.NumericUpDown()
    Me.btnOK = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.chkRev = New System.Windows.Forms.CheckBox()
    Me.Label27 = New System.Windows.Forms.Label()
    CType(Me.numAngle, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'numAngle
    '
    Me.numAngle.Location = New System.Drawing.Point(20, 30)
    Me.numAngle.Maximum = New Decimal(New Integer() {89, 0, 0, 0})
    Me.numAngle.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.numAngle.Name = "numAngle"
    Me.numAngle.Size = New System.Drawing.Size(114, 39)
    Me.numAngle.TabIndex = 1
    Me.numAngle.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'btnOK
    '
    Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.btnOK.Location = New System.Drawing.Point(20, 151)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(150, 50)
    Me.btnOK.TabIndex = 3
    Me.btnOK.Text = "OK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(190, 151)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(150, 50)
    Me.btnCancel.TabIndex = 4
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'chkRev
    '
    Me.chkRev.AutoSize = True
    Me.chkRev.Location = New System.Drawing.Point(20, 79)
    Me.chkRev.Name = "chkRev"
    Me.chkRev.Size = New System.Drawing.Size(173, 36)
    Me.chkRev.TabIndex = 2
    Me.chkRev.Text = "↘ Negative"
    Me.chkRev.UseVisualStyleBackColor = True
    '
    'Label27
    '
    Me.Label27.Location = New System.Drawing.Point(139, 33)
    Me.Label27.Name = "Label27"
    Me.Label27.Size = New System.Drawing.Size(210, 32)
    Me.Label27.TabIndex = 14
    Me.Label27.Text = "deg [0.01～89.99]"
    '
    'frmAngle
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(360, 221)
    Me.Controls.Add(Me.Label27)
    Me.Controls.Add(Me.chkRev)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.numAngle)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmAngle"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Angle"
    CType(Me.numAngle, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub

    Friend WithEvents numAngle As NumericUpDown
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents chkRev As CheckBox
    Friend WithEvents Label27 As Label
End Class
