'仕様
'・オプションの読み書きは、プログラム全体を通じて、基本的にメンバーmoptを使用します。
'  moptの定義が書かれているsetup()サブルーチン以降で、参照可能です。（それ以前は設定が無いため参照できません。）
'・標準モジュールのsetup()以降では、g_optを使用できます。ただし、g_optはmoptのコピーであり、
'  メインプログラムの一部の処理に使用するのみです。メインプログラム以外ではg_optは参照しません。
'  メインプログラムでのシステムの設定変更中など、原本のmoptとg_optの設定が異なる場合がある点に注意してください。
'  ファイルへの保存はmoptから行います。デバッグフォームから設定値を変更した場合も、必ずmoptに書き込まれるので、
'  将来的にはg_optは廃止予定です。
Imports System.Globalization
Imports System.IO

''' <summary>
''' Gathers every option group as a sub-object created with the instance, and setup() brings them
''' into use: it first runs each group's parameterless Setup, then reads a project path from a text
''' file and passes it to three groups. Before those three run it makes sure the option and log
''' folders exist. It then forces serial use on and the image overlay off, and finally publishes
''' this instance through g_opt. The AngleOriginPath setter keeps Start in step with this object.
''' Shared helpers convert speed-unit codes between the main and debug screens and read integers
''' from "key=value" text.
''' </summary>
Public Class clsOption
    '単位定数
    Private Const REV_PER_MMMIN As Double = 1000 / 60
    ''' <summary>
    ''' Factor ConvertRevPerTime returns for code 3 is 10/60 ≈ 0.1667, while the constant above, for
    ''' code 2, is 1000/60 ≈ 16.667.
    ''' </summary>
    Private Const REV_PER_CMMIN As Double = 10 / 60
    ''' <summary>ファイル名拡張子</summary>
    Public Const FILENAME_EXT_OPT = "opt"
    ''' <summary>オプションのバージョン　互換性のある異なるバージョンも使用可能とする場合、それぞれに応じてバージョン番号を付与可能</summary>
    Public Const OPTION_VERSION As Integer = 190
    ''' <summary>標準種の指定方法</summary>
    Public Const ADVANCED_INSPECTION_NGOK_DETELMINE As Integer = &H1000
    ''' <summary>
    ''' Each flag takes its own bit (&amp;H1000, &amp;H2000, &amp;H4000, &amp;H8000), so they can be
    ''' combined with Or and tested with And without overlapping.
    ''' </summary>
    Public Const ADVANCED_INSPECTION_ANY_LINE As Integer = &H2000
    Public Const ADVANCED_INSPECTION_MAIN_LINE As Integer = &H4000
    Public Const ADVANCED_INSPECTION_MATCH_NEED_NG_OK As Integer = &H8000

#Region "列挙体"
    ''' <summary>シリアル通信列挙体</summary>
    Public Enum ENUM_SERIAL_AUTO_RESPONSE As Integer
        OFF = 0
        ONCE_SEND = 1
        ONCE_SEND_SELMEDOR = 2
    End Enum
    ''' <summary>透過光下照明位置</summary>
    Public Enum ENUM_TRANSLIGHT_POS As Integer
        NORRORIA = 0
        TALNOVIK = 1
        ''' <summary>
        ''' OFF is 3 rather than 2; no member has the value 2, so a stored 2 matches none of these
        ''' names.
        ''' </summary>
        OFF = 3
    End Enum
#End Region


    ''' <summary>カテゴリ表示用</summary>
    Public Enum ENUM_OPTION_CATEGORY_DISP As Integer
        EQUIPMENT = 0 'システム
        JUDGE_GAP = 1 '検査
        MANUALMEAS = 2 '手測
        START = 3 '起動
        OTHER = 4 '計測情報
        [EVENT] = 5 'イベント
        SERIAL = 6 'シリアル
        ADVANCED = 7 '高度な設定
        CALIBRATION = 8 '形状較正
        INSPECTION_DISP = 9 '結果表示
        TOP_POS_FORM = 10 'ALL現在位置画面
        VIRTUAL_TOOL = 11 '仮想工具
        DebugOp = 12
    End Enum

    ''' <summary>基準器種</summary>
    Public Enum ENUM_REFERE_TYPE As Integer
        NONE = 0
        ROTARY_BAR = 1
        REFERENCE_PLATE = 2
        SHAFT = 3
    End Enum
    ''' <summary>基準器サイズ</summary>
    Public Enum ENUM_REFERE_SIZE As Integer
        NONE = 0 '使用しない
        SIZE_015 = 1 '小さい
        SIZE_030 = 2 '小さい/大きい
        SIZE_060 = 3 '大きい
    End Enum

    ''' <summary>検査基準取得</summary>
    Public Enum ENUM_CRITERIA_CHECKE_MODE As Integer
        USE_OPTION = 0
        USE_TENTATIVE = 1
        USE_SMOOTH_EDGE = 2
        USE_END_ANGLE = 3
    End Enum

    ''' <summary>
    ''' 計測位置選択
    ''' </summary>
    Public Enum ENUM_EDGE_DETECTABLE_AREA As Integer
        ''' <summary>通常</summary>
        [DEFAULT] = 0
        ''' <summary>赤外O径内端</summary>
        OD_D_INSIDE_EDGE_FIR_OUT = 1
        ''' <summary>赤外I径外端</summary>
        ID_D_OUTSIDE_EDGE_FIR_OUT = 2
        ''' <summary>X透過 外</summary>
        X_D_FIR_OUTSTD_EDGE_TRANS_OUT = 3
        ''' <summary>X透過 内</summary>
        X_D_OUTSTD_EDGE_TRANS_IN = 4
        ''' <summary>透過O径内端</summary>
        OD_D_INSIDE_EDGE_TRANS_OUT = 5
        ''' <summary>透過I径外端</summary>
        ID_D_OUTSIDE_EDGE_TRANS_OUT = 6
        ''' <summary>X反 外</summary>
        X_D_FIR_OUTSTD_EDGE_FIR_IN = 7
        ''' <summary>X反 内</summary>
        X_D_OUTSTD_EDGE_FIR_IN = 8
        ''' <summary>赤外O径外端(内製高速開発用)</summary>
        OD_D_OUTSIDE_EDGE_FIR_OUT = 9
        ''' <summary>赤外I径内端(内製高速開発用)</summary>
        ID_D_INSIDE_EDGE_FIR_OUT = 10
        ''' <summary>透過O径外端(内製高速開発用)</summary>
        OD_D_OUTSIDE_EDGE_TRANS_OUT = 11
        ''' <summary>透過 I径内端(内製高速開発用</summary>
        ID_D_INSIDE_EDGE_TRANS_OUT = 12
        ''' <summary>赤外 0径端(完全平坦ブロック用)</summary>
        OD_D_OUTSIDE_EDGE_FIR_OUT_BLOCK = 13
        ''' <summary>赤外 I径端(完全平坦ブロック用)</summary>
        ID_D_OUTSIDE_EDGE_FIR_OUT_BLOCK = 14
        ''' <summary>透過 0径端(完全平坦ブロック用)</summary>
        OD_D_OUTSIDE_EDGE_TRANS_OUT_BLOCK = 15
        ''' <summary>透過 I径端(完全平坦ブロック用)</summary>
        ID_D_OUTSIDE_EDGE_TRANS_OUT_BLOCK = 16
    End Enum

#Region "クラスのインスタンス"
    ''' <summary>デバッグ</summary>
    Public FromDebug As clsOPDebug = New clsOPDebug
    Public ATrace As clsAssistTrace = New clsAssistTrace
    ''' <summary>イベントオプション</summary>
    Public Event23 As clsEvent23 = New clsEvent23
    ''' <summary>計測情報</summary>
    Public OtherM As clsOtherMeasurementInformation = New clsOtherMeasurementInformation
    ''' <summary>面40マスの区切り位置</summary>
    Public QuarterL As clsExecuteMatrix = New clsExecuteMatrix
    ''' <summary>起動設定ファイル</summary>
    Public Start As clsIniStartup = New clsIniStartup
    ''' <summary>システム設定ファイル</summary>
    Public Sys As clsIniSys = New clsIniSys
    ''' <summary>表示設定ファイル</summary>
    Public DispS As clsIniTolDisp = New clsIniTolDisp
    ''' <summary>画像処理設定ファイル</summary>
    Public ImgP As clsIniImageProcessing = New clsIniImageProcessing
    ''' <summary>検査基準</summary>
    Public Gap As clsIniGapJudge = New clsIniGapJudge
    ''' <summary>シリアル通信設定ファイル</summary>
    Public Serial As clsIniSerial = New clsIniSerial
    ''' <summary>形状較正ファイル</summary>
    Public Clb As clsIniCalablation = New clsIniCalablation
    ''' <summary>上部センサー位置画面パラメータ算出条件ファイル</summary>
    Public TpPos As clsINITopPos = New clsINITopPos
    ''' <summary>高度な設定</summary>
    Public Advanced As clsIniAdvanced = New clsIniAdvanced
    ''' <summary>手測定設定ファイル</summary>
    Public ManualM As clsIniManual = New clsIniManual
    ''' <summary>前回どのテンキーを使っていたかの記録</summary>
    Public Last10KeyType As clsIni10KeyLastType = New clsIni10KeyLastType
    ''' <summary>
    ''' These three groups get the project path that setup() reads, unlike the groups above whose
    ''' Setup takes no argument.
    ''' </summary>
    Public RefPIn As clsInifrmPositionAndPosition = New clsInifrmPositionAndPosition
    Public VTIni As clsINIVirtualTool = New clsINIVirtualTool
    Public AllOK As clsINIAllOK = New clsINIAllOK
    ''' <summary>キャリブレーション目標生成_保存オプション</summary>
    Public IniCalibrationTargetMaterialsAndSave As clsIniCalibrationTargetMaterialsAndSave = New clsIniCalibrationTargetMaterialsAndSave
    ''' <summary>素材前幅Option</summary>
    Public MaterialPreSizeOption As clsIniMaterialPreSizeOption = New clsIniMaterialPreSizeOption
#End Region
    ''' <summary>
    ''' Starts empty; reading the property returns this field, not Start.AngleOriginPath, so a value
    ''' written straight into Start is not seen here.
    ''' </summary>
    Private m_AngleOriginPath As String = ""
    ''' <summary>原本ファイルへのパス</summary>
    Public Property AngleOriginPath() As String
        Get
            Return Me.m_AngleOriginPath
        End Get
        Set(ByVal Value As String)
            Me.m_AngleOriginPath = Value
            ' Mirrors the new path into the startup group so both hold the same string after every
            ' assignment through this property.
            Me.Start.AngleOriginPath = Value
        End Set
    End Property

#Region "public static Method"
    ''' <summary>
    ''' Maps a main-screen speed unit code to the debug-screen code. Codes 1 and 2 both map to 1, so
    ''' the mapping is not exactly reversible: main code 2 comes back as main code 1 through
    ''' ConvertMainRevOption. An unknown code shows a message box and yields 2.
    ''' </summary>
    Public Shared Function ConvertDebugRevOption(ByVal revOption As Integer) As Integer
        Select Case revOption
            Case clsIniSys.PULSE '0
                Return clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_PULSE '0
            Case clsIniSys.REV_PER_MM '1
                Return clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_METER_PER_MIN '1
            Case clsIniSys.REV_PER_MMMIN '2
                Return clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_METER_PER_MIN '1
            Case clsIniSys.REV_PER_CMMIN '3
                Return clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_CENTI_METER_PER_MIN '2

            Case Else
                MsgBox("フォーム間のデータ変換 エラー：未定義" & revOption)
                Return clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_CENTI_METER_PER_MIN '2
        End Select
    End Function

    ''' <summary>
    ''' Reverse of ConvertDebugRevOption: debug 0 gives main 0, debug 1 gives main 1, and debug 2
    ''' gives main 3, so main codes 0, 1 and 3 survive a round trip unchanged. An unknown code shows
    ''' a message and returns the number 2.
    ''' </summary>
    Public Shared Function ConvertMainRevOption(ByVal revOption As Integer) As Integer
        Select Case revOption
            Case clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_PULSE '0
                Return clsIniSys.PULSE '0
            Case clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_METER_PER_MIN '1
                Return clsIniSys.REV_PER_MM '1
            Case clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_CENTI_METER_PER_MIN '2
                Return clsIniSys.REV_PER_CMMIN '3
            Case Else
                MsgBox("フォーム間のデータ変換 エラー：メインデータ→デバッグデータ は未定義")
                Return clsOPDebug.ENUM_REV_PULSE_DEBUG.REV_CENTI_METER_PER_MIN '2
        End Select
    End Function

    ''' <summary>
    ''' Gives the multiplier for a main speed-unit code. Codes 0 and 1 give 1, code 2 gives 16.667
    ''' (60 × 16.667 ≈ 1000) and code 3 gives 0.1667 (60 × 0.1667 ≈ 10). An unknown code shows a
    ''' message and returns 0, so a product formed with it is 0.
    ''' </summary>
    Public Shared Function ConvertRevPerTime(ByVal revOption As Integer) As Double
        Select Case revOption
            Case clsIniSys.PULSE '0
                Return 1 'パルスなので1を返す
            Case clsIniSys.REV_PER_MM '1
                Return 1 'm/minなので1を返す
            Case clsIniSys.REV_PER_MMMIN '2
                Return REV_PER_MMMIN
            Case clsIniSys.REV_PER_CMMIN '3
                Return REV_PER_CMMIN
            Case Else
                MsgBox("タイマー値の算出でエラー：未定義" & revOption)
                Return 0 '2
        End Select
    End Function

    ''' <summary>
    ''' Takes the text after the first '=' up to any second one: "i=5" gives 5, "a=5=6" gives 5, and
    ''' "i= 5" also gives 5 because Integer.Parse allows surrounding spaces. Text without '=' throws
    ''' IndexOutOfRangeException, and a non-number after it throws FormatException.
    ''' </summary>
    Public Shared Function ParseINI(ByVal str As String) As Integer
        'in topetra_option, Enumフォーマットは i=5のように書かれています。
        Return Integer.Parse(str.Split("="c)(1), System.Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

    ''' <summary>
    ''' The parameterless group setups run first and in this order; the folder checks and the
    ''' path-based groups follow, so only the steps from the folder checks onward can rely on the
    ''' option and log folders existing.
    ''' </summary>
    Public Sub setup()
        Start.Setup()
        Sys.Setup()
        DispS.Setup()
        ImgP.Setup()
        Gap.Setup()
        Serial.Setup()
        Clb.Setup()
        TpPos.Setup()
        Advanced.Setup()
        ManualM.Setup()
        Last10KeyType.Setup()
        ' When the file exists, its whole contents, including any trailing newline, become the
        ' project path; otherwise the option folder itself is used.
        Dim text As String
        If File.Exists("C:\topetra_option\ClaspChangerProjectPath.txt") Then
            text = System.IO.File.ReadAllText("C:\topetra_option\ClaspChangerProjectPath.txt")
        Else
            text = "C:\topetra_option\"
        End If
        If Not System.IO.Directory.Exists("C:\topetra_option\") Then
            My.Computer.FileSystem.CreateDirectory("C:\topetra_option\")
        End If
        ' CreateDirectory would also create the parent folder, but the parent is checked first so
        ' each folder is handled on its own.
        If Not System.IO.Directory.Exists("C:\topetra_option\log\") Then
            My.Computer.FileSystem.CreateDirectory("C:\topetra_option\log\")
        End If
        RefPIn.Setup(text)
        VTIni.Setup(text)
        AllOK.Setup(text)
        IniCalibrationTargetMaterialsAndSave.Setup()
        MaterialPreSizeOption.Setup()
        ' Runs after Serial.Setup, so the value it writes replaces whatever that setup loaded.
        setupOption()

        ' Likewise overrides the overlay setting loaded by ImgP.Setup, so the overlay is always
        ' off after setup.
        Me.ImgP.OverlayEnabled = 0
        ' Assigned last, so g_opt is not set until every group has been set up; code that reads
        ' g_opt before setup() finishes does not get this instance.
        g_opt = Me
    End Sub

    ''' <summary>
    ''' Sets serial communication to 1 each time it runs, whatever value was there before.
    ''' </summary>
    Public Sub setupOption()
        Me.Serial.isUseSerialCom = 1 '1 or 0
    End Sub
End Class

''' <summary>
''' Two integer switches reached through clsOption.ATrace; both start at 0 and nothing in this class
''' changes them.
''' </summary>
Public Class clsAssistTrace
    Public CircleTrace As Integer = 0
    Public JudgeTrace As Integer = 0
End Class
