' Range and membership checks for command parameter values, each returning False instead of
' throwing. The bounds come from constants in this module and from shared definitions such as
' CmdTglValueDefinition.
Option Explicit On
Option Infer On
Option Strict On

Imports System.Math

Public Module CmdFwValueCheck

    Public Const TRANSPARENT_MIN As Integer = 0
    Public Const TRANSPARENT_MAX As Integer = 100
    Public Const MARGIN_MIN As Integer = 1
    Public Const MARGIN_MAX As Integer = 99
    Public Const MESH_MIN As Integer = 1

    ''' <summary>
    ''' The sign is ignored, so -45 and 45 both pass. With ANGLE_MIN at 0.01 and ANGLE_MAX at 89.99,
    ''' both 0 and 90 fail, and NaN and infinities are rejected before Abs.
    ''' </summary>
    Public Function IsValidAngle(ByVal value As Single) As Boolean
        If Single.IsNaN(value) OrElse Single.IsInfinity(value) Then Return False
        Dim a = Abs(value)
        Return (a >= ANGLE_MIN AndAlso a <= ANGLE_MAX)
    End Function

    Public Function IsValidTransparent(ByVal value As Integer) As Boolean
        If value < TRANSPARENT_MIN Then Return False
        If value > TRANSPARENT_MAX Then Return False
        Return True
    End Function

    Public Function IsValidMargin(ByVal value As Integer) As Boolean
        If value < MARGIN_MIN Then Return False
        If value > MARGIN_MAX Then Return False
        Return True
    End Function

    ''' <summary>
    ''' There is only a lower bound, so any value from 1 upward passes.
    ''' </summary>
    Public Function IsValidMesh(ByVal value As Integer) As Boolean
        If value < MESH_MIN Then Return False
        Return True
    End Function

    Public Function IsValidAutoFitCycle(ByVal value As Integer) As Boolean
        If value < AUTOFIT_CYCLE_MIN_SECONDS Then Return False
        If value > AUTOFIT_CYCLE_MAX_SECONDS Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Accepts 1-based numbers from 1 to FIT_MAX inclusive.
    ''' </summary>
    Public Function IsValidFitNo(ByVal value As Integer) As Boolean
        If value < 1 Then Return False
        If value > FIT_MAX Then Return False
        Return True
    End Function

    Public Function IsValidLineWidth(ByVal value As Integer) As Boolean
        ' Requires exact membership, so 8 passes and 6 fails.
        Return Array.IndexOf(LINE_WIDTHS, value) >= 0
    End Function

    Public Function IsValidLineStyle(ByVal value As Integer) As Boolean
        Select Case value
            Case LINE_STYLE_SOLID, LINE_STYLE_DASH, LINE_STYLE_DOT
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsValidP2PMode(ByVal value As Integer) As Boolean
        Return value = P2PMODE_FULL OrElse value = P2PMODE_SHORT
    End Function

    Public Function IsValidDrawColor(ByVal value As Color) As Boolean
        ' Uses Color equality, which also compares known-color identity, so a color built from the
        ' same ARGB numbers as Color.Red does not match it.
        Return Array.IndexOf(DRAW_COLORS, value) >= 0
    End Function

End Module
