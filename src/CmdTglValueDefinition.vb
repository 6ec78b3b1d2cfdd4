' Shared limits and lookup data for command values: the bounds for the autofit cycle and the
' angle, the allowed draw colors and line widths, and factories for tables that map integer color
' codes to colors and back.
Option Explicit On
Option Infer On
Option Strict On

Public Module CmdTglValueDefinition

    ''' <summary>
    ''' Inclusive bounds in seconds used by IsValidAutoFitCycle, so 0 and 999 both pass.
    ''' </summary>
    Public Const AUTOFIT_CYCLE_MIN_SECONDS As Integer = 0
    Public Const AUTOFIT_CYCLE_MAX_SECONDS As Integer = 999

    ''' <summary>
    ''' These are Decimal bounds, and IsValidAngle compares a Single against them after taking its
    ''' absolute value.
    ''' </summary>
    Public Const ANGLE_MIN As Decimal = 0.01D
    Public Const ANGLE_MAX As Decimal = 89.99D

    ''' <summary>
    ''' Lists the colors IsValidDrawColor accepts. ReadOnly fixes only the array reference, so its
    ''' elements could still be replaced.
    ''' </summary>
    Public ReadOnly DRAW_COLORS As Color() =
    {
        Color.Black,
        Color.Red,
        Color.Green,
        Color.Blue,
        Color.White,
        Color.Aqua,
        Color.HotPink,
        Color.Violet,
        Color.Yellow,
        Color.Gray
    }

    ''' <summary>
    ''' The only widths IsValidLineWidth accepts. The values are not contiguous, so 6, 7 and
    ''' anything between 10 and 20 fail.
    ''' </summary>
    Public ReadOnly LINE_WIDTHS As Integer() =
    {
        1,
        2,
        3,
        4,
        5,
        8,
        10,
        20
    }

    ''' <summary>
    ''' Each call builds a new dictionary. The COLOR_ codes must be distinct because Add throws on a
    ''' duplicate key, and the reverse table below must hold the same pairs for codes to round-trip.
    ''' </summary>
    Public Function CreateDrawColorTable() As Dictionary(Of Integer, Color)
        Dim table As New Dictionary(Of Integer, Color)()
        table.Add(COLOR_BLACK, Color.Black)
        table.Add(COLOR_RED, Color.Red)
        table.Add(COLOR_GREEN, Color.Green)
        table.Add(COLOR_BLUE, Color.Blue)
        table.Add(COLOR_WHITE, Color.White)
        table.Add(COLOR_AQUA, Color.Aqua)
        table.Add(COLOR_HOTPINK, Color.HotPink)
        table.Add(COLOR_VIOLET, Color.Violet)
        table.Add(COLOR_YELLOW, Color.Yellow)
        table.Add(COLOR_GRAY, Color.Gray)
        Return table
    End Function

    ''' <summary>
    ''' Inverse of CreateDrawColorTable, with entries that mirror it pair for pair. A repeated color
    ''' would make Add throw.
    ''' </summary>
    Public Function CreateDrawColorReverseTable() As Dictionary(Of Color, Integer)
        Dim table As New Dictionary(Of Color, Integer)()
        table.Add(Color.Black, COLOR_BLACK)
        table.Add(Color.Red, COLOR_RED)
        table.Add(Color.Green, COLOR_GREEN)
        table.Add(Color.Blue, COLOR_BLUE)
        table.Add(Color.White, COLOR_WHITE)
        table.Add(Color.Aqua, COLOR_AQUA)
        table.Add(Color.HotPink, COLOR_HOTPINK)
        table.Add(Color.Violet, COLOR_VIOLET)
        table.Add(Color.Yellow, COLOR_YELLOW)
        table.Add(Color.Gray, COLOR_GRAY)
        Return table
    End Function

End Module
