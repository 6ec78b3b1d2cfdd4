Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IDpiChangeClient

End Class
