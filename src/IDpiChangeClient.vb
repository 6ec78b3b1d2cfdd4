Imports System.Drawing

''' <summary>
''' DPI変更イベントの情報
''' </summary>
Public Structure T_DPI_CHANGE_INFO
    ''' <summary>
    ''' The standard DPI is 96, so a change from 96 to 144 is 100% to 150% scaling, a factor of 144
    ''' / 96 = 1.5. Clients receive this structure ByVal, so their changes never reach the caller.
    ''' </summary>
    Public OldDpi As Integer
    Public NewDpi As Integer


    ' OSが提案する理想のサイズと位置
    Public SuggestedRectangle As Rectangle

    ' .NET標準の変換が行われる前の、Bounds (位置とサイズ)
    Public BoundsBeforeFramework As Rectangle

    ' .NET標準の変換が行われる前の、ClientSize
    Public ClientSizeBeforeFramework As Size

    ' .NET標準の変換が行われた後（OnDpiChangedAfterParentの後）の Bounds
    Public BoundsAfterFramework As Rectangle

    ' .NET標準の変換が行われた後（OnDpiChangedAfterParentの後）の ClientSize
    Public ClientSizeAfterFramework As Size

    ' 最終適用されたBounds (位置とサイズ)
    Public BoundsAfterApplication As Rectangle

    ' 最終適用されたClientSize
    Public ClientSizeAfterApplication As Size

End Structure

''' <summary>
''' DPI変化イベントのコールバック
''' </summary>
Public Interface IDpiChangeClient

    ''' <summary>
    ''' DPI変化イベント処理（.NET Framework処理後）
    ''' </summary>
    ''' <param name="info"></param>
    Sub DpiApplyAfterFramework(ByVal info As T_DPI_CHANGE_INFO)

    ''' <summary>
    ''' DPI変化イベント処理完了後
    ''' </summary>
    ''' <param name="info"></param>
    Sub DpiChangeCompleted(ByVal info As T_DPI_CHANGE_INFO)

End Interface
