' Stand-in for the DPI members of .NET's Windows Forms that Mono's Windows Forms lacks
' (Control.DeviceDpi, DpiChangedEventArgs). Compiled with the program. On X11 nothing changes a
' window's DPI at run time, so no DpiChanged event is raised.
Imports System.Runtime.CompilerServices

Namespace Global.System.Windows.Forms

    Public Class DpiChangedEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        Public ReadOnly Property DeviceDpiOld As Integer
        Public ReadOnly Property DeviceDpiNew As Integer
        Public ReadOnly Property SuggestedRectangle As Rectangle

        Public Sub New(oldDpi As Integer, newDpi As Integer, suggested As Rectangle)
            DeviceDpiOld = oldDpi
            DeviceDpiNew = newDpi
            SuggestedRectangle = suggested
        End Sub
    End Class

    Public Module ControlDpiExtensions
        ''' <summary>The DPI of the control's display, from its Graphics (the screen's before the handle exists).</summary>
        <Extension>
        Public Function DeviceDpi(ctrl As Control) As Integer
            Using g As Graphics = If(ctrl.IsHandleCreated, ctrl.CreateGraphics(), Graphics.FromHwnd(IntPtr.Zero))
                Return CInt(g.DpiX)
            End Using
        End Function
    End Module

End Namespace
