Public Class TitleManager
    ''' <summary>
    ''' Modes for UpdateTitle: UPDATE replaces the status and clears the info, KEEP clears the info,
    ''' ADD sets the info to msg, and MPOSINFO shows msg outside the brackets without storing it.
    ''' Any other value keeps both.
    ''' </summary>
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
        ' Shows the fixed part on the form at once.
        UpdateTitle("", TITLE_KEEP)
    End Sub

    ''' <summary>
    ''' Example: AppTitle "App", LicenseTitle "Pro", stored status "Run", TITLE_ADD with msg "x"
    ''' gives "App Pro &lt;Run x&gt;". Kflg False drops the brackets.
    ''' </summary>
    Public Sub UpdateTitle(msg As String, mode As Integer, Optional Kflg As Boolean = True)
        Dim text1 As String = ""
        Dim text2 As String = ""
        Dim text3 As String = ""
        Dim text4 As String = ""
        Dim text5 As String = ""
        Dim LT As String = ""

        ' --- LicenseTitleをLTに格納（空でない場合にスペース追加）---
        If titleMsg.LicenseTitle <> "" Then LT = " " & titleMsg.LicenseTitle
        ' --- 必ず表示するタイトル部 ---
        text1 = titleMsg.AppTitle & LT

        ' --- 可変部を生成 ---
        Select Case mode
            Case TITLE_UPDATE
                text2 = msg
                text3 = ""
                text4 = ""
            Case TITLE_KEEP
                text2 = titleMsg.main
                text3 = ""
                text4 = ""
            Case TITLE_ADD
                text2 = titleMsg.main
                ' The leading space is stored with the info, so it separates status and info when
                ' they are joined.
                text3 = " " & msg
                text4 = ""
            Case TITLE_MPOSINFO
                text2 = titleMsg.main
                text3 = titleMsg.info
                text4 = msg
            Case Else
                text2 = titleMsg.main
                text3 = titleMsg.info
                text4 = ""
        End Select

        ' --- 〈〉でくくる部分 ---
        titleMsg.main = text2
        titleMsg.info = text3
        text5 = text2 & text3
        If text5 <> "" Then
            If Kflg = True Then
                text5 = "<" & text5 & ">"
            End If
        End If

        ' --- 最終連結 ---
        If text4 = "" AndAlso text5 = "" Then
            targetForm.Text = text1
        Else
            Dim result As String = text1
            If text4 <> "" Then result &= " " & text4
            If text5 <> "" Then result &= " " & text5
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
            Return titleMsg
        End Get
    End Property
End Class
