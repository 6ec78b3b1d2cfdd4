' Records a control's bounds and client size at three points of a DPI change in one info record:
' before the framework rescales, after it rescales, and after the application adjusts. The record
' is then handed to clients. BeginChange resets the record and raises the changing flag,
' FrameworkChanged and ApplicationChanged fill the later snapshots, ApplyAfterFramework and
' NotifyCompleted pass the record to a client, and EndChange lowers the flag. No method checks the
' flag, so callers must keep this order.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Drawing

Public NotInheritable Class DpiChangeManager

    Private flgChanging As Boolean

    Private infoCurrent As T_DPI_CHANGE_INFO

    Public ReadOnly Property IsChanging As Boolean
        Get
            Return flgChanging
        End Get
    End Property

    Public ReadOnly Property Info As T_DPI_CHANGE_INFO
        Get
            Return infoCurrent
        End Get
    End Property

    Public Sub BeginChange(target As Control, e As DpiChangedEventArgs)

        If e Is Nothing Then Throw New ArgumentNullException(NameOf(e))

        BeginChangeCore(target, e.DeviceDpiOld, e.DeviceDpiNew, e.SuggestedRectangle)

    End Sub

    Public Sub BeginChange(target As Control, oldDpi As Integer, newDpi As Integer)
        ' Without event args there is no suggested rectangle, so Rectangle.Empty stands in its
        ' place.
        BeginChangeCore(target, oldDpi, newDpi, Rectangle.Empty)
    End Sub

    Private Sub BeginChangeCore(target As Control, oldDpi As Integer, newDpi As Integer, suggestedRectangle As Rectangle)

        If target Is Nothing Then Throw New ArgumentNullException(NameOf(target))

        ' The after-snapshots start as Empty, so values from an earlier change never carry over
        ' and Empty means not yet captured.
        infoCurrent = New T_DPI_CHANGE_INFO() With {
            .OldDpi = oldDpi,
            .NewDpi = newDpi,
            .SuggestedRectangle = suggestedRectangle,
            .BoundsBeforeFramework = target.Bounds,
            .ClientSizeBeforeFramework = target.ClientSize,
            .BoundsAfterFramework = Rectangle.Empty,
            .ClientSizeAfterFramework = Size.Empty,
            .BoundsAfterApplication = Rectangle.Empty,
            .ClientSizeAfterApplication = Size.Empty
        }

        flgChanging = True

    End Sub

    Public Sub FrameworkChanged(target As Control)

        If target Is Nothing Then Throw New ArgumentNullException(NameOf(target))

        infoCurrent.BoundsAfterFramework = target.Bounds
        infoCurrent.ClientSizeAfterFramework = target.ClientSize

    End Sub

    Public Sub ApplicationChanged(target As Control)

        If target Is Nothing Then Throw New ArgumentNullException(NameOf(target))

        infoCurrent.BoundsAfterApplication = target.Bounds
        infoCurrent.ClientSizeAfterApplication = target.ClientSize

    End Sub

    Public Sub ApplyAfterFramework(client As IDpiChangeClient)

        If client Is Nothing Then Throw New ArgumentNullException(NameOf(client))

        ' The application snapshot fields are still Empty here unless ApplicationChanged has
        ' already run.
        client.DpiApplyAfterFramework(infoCurrent)

    End Sub

    Public Sub NotifyCompleted(client As IDpiChangeClient)

        If client Is Nothing Then Throw New ArgumentNullException(NameOf(client))

        client.DpiChangeCompleted(infoCurrent)

    End Sub

    Public Sub EndChange()

        ' Only the flag is cleared, and the record stays readable through Info until the next
        ' BeginChange.
        flgChanging = False

    End Sub

End Class
