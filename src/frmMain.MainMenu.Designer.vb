Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuMain As MenuStrip
    Friend WithEvents mnuMFile As ToolStripMenuItem
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents mnuOpacity As ToolStripMenuItem
    Friend WithEvents mnuTrans010 As ToolStripMenuItem
    Friend WithEvents mnuTrans020 As ToolStripMenuItem
    Friend WithEvents mnuTrans030 As ToolStripMenuItem
    Friend WithEvents mnuTrans040 As ToolStripMenuItem
    Friend WithEvents mnuTrans050 As ToolStripMenuItem
    Friend WithEvents mnuTrans060 As ToolStripMenuItem
    Friend WithEvents mnuTrans070 As ToolStripMenuItem
    Friend WithEvents mnuTrans080 As ToolStripMenuItem
    Friend WithEvents mnuTrans090 As ToolStripMenuItem
    Friend WithEvents mnuTrans100 As ToolStripMenuItem
    Friend WithEvents mnuMLine As ToolStripMenuItem
    Friend WithEvents mnuClear As ToolStripMenuItem
    Friend WithEvents mnuHorizontal As ToolStripMenuItem
    Friend WithEvents mnuVertical As ToolStripMenuItem
    Friend WithEvents mnuColor As ToolStripMenuItem
    Friend WithEvents mnuBlack As ToolStripMenuItem
    Friend WithEvents mnuRed As ToolStripMenuItem
    Friend WithEvents mnuBlue As ToolStripMenuItem
    Friend WithEvents mnuWidth As ToolStripMenuItem
    Friend WithEvents mnuW1 As ToolStripMenuItem
    Friend WithEvents mnuW3 As ToolStripMenuItem
    Friend WithEvents mnuW5 As ToolStripMenuItem
    Friend WithEvents mnuW10 As ToolStripMenuItem
    Friend WithEvents mnuType As ToolStripMenuItem
    Friend WithEvents mnuSolid As ToolStripMenuItem
    Friend WithEvents mnuDash As ToolStripMenuItem
    Friend WithEvents mnuDot As ToolStripMenuItem
    Friend WithEvents mnuWhite As ToolStripMenuItem
    Friend WithEvents mnuLineSepa1 As ToolStripSeparator
    Friend WithEvents mneLineSepa2 As ToolStripSeparator
    Friend WithEvents mnuLineSepa3 As ToolStripSeparator
    Friend WithEvents mnuCenterCross As ToolStripMenuItem
    Friend WithEvents mnuPositionSize As ToolStripMenuItem
    Friend WithEvents mnuAngle As ToolStripMenuItem
    Friend WithEvents mnuRectangle As ToolStripMenuItem
    Friend WithEvents mnuFileSepa3 As ToolStripSeparator
    Friend WithEvents mnuEdge As ToolStripMenuItem
    Friend WithEvents timAutoFit As Timer
    Friend WithEvents mnuPP As ToolStripMenuItem
End Class
