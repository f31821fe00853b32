' Holds the state for a rental form and builds it: the constructor creates a search helper, runs
' ReadXml, checks two record counts, runs CreateNo2 and clsInitialization, then builds the
' designer controls, keeps the passed BaseInfo and fills the medium counters through Bai. Conn is
' given m_Connection before and again after the initialization steps, and ReadXml runs ahead of
' the first Conn call. Most fields are shared working values whose defaults (empty strings, zeros,
' False) are set as the instance is created. Dispose releases the designer components on an
' explicit dispose.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    Dim Cn          As New SqlClient.SqlConnection          '１レコード毎に都度open/close
    Dim Cn2         As New SqlClient.SqlConnection
    Dim oCommand    As New SqlClient.SqlCommand             '(オープンしているAdapter/DataSetとは別)
    Dim oCmd        As New SqlClient.SqlCommand             '(N:clsSPデータセット追加)
    Dim Yoyaku_f As Integer = 0
    Dim Y_cnt    As Integer = 0
    Dim W_ISBN      As String = ""
    Dim W_本体価格    As Integer = 0
    Dim W_著者名     As String = ""
    Dim W_出版社     As String = ""
    Dim W_頁数      As Integer = 0
    Dim W_分類記号    As String = ""
    Dim W_書名      As String = ""
    ''' <summary>
    ''' Now is read once, while the instance is being created, so dt holds the construction time
    ''' until something reassigns it.
    ''' </summary>
    Dim dt          As Date = Now
    Dim BankBookClass       As String = ""
    Dim BankBookName        As String = ""
    Dim Label_1             As String = ""

    '起動パラメタ(親プロセス)
    Private m_oCommand As SqlCommand = New SqlCommand
    Private ERR_F As Integer = 0                            '041128

    ''' <summary>
    ''' WithEvents lets methods handle these tables' events through Handles clauses; each table
    ''' starts empty, with no columns or rows.
    ''' </summary>
    Public WithEvents m_tblRental As DataTable = New DataTable         '040906
    Public WithEvents m_tblRental_WK1 As DataTable = New DataTable     '041029
    Public WithEvents m_tblRental_WK2 As DataTable = New DataTable     '041029
    Public WithEvents m_tblRental_WK3 As DataTable = New DataTable     '041029
    Public WithEvents m_tblRental_WK4 As DataTable = New DataTable     '041029
    Public WithEvents m_tblRental_Kanendo As DataTable = New DataTable '041124
    Public WithEvents DataTable_WK As DataTable = New DataTable        'N2内ユーザID表示で追加

    ''' <summary>
    ''' The path starts from the program's start folder, so the XML file is expected beside the
    ''' executable.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' An upper bound of 33 gives 34 slots, indexes 0 to 33.
    ''' </summary>
    Protected m_LOCAL_MSG(33) As String                     '040910

    'VB2010対応 配列添字変更 '以下他の添字も同じく(文字列
    Public STR_DATES_RENTAL As String = ""                  '041029
    Public STR_DATES_RETURN As String = ""                  '041029
    Public STR_DATES_RETURN2 As String = ""                 '041029
    Public STR_DATEW_RENTAL As String = ""                  '041029
    Public STR_DATEW_RETURN As String = ""                  '041029
    Public T_LibraryMessage As String = ""                  '041113
    Public U_LibraryMessage As String = ""                  '041117

    Private m_strGuestType As String = "0"                  '041117

    '貸出区分反映の為、媒体数量取得の変数追加　2015.06.25
    ''' <summary>
    ''' An upper bound of 50 gives 51 elements, indexes 0 to 50. The same holds for m_isMedium.
    ''' </summary>
    Public m_ikMedium(50) As Integer
    Public m_isMedium(50) As Integer
    Public chk_baitai As Integer = 0

    Public m_iKojinKasidasi As Integer = 0
    Public m_iKojinMihenkyaku As Integer = 0
    Public m_iEntai As Integer = 0

    Protected m_strStart As String = "Start"                     '041126
    Protected m_strEnd As String = "End"                         '041126

    Public m_bOthersBookNo1 As Boolean = False
    Public m_bOthersGuestNo1 As Boolean = False

    Public frm_WK As String = ""
    Dim ThroConn As New SqlClient.SqlConnection
    Dim ThroCommand As New SqlClient.SqlCommand
    Dim fMessage As Integer = 0

    Public Sub New(ByVal gBaseInfo As BaseInfo)
        MyBase.New()

        m_ClsSerchCute = New ClsSerchCute
        ReadXml()
        m_ClsSerchCute.Conn(m_Connection)
        ' Each flag is set to True only when its count is above zero; for a count of zero or less
        ' it keeps its False default.
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then m_bOthersBookNo1 = True
        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then m_bOthersGuestNo1 = True
        CreateNo2()
        clsInitialization()
        ' Conn is called a second time here with m_Connection, after CreateNo2 and
        ' clsInitialization have run.
        m_ClsSerchCute.Conn(m_Connection)

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        m_gBaseInfo = gBaseInfo

        ' 貸出区分反映の為、媒体数量取得の変数追加　2015.06.25
        m_clsResql.Bai(m_strMedium, m_ikMedium1, m_isMedium1, m_ikMedium2, m_isMedium2, _
                                    m_ikMedium3, m_isMedium3, m_ikMedium4, m_isMedium4, _
                                    m_ikMedium5, m_isMedium5, m_ikMedium6, m_isMedium6, _
                                    m_ikMedium7, m_isMedium7, m_ikMedium8, m_isMedium8, _
                                    m_ikMedium9, m_isMedium9, m_ikMedium10, m_isMedium10, _
                                    m_iMediumCount)
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is disposed only on an explicit dispose call and only when it exists;
        ' MyBase.Dispose runs in every case, including finalization, so the base form still
        ' releases its own resources.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
