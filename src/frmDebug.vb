''' <summary>
''' The window of the debug menu (Help - Debug). It is opened beside the main window and has no
''' content of its own yet.
''' </summary>
Public Class frmDebug
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Name = "frmDebug"
        Me.Text = "Debug"
        Me.ClientSize = New Size(600, 400)
        Me.ShowInTaskbar = False
    End Sub

End Class
