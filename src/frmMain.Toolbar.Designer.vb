Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuW4 As ToolStripMenuItem
    Friend WithEvents mnuW8 As ToolStripMenuItem
    Friend WithEvents mnuMDebug As ToolStripMenuItem
    Friend WithEvents AToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuCross As ToolStripMenuItem
    Friend WithEvents sfdSave As SaveFileDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents ofdLoad As OpenFileDialog
    Friend WithEvents ofdIMG As OpenFileDialog
    Friend WithEvents mnuMEdit As ToolStripMenuItem
    Friend WithEvents mnuMargin As ToolStripMenuItem
    Friend WithEvents mnuM80 As ToolStripMenuItem
    Friend WithEvents mnuUndo As ToolStripMenuItem
    Friend WithEvents mnuM50 As ToolStripMenuItem
    Friend WithEvents mnuM60 As ToolStripMenuItem
    Friend WithEvents mnuM70 As ToolStripMenuItem
    Friend WithEvents mnuM90 As ToolStripMenuItem
    Friend WithEvents mnuM95 As ToolStripMenuItem
    Friend WithEvents FIT1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents F As ToolStrip
    Friend WithEvents tbbHorizontal As ToolStripButton
    Friend WithEvents tbbVertical As ToolStripButton
    Friend WithEvents tbbAngle As ToolStripButton
    Friend WithEvents tbbRectangle As ToolStripButton
    Friend WithEvents tbbPP As ToolStripButton
    Friend WithEvents tbbCross As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tbbColorBlack As ToolStripButton
    Friend WithEvents tbbColorRed As ToolStripButton
    Friend WithEvents tbbColorBlue As ToolStripButton
    Friend WithEvents tbbColorWhite As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents tbbSolid As ToolStripButton
    Friend WithEvents tbbDash As ToolStripButton
    Friend WithEvents tbbDot As ToolStripButton
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents tbbW1 As ToolStripButton
    Friend WithEvents tbbW3 As ToolStripButton
    Friend WithEvents tbbW2 As ToolStripButton
    Friend WithEvents mnuW2 As ToolStripMenuItem
    Friend WithEvents mnuMesh As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As ToolStripMenuItem
End Class
