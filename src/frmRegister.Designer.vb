<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.lblMail = New System.Windows.Forms.Label()
    Me.txtMail = New System.Windows.Forms.TextBox()
    Me.lblKey = New System.Windows.Forms.Label()
    Me.txtKey = New System.Windows.Forms.TextBox()
    Me.btnOK = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'lblMail
    '
    Me.lblMail.AutoSize = True
    Me.lblMail.Location = New System.Drawing.Point(20, 20)
    Me.lblMail.Name = "lblMail"
    Me.lblMail.Size = New System.Drawing.Size(120, 32)
    Me.lblMail.TabIndex = 0
    Me.lblMail.Text = "E-mail"
    '
    'txtMail
    '
    Me.txtMail.Location = New System.Drawing.Point(20, 55)
    Me.txtMail.Name = "txtMail"
    Me.txtMail.Size = New System.Drawing.Size(640, 39)
    Me.txtMail.TabIndex = 1
    '
    'lblKey
    '
    Me.lblKey.AutoSize = True
    Me.lblKey.Location = New System.Drawing.Point(20, 110)
    Me.lblKey.Name = "lblKey"
    Me.lblKey.Size = New System.Drawing.Size(150, 32)
    Me.lblKey.TabIndex = 2
    Me.lblKey.Text = "License key"
    '
    'txtKey
    '
    Me.txtKey.Location = New System.Drawing.Point(20, 145)
    Me.txtKey.Name = "txtKey"
    Me.txtKey.Size = New System.Drawing.Size(640, 39)
    Me.txtKey.TabIndex = 3
    '
    'btnOK
    '
    Me.btnOK.Location = New System.Drawing.Point(350, 210)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(150, 50)
    Me.btnOK.TabIndex = 4
    Me.btnOK.Text = "OK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(510, 210)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(150, 50)
    Me.btnCancel.TabIndex = 5
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'frmRegister
    '
    Me.AcceptButton = Me.btnOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(680, 280)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.txtKey)
    Me.Controls.Add(Me.lblKey)
    Me.Controls.Add(Me.txtMail)
    Me.Controls.Add(Me.lblMail)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmRegister"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Register"
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub

    Friend WithEvents lblMail As Label
    Friend WithEvents txtMail As TextBox
    Friend WithEvents lblKey As Label
    Friend WithEvents txtKey As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
