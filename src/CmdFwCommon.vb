' Defines the shared vocabulary of a line-based command file: command kinds, parse outcomes, size
' limits, the comment prefix, and result structures for text lines, parsed commands with raw
' string parameters, and validated commands with a typed parameter object. The parse result nests
' a parsed command, and the build result nests a validated command, so each status travels with
' its payload. Every type here is a structure or enum, so it is copied by value, except that list,
' array and object fields share their reference.
Option Explicit On
Option Infer On
Option Strict On


Public Module CmdFwCommon

    ''' <summary>
    ''' Members after NONE take consecutive values from 1 in declaration order, so inserting a
    ''' member anywhere but the end renumbers every later kind. NONE being 0 also makes it the
    ''' CommandType of any default-initialised structure.
    ''' </summary>
    Public Enum CMDFW_COMMAND_TYPE
        NONE = 0
        CLEAR
        MAIN_POSIZE
        EXTENDED
        TRANSPARENT
        VLINE
        HLINE
        ANGLE
        RECT
        CIRCLE
        P2P
        CROSS
        CENTER_CROSS
        EDGE
        MARGIN
        MESH
        AUTOFIT_SET
        AUTOFIT
        AUTOFIT_EXEC
        FIT_SET
        FIT_EXEC
        BACKGROUND
    End Enum

    ''' <summary>
    ''' SKIP is 0, so a default T_CMDFW_PARSE_RESULT reports SKIP until Status is assigned.
    ''' </summary>
    Public Enum CMDFW_PARSE_STATUS
        SKIP = 0
        VALID
        INVALID
    End Enum

    Public Structure T_CMDFW_LINE
        Public Text As String
    End Structure

    Public Const CMDFW_MAX_LINES As Integer = 2000
    Public Const CMDFW_MAX_LINE_LENGTH As Integer = 1024

    Public Const CMDFW_COMMENT_PREFIX As Char = "#"c

    ''' <summary>
    ''' Lines is Nothing in a default instance, and copying the structure copies only the list
    ''' reference, so both copies share one list.
    ''' </summary>
    Public Structure T_CMDFW_LOAD_RESULT
        Public Success As Boolean
        Public Lines As List(Of CmdFwCommon.T_CMDFW_LINE)
        ' 失敗時は、このような文字列が入ります。
        Public ErrorMessage As String
        Public Exception As Exception ' ★ 例外オブジェクト本体
    End Structure

    ''' <summary>
    ''' コマンドの１行の情報
    ''' </summary>
    Public Structure T_CMDFW_PARSED_COMMAND
        Public LineIndex As Integer
        Public CommandType As CMDFW_COMMAND_TYPE
        Public CommandName As String
        ''' <summary>
        ''' Parameters are kept as unconverted strings, and the array is Nothing until it is
        ''' assigned.
        ''' </summary>
        Public Parameters() As String
    End Structure

    Public Structure T_CMDFW_COMMAND_DEF
        Public Name As String
        Public CommandType As CMDFW_COMMAND_TYPE
        Public ParameterCount As Integer
        Public AllowEmptyIndexes As Integer()
    End Structure


    ''' <summary>
    ''' パース処理の結果（エラーがある場合は、その行番号）
    ''' </summary>
    Public Structure T_CMDFW_PARSE_RESULT
        Public Status As CMDFW_PARSE_STATUS
        Public Command As T_CMDFW_PARSED_COMMAND
        Public ErrorMessage As String
    End Structure


    ''' <summary>
    ''' 行が、処理として実行できるかどうか？
    ''' </summary>
    Public Structure T_CMDFW_VALIDATED_COMMAND
        Public LineIndex As Integer
        Public CommandType As CMDFW_COMMAND_TYPE
        ''' <summary>
        ''' Because this field is typed as Object, a parameter structure stored here is boxed.
        ''' Reading it back needs CType or DirectCast to the exact structure, and any other target
        ''' type throws InvalidCastException at run time.
        ''' </summary>
        Public ParameterObject As Object
    End Structure

    ''' <summary>
    ''' １つだけの整数値を表すパラメータ
    ''' </summary>
    Public Structure T_CMDFW_INT_PARAM
        Public Value As Integer
    End Structure

    ''' <summary>
    ''' 整数値と線のスタイルを表すパラメータ
    ''' </summary>
    Public Structure T_CMDFW_VALUE_LINE_PARAM
        Public Value As Integer
        ''' <summary>
        ''' An unset Color equals Color.Empty, which differs from both black and transparent, so a
        ''' missing colour can be detected.
        ''' </summary>
        Public Color As Color
        Public Width As Integer
        Public Style As Integer
    End Structure

    ''' <summary>
    ''' ブーリアンフラグを表すパラメータ
    ''' </summary>
    Public Structure T_CMDFW_BOOL_PARAM
        Public Value As Boolean
    End Structure


    ''' <summary>
    ''' ビルド処理の結果（エラーがある場合は、行番号）
    ''' </summary>
    Public Structure T_CMDFW_BUILD_RESULT
        Public Success As Boolean
        Public Command As T_CMDFW_VALIDATED_COMMAND
        Public ErrorMessage As String
    End Structure

    Public Structure T_CMDFW_POSIZE_PARAM
        Public Rect As Rectangle
    End Structure

    Public Structure T_CMDFW_POINT_LINE_PARAM
        Public X As Integer
        Public Y As Integer
        Public Color As Color
        Public Width As Integer
        Public Style As Integer
    End Structure

    Public Structure T_CMDFW_ANGLE_LINE_PARAM
        Public X As Integer
        Public Y As Integer
        Public Angle As Single
        Public Color As Color
        Public Width As Integer
        Public Style As Integer
    End Structure

    Public Structure T_CMDFW_AREA_LINE_PARAM
        Public X1 As Integer
        Public Y1 As Integer
        Public X2 As Integer
        Public Y2 As Integer
        Public Color As Color
        Public Width As Integer
        Public Style As Integer
        Public Equal As Boolean
    End Structure


    Public Structure T_CMDFW_P2P_LINE_PARAM
        Public X1 As Integer
        Public Y1 As Integer
        Public X2 As Integer
        Public Y2 As Integer
        Public Color As Color
        Public Width As Integer
        Public Style As Integer
        Public Mode As Integer
    End Structure


    Public Structure T_CMDFW_BACKGROUND_PARAM
        Public FileName As String
        Public Mode As Integer
    End Structure


    Public Structure T_CMDFW_LINE_STYLE_PARAM
        Public Color As Color
        Public Width As Integer
        Public Style As Integer
    End Structure


    Public Structure T_CMDFW_AUTOFIT_SET_PARAM
        Public Title As String
        Public TglRect As Rectangle
        Public TargetRect As Rectangle
        Public CycleSeconds As Integer
        Public Detect As Boolean
    End Structure


    Public Structure T_CMDFW_FIT_SET_PARAM
        Public FitNo As Integer
        Public Title As String
        Public Menu As String
        Public Rect As Rectangle
    End Structure


    Public Structure T_CMDFW_FIT_EXEC_PARAM
        Public FitNo As Integer
    End Structure
End Module
