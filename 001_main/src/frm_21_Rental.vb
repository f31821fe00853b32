' Declares the state of a Windows Forms rental screen as one part of a partial class: the controls
' it shows, two winmm.dll sound imports, SQL Server command, connection and reader fields, and
' many counters, flags, dates and arrays kept between events. No methods appear here, so each
' field lives as long as the form instance and is shared by every method of the class, whichever
' part that method is written in. Fields hold their language defaults (Nothing, 0, False,
' Date.MinValue) until code assigns them. One Shared field belongs to the class rather than to any
' single form.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices            '2013/12/22
Imports System.Drawing.Printing
Imports System.Threading

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container in the usual Windows Forms designer pattern, where non-control components such as
    ''' the timer and tooltip are registered so they can be disposed with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets methods bind to their events with Handles clauses,
    ''' and assigning a different control to one of these fields moves those handlers to the new
    ''' control.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Group_Code As System.Windows.Forms.GroupBox
    Friend WithEvents txt_AllCode As System.Windows.Forms.TextBox
    Friend WithEvents Group_Riyousya As System.Windows.Forms.GroupBox
    Friend WithEvents Group_Siryou As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Code As System.Windows.Forms.Label
    Friend WithEvents lbl_Riyousya As System.Windows.Forms.Label
    Friend WithEvents lbl_Siryou As System.Windows.Forms.Label
    Friend WithEvents lbl_Kasidasi As System.Windows.Forms.Label
    Friend WithEvents lbl_Rental As System.Windows.Forms.Label
    Friend WithEvents txt_Rental As System.Windows.Forms.Label
    Friend WithEvents txt_Return As System.Windows.Forms.Label
    Friend WithEvents lbl_Return As System.Windows.Forms.Label
    Friend WithEvents lbl_action As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents lbl_siryoumei As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Simei As System.Windows.Forms.Label
    Friend WithEvents lbl_BookName As System.Windows.Forms.Label
    Friend WithEvents lbl_Yotei_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Kasidasi_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Class_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen As System.Windows.Forms.Label
    Friend WithEvents lbl_Class As System.Windows.Forms.Label
    ''' <summary>
    ''' The older System.Windows.Forms.DataGrid control, which is a different class from
    ''' DataGridView with its own binding and styling API.
    ''' </summary>
    Friend WithEvents dgHistory As System.Windows.Forms.DataGrid
    Friend WithEvents btn_Search As System.Windows.Forms.Button
    Friend WithEvents lbl_Seikyu As System.Windows.Forms.Label
    Friend WithEvents lbl_Proc As System.Windows.Forms.Label
    Friend WithEvents Pnl_Message As System.Windows.Forms.Panel
    Friend WithEvents Mssage As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinMihenkyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinYoyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinKasidasi As System.Windows.Forms.Label
    Friend WithEvents txt_KojinMihenkyaku As System.Windows.Forms.Label
    Friend WithEvents txt_KojinKasidasi As System.Windows.Forms.Label
    Friend WithEvents txt_KojinYoyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinEntai As System.Windows.Forms.Label
    Friend WithEvents txt_KojinEntai As System.Windows.Forms.Label
    Friend WithEvents dtp_HenkouYotei As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_Now As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbl_Progress As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update the labels and
    ''' panels directly without Invoke.
    ''' </summary>
    Friend WithEvents Timer_Clear As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btu_Close As M_Button.M_Button
    Friend WithEvents no2 As M_Button.M_Button
    Friend WithEvents btn_Rireki As M_Button.M_Button
    Friend WithEvents btu_Clear As M_Button.M_Button

    '2014/12/12 音
    Private Declare Ansi Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer
    ''' <summary>
    ''' Ansi marshalling converts the .NET strings to ANSI to match the A-suffixed exports, so a
    ''' path or command containing characters outside the system code page may not survive the
    ''' conversion.
    ''' </summary>
    Private Declare Ansi Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' Passing this flag makes PlaySound start playback and return at once instead of blocking the
    ''' calling thread until the sound ends.
    ''' </summary>
    Private Const SND_ASYNC As Integer = 1


    ''' <summary>
    ''' Command objects kept as fields keep their text, parameters and connection between calls, so
    ''' a later use sees whatever an earlier method left on them.
    ''' </summary>
    Private SQL As SqlCommand

    Private SQL2 As SqlCommand

    
    Private WK_Year As Integer
    Private WK_Month As Integer
    ''' <summary>
    ''' WithEvents controls declared among the private date fields behave the same as those above,
    ''' because field order has no effect on binding.
    ''' </summary>
    Friend WithEvents btn_Search2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private WK_Day As Integer

    Private WAV1 As String
    Private WAV2 As String
    Private WAV3 As String
    Private WAV4 As String

    Private BankbookCK As String
    Private CD_FLG As Boolean
    Private CD_FLG2 As Boolean

    '-------------------------
    '   利用者の種別を判断
    '-------------------------
    Private Cute_Len As Integer
    ''' <summary>
    ''' As a Double, this holds whole numbers exactly only up to 2^53 (9,007,199,254,740,992).
    ''' Converting larger values loses the low digits.
    ''' </summary>
    Private Riyousya_Ck As Double

    ''' <summary>
    ''' A reader kept in a field stays open across method calls until it is closed. While it is
    ''' open, other commands on the same connection fail unless multiple active result sets are
    ''' enabled.
    ''' </summary>
    Private oDataReader As SqlDataReader

    '-------------------------
    '   複本数
    '-------------------------


    Private MaxRental_S As Integer
    Private MaxRentalCountFlag_S As Integer
    Private IndRenPer_S As Integer
    Private RentalPeriodFlag_S As Integer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is a second reader field under the same open-until-closed rule, so two readers open at
    ''' once need separate connections or multiple active result sets.
    ''' </summary>
    Private dr As SqlDataReader
    ''' <summary>
    ''' The reference stays Nothing until assigned, so any use must follow the assignment.
    ''' </summary>
    Private hForm5 As Form2
    Friend WithEvents txt_Torioki As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbl_Simei2 As System.Windows.Forms.Label

    '預り金で使用    ACC 2008/05/08

    '予約メッセージ　削除 2008/07/15
    'Label_1(2)に代入で回避 

#Region "グローバル配列、定数　定義"

    Private m_gBaseInfo As BaseInfo        '基本情報
    Private m_School_Mode As Integer      'スクールモード

    Private m_Strubg As String

    ' LOCAL_MSG 2009/07/06
    '校種別のメッセージ設定

    Private Flg_Cancel As Integer           '取消操作時貸出カウント戻る、Ｙ、Ｎ処理 2009/07/06
    Private Flg_YmdRep As Integer           '資料内容の表示日付置換、Ｙ、Ｎ処理 2011/03/22
    Private Flg_Yayakumei As String         '資料内容の表示日付置換、Ｙ、Ｎ処理 2011/03/22


    Private m_Connection_Kanendo As String

    '*** ImagePath
    Private ImagePath As String
    Private VerticalScrollBarWidth As Integer          '垂直スクロールバーの幅を格納


    ' 2009/04/21
    'switch_case 追加のため

    Private m_clsResql As clsReSql  '2010/02/15
    ''' <summary>
    ''' Connection object and connection string are held separately; the string can be read without
    ''' the connection being open.
    ''' </summary>
    Private m_oleConn As SqlClient.SqlConnection
    Private m_Connection As String

    '
    ' 2009/06/22
    ' 学年追加のため配列のを追加 
    ' Rental.aspx
    '

    'Rental.aspxへのメディア追加
    '2014/09/04 [S_BOOK]〜で配列の変更


    Private m_strMedium() As String

    'B1
    Private m_ikMedium1() As Integer        '2015/01/16
    Private m_isMedium1() As Integer        '2015/01/16
    'B2
    Private m_ikMedium2() As Integer        '2015/01/16
    Private m_isMedium2() As Integer        '2015/01/16
    'B3 
    Private m_ikMedium3() As Integer        '2015/01/16
    Private m_isMedium3() As Integer        '2015/01/16
    'B4 
    Private m_ikMedium4() As Integer        '2015/01/16
    Private m_isMedium4() As Integer        '2015/01/16
    '   
    Private m_ikMedium5() As Integer        '2015/01/16
    Private m_isMedium5() As Integer        '2015/01/16
    '   
    Private m_ikMedium6() As Integer        '2015/01/16
    Private m_isMedium6() As Integer        '2015/01/16
    '   
    Private m_ikMedium7() As Integer        '2015/01/16
    Private m_isMedium7() As Integer        '2015/01/16
    '   
    Private m_ikMedium8() As Integer        '2015/01/16
    Private m_isMedium8() As Integer        '2015/01/16
    '   
    Private m_ikMedium9() As Integer        '2015/01/16
    Private m_isMedium9() As Integer        '2015/01/16
    '   
    Private m_ikMedium10() As Integer        '2015/01/16
    Private m_isMedium10() As Integer        '2015/01/16
    '2014/09/04 [S_BOOK]〜で配列の変更

    Private m_iMediumCount As Integer

    Private Id As Integer

    Private ClearTime As Integer
    Private delRiyousya As Double

    '2018/04/02 NO5_BULK_INSERT対応
    Private BOOKID As Double              '図書ID　　　　　　　　'ISBN廃止 2009/08/13
    Private INSTUDENTNO As Double         '生徒 2005/03/30

    Private VW As String                  'V=通常表示　W=履歴一覧表示

    ''' <summary>
    ''' All eleven remembered values, including the processing date and time, are kept as String.
    ''' They start as Nothing, not as an empty string or a zero date.
    ''' </summary>
    Private m_strBeforeGuest As String      '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeGakka As String      '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeGakunen As String   '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeClass As String     '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeSimei As String      '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeSyoribi As String      '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeBookNo As String     '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeBookName As String      '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeSeikyu As String      '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeSyori As String      '前回の貸出相手の処理 2011/01/27
    Private m_strBeforeTime As String      '前回の貸出相手の処理 2011/01/27


    '警告音時の日付を別々に取得（警告音鳴かない時がある 2010/01/22Add)
    Private Nitiji_K As String      '警告音時の日付を別々に取得 '2010/01/22 Add
    Private Nitiji_H As String      '警告音時の日付を別々に取得 '2010/01/22 Add

    Public Cls As Integer                ' Scan時にメニュから渡される

    Private TC As Integer                 ' 貸出返却の為 予約切れの為 外部より利用

    Private Jyoseki As Boolean  'TRUE 場所移動の場合
    Private cFumei As Boolean  'TRUE 書名不明の場合

    Private Baitai() As String        '共通メディア切換 2004/06/10YN

    ''' <summary>
    ''' Like the medium arrays above, these four have no bounds until ReDim'd, so baitaiCount and
    ''' their lengths can disagree if one is resized without the other.
    ''' </summary>
    Private kBaitai1() As Integer       'コンテンツ個数 Add ★ 2004/05/21
    Private sBaitai1() As Integer       'コンテンツ個数 Add ★ 2004/05/21
    Private kBaitai2() As Integer       'コンテンツ個数 Add ★ 2004/05/21
    Private sBaitai2() As Integer       'コンテンツ個数 Add ★ 2004/05/21
    Private baitaiCount As Integer

    Private S_baitai As String                '資料種類検索用

    '個人一覧表示用 2009/05/12

    Private m_ClsSerchCute As ClsSerchCute  '検索日付用 2009/06/10

#End Region

    '一覧表示用変数　　現在貸出・予約・返却時のため ' 2009/06/19 ver3.0.0.8
    Private txt_Date1 As Date
    Private txt_Date2 As Date
    Private txt_Date3 As Date
    Private txt_Date4 As Date
    Private txt_Date5 As Date
    Private txt_Date6 As Date
    Private txt_Date7 As Date
    Private txt_Date8 As Date
    Private txt_Date9 As Date
    Private txt_Date10 As Date

    '予約時の為の戻し用　2007/02/22
    Private Yoyaku_Before As Type_Yoyaku

    Private YOYAKU_CNT As Long                 '予約可能数　2007/03/02 
    Private RentalOK_CNT As Long  '貸出可能数 
    ''' <summary>
    ''' Shared, so one reference is held for the whole application domain, not per form, and it
    ''' outlives any single form that is closed.
    ''' </summary>
    Private Shared _frm_21_Rental_Instance As frm_21_Rental
    '***** 学校移行対応例　NEW　START ************ 2015/09/11
    Private Flg_CuteLibrary As Long
    Private Cl_StartPos As Long
    Private Cl_WordCnt As Long

    '2017/11/07 Start(中高一貫の貸出可能数表示5)
    Private SelectGakka As String    '学科の保持   中高一貫の貸出可能数表示5 2017/11/06　2017/10/25
    Private SelectGakunen As Integer '何年の保持   中高一貫の貸出可能数表示5 2017/11/06　2017/10/25
    Private SelectClass As String    '何組の保持   中高一貫の貸出可能数表示5 2017/11/06　2017/10/25
    ''' <summary>
    ''' Declared Long and starting at 0 until set.
    ''' </summary>
    Private InitForm As Long         '初期時の時1にする。   中高一貫の貸出可能数表示5 2017/11/06　2017/10/25


    '2014/04/04 [S_SYO_NO]関連でクラス間引数用として
    Public _Uketorigakka As String
    Public _Uketorigakunen As Integer
    Public _UketoriClass As String
    ''' <summary>
    ''' A Color field starts as Color.Empty, which is distinct from any named colour such as black
    ''' or white.
    ''' </summary>
    Public _UBackColor As Drawing.Color      '20200526 ADD START あるめルの境目で選択中に行を受取ると色がくずれるため

    'ThroConn 2014/11/04
    '
    'ADD 2015/05/27
    '

    Private Shadows delId As Integer   'Def Shadows　2013/10/10

End Class
