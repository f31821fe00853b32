' Holds the state and controls of a Windows Forms form: SQL connections and commands, data tables,
' list-view column headers and flags. On construction it asks a ClsSerchCute helper, connected
' with the server connection string, whether book and guest records from other sites exist, and
' stores the two answers before the designer builds the controls. Dispose releases the designer's
' component container and then the base form.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
	Inherits System.Windows.Forms.Form

	Dim Cn As New SqlConnection
	Dim SQL As SqlCommand
	Dim Cn2 As New SqlConnection
	Dim SQL2 As SqlCommand
	''' <summary>
	''' The tables are created with the form instance, so they are empty but never Nothing before
	''' first use.
	''' </summary>
	Friend WithEvents tblYoyaku As DataTable = New DataTable
	Friend WithEvents tblRank As DataTable = New DataTable
    Friend WithEvents tblRank_Print As DataTable = New DataTable '2011.12.19 ランキングリスト印刷用

    Dim YoyakuK As Integer
    Dim School_Mode As Integer

    Dim Strubg As String

    Dim Flg_SeitoName As Integer
    Dim Flg_Yayakumei As String '予約書名の復元用

	''' <summary>
	''' The config path is fixed when the instance is constructed, so it always points beside the
	''' running executable.
	''' </summary>
	Dim School As String = Application.StartupPath & "\SpJrConfig.xml"

    Public OwnerFormName As String

    Dim Connection As String

    ' 変数
    ' ＡＤＯオブジェクト
    Dim oConn As New SqlConnection
    Dim oCommand As New SqlCommand
    Dim oDataReader As SqlDataReader

    Dim Id As Integer
    Dim ImagePath As String

    '登録モードを省くため、カウントする
    Dim Ukeire_Syousai As Integer = 0

    Dim columnGakka As ColumnHeader
    Dim columnGakunen As ColumnHeader
    Dim columnClass As ColumnHeader
    Dim columnNo As ColumnHeader
    Dim columnSex As ColumnHeader
    Dim columnName As ColumnHeader

    '2011.12.19 ランキングリストの印刷追加
    Dim column_R_No As ColumnHeader
    Dim Ranking_Print As Boolean = False

    '"▲SSの自動幅調整で、縦のスクロールバーによって
    '"横スクロールバーが出る事があった。
    '"[SSPlusDeskTop.exe] Ver 2.2.0071(Beta) 2006-03-26
    Private VerticalScrollBarWidth As Integer

    ''' <summary>
    ''' New String(13) {} gives 14 slots, indexes 0 to 13, all Nothing until filled.
    ''' </summary>
    Dim LOCAL_MSG() As String = New String(13) {}
    Dim m_ClsSerchCute As ClsSerchCute = Nothing
    Dim m_bOthersBookNo1 As Boolean = False
    Dim m_bOthersGuestNo1 As Boolean = False

    Dim CD_FLG As Boolean '2014.09.13 割引率
    Dim CD_FLG2 As Boolean '2014.09.13 割引率 
    Dim Cute_Len As Integer '2014.09.13 割引率

    ''2019.02.05
    Private Shared _frm_Etc_Yoyaku_Instance As frm_Etc_Yoyaku
    Private Shared _frm_Etc_Yoyaku_Instance2 As frm_Etc_Yoyaku
    Public _UketoriTouroku As String ''2019.02.05

    ''' <summary>
    ''' The two record-count queries run on every construction, before InitializeComponent, so no
    ''' control exists while they run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.m_ClsSerchCute = New ClsSerchCute()
        Me.m_ClsSerchCute.Conn(MC.Str.GetServerConnection())
        ' A count of exactly 0 leaves the flag False; only a positive count sets it.
        If Me.m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then
            '他所の書誌登録があれば
            Me.m_bOthersBookNo1 = True
        End If
        If Me.m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then
            '他所の利用者登録があれば
            Me.m_bOthersGuestNo1 = True
        End If

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    'フォームがコンポーネントをクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose (disposing True), never from the
        ' finalizer path, and MyBase.Dispose runs in both cases.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets event handlers bind to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Bangou As System.Windows.Forms.Label
    Friend WithEvents lbl_Bangou As System.Windows.Forms.Label
    Friend WithEvents txt_Class As System.Windows.Forms.Label
    Friend WithEvents lbl_Class As System.Windows.Forms.Label
    Friend WithEvents txt_Gakunen As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen As System.Windows.Forms.Label
    Friend WithEvents txt_Gakka As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka As System.Windows.Forms.Label
    Friend WithEvents but_Search As System.Windows.Forms.Button
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents txt_Code As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Code As System.Windows.Forms.Label
    Friend WithEvents txt_Author As System.Windows.Forms.Label
    Friend WithEvents lbl_Author As System.Windows.Forms.Label
    Friend WithEvents txt_Series As System.Windows.Forms.Label
    Friend WithEvents lbl_Series As System.Windows.Forms.Label
    Friend WithEvents txt_Copy As System.Windows.Forms.Label
    Friend WithEvents lbl_Copy As System.Windows.Forms.Label
    Friend WithEvents txt_BookName As System.Windows.Forms.Label
    Friend WithEvents lbl_BookName As System.Windows.Forms.Label
    Friend WithEvents but_BookSearch As System.Windows.Forms.Button
    Friend WithEvents lbl_BookCode As System.Windows.Forms.Label
    Friend WithEvents but_Choice As System.Windows.Forms.Button
    Friend WithEvents lbl_Kigen As System.Windows.Forms.Label
    Friend WithEvents but_Print As System.Windows.Forms.Button
End Class
