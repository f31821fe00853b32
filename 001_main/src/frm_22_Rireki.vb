' Looks up one book by its registration number and shows who borrowed it over a date range in the
' DataGrid DG_Rireki. Pressing Enter in txt_TourokuNo trims the code according to the barcode
' flags, then Book_Name and GetBookInfo resolve it into Book_No and fill the title and call-number
' boxes. Jisseki then calls CreateRireki, which builds a date condition with GetWhereKojin and
' fills work tables from SQL Server with overdue loans, current loans and returned loans.
' CreateRireki merges those rows into DataTable_WK, and Jisseki copies them into the bound
' tblRireki sorted by status code. Book_No is the state these steps share: zero means no valid
' book, and Jisseki then runs no query. Mode and Flg_SeitoName, read from SpJrConfig.xml, choose
' between the hiragana and kanji labels and decide whether names are shown as kana readings or
' masked.
Imports System.Data.SqlClient
Imports System.IO.Directory
Imports System.Text
Imports System.IO

Public Class frm_22_Rireki

    Public Sub New(ByVal gBaseInfo As BaseInfo)
        MyBase.New()

        ' clsInitialization runs first so that m_clsResql and m_oleConn exist before the rest of
        ' the constructor and the designer code run.
        clsInitialization()
        '初期処理
        m_ClsSerchCute = New ClsSerchCute
        ' ReadXml loads m_Strubg from the same config file that the Load handler reads again later
        ' for Mode, Strubg and Flg_SeitoName.
        Call ReadXml()

        ' m_ClsSerchCute receives the connection string before the two record counts below,
        ' because those counts are taken through it.
        m_ClsSerchCute.Conn(MC.Str.GetServerConnection())

        ' A positive count turns on m_bOthersBookNo1, which later makes Book_Name translate a
        ' typed code through SerchBookNo and allows up to 20 characters. A count of zero or less
        ' leaves the flag False. The guest-number flag below follows the same rule.
        If 0 < m_ClsSerchCute.GetRecCount_OthersBooksNo Then
            m_bOthersBookNo1 = True
        End If
        If 0 < m_ClsSerchCute.GetRecCount_OthersGestsNo Then
            m_bOthersGuestNo1 = True
        End If
        'この呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' This must come after InitializeComponent because txt_TourokuNo only exists from there
        ' on. The limit of 20 matches the 20-byte cut that Book_Name applies in the same
        ' other-system case.
        If (m_bOthersBookNo1) Then
            txt_TourokuNo.MaxLength = 20
        End If
    End Sub

    ''' <summary>
    ''' tblRireki is the table bound to the grid. The four WK tables each hold the result of one
    ''' status query, and DataTable_WK collects their rows before sorting. All six share one
    ''' twelve-column layout in the same order, because rows move between them by ItemArray position
    ''' and by ImportRow.
    ''' </summary>
    Friend WithEvents tblRireki As System.Data.DataTable = New DataTable
    Friend WithEvents tblKasidasi_WK1 As System.Data.DataTable = New DataTable
    Friend WithEvents tblKasidasi_WK2 As System.Data.DataTable = New DataTable
    Friend WithEvents tblKasidasi_WK3 As System.Data.DataTable = New DataTable
    Friend WithEvents tblKasidasi_WK4 As System.Data.DataTable = New DataTable

    Friend WithEvents DataTable_WK As System.Data.DataTable = New DataTable

    ''' <summary>
    ''' TenkenFILENAME and School name the same file. The Load handler reads Mode, UseMstDir and
    ''' Flg_SeitoName through TenkenFILENAME, and ReadXml reads UseMstDir through School.
    ''' </summary>
    Private TenkenFILENAME As String = Application.StartupPath & "\SpJrConfig.xml"
    Private Connection As String
    Private VerticalScrollBarWidth As Integer
    ''' <summary>
    ''' The query methods declare local connection, command and reader variables with these same
    ''' names, so the connection those methods open is their own local one, not this field.
    ''' </summary>
    Private oConn As New SqlClient.SqlConnection
    Private oCommand As New SqlClient.SqlCommand
    Private oDataReader As SqlClient.SqlDataReader

    ''' <summary>
    ''' Book_No is the registration number of the book last found by GetBookInfo. Zero means no
    ''' current book: Jisseki then skips the query and the count label is not updated.
    ''' </summary>
    Private Book_No As Double
    ''' <summary>
    ''' Mode stays -1 until the Load handler reads it. A value of 0 selects the hiragana layout and
    ''' kana readings for names. Any other value, including -1 when the config file or element is
    ''' missing, selects the kanji layout with plain names.
    ''' </summary>
    Private Mode As Integer = -1
    Private Strubg As String
    ''' <summary>
    ''' When this is 1, each CreateKasidasi method replaces the chosen name with a row of asterisks,
    ''' whatever Mode is.
    ''' </summary>
    Private Flg_SeitoName As Integer
    Private m_clsResql As clsReSql = Nothing
    ''' <summary>SQLServerのコネクション</summary>
    ''' <remarks></remarks>
    Private m_oleConn As SqlClient.SqlConnection = Nothing
    ''' <summary>SQLServerのコネクション</summary>
    ''' <remarks></remarks>
    Private m_Connection As String
    Public Cls As Integer
    '自動登録番号使用フラグ
    Private TC As Integer
    '学校対応フラグストラクチャ
    Private m_School_Mode As Integer
    '自動採番情報ストラクチャ
    Private m_Strubg As String
    'Xmlファイル名
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"

    ''' <summary>資料検索及び検索結果を提供する為</summary>
    ''' <remarks></remarks>
    Private m_ClsSerchCute As ClsSerchCute = Nothing

    ''' <summary>他システムの図書番号使うかフラグ</summary>
    ''' <remarks></remarks>
    Private m_bOthersBookNo1 As Boolean = False
    ''' <summary>他システムの利用者番号使うかフラグ</summary>
    ''' <remarks></remarks>
    Private m_bOthersGuestNo1 As Boolean = False

    ''' <summary>⑬資料管理に於ける>>バーコードを使用してするか、否かの分岐を処理すするフラグ</summary>
    ''' <remarks></remarks>
    Private CD_FLG As Boolean
    ''' <summary>⑬資料管理に於ける>>キューティーバーコードを使用してするか、否かの分岐を処理すするフラグ</summary>
    ''' <remarks></remarks>
    Private CD_FLG2 As Boolean

    ''' <summary>
    ''' Cute_Len holds the length of the number just before its last character is dropped under
    ''' CD_FLG2. It is recomputed each time, so no earlier value carries over.
    ''' </summary>
    Private Cute_Len As Integer

    ' Number text left in txt_TourokuNo after Enter has already cut it.
    Private m_sEnterCutCode As String = Nothing

    ''' <summary>
    ''' 初期処理を行う
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub clsInitialization()
        '================================================================================
        m_clsResql = New clsReSql
        'オブジェクトにSQL SERVERのコネクションを設定
        m_oleConn = New SqlClient.SqlConnection
        '================================================================================
    End Sub

    ''' <summary>
    ''' TableStyele must run before CreateStyle or CreateStyle_2, because the style is bound to
    ''' tblRireki and the DataView cast at the end of the style methods needs the table to be the
    ''' grid's data source with its columns in place.
    ''' </summary>
    Private Sub frm_32_Rireki_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txt_TourokuNo.Focus()

        Dim CNT As Integer
        ' If the file is missing, Mode stays -1, Strubg stays Nothing and Flg_SeitoName stays 0,
        ' so the kanji layout is used and names are not masked.
        If System.IO.File.Exists(TenkenFILENAME) = True Then
            CNT = 1
            Dim xmlIn As New System.Xml.XmlTextReader(TenkenFILENAME)
            ' Every element whose local name matches overwrites the field, so the last matching
            ' element in the file wins. A Mode or Flg_SeitoName text that CInt cannot convert
            ' raises an exception out of this handler.
            Do While xmlIn.Read()
                '学校対応モード読み込み
                If xmlIn.LocalName = "Mode" Then
                    Mode = CInt(xmlIn.ReadString())
                End If
                If xmlIn.LocalName = "UseMstDir" Then
                    Strubg = xmlIn.ReadString()
                End If
                If xmlIn.LocalName = "Flg_SeitoName" Then
                    Flg_SeitoName = CInt(xmlIn.ReadString())
                End If
            Loop
            xmlIn.Close()
        End If

        ' Connection is the string that GetBookInfo uses for its lookup, so book lookups depend on
        ' this handler having run.
        Connection = MC.Str.GetServerConnection()

        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth

        ' The default period starts on the first day of the April-based school year. In February
        ' of year Y the start becomes (Y-1)/04/01, and in May of year Y it becomes Y/04/01. The
        ' same rule is repeated wherever the date boxes are reset.
        Select Case Month(Now)
            Case 1, 2, 3
                txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
            Case Else
                txt_Date1.Text = CStr(Year(Now)) & "/04/01"
        End Select

        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        Call TableStyele()
        ' Mode 0 gets hiragana captions and the hiragana column headers from CreateStyle. Every
        ' other value, including the -1 default, falls to Case Else with kanji captions and
        ' CreateStyle_2.
        Select Case Mode
            Case 0
                '通常モード設定
                Call CreateStyle()
                GroupBox2.Text = "本のばんごうをにゅうりょくしてください。"
                Label10.Text = "ばんごう"
                Label13.Text = "きかん"
                Button7.Text = "もどる"

            Case Else
                '学校モード設定
                Call CreateStyle_2()
                GroupBox2.Text = "調べる本の番号を入力して下さい。"
                Label10.Text = "登録番号"
                Label13.Text = "期間"
                Button7.Text = "戻る"
        End Select

        ' Both flags are read once here, and the Enter branch of the KeyPress handler and the
        ' Validating handler then use them to decide how the typed code is shortened.
        CD_FLG = MC.Ctr.GetCD_FLG()
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG()

    End Sub

    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        '閉じる
        Me.Close()
    End Sub

    ''' <summary>
    ''' Because KeyPreview is on only while txt_TourokuNo lacks focus, this turns Enter into Tab for
    ''' the other controls. SuppressKeyPress keeps Enter from reaching the form's KeyPress handler,
    ''' so focus advances only once.
    ''' </summary>
    Private Sub Form32_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
            e.SuppressKeyPress = True
        End If

    End Sub

    ''' <summary>
    ''' Clear empties the rows before Columns.Clear drops the schema. Each table then gets the
    ''' twelve columns in the fixed order that the CreateKasidasi methods fill by index, with index
    ''' 1 for 学科 through index 11 for 状況_LONG.
    ''' </summary>
    Private Sub TableStyele()

        '貸出テーブルにデータテーブルを設定する
        tblRireki.Clear()
        tblRireki.Columns.Clear()
        tblRireki.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblRireki.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
        tblRireki.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblRireki.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblRireki.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblRireki.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblRireki.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
        ' 状況_LONG holds the numeric status (1, 2 or 5), and Jisseki sorts on it. 状況 holds the
        ' matching display mark.
        tblRireki.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        '貸出中の資料テーブルにデータテーブルを設定する
        tblKasidasi_WK1.Clear()
        tblKasidasi_WK1.Columns.Clear()
        tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        '貸出中の資料テーブルにデータテーブルを設定する
        tblKasidasi_WK2.Clear()
        tblKasidasi_WK2.Columns.Clear()
        tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        '貸出中の資料テーブルにデータテーブルを設定する
        tblKasidasi_WK3.Clear()
        tblKasidasi_WK3.Columns.Clear()
        tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        '貸出中の資料テーブルにデータテーブルを設定する
        tblKasidasi_WK4.Clear()
        tblKasidasi_WK4.Columns.Clear()
        tblKasidasi_WK4.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        'ワークテーブルにデータテーブルを設定する
        DataTable_WK.Clear()
        DataTable_WK.Columns.Clear()
        DataTable_WK.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        DataTable_WK.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
        DataTable_WK.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
        DataTable_WK.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
        DataTable_WK.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        DataTable_WK.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        DataTable_WK.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

    End Sub

    ''' <summary>
    ''' Builds the hiragana column layout for Mode 0. Eight of the twelve columns are mapped by
    ''' name, and the unmapped ones (学科, 出席番号, 性別, 状況_LONG) are not shown. Each column shares the
    ''' grid's selection colour and font for its edit box.
    ''' </summary>
    Private Sub CreateStyle()

        Dim tStyle As New DataGridTableStyle
        Dim tsBC0 As New DataGridTextAlignColumn
        Dim tsBC1 As New DataGridTextAlignColumn
        Dim tsBC2 As New DataGridTextAlignColumn
        Dim tsBC3 As New DataGridTextAlignColumn
        Dim tsBC4 As New DataGridTextAlignColumn
        Dim tsBC5 As New DataGridTextAlignColumn
        Dim tsBC6 As New DataGridTextAlignColumn
        Dim tsBC7 As New DataGridTextAlignColumn

        ' The style is placed in the grid's collection before its column styles are filled. The
        ' Contains check further down then keeps it from being added a second time.
        DG_Rireki.TableStyles.Add(tStyle)

        tStyle.PreferredRowHeight = 24
        tStyle.RowHeadersVisible = True

        tsBC0.HeaderText = "かりたひ"
        tsBC0.MappingName = "貸出年月日"
        tsBC0.Width = 120
        tsBC0.NullText = ""
        tsBC0.Alignment = HorizontalAlignment.Center
        tsBC0.TextAlign = HorizontalAlignment.Right
        tsBC0.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC0.TextBox.ImeMode = ImeMode.Hiragana
        tsBC0.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC0)

        tsBC1.HeaderText = "かえしたひ"
        tsBC1.MappingName = "返却年月日"
        tsBC1.Width = 120
        tsBC1.NullText = ""
        tsBC1.Alignment = HorizontalAlignment.Center
        tsBC1.TextAlign = HorizontalAlignment.Right
        tsBC1.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC1.TextBox.ImeMode = ImeMode.Hiragana
        tsBC1.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC1)

        ' The status column has an empty header and shows the mark from the query, centred.
        tsBC6.HeaderText = ""
        tsBC6.MappingName = "状況"
        tsBC6.Width = 50
        tsBC6.NullText = ""
        tsBC6.Alignment = HorizontalAlignment.Center
        tsBC6.TextAlign = HorizontalAlignment.Center
        tsBC6.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC6.TextBox.ImeMode = ImeMode.Hiragana
        tsBC6.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC6)

        tsBC2.HeaderText = "かえすひ"
        tsBC2.MappingName = "返却予定日"
        tsBC2.Width = 120
        tsBC2.NullText = ""
        tsBC2.Alignment = HorizontalAlignment.Center
        tsBC2.TextAlign = HorizontalAlignment.Right
        tsBC2.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC2.TextBox.ImeMode = ImeMode.Hiragana
        tsBC2.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC2)

        tsBC3.HeaderText = "ばんごう"
        tsBC3.MappingName = "生徒番号"
        tsBC3.Width = 120
        ' The user number is shown padded to ten digits, so a stored 123 appears as 0000000123.
        tsBC3.Format = "0000000000"
        tsBC3.NullText = ""
        tsBC3.Alignment = HorizontalAlignment.Center
        tsBC3.TextAlign = HorizontalAlignment.Right
        tsBC3.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC3.TextBox.ImeMode = ImeMode.Hiragana
        tsBC3.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC3)

        tsBC4.HeaderText = "ねん"
        tsBC4.MappingName = "学年"
        tsBC4.Width = 60
        tsBC4.NullText = ""
        tsBC4.Alignment = HorizontalAlignment.Center
        tsBC4.TextAlign = HorizontalAlignment.Right
        tsBC4.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC4.TextBox.ImeMode = ImeMode.Hiragana
        tsBC4.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC4)

        tsBC5.HeaderText = "くみ"
        tsBC5.MappingName = "クラス"
        tsBC5.Width = 50
        tsBC5.NullText = ""
        tsBC5.Alignment = HorizontalAlignment.Center
        tsBC5.TextAlign = HorizontalAlignment.Right
        tsBC5.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC5.TextBox.ImeMode = ImeMode.Hiragana
        tsBC5.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC5)

        tsBC7.HeaderText = "なまえ"
        tsBC7.MappingName = "生徒氏名"
        tsBC7.Width = 320
        tsBC7.NullText = ""
        tsBC7.Alignment = HorizontalAlignment.Center
        tsBC7.TextAlign = HorizontalAlignment.Left
        tsBC7.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC7.TextBox.ImeMode = ImeMode.Hiragana
        tsBC7.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC7)

        ' Rows alternate between the default background and AliceBlue to make long histories
        ' easier to follow.
        tStyle.AlternatingBackColor = Color.AliceBlue
        tStyle.GridLineColor = Color.SlateGray
        'グリットにデータテーブルを設定する
        DG_Rireki.DataSource = tblRireki
        ' Already added above: Mono's DataGrid refuses the same style twice, where Windows lists it again.
        If Not DG_Rireki.TableStyles.Contains(tStyle) Then DG_Rireki.TableStyles.Add(tStyle)
        DG_Rireki.CaptionVisible = False
        DG_Rireki.ParentRowsVisible = False
        DG_Rireki.GridLineColor = Color.SlateGray
        ' Item(0) is the first style in the grid's collection. Row headers are narrowed, and
        ' sorting by header click is turned off so the status order set by Jisseki is kept.
        DG_Rireki.TableStyles.Item(0).RowHeaderWidth = 25
        DG_Rireki.TableStyles.Item(0).AllowSorting = False
        DG_Rireki.PreferredRowHeight = 15
        ' The data source is set again after the style work, so the binding is in place before the
        ' CurrencyManager is fetched below.
        DG_Rireki.DataSource = tblRireki '↓
        DG_Rireki.ReadOnly = True '★１★この1行が必要
        'セルの編集を許可しないようにする。
        Dim cm As CurrencyManager = _
                          DirectCast(Me.BindingContext(DG_Rireki.DataSource), CurrencyManager)
        ' tblRireki is a DataTable, so its binding list is the table's default DataView and the
        ' DirectCast succeeds. AllowNew False removes the empty new-row line that the grid would
        ' otherwise show at the bottom.
        Dim dv As DataView = _
                          DirectCast(cm.List, DataView)
        dv.AllowNew = False '★2★この1行が必要

    End Sub

    ''' <summary>
    ''' Builds the same columns as CreateStyle, with the same mapping, order and widths, but with
    ''' kanji headers. It also paints the header row blue with white text, which CreateStyle does
    ''' not do.
    ''' </summary>
    Private Sub CreateStyle_2()

        Dim tStyle As New DataGridTableStyle
        Dim tsBC0 As New DataGridTextAlignColumn
        Dim tsBC1 As New DataGridTextAlignColumn
        Dim tsBC2 As New DataGridTextAlignColumn
        Dim tsBC3 As New DataGridTextAlignColumn
        Dim tsBC4 As New DataGridTextAlignColumn
        Dim tsBC5 As New DataGridTextAlignColumn
        Dim tsBC6 As New DataGridTextAlignColumn
        Dim tsBC7 As New DataGridTextAlignColumn

        DG_Rireki.TableStyles.Add(tStyle)

        tStyle.PreferredRowHeight = 24
        tStyle.RowHeadersVisible = True

        tsBC0.HeaderText = "貸出日"
        tsBC0.MappingName = "貸出年月日"
        tsBC0.Width = 120
        tsBC0.NullText = ""
        tsBC0.Alignment = HorizontalAlignment.Center
        tsBC0.TextAlign = HorizontalAlignment.Right
        tsBC0.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC0.TextBox.ImeMode = ImeMode.Hiragana
        tsBC0.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC0)

        tsBC1.HeaderText = "返却日"
        tsBC1.MappingName = "返却年月日"
        tsBC1.Width = 120
        tsBC1.NullText = ""
        tsBC1.Alignment = HorizontalAlignment.Center
        tsBC1.TextAlign = HorizontalAlignment.Right
        tsBC1.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC1.TextBox.ImeMode = ImeMode.Hiragana
        tsBC1.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC1)

        tsBC6.HeaderText = ""
        tsBC6.MappingName = "状況"
        tsBC6.Width = 50
        tsBC6.NullText = ""
        tsBC6.Alignment = HorizontalAlignment.Center
        tsBC6.TextAlign = HorizontalAlignment.Center
        tsBC6.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC6.TextBox.ImeMode = ImeMode.Hiragana
        tsBC6.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC6)

        tsBC2.HeaderText = "返却予定日"
        tsBC2.MappingName = "返却予定日"
        tsBC2.Width = 120
        tsBC2.NullText = ""
        tsBC2.Alignment = HorizontalAlignment.Center
        tsBC2.TextAlign = HorizontalAlignment.Right
        tsBC2.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC2.TextBox.ImeMode = ImeMode.Hiragana
        tsBC2.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC2)

        tsBC3.HeaderText = "利用者番号"
        tsBC3.MappingName = "生徒番号"
        tsBC3.Width = 120
        tsBC3.Format = "0000000000"
        tsBC3.NullText = ""
        tsBC3.Alignment = HorizontalAlignment.Center
        tsBC3.TextAlign = HorizontalAlignment.Right
        tsBC3.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC3.TextBox.ImeMode = ImeMode.Hiragana
        tsBC3.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC3)

        tsBC4.HeaderText = "年"
        tsBC4.MappingName = "学年"
        tsBC4.Width = 60
        tsBC4.NullText = ""
        tsBC4.Alignment = HorizontalAlignment.Center
        tsBC4.TextAlign = HorizontalAlignment.Right
        tsBC4.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC4.TextBox.ImeMode = ImeMode.Hiragana
        tsBC4.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC4)

        tsBC5.HeaderText = "組"
        tsBC5.MappingName = "クラス"
        tsBC5.Width = 50
        tsBC5.NullText = ""
        tsBC5.Alignment = HorizontalAlignment.Center
        tsBC5.TextAlign = HorizontalAlignment.Right
        tsBC5.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC5.TextBox.ImeMode = ImeMode.Hiragana
        tsBC5.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC5)

        tsBC7.HeaderText = "利用者氏名"
        tsBC7.MappingName = "生徒氏名"
        tsBC7.Width = 320
        tsBC7.NullText = ""
        tsBC7.Alignment = HorizontalAlignment.Center
        tsBC7.TextAlign = HorizontalAlignment.Left
        tsBC7.TextBox.BackColor = DG_Rireki.SelectionBackColor
        tsBC7.TextBox.ImeMode = ImeMode.Hiragana
        tsBC7.TextBox.Font = DG_Rireki.Font
        tStyle.GridColumnStyles.Add(tsBC7)

        tStyle.AlternatingBackColor = Color.AliceBlue
        tStyle.GridLineColor = Color.SlateGray

        ' The data source is set before the Contains check and again further down, in the same way
        ' as CreateStyle.
        DG_Rireki.DataSource = tblRireki
        'グリットにデータテーブルを設定する
        ' Already added above: Mono's DataGrid refuses the same style twice, where Windows lists it again.
        If Not DG_Rireki.TableStyles.Contains(tStyle) Then DG_Rireki.TableStyles.Add(tStyle)
        DG_Rireki.CaptionVisible = False
        DG_Rireki.ParentRowsVisible = False
        DG_Rireki.TableStyles.Item(0).RowHeaderWidth = 25
        DG_Rireki.TableStyles.Item(0).AllowSorting = False
        DG_Rireki.PreferredRowHeight = 15
        ' Only the school layout changes the header colours, so Mode 0 keeps the grid's designer
        ' colours.
        DG_Rireki.HeaderBackColor = Color.Blue
        DG_Rireki.HeaderForeColor = Color.White
        DG_Rireki.DataSource = tblRireki
        DG_Rireki.ReadOnly = True '★１★この1行が必要
        'セルの編集を許可しないようにする。
        Dim cm As CurrencyManager = _
                          DirectCast(Me.BindingContext(DG_Rireki.DataSource), CurrencyManager)
        Dim dv As DataView = _
                          DirectCast(cm.List, DataView)
        dv.AllowNew = False '★2★この1行が必要

    End Sub

    ''' <summary>
    ''' Fills DataTable_WK with the book's loans: overdue ones first, then current ones, then
    ''' returned ones. Tables that already have columns keep their schema. The return value is True
    ''' only if all three queries succeeded. This method appends to DataTable_WK without clearing
    ''' it, so the caller must clear it first, as Jisseki does.
    ''' </summary>
    Private Function CreateRireki _
         (ByVal IN_Connection As String) As Boolean

        Dim strWhere As String = ""

        '貸出テーブルにデータテーブルを設定する
        If tblRireki.Columns.Count = 0 Then

            ' This block runs only when the table has no columns, so an existing layout made by
            ' TableStyele is left as it is.
            tblRireki.Clear()
            tblRireki.Columns.Clear()
            tblRireki.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblRireki.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblRireki.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblRireki.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblRireki.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblRireki.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblRireki.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        End If

        '貸出中の資料テーブルにデータテーブルを設定する
        If tblKasidasi_WK1.Columns.Count = 0 Then

            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()
            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        End If

        '貸出中の資料テーブルにデータテーブルを設定する
        If tblKasidasi_WK2.Columns.Count = 0 Then

            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        End If

        '貸出中の資料テーブルにデータテーブルを設定する
        If tblKasidasi_WK3.Columns.Count = 0 Then

            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()
            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        End If

        '貸出中の資料テーブルにデータテーブルを設定する
        If tblKasidasi_WK4.Columns.Count = 0 Then

            tblKasidasi_WK4.Clear()
            tblKasidasi_WK4.Columns.Clear()
            tblKasidasi_WK4.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        End If

        'ワークテーブルにデータテーブルを設定する
        If DataTable_WK.Columns.Count = 0 Then

            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            DataTable_WK.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            DataTable_WK.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            DataTable_WK.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            DataTable_WK.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        End If

        'WhereSQL生成
        strWhere = GetWhereKojin()

        '貸出中テーブル・図書第１詳細を作成する
        CreateRireki = CreateKasidasi_WK1(Book_No, IN_Connection, strWhere)
        '貸出中テーブル・図書第2詳細を作成する
        CreateRireki = CreateKasidasi_WK2(Book_No, IN_Connection, strWhere) And CreateRireki
        '貸出中テーブル・図書第3詳細を作成する
        CreateRireki = CreateKasidasi_WK3(Book_No, IN_Connection, strWhere) And CreateRireki

        ' By this point the three CreateKasidasi calls have run in sequence, each combined with
        ' And so that every query runs even after an earlier one fails. A failed query keeps
        ' whatever rows it had added before its exception.
        Dim I As Long


        ' Rows are appended by ItemArray, which matches values by position, so the source and work
        ' tables must keep the same column order. AcceptChanges after each row leaves every copied
        ' row Unchanged.
        For I = 0 To tblKasidasi_WK1.Rows.Count - 1
            '貸出中テーブル・図書第１データテーブルをワークテーブルに設定する
            DataTable_WK.Rows.Add(tblKasidasi_WK1.Rows(CInt(I)).ItemArray)
            DataTable_WK.AcceptChanges()
        Next
        For I = 0 To tblKasidasi_WK2.Rows.Count - 1
            '貸出中テーブル・図書第2データテーブルをワークテーブルに設定する
            DataTable_WK.Rows.Add(tblKasidasi_WK2.Rows(CInt(I)).ItemArray)
            DataTable_WK.AcceptChanges()
        Next
        For I = 0 To tblKasidasi_WK3.Rows.Count - 1
            '貸出中テーブル・図書第3データテーブルをワークテーブルに設定する
            DataTable_WK.Rows.Add(tblKasidasi_WK3.Rows(CInt(I)).ItemArray)
            DataTable_WK.AcceptChanges()
        Next
        For I = 0 To tblKasidasi_WK4.Rows.Count - 1
            '貸出中テーブル・図書第4データテーブルをワークテーブルに設定する
            DataTable_WK.Rows.Add(tblKasidasi_WK4.Rows(CInt(I)).ItemArray)
            DataTable_WK.AcceptChanges()
        Next

    End Function

    ''' <summary>
    ''' Builds the loan-date condition from the two period boxes and joins the collected conditions
    ''' with MC.Str.ConvWhereAddOfAnd. Only text that IsDate accepts is used. Two separate code
    ''' paths handle boxes with content and boxes with neither content nor a date.
    ''' </summary>
    Private Function GetWhereKojin() As String

        'WhereSQL生成
        Dim strWhere As String = ""
        Dim strBuf As String = ""
        Dim strDate1 As String = ""
        Dim strDate2 As String = ""
        Dim ArrayList_WK As New ArrayList

        ' This branch is taken when MC.Str.IsNull reports False for either box. A box whose text
        ' is not a date leaves its strDate empty, so only valid dates reach
        ' MC.Str.ConvWhereCondition.
        If MC.Str.IsNull(txt_Date1.Text) = False Or _
            MC.Str.IsNull(txt_Date2.Text) = False Then
            If IsDate(txt_Date1.Text) = True Then
                strDate1 = txt_Date1.Text
            End If
            If IsDate(txt_Date2.Text) = True Then
                strDate2 = txt_Date2.Text
            End If
            ' A valid start date selects the ">" form and passes both dates, even when strDate2 is
            ' empty. Only when the start date is invalid and the end date is valid is the "<" form
            ' used. If neither is valid, strBuf stays empty and no condition is added.
            If IsDate(strDate1) = True Then
                strBuf = "Ｔ＿貸出.貸出年月日"
                strBuf = strBuf & MC.Str.ConvWhereCondition(strDate1, strDate2, ">")
            ElseIf IsDate(strDate2) = True Then
                strBuf = "Ｔ＿貸出.貸出年月日"
                strBuf = strBuf & MC.Str.ConvWhereCondition(strDate1, strDate2, "<")
            Else
                If IsDate(strDate1) = True And IsDate(strDate2) = True Then
                    strBuf = "Ｔ＿貸出.貸出年月日"
                    strBuf = strBuf & MC.Str.ConvWhereCondition(strDate1, strDate2)
                End If
            End If
            If strBuf <> "" Then
                ' Any doubled single quote in the built text is collapsed to one before the
                ' condition is stored.
                strBuf = Replace(strBuf, "''", "'")
                ArrayList_WK.Add(strBuf)
            End If
        ElseIf IsDate(txt_Date1.Text) = False And IsDate(txt_Date2.Text) = False Then
            Select Case Month(Now())
                Case 1, 2, 3
                    strDate1 = CStr(Year(DateAdd(DateInterval.Year, -1, Now))) & "/04/01"
                    strDate2 = CStr(Year(Now)) & "/03/31"
                Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                    strDate1 = CStr(Year(Now)) & "/04/01"
                    strDate2 = CStr(Year(Now) + 1) & "/03/31"
            End Select
            ' These dates come from the Select above and are always valid, so the ">" form is
            ' built here from both of them.
            If IsDate(strDate1) = True Then
                strBuf = "Ｔ＿貸出.貸出年月日"
                strBuf = strBuf & MC.Str.ConvWhereCondition(strDate1, strDate2, ">")
            ElseIf IsDate(strDate2) = True Then
                strBuf = "Ｔ＿貸出.貸出年月日"
                strBuf = strBuf & MC.Str.ConvWhereCondition(strDate1, strDate2, "<")
            Else
                If IsDate(strDate1) = True And IsDate(txt_Date2.Text) = True Then
                    strBuf = "Ｔ＿貸出.貸出年月日"
                    strBuf = strBuf & MC.Str.ConvWhereCondition(strDate1, strDate2)
                End If
            End If
            If strBuf <> "" Then
                strBuf = Replace(strBuf, "''", "'")
                ArrayList_WK.Add(strBuf)
            End If
        End If
        ' The list exists at this point, so the joined result comes from whatever conditions were
        ' collected. The CreateKasidasi methods add no AND clause when the result trims to an
        ' empty string.
        If IsNothing(ArrayList_WK) = False Then
            strWhere = MC.Str.ConvWhereAddOfAnd(ArrayList_WK)
            ArrayList_WK.Clear()
        End If
        Return strWhere
    End Function


    ''' <summary>
    ''' 貸出中テーブル・図書第１を作成する
    ''' </summary>
    ''' <param name="IN_BOOK_NO">図書番号</param>
    ''' <param name="IN_CONNECTION">データベース接続設定</param>
    ''' <param name="IN_WHERE"></param>
    ''' <returns>True:貸出中テーブル・図書第１を返す　False:貸出中テーブル・図書第１を返さない</returns>
    ''' <remarks></remarks>
    Public Function CreateKasidasi_WK1 _
         (ByVal IN_BOOK_NO As Double, _
          ByVal IN_CONNECTION As String, _
          ByVal IN_WHERE As String) As Boolean

        ' Reads loans of IN_BOOK_NO that are still out and whose due date is before today, marks
        ' them × with status 1, and orders them by due date, then loan date, then registration
        ' number. The name shown for each row depends on Mode and Flg_SeitoName. The function
        ' returns True once all rows are read, and False on any exception, without showing a
        ' message.
        Dim oConn As New SqlClient.SqlConnection
        Dim oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim strSql As String

        '貸出中テーブルにデータテーブルを設定する
        tblKasidasi_WK1.Rows.Clear()
        ' The rows were just cleared so that a new search does not add to the previous book's
        ' rows. The schema is built here only if the table has no columns yet.
        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()
            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If

        '貸出中の資料を取得する
        strSql = "SELECT "
        strSql = strSql & "Ｔ＿貸出.貸出年月日, "
        ' The ISNULL defaults put '' into 学科 and クラス and 0 into 学年 and 出席番号, so those cells
        ' receive real values instead of DBNull.
        strSql = strSql & "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, "
        strSql = strSql & "ISNULL(Ｔ＿貸出.学年,0) AS 利用者_学年, "
        strSql = strSql & "ISNULL(Ｔ＿貸出.クラス,'') AS 利用者_クラス, "
        strSql = strSql & "ISNULL(Ｔ＿生徒.出席番号,0) AS 利用者_出席番号, "
        ' Gender code '1' becomes 男 and '2' becomes 女. Any other code, including NULL from a loan
        ' with no matching student, becomes 未登録.
        strSql = strSql & "(CASE Ｔ＿生徒.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "

        strSql = strSql & "Ｔ＿生徒.生徒氏名, "
        strSql = strSql & "Ｔ＿生徒.ふりがな, "
        strSql = strSql & "Ｔ＿貸出.生徒番号, "
        strSql = strSql & "Ｔ＿貸出.返却年月日, "
        strSql = strSql & "Ｔ＿貸出.返却予定日, "
        ' The constant mark and status number tag every row from this query, so rows from the
        ' three queries stay distinct after they are merged.
        strSql = strSql & "'×' AS 状況, "
        strSql = strSql & "1 AS 状況_LONG "
        strSql = strSql & "FROM ((Ｔ＿貸出 "
        ' The LEFT JOIN keeps loans whose 生徒番号 has no student row, and their name and reading come
        ' back NULL. The INNER JOINs drop loans whose book has no 図書 or 図書詳細 row.
        strSql = strSql & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        strSql = strSql & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSql = strSql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' The Double is written with CStr, so book number 123 becomes the literal 123 in the SQL
        ' text.
        strSql = strSql & "WHERE Ｔ＿貸出.登録番号=" & CStr(IN_BOOK_NO) & " "

        ' === 20080804 === INSERT S  修正No.20080804-01
        '貸出中かつ返却予定日を過ぎた条件を追加
        strSql = strSql & "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' Today's date is compared as yyyy/MM/dd text, and due dates strictly before today count
        ' as overdue. CreateKasidasi_WK2 uses >= with the same date, so each loan still out
        ' belongs to exactly one of the two queries.
        strSql = strSql & "AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        ' === 20080804 === INSERT E

        If IN_WHERE.Trim.Length > 0 Then
            ' IN_WHERE is wrapped in parentheses so that any OR inside it cannot escape the AND
            ' chain.
            strSql = strSql & "AND (" & IN_WHERE & ") "
        End If

        '昇順
        strSql = strSql & "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "


        Try
            'コネクション設定
            oConn.ConnectionString = IN_CONNECTION
            '実行SQL文設定
            oCommand.Connection = oConn
            '実行SQL文設定
            oCommand.CommandText = strSql
            'データベースオープン
            oConn.Open()
            ' The reader uses this method's local connection, and the Finally block closes both on
            ' success and on failure.
            oDataReader = oCommand.ExecuteReader()

            Do While oDataReader.Read

                Dim strSeitoName As String = ""

                '非公開モードを通常モードか学校モードかで分岐する
                Select Case Mode

                    ' In Mode 0 the reading takes the place of the name. A NULL reading falls back
                    ' to the name, or to "" if the name is also NULL, and an empty reading falls
                    ' back to the name. A non-empty reading is made full-width and then hiragana,
                    ' so ﾀﾛｳ becomes タロウ and then たろう.
                    Case 0
                        'ふりがなすら、無視して搬送
                        'フリカナが設定されていない場合、もしくは空の場合
                        If oDataReader.Item("ふりがな") Is DBNull.Value Then
                            '生徒氏名がない場合長さゼロの文字列を設定する
                            'ふりがなも生徒氏名も無視
                            If oDataReader.Item("生徒氏名") Is DBNull.Value Then
                                strSeitoName = ""
                            Else
                                strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                            End If
                        ElseIf oDataReader.Item("ふりがな") = "" Then
                            strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                        Else
                            strSeitoName = CStr(oDataReader.Item("ふりがな"))
                            strSeitoName = StrConv(strSeitoName, VbStrConv.Wide, 0)
                            strSeitoName = StrConv(strSeitoName, VbStrConv.Hiragana, 0)
                        End If

                    ' Every other Mode shows 生徒氏名 as stored, with NULL becoming "".
                    Case Else
                        '生徒氏名ゆにＯｒｄｅｒ？
                        If oDataReader.Item("生徒氏名") Is DBNull.Value Then
                            strSeitoName = ""
                        Else
                            strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                        End If

                End Select

                ' The mask is applied after the Mode choice, so it replaces either source. Each
                ' row is then added with only its loan date, and cells 1 to 11 are filled by
                ' index. A 生徒番号 of 0 shows *クラス貸出* in place of any name, and AcceptChanges after
                ' each row leaves it Unchanged.
                If Flg_SeitoName = 1 Then
                    strSeitoName = "**************************"
                End If

                '準備 User1 2010/10/10
                tblKasidasi_WK1.Rows.Add(New Object() {oDataReader.Item("貸出年月日")})
                '学科
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(1) = oDataReader.Item("利用者_学科")
                '学年
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(2) = oDataReader.Item("利用者_学年")
                'クラス
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(3) = oDataReader.Item("利用者_クラス")
                '出席番号
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(4) = oDataReader.Item("利用者_出席番号")
                '性別
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(5) = oDataReader.Item("利用者_性別")
                '生徒氏名
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(6) = _
                    IIf(oDataReader.Item("生徒番号") = 0, "*クラス貸出*", strSeitoName) '=====
                '生徒番号
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(7) = oDataReader.Item("生徒番号")
                '返却年月日
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(8) = oDataReader.Item("返却年月日")
                '返却予定日
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(9) = oDataReader.Item("返却予定日")
                '状況
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(10) = oDataReader.Item("状況")
                '状況_LONG
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(11) = oDataReader.Item("状況_LONG")
                'データテーブルの更新をドライブに反映させる
                tblKasidasi_WK1.AcceptChanges()

            Loop

            ' This is reached only after the reader is exhausted, so True means every row was
            ' copied.
            CreateKasidasi_WK1 = True
        Catch ex As Exception
            ' Any failure in opening, running or copying ends up here, and the function returns
            ' False without a message. Jisseki shows the error message once for the whole search.
            CreateKasidasi_WK1 = False
        Finally
            'データリーダーをクローズする
            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            'データベースをクローズする
            If oConn IsNot Nothing Then
                oConn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 貸出中テーブル・図書第２を作成する
    ''' </summary>
    ''' <param name="IN_BOOK_NO">図書番号</param>
    ''' <param name="IN_CONNECTION">データベース接続設定</param>
    ''' <param name="IN_WHERE"></param>
    ''' <returns>True:貸出中テーブル・図書第2を返す　False:貸出中テーブル・図書第2を返さない</returns>
    ''' <remarks></remarks>
    Public Function CreateKasidasi_WK2 _
         (ByVal IN_BOOK_NO As Double, _
          ByVal IN_CONNECTION As String, _
          ByVal IN_WHERE As String) As Boolean

        ' Same as CreateKasidasi_WK1, except that it keeps loans still out whose due date is today
        ' or later, marks them △ with status 2, and orders them by loan date, newest first.
        Dim oConn As New SqlClient.SqlConnection
        Dim oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim strSql As String

        '貸出中テーブルにデータテーブルを設定する
        tblKasidasi_WK2.Rows.Clear()
        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If

        '貸出中の資料を取得する
        strSql = "SELECT "
        strSql = strSql & "Ｔ＿貸出.貸出年月日, "
        strSql = strSql & "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, "
        strSql = strSql & "ISNULL(Ｔ＿貸出.学年,0) AS 利用者_学年, "
        strSql = strSql & "ISNULL(Ｔ＿貸出.クラス,'') AS 利用者_クラス, "
        strSql = strSql & "ISNULL(Ｔ＿生徒.出席番号,0) AS 利用者_出席番号, "
        strSql = strSql & "(CASE Ｔ＿生徒.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "

        strSql = strSql & "Ｔ＿生徒.生徒氏名, "
        strSql = strSql & "Ｔ＿生徒.ふりがな, "
        strSql = strSql & "Ｔ＿貸出.生徒番号, "
        strSql = strSql & "Ｔ＿貸出.返却年月日, "
        strSql = strSql & "Ｔ＿貸出.返却予定日, "
        ' Status 2 places these rows after the overdue rows (1) and before the returned rows (5)
        ' in the sort that Jisseki applies.
        strSql = strSql & "'△' AS 状況, "
        strSql = strSql & "2 AS 状況_LONG "
        strSql = strSql & "FROM ((Ｔ＿貸出 "
        strSql = strSql & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        strSql = strSql & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSql = strSql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSql = strSql & "WHERE Ｔ＿貸出.登録番号=" & CStr(IN_BOOK_NO) & " "
        ' === 20080804 === INSERT S  修正No.20080804-01
        '貸出中かつ返却予定日の条件を追加
        strSql = strSql & "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' The >= pairs with the < in CreateKasidasi_WK1. A loan due today is therefore current,
        ' not overdue.
        strSql = strSql & "AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "
        ' === 20080804 === INSERT E

        If IN_WHERE.Trim.Length > 0 Then
            ' The date condition from GetWhereKojin narrows these rows by loan date only, just as
            ' in the other two queries.
            strSql = strSql & "AND (" & IN_WHERE & ") "
        End If
        '表示日付を近未来優先の為、降順で表示する
        strSql = strSql & "ORDER BY Ｔ＿貸出.貸出年月日 DESC "

        Try
            'コネクション設定
            oConn.ConnectionString = IN_CONNECTION
            '実行SQL文設定
            oCommand.Connection = oConn
            '実行SQL文設定
            oCommand.CommandText = strSql
            'データベースオープン
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()

            Do While oDataReader.Read

                Dim strSeitoName As String = ""

                '非公開モードを通常モードか学校モードかで分岐する
                Select Case Mode

                    Case 0
                        'ふりがなすら、無視して搬送
                        'フリカナが設定されていない場合、もしくは空の場合
                        If oDataReader.Item("ふりがな") Is DBNull.Value Then
                            '生徒氏名がない場合長さゼロの文字列を設定する
                            'ふりがなも生徒氏名も無視
                            If oDataReader.Item("生徒氏名") Is DBNull.Value Then
                                strSeitoName = ""
                            Else
                                strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                            End If
                        ElseIf oDataReader.Item("ふりがな") = "" Then
                            strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                        Else
                            strSeitoName = CStr(oDataReader.Item("ふりがな"))
                            strSeitoName = StrConv(strSeitoName, VbStrConv.Wide, 0)
                            strSeitoName = StrConv(strSeitoName, VbStrConv.Hiragana, 0)
                        End If

                    Case Else
                        '生徒氏名ゆにＯｒｄｅｒ？
                        If oDataReader.Item("生徒氏名") Is DBNull.Value Then
                            strSeitoName = ""
                        Else
                            strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                        End If

                End Select

                If Flg_SeitoName = 1 Then
                    strSeitoName = "**************************"
                End If

                '準備 User1 2010/10/10
                tblKasidasi_WK2.Rows.Add(New Object() {oDataReader.Item("貸出年月日")})
                '学科
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(1) = oDataReader.Item("利用者_学科")
                '学年
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(2) = oDataReader.Item("利用者_学年")
                'クラス
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(3) = oDataReader.Item("利用者_クラス")
                '出席番号
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(4) = oDataReader.Item("利用者_出席番号")
                '性別
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(5) = oDataReader.Item("利用者_性別")
                '生徒氏名
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(6) = _
                    IIf(oDataReader.Item("生徒番号") = 0, "*クラス貸出*", strSeitoName) '=====
                '生徒番号
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(7) = oDataReader.Item("生徒番号")
                '返却年月日
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(8) = oDataReader.Item("返却年月日")
                '返却予定日
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(9) = oDataReader.Item("返却予定日")
                '状況
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(10) = oDataReader.Item("状況")
                '状況_LONG
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(11) = oDataReader.Item("状況_LONG")
                'データテーブルの更新をドライブに反映させる
                tblKasidasi_WK2.AcceptChanges()

            Loop

            CreateKasidasi_WK2 = True
        Catch ex As Exception
            CreateKasidasi_WK2 = False
        Finally
            'データリーダーをクローズする
            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            'データベースをクローズする
            If oConn IsNot Nothing Then
                oConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' 貸出中テーブル・図書第３を作成する
    ''' </summary>
    ''' <param name="IN_BOOK_NO">図書番号</param>
    ''' <param name="IN_CONNECTION">データベース接続設定</param>
    ''' <param name="IN_WHERE"></param>
    ''' <returns>True:貸出中テーブル・図書第3を返す　False:貸出中テーブル・図書第3を返さない</returns>
    ''' <remarks></remarks>
    Public Function CreateKasidasi_WK3 _
         (ByVal IN_BOOK_NO As Double, _
          ByVal IN_CONNECTION As String, _
          ByVal IN_WHERE As String) As Boolean

        ' Same as the other two queries, except that it keeps returned loans (貸出中フラグ=0), marks
        ' them ○ with status 5, and orders them by loan date newest first, then due date, then
        ' registration number. There is no due-date condition, so only IN_WHERE limits the period.
        Dim oConn As New SqlClient.SqlConnection
        Dim oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim strSql As String

        ' K is incremented once for each row copied in the loop below.
        Dim K As Integer = 0

        '貸出中テーブルにデータテーブルを設定する
        tblKasidasi_WK3.Rows.Clear()
        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()
            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If

        '貸出中の資料を取得する
        strSql = "SELECT " & vbCrLf
        ' The vbCrLf breaks only spread the SQL over several lines. SQL Server treats them as
        ' whitespace, and the lines without them still end in a space.
        strSql = strSql & "Ｔ＿貸出.貸出年月日, " & vbCrLf
        strSql = strSql & "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, " & vbCrLf
        strSql = strSql & "ISNULL(Ｔ＿貸出.学年,0) AS 利用者_学年, " & vbCrLf
        strSql = strSql & "ISNULL(Ｔ＿貸出.クラス,'') AS 利用者_クラス, " & vbCrLf
        strSql = strSql & "ISNULL(Ｔ＿生徒.出席番号,0) AS 利用者_出席番号, " & vbCrLf
        strSql = strSql & "(CASE Ｔ＿生徒.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "

        strSql = strSql & "Ｔ＿生徒.生徒氏名, "
        strSql = strSql & "Ｔ＿生徒.ふりがな, "
        strSql = strSql & "Ｔ＿貸出.生徒番号, " & vbCrLf
        strSql = strSql & "Ｔ＿貸出.返却年月日, " & vbCrLf
        strSql = strSql & "Ｔ＿貸出.返却予定日, " & vbCrLf
        strSql = strSql & "'○' AS 状況, " & vbCrLf
        ' The highest status number, so returned loans sort after both kinds of loans still out.
        strSql = strSql & "5 AS 状況_LONG " & vbCrLf
        strSql = strSql & "FROM ((Ｔ＿貸出 " & vbCrLf
        strSql = strSql & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) " & vbCrLf
        strSql = strSql & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) " & vbCrLf
        strSql = strSql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        ' Only the book number, the returned flag and the optional date condition limit this
        ' query.
        strSql = strSql & "WHERE Ｔ＿貸出.登録番号=" & CStr(IN_BOOK_NO) & " " & vbCrLf
        ' === 20080804 === INSERT S  修正No.20080804-01
        '返却済みの条件を追加
        strSql = strSql & "AND Ｔ＿貸出.貸出中フラグ=0 " & vbCrLf
        ' === 20080804 === INSERT E

        If IN_WHERE.Trim.Length > 0 Then
            strSql = strSql & "AND (" & IN_WHERE & ") " & vbCrLf
        End If
        ' The newest loans come first, with due date and registration number breaking ties.
        strSql = strSql & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC,  Ｔ＿貸出.登録番号 ASC "

        Try
            'コネクション設定
            oConn.ConnectionString = IN_CONNECTION
            '実行SQL文設定
            oCommand.Connection = oConn
            '実行SQL文設定
            oCommand.CommandText = strSql
            'データベースオープン
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()

            Do While oDataReader.Read

                ' The name is chosen by the same Mode and Flg_SeitoName rules as in the other two
                ' queries.
                Dim strSeitoName As String = ""
                Select Case Mode

                    Case 0
                        'ふりがなすら、無視して搬送
                        'フリカナが設定されていない場合、もしくは空の場合
                        If oDataReader.Item("ふりがな") Is DBNull.Value Then
                            '生徒氏名がない場合長さゼロの文字列を設定する
                            'ふりがなも生徒氏名も無視
                            If oDataReader.Item("生徒氏名") Is DBNull.Value Then
                                strSeitoName = ""
                            Else
                                strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                            End If
                        ElseIf oDataReader.Item("ふりがな") = "" Then
                            strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                        Else
                            strSeitoName = CStr(oDataReader.Item("ふりがな"))
                            strSeitoName = StrConv(strSeitoName, VbStrConv.Wide, 0)
                            strSeitoName = StrConv(strSeitoName, VbStrConv.Hiragana, 0)
                        End If

                    Case Else
                        '生徒氏名ゆにＯｒｄｅｒ？
                        If oDataReader.Item("生徒氏名") Is DBNull.Value Then
                            strSeitoName = ""
                        Else
                            strSeitoName = CStr(oDataReader.Item("生徒氏名")).ToString
                        End If

                End Select

                If Flg_SeitoName = 1 Then
                    strSeitoName = "**************************"
                End If

                '準備 User1 2010/10/10
                tblKasidasi_WK3.Rows.Add(New Object() {oDataReader.Item("貸出年月日")})
                '学科
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(1) = oDataReader.Item("利用者_学科")
                '学年
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(2) = oDataReader.Item("利用者_学年")
                'クラス
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(3) = oDataReader.Item("利用者_クラス")
                '出席番号
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(4) = oDataReader.Item("利用者_出席番号")
                '性別
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(5) = oDataReader.Item("利用者_性別")
                '生徒氏名
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(6) = _
                    IIf(oDataReader.Item("生徒番号") = 0, "*クラス貸出*", strSeitoName) '=====
                '生徒番号
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(7) = oDataReader.Item("生徒番号")
                '返却年月日
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(8) = oDataReader.Item("返却年月日")
                '返却予定日
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(9) = oDataReader.Item("返却予定日")
                '状況
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(10) = oDataReader.Item("状況")
                '状況_LONG
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(11) = oDataReader.Item("状況_LONG")
                'データテーブルの更新をドライブに反映させる
                tblKasidasi_WK3.AcceptChanges()

                ' The count moves on only after the row has been added and accepted.
                K = K + 1

            Loop

            CreateKasidasi_WK3 = True
        Catch ex As Exception
            CreateKasidasi_WK3 = False
        Finally
            'データリーダーをクローズする
            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            'データベースをクローズする
            If oConn IsNot Nothing Then
                oConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs the loan search for Book_No and rebinds the grid. With Book_No 0 it leaves the tables
    ''' as they are and only returns focus. After either path, an empty tblRireki resets invalid
    ''' date boxes to the default period, and a non-empty one has its first row selected.
    ''' </summary>
    Private Sub Jisseki()

        Dim Z As ArrayList = New ArrayList
        Dim Y As ArrayList = New ArrayList
        Dim strBarcode As String = Strubg '画像の存在するシステムのパス'

        If Book_No <> 0 Then
            ' Both tables are emptied first because CreateRireki only appends to DataTable_WK and
            ' the import below only appends to tblRireki.
            tblRireki.Rows.Clear()
            DataTable_WK.Rows.Clear()
            If CreateRireki(MC.Str.GetServerConnection()) = False Then
                ' On failure the partly merged rows are discarded, so the grid shows nothing
                ' rather than an incomplete history. The message text follows Mode.
                DataTable_WK.Rows.Clear()
                If Mode = 0 Then
                    MessageBox.Show("りれきをよみこめませんでした。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("貸出履歴を取得できませんでした。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            If DataTable_WK.Rows.Count = 0 Then
            End If

            'ソートしてテーブルに追加する
            Dim view As DataView = New DataView(DataTable_WK)
            ' Ascending 状況_LONG groups overdue loans (1) first, then current loans (2), then
            ' returned loans (5).
            view.Sort = "状況_LONG ASC"
            For Each DRV As DataRowView In view
                ' ImportRow copies each row's values into tblRireki, which has the same columns by
                ' name.
                tblRireki.ImportRow(DRV.Row)
            Next

            ' Setting the source to Nothing and back rebinds the grid to tblRireki, so it shows
            ' the newly imported rows.
            DG_Rireki.DataSource = Nothing
            DG_Rireki.DataSource = tblRireki

        Else
            '数は、０で貸し出し中の本は、ない
            txt_TourokuNo.Focus()
        End If

        ' With no rows, a date box that does not hold a valid date is refilled with the default
        ' period. Clearing txt_TourokuNo here applies only when the start date is invalid.
        If tblRireki.Rows.Count = 0 Then
            '貸出がなかった場合
            If IsDate(txt_Date1.Text) = False Then
                txt_TourokuNo.Text = ""
                ' The mask is cleared and set again before the default date is written into the
                ' box.
                txt_Date1.Mask = ""
                txt_Date1.Mask = "####/##/##"
                Select Case Month(Now())
                    Case 1, 2, 3
                        txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                    Case Else
                        txt_Date1.Text = CStr(Year(Now)) & "/04/01"
                End Select
            End If
            If IsDate(txt_Date2.Text) = False Then
                txt_Date2.Mask = ""
                txt_Date2.Mask = "####/##/##"
                txt_Date2.Text = Format(Now, "yyyy/MM/dd")
            End If
            txt_TourokuNo.Focus()

        Else

            '先頭行を選択する
            DG_Rireki.CurrentCell = New DataGridCell(0, 0)
            ' The cell at row 0 exists only in this branch, where tblRireki has rows. That row is
            ' then highlighted.
            DG_Rireki.Select(DG_Rireki.CurrentCell.RowNumber)

            txt_TourokuNo.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Runs for every key typed in txt_TourokuNo. Digits, letters and Backspace pass through. Other
    ''' keys, Enter among them, are marked handled so they do not reach the box, but the method
    ''' still goes on to check for Enter below.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_TourokuNo.KeyPress

        ' テキストボックスで入力可能なキーを制限します
        If ((e.KeyChar < "0"c) Or (e.KeyChar > "9"c)) And (e.KeyChar <> vbBack) And _
            ((Char.ToUpper(e.KeyChar) < "A"c) Or (Char.ToUpper(e.KeyChar) > "Z"c)) Then
            e.Handled = True
        End If

        Dim oEnc As Encoding = Encoding.GetEncoding("Shift_Jis")

        ' Every keystroke empties the grid's table and the work table, so an old history is not
        ' left showing while a new number is typed.
        tblRireki.Rows.Clear()
        DataTable_WK.Rows.Clear()

        '期間からデータベースを抜く 2013.01.28 S
        If IsDate(txt_Date1.Text) = False Then
            Select Case Month(Now())
                Case 1, 2, 3
                    txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                Case Else
                    txt_Date1.Text = CStr(Year(Now)) & "/04/01"
            End Select
        End If
        If IsDate(txt_Date2.Text) = False Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If
        '期間からデータベースを抜く 2013.01.28 E

        If e.KeyChar = Chr(Keys.Enter) Then

            ' Only Enter with some text starts a search, and an empty box does nothing.
            If Len(txt_TourokuNo.Text) > 0 Then

                If CD_FLG Then '2010/06/28
                    ' With CD_FLG the code is cut to its first ten characters, so 12345678901
                    ' becomes 1234567890. Shorter text is left whole.
                    txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, 10)
                End If

                If CD_FLG2 Then
                    ' With CD_FLG2 the last character is dropped, so 12345X becomes 12345. This
                    ' cut follows the CD_FLG one, so with both flags on an 11-character code ends
                    ' up with 9 characters.
                    Cute_Len = Len(txt_TourokuNo.Text)
                    txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, Cute_Len - 1)
                End If
                ' The cut text is stored so that the Validating handler can recognise it and not
                ' drop another character.
                m_sEnterCutCode = txt_TourokuNo.Text

                ' Book_Name must come first: through GetBookInfo it sets Book_No, which Jisseki
                ' needs, or resets Book_No to 0 when the number is unknown.
                Book_Name()
                Call Jisseki()

                LBL.Visible = True
                ' The count is the number of rows in tblRireki, covering all three statuses. A
                ' person who borrowed the book twice is therefore counted twice.
                If Book_No <> 0 Then '本の番号があるとき
                    If Mode = 0 Then
                        LBL.Text = _
                           "このほんをかりた人は、" & _
                           Format(tblRireki.Rows.Count, "#,##0") & _
                           "人です。"
                    Else
                        LBL.Text = _
                           "この資料を借りた人数は、" & _
                           Format(tblRireki.Rows.Count, "#,##0") & _
                           "人です。"
                    End If
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Applies the same trimming as the Enter branch when focus leaves the box, and then checks
    ''' that the number exists. On success GetBookInfo sets Book_No and the title boxes, but no
    ''' search runs from here. When the check fails, the fields are reset and focus is sent back to
    ''' the box.
    ''' </summary>
    Private Sub txt_TourokuNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_TourokuNo.Validating
        Dim SqlCmd As New SqlClient.SqlCommand
        Dim SqlConn As New SqlClient.SqlConnection
        Dim oEnc As Encoding = Encoding.GetEncoding("Shift_Jis")

        ' The number is trimmed the same way as on Enter, so a number that leaves the box by Tab
        ' is shortened too; a number that Enter has already cut is not cut again.
        If CD_FLG Then '2010/06/28
            ' Cutting to ten characters is harmless on text that is already short enough, so it is
            ' applied without checking the stored Enter text.
            txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, 10)
        End If

        ' The length check matters because Mid with Cute_Len - 1 turns a one-character code into
        ' "". The stored Enter text stops a second cut of a code that Enter has already shortened.
        If Len(txt_TourokuNo.Text) > 0 Then
            If CD_FLG2 AndAlso txt_TourokuNo.Text <> m_sEnterCutCode Then
                Cute_Len = Len(txt_TourokuNo.Text)
                txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, Cute_Len - 1)
            End If
        End If

        If Len(txt_TourokuNo.Text) > 0 Then
            ' OrElse makes CDbl run only on text that IsNumeric accepts, so text such as 12A fails
            ' without reaching the database.
            If IsNumeric(txt_TourokuNo.Text) = False OrElse GetBookInfo(CDbl(txt_TourokuNo.Text)) = False Then

                ' Unlike Book_Name, this path writes a not-found notice into the title box instead
                ' of clearing it.
                txt_Syomei.Text = "資料が存在しません"
                txt_TourokuNo.Text = ""
                txt_Seikyu.Text = ""
                txt_Date1.Mask = ""
                txt_Date1.Mask = "####/##/##"
                txt_Date2.Mask = ""
                txt_Date2.Mask = "####/##/##"
                Select Case Month(Now())
                    Case 1, 2, 3
                        txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                    Case Else
                        txt_Date1.Text = CStr(Year(Now)) & "/04/01"
                End Select
                txt_Date2.Text = Format(Now, "yyyy/MM/dd")
                txt_TourokuNo.Focus()

            End If
        Else

        End If

    End Sub
    Private Sub txt_TourokuNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.Validated

        '半角変換処理
        If IsHalf(txt_TourokuNo.Text) = False Then
            ' Full-width digits and letters are made half-width, so １２３ becomes 123. IsHalf
            ' returns False for empty text, and the conversion leaves it empty.
            txt_TourokuNo.Text = StrConv(txt_TourokuNo.Text, VbStrConv.Narrow, 0)
        End If
        If Len(txt_TourokuNo.Text) > 0 Then
        Else '番号がないとき
        End If
    End Sub

    ''' <summary>
    ''' Resolves the typed code to a book. When other-system numbers are in use, the code is first
    ''' mapped through SerchBookNo and limited to 20 Shift_JIS bytes. The result then goes through
    ''' the same numeric check and lookup as in Validating, and on failure the fields are cleared
    ''' and Book_No is set to 0.
    ''' </summary>
    Private Sub Book_Name()

        Dim SqlCmd As New SqlClient.SqlCommand
        Dim SqlConn As New SqlClient.SqlConnection

        If Len(txt_TourokuNo.Text) > 0 Then

            Dim strBook As String = ""
            Dim oEnc As Encoding
            ' Without the other-system flag the code is used exactly as typed. The encoding object
            ' is set in both branches, but only the other branch uses it.
            If False = m_bOthersBookNo1 Then
                oEnc = Encoding.GetEncoding("Shift_Jis")
            Else
                '資料検索
                strBook = m_ClsSerchCute.SerchBookNo(txt_TourokuNo.Text)
                ' An empty result from SerchBookNo leaves the typed code in place, so a plain
                ' registration number still works.
                If strBook <> "" Then
                    txt_TourokuNo.Text = strBook
                End If
                oEnc = Encoding.GetEncoding("Shift_Jis")
                ' Text of 20 or more bytes is re-decoded from its first 20 bytes. For example, 25
                ' ASCII characters become the first 20, and text of exactly 20 bytes comes back
                ' unchanged.
                If 19 < oEnc.GetByteCount(txt_TourokuNo.Text) Then
                    txt_TourokuNo.Text = New String(oEnc.GetChars(oEnc.GetBytes(txt_TourokuNo.Text), 0, 20))
                    txt_TourokuNo.SelectionStart = Len(txt_TourokuNo.Text)
                End If
            End If
        End If

        If Len(txt_TourokuNo.Text) > 0 Then
            ' OrElse keeps CDbl away from non-numeric text. When GetBookInfo finds the book, it
            ' sets Book_No and empties the box.
            If IsNumeric(txt_TourokuNo.Text) = False OrElse GetBookInfo(CDbl(txt_TourokuNo.Text)) = False Then
                txt_Syomei.Text = ""
                txt_TourokuNo.Text = ""
                txt_Seikyu.Text = ""
                txt_Date1.Mask = ""
                txt_Date1.Mask = "####/##/##"
                txt_Date2.Mask = ""
                txt_Date2.Mask = "####/##/##"
                'データにない場合
                '年度の開始日を設定する
                If IsDate(txt_Date1.Text) = False Then
                    Select Case Month(Now())
                        Case 1, 2, 3
                            txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
                        Case Else
                            txt_Date1.Text = CStr(Year(Now)) & "/04/01"
                    End Select
                End If

                If IsDate(txt_Date2.Text) = False Then
                    txt_Date2.Text = Format(Now, "yyyy/MM/dd") 'ｶｽﾀﾑ                    '表示処理
                End If
                txt_TourokuNo.Focus()
                ' GetBookInfo already sets 0 when it finds no rows. This line also covers
                ' non-numeric text and lookup exceptions, so Jisseki then skips the query.
                Book_No = 0
            End If
        Else
            ' An empty box clears the title and call number but leaves Book_No as it was.
            txt_Syomei.Text = ""
            txt_Seikyu.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Reads the title and call number of IN_BOOK_NO. With no matching row it sets Book_No to 0,
    ''' shows an error worded for Mode, and returns False. With a row it sets Book_No, fills
    ''' txt_Syomei and txt_Seikyu, and empties txt_TourokuNo. An exception shows its message and
    ''' returns False, leaving Book_No unchanged.
    ''' </summary>
    Private Function GetBookInfo _
        (ByVal IN_BOOK_NO As Double) As Boolean

        Dim oConn As New SqlClient.SqlConnection
        Dim oCommand As New SqlClient.SqlCommand
        Dim oDataReader As SqlClient.SqlDataReader = Nothing
        Dim strSql As String

        '図書情報を取得する
        strSql = "SELECT Ｔ＿図書詳細.書名, Ｔ＿図書詳細.書名かな, Ｔ＿図書.請求番号 "
        strSql = strSql & "FROM Ｔ＿図書 "
        strSql = strSql & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' The Double goes into the SQL through CStr, in the same way as in the CreateKasidasi
        ' queries.
        strSql = strSql & "WHERE Ｔ＿図書.登録番号 = " & CStr(IN_BOOK_NO)

        Try
            'コネクション設定
            oConn.ConnectionString = Connection
            '実行SQL文設定
            oCommand.Connection = oConn
            '実行SQL文設定
            oCommand.CommandText = strSql
            'データベースオープン
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()
            '該当の図書がない場合、
            If oDataReader.HasRows = False Then

                Book_No = 0

                '番号にデータがない場合
                If Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("入力した登録番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Returning inside Try still runs the Finally block, so the reader and connection
                ' are closed on this path too.
                Return False
            End If
            ' Only the first row is read, so if several rows match, the first one decides the
            ' title and call number.
            Call oDataReader.Read()
            ' Book_No is taken from the box text, which is the same text that every caller
            ' converted with CDbl to pass IN_BOOK_NO.
            Book_No = CDbl(txt_TourokuNo.Text)
            txt_Syomei.Text = oDataReader.Item("書名").ToString
            '請求記号
            If IsDBNull(oDataReader.Item("請求番号")) = True Then
                txt_Seikyu.Text = ""
            Else
                txt_Seikyu.Text = CStr(oDataReader.Item("請求番号")).ToString
            End If
            ' The box is emptied so the next number can be typed, while the title and call number
            ' stay visible.
            txt_TourokuNo.Clear()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Exit Function still runs the Finally block before returning False.
            GetBookInfo = False
            Exit Function
        Finally
            'データリーダーをクローズする
            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            'データベースをクローズする
            If oConn IsNot Nothing Then
                oConn.Close()
            End If
        End Try
        ' This is reached only when the Try block completes without returning early.
        GetBookInfo = True
    End Function

    ''' <summary>
    ''' Resets the screen to its starting state: fields cleared, Book_No set to 0 so no search runs,
    ''' all result tables emptied, default period restored, logo image removed and count label
    ''' hidden. DataTable_WK is not cleared here, but Jisseki clears it before its next use.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        txt_Seikyu.Text = ""
        txt_Syomei.Text = ""
        txt_TourokuNo.Text = ""
        Book_No = 0
        tblRireki.Rows.Clear()
        tblKasidasi_WK1.Rows.Clear()
        tblKasidasi_WK2.Rows.Clear()
        tblKasidasi_WK3.Rows.Clear()
        tblKasidasi_WK4.Rows.Clear()
        Select Case Month(Now())
            Case 1, 2, 3
                txt_Date1.Text = CStr(Year(Now) - 1) & "/04/01"
            Case Else
                txt_Date1.Text = CStr(Year(Now)) & "/04/01"
        End Select
        txt_Date2.Text = Format(Now, "yyyy/MM/dd") 'ｶｽﾀﾑ
        'トコロにカーソルを設定する
        txt_TourokuNo.Focus()
        PB_BarcodeLogo1.Image = Nothing
        LBL.Visible = False
    End Sub
    ''' <summary>
    ''' Returns True only when every character takes one byte in Shift_JIS. The first two-byte
    ''' character, such as the ３ in 12３, returns False. Empty text leaves through Exit Function with
    ''' the default False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean

        Dim K As Long
        Dim L As Long

        ' Shift-JISのByte取得用Encodingオブジェクトの取得
        Dim oEnc As Encoding = Encoding.GetEncoding("Shift_Jis")

        If Len(Value) = 0 Then ' 文字列が空です。
            Exit Function
        End If

        L = Len(Value)
        For K = 1 To L
            ' Each character is measured on its own, so a mixed string fails at its first
            ' full-width character without checking the rest.
            If oEnc.GetByteCount(Mid(Value, CInt(K), 1)) = 2 Then
                IsHalf = False
                Exit Function ' 半角ではありません。
            End If
        Next

        IsHalf = True
    End Function
    ''' <summary>
    ''' This runs only while KeyPreview is on, that is, while the number box does not have focus.
    ''' Enter does not reach it: the form's KeyDown has already sent a Tab and suppressed the key
    ''' press.
    ''' </summary>
    Private Sub frm_22_Rireki_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            ' This moves forward to the next tab-stop control after the active one, searches
            ' nested containers, and wraps around to the first control after the last.
            Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' While the number box is not focused, key preview is on, so the form's KeyDown turns Enter
    ''' into Tab for the other controls.
    ''' </summary>
    Private Sub txt_TourokuNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.LostFocus
        '押されたキーを受け取る
        Me.KeyPreview = True
    End Sub
    ''' <summary>
    ''' While the number box is focused, key preview is off, so Enter reaches that box's KeyPress
    ''' handler and starts a search instead of being turned into Tab.
    ''' </summary>
    Private Sub txt_TourokuNo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.GotFocus
        '押されたキーを受け取らない
        Me.KeyPreview = False
    End Sub

    ''' <summary>
    ''' Leaving the end-date box runs the search again when both dates are valid, and the count
    ''' label is updated only when a book is current. Otherwise it reports the first invalid box,
    ''' checking the start date before the end date, and returns focus to that box.
    ''' </summary>
    Private Sub txt_Date2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Date2.Validated
        If IsDate(txt_Date1.Text) = True _
            And IsDate(txt_Date2.Text) = True Then
            ' With Book_No 0, Jisseki runs no query, so changing dates without a book only refills
            ' the default dates where needed.
            Call Jisseki()

            If Book_No <> 0 Then '本の番号があるとき
                LBL.Visible = True

                If Mode = 0 Then
                    LBL.Text = _
                       "このほんをかりた人は、" & _
                       Format(tblRireki.Rows.Count, "#,##0") & _
                       "人です。"
                Else
                    LBL.Text = _
                       "この資料を借りた人数は、" & _
                       Format(tblRireki.Rows.Count, "#,##0") & _
                       "人です。"
                End If

            End If


        Else
            ' When both boxes are invalid, only the start date is reported and focused. The end
            ' date is checked on a later pass.
            If IsDate(txt_Date1.Text) = False Then
                If Mode = 0 Then
                    MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_Date1.Focus()
            Else
                If IsDate(txt_Date2.Text) = False Then
                    If Mode = 0 Then
                        MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    txt_Date2.Focus()
                Else
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' 指定して、フォルダ配下ファイル検索処理
    ''' </summary>
    ''' <param name="folder">フォルダパス</param>
    ''' <param name="searchPattern">検索条件</param>
    ''' <param name="files">ファイルパス格納用配列リスト</param>
    ''' <remarks></remarks>
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, _
                            ByRef files As ArrayList)
        ' Collects every file matching searchPattern under folder, depth-first. The files of each
        ' folder are added before the files of its subfolders. files must already exist, since
        ' results are only appended to it, and exceptions from the directory calls propagate to
        ' the caller.
        Dim file() As String
        Dim dir() As String
        '1.ファイル検索
        file = GetFiles(folder, searchPattern)
        '2.ファイルパス格納
        files.AddRange(file)
        '3.再帰処理
        dir = GetDirectories(folder)
        Dim subFolder As String
        For Each subFolder In dir
            ' Each subfolder is searched with the same pattern and the same list, so all results
            ' end up in one ArrayList.
            GetAllFiles(subFolder, searchPattern, files)
        Next
    End Sub
    ''' <summary>
    ''' Xmlファイルを読込
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadXml()
        ' Reads only UseMstDir from the config file into m_Strubg, and the last matching element
        ' wins. Cls and TC are reset to 0 first, and a missing file leaves m_Strubg unchanged.
        Dim existFlag As Boolean = False
        Cls = 0
        'メンバーを初期化する
        TC = 0

        If File.Exists(School) = True Then

            Dim CNT As Integer
            CNT = 1
            ' The reader walks every node of the file, and only elements named UseMstDir are read.
            Dim xmlIn As New System.Xml.XmlTextReader(School)
            Do While xmlIn.Read()
                'イメージパス読込
                If xmlIn.LocalName = "UseMstDir" Then
                    m_Strubg = xmlIn.ReadString()
                End If
            Loop
            xmlIn.Close()
        End If
    End Sub

End Class
