Option Explicit On
Option Infer On
Option Strict On

Public Module CmdTglValueDefinition

    Public Const AUTOFIT_CYCLE_MIN_SECONDS As Integer = 0
    Public Const AUTOFIT_CYCLE_MAX_SECONDS As Integer = 999

    ''' <summary>
    ''' Decimal limits compared against a Single angle, both inclusive.
    ''' </summary>
    Public Const ANGLE_MIN As Decimal = 0.01D
    Public Const ANGLE_MAX As Decimal = 89.99D

    ''' <summary>
    ''' Order must match the indexes in CreateDrawColorTable and CreateDrawColorReverseTable. Keep
    ''' all three in sync when adding a color.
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
    ''' The full set of accepted widths; any value not listed fails IsValidLineWidth.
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
    ''' Builds a new dictionary on each call. A duplicate key would make Add throw at runtime.
    ''' </summary>
    Public Function CreateDrawColorTable() As Dictionary(Of Integer, Color)
        Dim table As New Dictionary(Of Integer, Color)()
        table.Add(0, Color.Black)
        table.Add(1, Color.Red)
        table.Add(2, Color.Green)
        table.Add(3, Color.Blue)
        table.Add(4, Color.White)
        table.Add(5, Color.Aqua)
        table.Add(6, Color.HotPink)
        table.Add(7, Color.Violet)
        table.Add(8, Color.Yellow)
        table.Add(9, Color.Gray)
        Return table
    End Function

    Public Function CreateDrawColorReverseTable() As Dictionary(Of Color, Integer)
        Dim table As New Dictionary(Of Color, Integer)()
        table.Add(Color.Black, 0)
        table.Add(Color.Red, 1)
        table.Add(Color.Green, 2)
        table.Add(Color.Blue, 3)
        table.Add(Color.White, 4)
        table.Add(Color.Aqua, 5)
        table.Add(Color.HotPink, 6)
        table.Add(Color.Violet, 7)
        table.Add(Color.Yellow, 8)
        table.Add(Color.Gray, 9)
        Return table
    End Function

End Module
