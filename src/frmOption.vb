<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents cmbMouseCenter As ComboBox
    Friend WithEvents Label46 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents cmbMouseRight As ComboBox
    Friend WithEvents Label47 As Label
    Friend WithEvents cmbP2PMode As ComboBox
    Friend WithEvents Label49 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents cmbImageMode As ComboBox
    Friend WithEvents cmbTrans As ComboBox
    Friend WithEvents lblFit As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents chkRev As CheckBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents chkAutoFitDetect As CheckBox
    Friend WithEvents Label28 As Label
    Friend WithEvents numAutoFitCyc As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents chkAftAutoRepaint As CheckBox
    Friend WithEvents btnGetWin As Button

    ''' <summary>
    ''' Declared with no As clause, so JSON_ID is typed Object and any member access on it is bound
    ''' late, at run time.
    ''' </summary>
    Dim JSON_ID

    ''' <summary>
    ''' These are plain private fields, not WithEvents, so no Handles clause can bind to them and
    ''' any event on these controls needs AddHandler.
    ''' </summary>
    Dim tabFit As TabPage
    Dim tabFitCtrl As TabControl

    ''' <summary>
    ''' The four suffixes all differ, and they must stay distinct so that one base name joined with
    ''' each still gives four separate keys.
    ''' </summary>
    Private Const KEY_MODE As String = "_mode"
    Private Const KEY_COLOR As String = "_color"
    Private Const KEY_WIDTH As String = "_width"
    Private Const KEY_STYLE As String = "_style"

    ''' <summary>
    ''' The Integer defaults line up with the mode, colour, width and style suffixes above, while
    ''' DEFAULT_FLG has no matching suffix.
    ''' </summary>
    Private Const DEFAULT_FLG As Boolean = False
    Private Const DEFAULT_COLOR As Integer = 0
    Private Const DEFAULT_WIDTH As Integer = 1
    Private Const DEFAULT_STYLE As Integer = 0
    Private Const DEFAULT_MODE As Integer = 0

    ''' <summary>
    ''' This is public and not initialised in this class, so it reads False until something else
    ''' sets it.
    ''' </summary>
    Public flgFromPS As Boolean

    '編集中かどうか
    Private fitEditActive As Boolean
    '編集中データ逃し
    Private fitEditOrg As T_FITITEM

End Class
