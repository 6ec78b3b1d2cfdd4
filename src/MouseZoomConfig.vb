''' <summary>
''' Holds the corner choices and fixed settings for a mouse zoom window: size, margin, refresh
''' interval, default scale, position and cross inversion, and pen values. Colours are ARGB
''' integers, so they need Color.FromArgb to become a Color.
''' </summary>
Public Enum MouseZoomPosition
    TopLeft
    TopRight
    BottomLeft
    BottomRight
End Enum

Public Module MouseZoomConfig
    Public Const MOUSE_ZOOM_FORM_WIDTH As Integer = 320
    Public Const MOUSE_ZOOM_FORM_HEIGHT As Integer = 320
    Public Const MOUSE_ZOOM_MARGIN As Integer = 8
    ''' <summary>
    ''' 16 ms gives 1000 / 16 = 62.5 updates per second.
    ''' </summary>
    Public Const MOUSE_ZOOM_UPDATE_INTERVAL As Integer = 16 ' ms単位

    Public Const MOUSE_ZOOM_DEFAULT_SCALE As Integer = 4
    Public Const MOUSE_ZOOM_DEFAULT_POSITION As MouseZoomPosition = MouseZoomPosition.TopRight
    Public Const MOUSE_ZOOM_DEFAULT_INVERT_CROSS As Boolean = False

    ''' <summary>
    ''' As an Integer this hex literal is negative (-16777216), the ARGB value of opaque black.
    ''' </summary>
    Public Const MOUSE_ZOOM_CROSS_COLOR As Integer = &HFF000000 ' Color.Black.ToArgb()
    Public Const MOUSE_ZOOM_CROSS_STYLE As Drawing2D.DashStyle = Drawing2D.DashStyle.Dot
    Public Const MOUSE_ZOOM_CROSS_WIDTH As Single = 1.0F

    Public Const MOUSE_ZOOM_BORDER_COLOR As Integer = &HFF000000 ' Color.Black.ToArgb()
    Public Const MOUSE_ZOOM_BORDER_STYLE As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Public Const MOUSE_ZOOM_BORDER_WIDTH As Single = 2.0F

    Public Const MOUSE_ZOOM_BACKGROUND_COLOR As Integer = &HFF000000 ' Color.Black.ToArgb()

End Module
