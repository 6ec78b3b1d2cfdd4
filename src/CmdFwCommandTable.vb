' Maps each command keyword to its definition: the command type that the builder and dispatcher
' switch on, how many parameters the command takes, and which parameter positions may be empty.
' Lookup uses the OrdinalIgnoreCase comparer, so "clear" and "Clear" both find CLEAR.
Option Strict On

Public Module CmdFwCommandTable

    ''' <summary>
    ''' Each ParameterCount is one more than the highest index the matching CmdFwBuilder helper
    ''' reads; for example, AUTOFIT_SET has 11 and reads values(0) to values(10). Changing a count
    ''' without changing that helper misaligns the fixed positions. Only FIT_SET lists empty-allowed
    ''' indexes, 1 and 2, which are the title and menu that TryBuildFitSet copies unchecked. A
    ''' duplicate key makes the initializer throw when the module is initialized.
    ''' </summary>
    Private ReadOnly COMMAND_TABLE As Dictionary(Of String, T_CMDFW_COMMAND_DEF) = New Dictionary(Of String, T_CMDFW_COMMAND_DEF)(StringComparer.OrdinalIgnoreCase) From {
        {"CLEAR", New T_CMDFW_COMMAND_DEF With {.Name = "CLEAR", .CommandType = CMDFW_COMMAND_TYPE.CLEAR, .ParameterCount = 0, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"MAIN_POSIZE", New T_CMDFW_COMMAND_DEF With {.Name = "MAIN_POSIZE", .CommandType = CMDFW_COMMAND_TYPE.MAIN_POSIZE, .ParameterCount = 4, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"EXTENDED", New T_CMDFW_COMMAND_DEF With {.Name = "EXTENDED", .CommandType = CMDFW_COMMAND_TYPE.EXTENDED, .ParameterCount = 1, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"TRANSPARENT", New T_CMDFW_COMMAND_DEF With {.Name = "TRANSPARENT", .CommandType = CMDFW_COMMAND_TYPE.TRANSPARENT, .ParameterCount = 1, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"BACKGROUND", New T_CMDFW_COMMAND_DEF With {.Name = "BACKGROUND", .CommandType = CMDFW_COMMAND_TYPE.BACKGROUND, .ParameterCount = 2, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"VLINE", New T_CMDFW_COMMAND_DEF With {.Name = "VLINE", .CommandType = CMDFW_COMMAND_TYPE.VLINE, .ParameterCount = 5, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"HLINE", New T_CMDFW_COMMAND_DEF With {.Name = "HLINE", .CommandType = CMDFW_COMMAND_TYPE.HLINE, .ParameterCount = 5, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"ANGLE", New T_CMDFW_COMMAND_DEF With {.Name = "ANGLE", .CommandType = CMDFW_COMMAND_TYPE.ANGLE, .ParameterCount = 6, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"RECT", New T_CMDFW_COMMAND_DEF With {.Name = "RECT", .CommandType = CMDFW_COMMAND_TYPE.RECT, .ParameterCount = 8, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"CIRCLE", New T_CMDFW_COMMAND_DEF With {.Name = "CIRCLE", .CommandType = CMDFW_COMMAND_TYPE.CIRCLE, .ParameterCount = 8, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"P2P", New T_CMDFW_COMMAND_DEF With {.Name = "P2P", .CommandType = CMDFW_COMMAND_TYPE.P2P, .ParameterCount = 8, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"CROSS", New T_CMDFW_COMMAND_DEF With {.Name = "CROSS", .CommandType = CMDFW_COMMAND_TYPE.CROSS, .ParameterCount = 5, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"CENTER_CROSS", New T_CMDFW_COMMAND_DEF With {.Name = "CENTER_CROSS", .CommandType = CMDFW_COMMAND_TYPE.CENTER_CROSS, .ParameterCount = 3, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"EDGE", New T_CMDFW_COMMAND_DEF With {.Name = "EDGE", .CommandType = CMDFW_COMMAND_TYPE.EDGE, .ParameterCount = 3, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"MARGIN", New T_CMDFW_COMMAND_DEF With {.Name = "MARGIN", .CommandType = CMDFW_COMMAND_TYPE.MARGIN, .ParameterCount = 4, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"MESH", New T_CMDFW_COMMAND_DEF With {.Name = "MESH", .CommandType = CMDFW_COMMAND_TYPE.MESH, .ParameterCount = 4, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"AUTOFIT_SET", New T_CMDFW_COMMAND_DEF With {.Name = "AUTOFIT_SET", .CommandType = CMDFW_COMMAND_TYPE.AUTOFIT_SET, .ParameterCount = 11, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"AUTOFIT", New T_CMDFW_COMMAND_DEF With {.Name = "AUTOFIT", .CommandType = CMDFW_COMMAND_TYPE.AUTOFIT, .ParameterCount = 1, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"AUTOFIT_EXEC", New T_CMDFW_COMMAND_DEF With {.Name = "AUTOFIT_EXEC", .CommandType = CMDFW_COMMAND_TYPE.AUTOFIT_EXEC, .ParameterCount = 0, .AllowEmptyIndexes = Array.Empty(Of Integer)}},
        {"FIT_SET", New T_CMDFW_COMMAND_DEF With {.Name = "FIT_SET", .CommandType = CMDFW_COMMAND_TYPE.FIT_SET, .ParameterCount = 7, .AllowEmptyIndexes = {1, 2}}},
        {"FIT_EXEC", New T_CMDFW_COMMAND_DEF With {.Name = "FIT_EXEC", .CommandType = CMDFW_COMMAND_TYPE.FIT_EXEC, .ParameterCount = 1, .AllowEmptyIndexes = Array.Empty(Of Integer)}}
    }

    ''' <summary>
    ''' Returns False for an unknown name and leaves definition at its default. A Nothing
    ''' commandName makes the dictionary throw ArgumentNullException.
    ''' </summary>
    Public Function TryGetDefinition(commandName As String,
                                     ByRef definition As T_CMDFW_COMMAND_DEF) As Boolean

        Return COMMAND_TABLE.TryGetValue(commandName, definition)

    End Function

End Module
