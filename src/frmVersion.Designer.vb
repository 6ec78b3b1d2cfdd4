<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmVersion
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersion))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.imgLicense = New System.Windows.Forms.ImageList(Me.components)
        Me.pbxLicense = New System.Windows.Forms.PictureBox()
        Me.txtLicense = New System.Windows.Forms.TextBox()
        Me.lblHbar = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        CType(Me.pbxLicense, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(580, 30)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(150, 50)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtVersion
        '
        Me.txtVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVersion.Enabled = False
        Me.txtVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.txtVersion.Location = New System.Drawing.Point(25, 245)
        Me.txtVersion.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtVersion.Multiline = True
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(715, 65)
        Me.txtVersion.TabIndex = 2
        Me.txtVersion.Text = "name" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "copyright"
        Me.txtVersion.WordWrap = False
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Yu Gothic UI", 18.0!)
        Me.lblTitle.Location = New System.Drawing.Point(20, 30)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(500, 65)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "TITLE"
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(25, 110)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(300, 32)
        Me.lblDescription.TabIndex = 4
        Me.lblDescription.Text = "Description"
        '
        'imgLicense
        '
        Me.imgLicense.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgLicense.ImageStream = CType(resources.GetObject("imgLicense.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLicense.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLicense.Images.SetKeyName(0, "trial.png")
        Me.imgLicense.Images.SetKeyName(1, "trial.png")
        Me.imgLicense.Images.SetKeyName(2, "boostup.png")
        Me.imgLicense.Images.SetKeyName(3, "overboost.png")
        Me.imgLicense.Images.SetKeyName(4, "nitro.png")
        '
        'pbxLicense
        '
        Me.pbxLicense.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pbxLicense.Location = New System.Drawing.Point(580, 88)
        Me.pbxLicense.Margin = New System.Windows.Forms.Padding(4)
        Me.pbxLicense.Name = "pbxLicense"
        Me.pbxLicense.Size = New System.Drawing.Size(150, 150)
        Me.pbxLicense.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxLicense.TabIndex = 5
        Me.pbxLicense.TabStop = False
        '
        'txtLicense
        '
        Me.txtLicense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLicense.Enabled = False
        Me.txtLicense.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.txtLicense.Location = New System.Drawing.Point(25, 333)
        Me.txtLicense.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtLicense.Multiline = True
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.ReadOnly = True
        Me.txtLicense.Size = New System.Drawing.Size(715, 110)
        Me.txtLicense.TabIndex = 6
        Me.txtLicense.Text = "Turbo Guide Line uses third-party software components." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Third-party license texts and notices are available" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in t" &
    "he installation directory under ""ThirdPartyNotices""." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.txtLicense.WordWrap = False
        '
        'lblHbar
        '
        Me.lblHbar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHbar.Location = New System.Drawing.Point(31, 313)
        Me.lblHbar.Name = "lblHbar"
        Me.lblHbar.Size = New System.Drawing.Size(699, 2)
        Me.lblHbar.TabIndex = 7
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(25, 160)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(300, 32)
        Me.lblVersion.TabIndex = 8
        Me.lblVersion.Text = "Version"
        '
        'frmVersion
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 32.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(754, 454)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblHbar)
        Me.Controls.Add(Me.txtLicense)
        Me.Controls.Add(Me.pbxLicense)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Version"
        CType(Me.pbxLicense, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnClose As Button
    Friend WithEvents txtVersion As TextBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblDescription As Label
    Friend WithEvents imgLicense As ImageList
    Friend WithEvents pbxLicense As PictureBox
    Friend WithEvents txtLicense As TextBox
    Friend WithEvents lblHbar As Label
    Friend WithEvents lblVersion As Label
End Class
