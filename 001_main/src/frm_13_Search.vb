' Declares the controls and working state of a search form: a DataGrid with a DataTable, three
' item combo boxes, two start-value text boxes, two and/or radio-button pairs, and search, clear,
' first and close buttons. It also holds one reusable SQL connection, command, reader and adapter,
' and a DataSet for loading results. The constructor builds the controls, and Dispose releases
' them.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first so that the WithEvents control fields exist before any
    ''' handler or caller uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on explicit disposal; on the finalizer path they
        ' are skipped, but the base Dispose always runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナに必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents but_Close As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the other controls, this table is created by its field initializer, which runs before
    ''' the constructor body.
    ''' </summary>
    Friend WithEvents tblSearch As New System.Data.DataTable
    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents lbl_start As System.Windows.Forms.Label
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents cob_item1 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents cob_item2 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_4 As System.Windows.Forms.Label
    ''' <summary>
    ''' These radio buttons carry label-style names.
    ''' </summary>
    Friend WithEvents lbl_and As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_and2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_5 As System.Windows.Forms.Label
    Friend WithEvents cob_item3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_6 As System.Windows.Forms.Label
    Friend WithEvents but_search As System.Windows.Forms.Button
    Friend WithEvents but_Clear As System.Windows.Forms.Button
    Friend WithEvents but_first As System.Windows.Forms.Button

#Region "定義"
    Private School_Mode As Integer
    Private Strubg As String
    Private Flg_Yoyaku As Integer   '予約チェック用

    ''' <summary>
    ''' Both paths are built from Application.StartupPath, so they resolve against the executable's
    ''' folder rather than the current directory.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"

    'DataSet
    Dim KensakuFILENAME As String = Application.StartupPath & "\Database\NarabikaeKensaku.xml"

    Public OwnerFormName As String

    '探したいアイテム(最大４つまで)
    Friend SearchKey(3) As Rec_Search

    '接続文字列
    Private Connection As String

    '縦スクロールバーの幅
    Private VerticalScrollBarWidth As Integer

    ''' <summary>
    ''' Each instance creates these once at construction, and every method of the form shares them.
    ''' </summary>
    Private oConn As New SqlConnection
    Private oCommand As New SqlCommand

    Private oDataReader As SqlDataReader

    'Sql文生成用変数
    Private strSQL As String

    Private oDa As System.Data.SqlClient.SqlDataAdapter
    Private dtSet As New DataSet("検索")

    ''' <summary>
    ''' -1 lies outside the valid row range, which starts at 0.
    ''' </summary>
    Private lastRow As Integer = -1
    Private ImagePath As String
    Private ImagePath2 As String
    Private tblStyle As DataGridTableStyle
    ''' <summary>
    ''' The bound 13 gives fourteen strings, indexes 0 to 13.
    ''' </summary>
    Private LOCAL_MSG(13) As String
    Private Rec_Count As Integer

    'マスタ画面のインスタンス
    Private Shared _frm_13_Search_Instance As frm_13_Search = Nothing
    Public Id As Integer    '画面ごとにつける番号

#End Region

End Class
