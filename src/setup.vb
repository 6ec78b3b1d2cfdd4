''' <summary>
''' Holds module-wide shared objects (debug, option and limit-value instances plus a debug flag) and
''' converts feed-direction codes from the clsOPDebug numbering to the clsIniSys numbering.
''' </summary>
Public Module setup

#Region "列挙体"
    ''' <summary>送り方向</summary>
    Public Enum ENUM_FEED_DIRCTION As Integer
        ''' <summary>
        ''' Values run 0 to 3, with X before Z and positive before minus on each axis.
        ''' </summary>
        X_FEED_POSITIVE_DIR = 0
        X_FEED_MINUS_DIR = 1
        Z_FEED_POSITIVE_DIR = 2
        Z_FEED_MINUS_DIR = 3
    End Enum
#End Region

#Region "変数"
    Public ATrace As clsAssistTrace

    ''' <summary>デバッグ</summary>
    Public FromDebug As clsOPDebug
    ''' <summary>オプション設定</summary>
    Public mopt As clsOption

    ''' <summary>制限値取得クラス</summary>
    Public LimitValue As clsIniLimitValue

    ''' <summary>デバッグオプションか？</summary>
    Public DebugOptionFlag As Boolean = False
#End Region

    ''' <summary>フォーム間のデータ変換</summary>
    ''' <param name="oldDirection">変換元送り方向</param>
    ''' <returns>変換後送り方向</returns>
    Public Function ConvertFeedDirection(ByVal oldDirection As Integer) As Integer
        ' Each of the four clsOPDebug direction constants maps to the clsIniSys constant of the
        ' same name.
        Select Case oldDirection
            Case clsOPDebug.FEED_DIRAPTION_X_PLUS
                Return clsIniSys.FEED_DIRAPTION_X_PLUS
            Case clsOPDebug.FEED_DIRAPTION_X_MINUS
                Return clsIniSys.FEED_DIRAPTION_X_MINUS
            Case clsOPDebug.FEED_DIRAPTION_Z_PLUS
                Return clsIniSys.FEED_DIRAPTION_Z_PLUS
            Case clsOPDebug.FEED_DIRAPTION_Z_MINUS
                Return clsIniSys.FEED_DIRAPTION_Z_MINUS
        End Select
        ' Any other value, such as -1, returns clsOPDebug.FEED_DIRAPTION_X_PLUS instead of raising
        ' an error.
        Return clsOPDebug.FEED_DIRAPTION_X_PLUS
    End Function

End Module
