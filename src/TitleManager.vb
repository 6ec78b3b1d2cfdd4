''' <summary>
''' Builds the target form's caption from a fixed part (the application title plus an optional
''' license title) and a variable part (status, info and position text). Each UpdateTitle call
''' writes the whole caption to Text at once. The mode constants decide whether the status is
''' replaced or kept, and whether info or position text is added. Status and info are saved in
''' titleMsg so later calls build on them. Position text is never saved.
''' </summary>
Public Class TitleManager
    Public Const TITLE_UPDATE As Integer = 0
    Public Const TITLE_KEEP As Integer = 1
    Public Const TITLE_ADD As Integer = 2
    Public Const TITLE_MPOSINFO As Integer = 3

    Private ReadOnly targetForm As Form

    '------------------------------------------------
    ' 固定タイトル（アプリ本体とライセンス）
    '------------------------------------------------
    Public Structure T_TITLE
        ' 固定タイトル（起動時に決まり、基本的に変わらない）
        Public AppTitle As String
        Public LicenseTitle As String

        ' 可変タイトル（状況に応じて更新）
        Public main As String
        Public info As String
    End Structure
    Private titleMsg As T_TITLE
    '------------------------------------------------

    '-------------------
    ' コンストラクタ
    '-------------------
    Public Sub New(target As Form, appTitle As String, licenseTitle As String)
        targetForm = target

        ' 固定部分を保持し、初期化（KEEPモード）
        titleMsg.AppTitle = appTitle
        titleMsg.LicenseTitle = licenseTitle
        titleMsg.main = ""
        titleMsg.info = ""
        ' With main and info still empty, KEEP shows only the fixed part, such as "App Pro".
        UpdateTitle("", TITLE_KEEP)
    End Sub

    ''' <summary>
    ''' Example: AppTitle "App", LicenseTitle "Pro", stored status "Run", TITLE_ADD with msg "x"
    ''' gives "App Pro &lt;Run x&gt;". useBrackets False drops the brackets.
    ''' </summary>
    Public Sub UpdateTitle(msg As String, mode As Integer, Optional useBrackets As Boolean = True)
        Dim fixedPart As String = ""
        Dim statusPart As String = ""
        Dim infoPart As String = ""
        Dim posPart As String = ""
        Dim bracketPart As String = ""
        Dim licensePart As String = ""

        ' --- LicenseTitleをlicensePartに格納（空でない場合にスペース追加）---
        If titleMsg.LicenseTitle <> "" Then licensePart = " " & titleMsg.LicenseTitle
        ' --- 必ず表示するタイトル部 ---
        fixedPart = titleMsg.AppTitle & licensePart

        ' --- 可変部を生成 ---
        Select Case mode
            Case TITLE_UPDATE
                statusPart = msg
                infoPart = ""
                posPart = ""
            Case TITLE_KEEP
                statusPart = titleMsg.main
                infoPart = ""
                posPart = ""
            Case TITLE_ADD
                statusPart = titleMsg.main
                ' ADD replaces any earlier info instead of adding to it. The leading space is kept
                ' even when msg or status is empty, so status "Run" with an empty msg gives "<Run
                ' >".
                infoPart = " " & msg
                posPart = ""
            Case TITLE_MPOSINFO
                statusPart = titleMsg.main
                infoPart = titleMsg.info
                posPart = msg
            Case Else
                statusPart = titleMsg.main
                infoPart = titleMsg.info
                posPart = ""
        End Select

        ' --- 〈〉でくくる部分 ---
        titleMsg.main = statusPart
        titleMsg.info = infoPart
        bracketPart = statusPart & infoPart
        If bracketPart <> "" Then
            If useBrackets = True Then
                bracketPart = "<" & bracketPart & ">"
            End If
        End If

        ' --- 最終連結 ---
        If posPart = "" AndAlso bracketPart = "" Then
            targetForm.Text = fixedPart
        Else
            Dim result As String = fixedPart
            ' Position comes before the bracketed part. For example, MPOSINFO with msg "10,20" and
            ' status "Run" gives "App Pro 10,20 <Run>".
            If posPart <> "" Then result &= " " & posPart
            If bracketPart <> "" Then result &= " " & bracketPart
            targetForm.Text = result
        End If
    End Sub

    '------------------------------------------------
    ' 外部から固定タイトルの再設定（通常不要だが残す）
    '------------------------------------------------
    Public Sub SetFixedTitles(appTitle As String, licenseTitle As String)
        titleMsg.AppTitle = appTitle
        titleMsg.LicenseTitle = licenseTitle
        UpdateTitle("", TITLE_KEEP)
    End Sub

    '------------------------------------------------
    ' 外部から現在の titleMsg を取得できるようにする
    '------------------------------------------------
    Public ReadOnly Property Current As T_TITLE
        Get
            ' T_TITLE is a structure, so callers get a copy and cannot change the stored titles
            ' through it.
            Return titleMsg
        End Get
    End Property
End Class
