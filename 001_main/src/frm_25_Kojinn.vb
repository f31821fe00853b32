' Shows one borrower's loans in DG_KojinnRireki. Text in txt_SeitoNo is normalised (half-width, CD
' flag trims, optional SerchGuestNo swap with a 20-byte Shift_JIS cap), and Seito_NoK looks it up
' in Ｔ＿生徒, setting Seito_No only on a match. Jisseki then has CreateKojinRireki build a date
' filter with GetWhereTannin, fill overdue, on-loan and returned work tables, merge them into
' DataTable_WK, and copy them in 状況_LONG order into the bound tblKojinRireki. Enter in the number
' box and its validation run the lookup plus Jisseki; validating the end date reruns Jisseki
' alone. Mode from SpJrConfig.xml selects hiragana (0) or kanji wording.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text
Imports System.Xml

Public Class frm_25_Kojinn
    '****     Kojinn()    ********************************
    Dim CD_FLG As Boolean              '<----CD_FLG有無
    ''' <summary>
    ''' Set from MC.Ctr.GetCute_CD_FLG. When True, the box accepts 20 characters and the last
    ''' character of the number text is dropped: "1234567" becomes "123456", using Cute_Len as the
    ''' length before the cut.
    ''' </summary>
    Dim CD_FLG2 As Boolean              '<----Cute_CD_FLG有無
    Dim Cute_Len As Integer
    ' Number text left in txt_SeitoNo after Enter has already cut it.
    Dim m_sEnterCutCode As String = Nothing

    ''' <summary>
    ''' The final list bound to DG_KojinnRireki. Its rows are copied from DataTable_WK sorted by
    ''' 状況_LONG, so overdue (1) rows come before on-loan (2) and returned (5) rows. The count label
    ''' shows its row count.
    ''' </summary>
    Friend WithEvents tblKojinRireki As System.Data.DataTable = New System.Data.DataTable
    ''' <summary>
    ''' Holds overdue loans, filled by CreateKasidasi_WK1; WK2 and WK3 hold on-loan and returned
    ''' loans. All share the eight-column layout of tblKojinRireki, so rows move between them by
    ''' ItemArray in column order.
    ''' </summary>
    Friend WithEvents tblKasidasi_WK1 As DataTable = New System.Data.DataTable
    Friend WithEvents tblKasidasi_WK2 As DataTable = New System.Data.DataTable
    Friend WithEvents tblKasidasi_WK3 As DataTable = New System.Data.DataTable
    Friend WithEvents tblKasidasi_WK4 As DataTable = New System.Data.DataTable
    ''' <summary>
    ''' Unsorted merge of WK1, WK2 and WK3, in that order. Jisseki reads it through a DataView
    ''' sorted on 状況_LONG.
    ''' </summary>
    Friend WithEvents DataTable_WK As DataTable = New System.Data.DataTable

    ''' <summary>
    ''' Config file in the executable's folder. ReadXml reads it in the constructor, and Form1_Load
    ''' reads it again.
    ''' </summary>
    Dim TenkenFILENAME As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' Set in Form1_Load and used by Seito_NoK. The loan queries are handed a fresh
    ''' MC.Str.GetServerConnection value instead.
    ''' </summary>
    Dim Connection As String
    Dim VerticalScrollBarWidth As Integer
    ''' <summary>
    ''' Number of the borrower found by Seito_NoK, or 0 when none was found. Jisseki runs its
    ''' queries, and the count label text is updated, only while this is non-zero.
    ''' </summary>
    Dim Seito_No As Double
    ''' <summary>
    ''' Display language switch from the Mode element. 0 selects hiragana captions, headers and
    ''' messages. Any other value, including the initial -1 when the file or element is absent,
    ''' selects the kanji set.
    ''' </summary>
    Dim Mode As Integer = -1
    ''' <summary>
    ''' Text of the UseMstDir element of the config file.
    ''' </summary>
    Dim Strubg As String
    ''' <summary>
    ''' Value of the Flg_BookName element. When it equals 1, the three loan queries put a row of
    ''' asterisks in the title column instead of 書名.
    ''' </summary>
    Dim Flg_BookName As Integer

    Dim Nagasa As Integer

    ''' <summary>
    ''' Created and connected in the constructor before InitializeComponent. It supplies the two
    ''' record counts that set the flags below, and the guest-number lookup used on Enter and on
    ''' validation.
    ''' </summary>
    Private m_ClsSerchCute As ClsSerchCute = Nothing
    ''' <summary>
    ''' True when GetRecCount_OthersBooksNo reports more than zero records; it raises
    ''' txt_SeitoNo.MaxLength to 20.
    ''' </summary>
    Private m_bOthersBookNo1 As Boolean = False
    ''' <summary>
    ''' True when GetRecCount_OthersGestsNo reports more than zero records. It turns on the
    ''' SerchGuestNo substitution and the 20-byte cap on the number text.
    ''' </summary>
    Private m_bOthersGuestNo1 As Boolean = False
    ''' <summary>
    ''' Reads the config and queries the two counts before the designer controls exist. Only
    ''' settings that need no control are made before InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_ClsSerchCute = New ClsSerchCute()

        ReadXml()

        m_ClsSerchCute.Conn(MC.Str.GetServerConnection())

        ' A count above zero is the only test; the records themselves are not read here.
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then
            m_bOthersBookNo1 = True
        End If

        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then
            m_bOthersGuestNo1 = True
        End If

        InitializeComponent()

        ' txt_SeitoNo is created inside InitializeComponent, so this MaxLength change must stay
        ' below that call.
        If m_bOthersBookNo1 Then
            txt_SeitoNo.MaxLength = 20
        End If

    End Sub

    ''' <summary>
    ''' Rereads the config, builds the default period, builds the grid in the Mode's wording, and
    ''' reads the two CD flags. The grid must be built before any lookup, because the grid setup
    ''' adds the table style that DG_KojinnRireki.TableStyles(0) refers to.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '*****     パスワード、SERVER、DATAを読込み  ********************************
        Dim iMode As Integer


        '*****     SpJrConfig.xmlファイルの内容を読込み***********
        If File.Exists(TenkenFILENAME) Then   '<--値を取り出したいテキストファイル
            iMode = 1
            Dim reader As XmlTextReader = New XmlTextReader(TenkenFILENAME)
            '(1)XMLを１行ずつ読み込みループ
            While reader.Read()
                '(2)ノードの種類で処理を分岐
                If reader.LocalName = "Mode" Then
                    ' ReadString returns the element's text, and the assignment converts it to
                    ' Integer, so Mode must hold a whole number. A later Mode element overwrites
                    ' an earlier one.
                    Me.Mode = reader.ReadString()
                End If
                If reader.LocalName = "UseMstDir" Then
                    Me.Strubg = reader.ReadString()
                End If
                If reader.LocalName = "Flg_BookName" Then
                    Me.Flg_BookName = reader.ReadString()
                End If
            End While
            reader.Close()
        End If

        Connection = MC.Str.GetServerConnection()           '<----server接続内容
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth
        '*****************************************************************************************
        ' 期間設定の初期値作成
        '*****************************************************************************************
        Select Case Month(Now)
            Case 1 To 3
                txt_Date1.Text = Year(Now) - 1 & "/04/01"
            Case Else
                txt_Date1.Text = Year(Now) & "/04/01"
        End Select
        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        ' Mode 0 gets the hiragana grid and captions. -1 (no config) or any other value gets the
        ' kanji set.
        If Mode = 0 Then
            Call CreateSeitoRireki()
            Button7.Text = "もどる"
            GroupBox1.Text = "りようカードのばんごうをにゅうりょくしてください。"
            Label1.Text = "ばんごう"
            Label7.Text = "きかん"
            Label3.Text = "ねん"
            Label5.Text = "くみ"
        Else
            Call CreateSeitoRireki_2()
            Button7.Text = "戻る"
            GroupBox1.Text = "利用カードの番号を入力して下さい。"
            Label1.Text = "生徒番号"
            Label7.Text = "期間"
            Label3.Text = "年"
            Label5.Text = "組"
        End If
        Me.TopMost = True
        ''生徒版か判定
        CD_FLG = MC.Ctr.GetCD_FLG()                   '<----CD_FLG有無取得   アカウント無判定用
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG()                   '<----CD_FLG有無取得   アカウント無判定用
        If CD_FLG2 = True Then
            Me.txt_SeitoNo.MaxLength = 20
        End If
    End Sub

    '***************************************************************************
    '
    ' ［もどる］クリック
    '
    '***************************************************************************
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs for keys the form sees; with KeyPreview on, that includes keys typed into child
    ''' controls. Enter is turned into a Tab press and its character is suppressed, so focus moves
    ''' to the next control.
    ''' </summary>
    Private Sub Form32_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Defines the eight columns of tblKojinRireki and a table style with hiragana headers for six
    ''' of them. 貸出中フラグ and 状況_LONG get no column style, so the grid does not show them. Columns
    ''' appear in the order their styles are added: lend date, return date, status mark, due date,
    ''' number, title.
    ''' </summary>
    Private Function CreateSeitoRireki() As Long

        Dim Tstyle As New DataGridTableStyle                   '<----DATAGRID行列書式作成

        '*****************************************************************************************
        ' DataGrid表示設定
        '*****************************************************************************************
        Tstyle.PreferredRowHeight = 24
        Tstyle.RowHeadersVisible = True

        ' Clearing first lets this run on a table that already has columns without a duplicate
        ' column name error.
        tblKojinRireki.Columns.Clear()                     '<----生徒リスト項目クリア
        '**** Column作成  ***************************
        '             '<----[列名][データ型] 
        tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", Type.GetType("System.String")))
        tblKojinRireki.Columns.Add(New DataColumn("登録番号", Type.GetType("System.Double")))
        tblKojinRireki.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
        tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", Type.GetType("System.Boolean")))
        tblKojinRireki.Columns.Add(New DataColumn("返却年月日", Type.GetType("System.String")))
        tblKojinRireki.Columns.Add(New DataColumn("返却予定日", Type.GetType("System.DateTime")))
        tblKojinRireki.Columns.Add(New DataColumn("状況", Type.GetType("System.String")))
        tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", Type.GetType("System.Int64")))

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtKariDate As New DataGridTextAlignColumn
        '----------------------------------------------------------
        'ヘッダ　貸出年月日
        txtKariDate.HeaderText = "かりたひ"
        ' MappingName must equal the DataColumn name exactly, or this style shows nothing for that
        ' column.
        txtKariDate.MappingName = "貸出年月日"
        txtKariDate.Width = 120
        txtKariDate.NullText = ""
        txtKariDate.Alignment = HorizontalAlignment.Center
        txtKariDate.TextAlign = HorizontalAlignment.Right
        txtKariDate.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtKariDate.TextBox.ImeMode = ImeMode.Hiragana
        txtKariDate.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtKariDate)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtHenyakuDate As New DataGridTextAlignColumn
        '--------------------------------------------------------
        'ヘッダ　返却年月日
        txtHenyakuDate.HeaderText = "かえしたひ"
        txtHenyakuDate.MappingName = "返却年月日"
        txtHenyakuDate.Width = 120
        txtHenyakuDate.NullText = ""
        txtHenyakuDate.Alignment = HorizontalAlignment.Center
        txtHenyakuDate.TextAlign = HorizontalAlignment.Right
        txtHenyakuDate.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtHenyakuDate.TextBox.ImeMode = ImeMode.Hiragana
        txtHenyakuDate.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtHenyakuDate)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtTransport As New DataGridTextAlignColumn
        '--------------------------------------------------------
        'ヘッダ ○、△、×
        txtTransport.HeaderText = ""
        ' 状況 holds the mark each query sets: × for overdue, △ for on loan, ○ for returned.
        txtTransport.MappingName = "状況"
        txtTransport.Width = 50
        txtTransport.NullText = ""
        txtTransport.Alignment = HorizontalAlignment.Center
        txtTransport.TextAlign = HorizontalAlignment.Center
        txtTransport.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtTransport.TextBox.ImeMode = ImeMode.Hiragana
        txtTransport.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtTransport)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtHenyakuYoteiDate As New DataGridTextAlignColumn
        '--------------------------------------------------------
        'ヘッダ　返却予定日
        txtHenyakuYoteiDate.HeaderText = "かえすひ"
        txtHenyakuYoteiDate.MappingName = "返却予定日"
        txtHenyakuYoteiDate.Width = 120
        txtHenyakuYoteiDate.NullText = ""
        txtHenyakuYoteiDate.Alignment = HorizontalAlignment.Center
        txtHenyakuYoteiDate.TextAlign = HorizontalAlignment.Right
        txtHenyakuYoteiDate.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtHenyakuYoteiDate.TextBox.ImeMode = ImeMode.Hiragana
        txtHenyakuYoteiDate.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtHenyakuYoteiDate)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtTouroNo As New DataGridTextAlignColumn
        '------------------------------------------------------------
        'ヘッダ　登録番号
        txtTouroNo.HeaderText = "ばんごう"
        txtTouroNo.MappingName = "登録番号"
        txtTouroNo.Width = 120
        ' Pads the Double registration number to ten digits, so 123 shows as 0000000123. A number
        ' with more than ten digits shows in full.
        txtTouroNo.Format = "0000000000"
        txtTouroNo.NullText = ""
        txtTouroNo.Alignment = HorizontalAlignment.Center
        txtTouroNo.TextAlign = HorizontalAlignment.Right
        txtTouroNo.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtTouroNo.TextBox.ImeMode = ImeMode.Hiragana
        txtTouroNo.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtTouroNo)


        '**** テキストダムカラムスタイルの作成(左寄せ) *******************
        Dim txtBookName As New DataGridTextAlignColumn
        '---------------------------------------------------------
        'ヘッダ　書名
        txtBookName.HeaderText = "本のなまえ"
        txtBookName.MappingName = "書名"
        txtBookName.Width = 410
        txtBookName.NullText = ""
        txtBookName.Alignment = HorizontalAlignment.Center
        txtBookName.TextAlign = HorizontalAlignment.Left
        txtBookName.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtBookName.TextBox.ImeMode = ImeMode.Hiragana
        txtBookName.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtBookName)

        '************************************************************************
        ' DataGrid書式設定
        '************************************************************************
        Tstyle.AlternatingBackColor = Color.AliceBlue
        Tstyle.GridLineColor = Color.SlateGray
        ' This is the first style added, which is why TableStyles(0) below addresses it.
        DG_KojinnRireki.TableStyles.Add(Tstyle)                       'Datagridに行列書式セット
        DG_KojinnRireki.CaptionVisible = False                        'Datagrid[Mydatasets]　キャプションを非表示
        DG_KojinnRireki.ReadOnly = True
        '////Datagrid各レコードに、展開を表すためのアイコンを配置しない ///////////////////////////////////////////////////////////////////////////////
        DG_KojinnRireki.ParentRowsVisible = False
        '////Datagridの縞模様 ///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        DG_KojinnRireki.GridLineColor = Color.SlateGray               '<----罫線参照色

        '----------------------------------------------------------
        '////「生徒リスト」-- 書式設定  ////////////////////////////////////////////////////////////////////////////////////////////////////////////
        DG_KojinnRireki.TableStyles(0).RowHeaderWidth = 25                    '<--行ヘッダーの幅設定
        DG_KojinnRireki.TableStyles(0).AllowSorting = False                   '<--ソート機能OFF
        DG_KojinnRireki.PreferredRowHeight = 15                               'DiaDataGrid１行の高さ設定

        DG_KojinnRireki.DataSource = tblKojinRireki                       'データ入力状態にある行
        DG_KojinnRireki.ReadOnly = True                                       '変更禁止モード、行追加禁止
        '----------------------------------------------------------
        '行追加禁止

        Dim dgcmDataGrid As CurrencyManager = Me.BindingContext(DG_KojinnRireki.DataSource)


        Dim dtvData As DataView = dgcmDataGrid.List()
        dtvData.AllowNew = False
    End Function

    ''' <summary>
    ''' Same layout as CreateSeitoRireki but with kanji headers. Both must keep the same columns in
    ''' the same order, because the loan queries fill rows by column index.
    ''' </summary>
    Private Function CreateSeitoRireki_2() As Long
        Dim Tstyle As New DataGridTableStyle                   '<----DATAGRID行列書式作成

        '*****************************************************************************************
        ' DataGrid表示設定
        '*****************************************************************************************
        Tstyle.PreferredRowHeight = 24
        Tstyle.RowHeadersVisible = True

        tblKojinRireki.Columns.Clear()                             '<----生徒リスト項目クリア

        '**** Column作成  ***************************
        tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", Type.GetType("System.String")))                '<----[列名][データ型] 
        tblKojinRireki.Columns.Add(New DataColumn("登録番号", Type.GetType("System.Double")))
        tblKojinRireki.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
        tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", Type.GetType("System.Boolean")))
        tblKojinRireki.Columns.Add(New DataColumn("返却年月日", Type.GetType("System.String")))
        tblKojinRireki.Columns.Add(New DataColumn("返却予定日", Type.GetType("System.DateTime")))
        tblKojinRireki.Columns.Add(New DataColumn("状況", Type.GetType("System.String")))
        tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", Type.GetType("System.Int64")))

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtKariDate As New DataGridTextAlignColumn
        '----------------------------------------------------------
        txtKariDate.HeaderText = "貸出日"                               'ヘッダ　貸出年月日
        txtKariDate.MappingName = "貸出年月日"
        txtKariDate.Width = 120
        txtKariDate.NullText = ""
        txtKariDate.Alignment = HorizontalAlignment.Center
        txtKariDate.TextAlign = HorizontalAlignment.Right
        txtKariDate.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtKariDate.TextBox.ImeMode = ImeMode.Hiragana
        txtKariDate.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtKariDate)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtHenyakuDate As New DataGridTextAlignColumn
        '--------------------------------------------------------
        txtHenyakuDate.HeaderText = "返却日"                               'ヘッダ　返却年月日
        txtHenyakuDate.MappingName = "返却年月日"
        txtHenyakuDate.Width = 120
        txtHenyakuDate.NullText = ""
        txtHenyakuDate.Alignment = HorizontalAlignment.Center
        txtHenyakuDate.TextAlign = HorizontalAlignment.Right
        txtHenyakuDate.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtHenyakuDate.TextBox.ImeMode = ImeMode.Hiragana
        txtHenyakuDate.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtHenyakuDate)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtTransport As New DataGridTextAlignColumn
        '--------------------------------------------------------
        'ヘッダ ○、△、×
        txtTransport.HeaderText = ""
        txtTransport.MappingName = "状況"
        txtTransport.Width = 50
        txtTransport.NullText = ""
        txtTransport.Alignment = HorizontalAlignment.Center
        txtTransport.TextAlign = HorizontalAlignment.Center
        txtTransport.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtTransport.TextBox.ImeMode = ImeMode.Hiragana
        txtTransport.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtTransport)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtHenyakuYoteiDate As New DataGridTextAlignColumn
        '--------------------------------------------------------
        txtHenyakuYoteiDate.HeaderText = "返却予定日"                               'ヘッダ　返却予定日
        txtHenyakuYoteiDate.MappingName = "返却予定日"
        txtHenyakuYoteiDate.Width = 120
        txtHenyakuYoteiDate.NullText = ""
        txtHenyakuYoteiDate.Alignment = HorizontalAlignment.Center
        txtHenyakuYoteiDate.TextAlign = HorizontalAlignment.Right
        txtHenyakuYoteiDate.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtHenyakuYoteiDate.TextBox.ImeMode = ImeMode.Hiragana
        txtHenyakuYoteiDate.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtHenyakuYoteiDate)

        '**** テキストダムカラムスタイルの作成 *******************
        Dim txtTouroNo As New DataGridTextAlignColumn
        '------------------------------------------------------------
        txtTouroNo.HeaderText = "登録番号"                               'ヘッダ　登録番号
        txtTouroNo.MappingName = "登録番号"
        txtTouroNo.Width = 120
        txtTouroNo.Format = "0000000000"
        txtTouroNo.NullText = ""
        txtTouroNo.Alignment = HorizontalAlignment.Center
        txtTouroNo.TextAlign = HorizontalAlignment.Right
        txtTouroNo.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtTouroNo.TextBox.ImeMode = ImeMode.Hiragana
        txtTouroNo.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtTouroNo)

        '**** テキストダムカラムスタイルの作成(左寄せ) *******************
        Dim txtBookName As New DataGridTextAlignColumn
        '---------------------------------------------------------
        txtBookName.HeaderText = "資料名"                                 'ヘッダ　書名
        txtBookName.MappingName = "書名"
        txtBookName.Width = 410
        txtBookName.NullText = ""
        txtBookName.Alignment = HorizontalAlignment.Center
        txtBookName.TextAlign = HorizontalAlignment.Left
        txtBookName.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor
        txtBookName.TextBox.ImeMode = ImeMode.Hiragana
        txtBookName.TextBox.Font = DG_KojinnRireki.Font
        '***********************************************************
        Tstyle.GridColumnStyles.Add(txtBookName)

        '************************************************************************
        ' DataGrid書式設定
        '************************************************************************
        Tstyle.AlternatingBackColor = Color.AliceBlue
        Tstyle.GridLineColor = Color.SlateGray
        DG_KojinnRireki.TableStyles.Add(Tstyle)                       'Datagridに行列書式セット
        DG_KojinnRireki.CaptionVisible = False                        'Datagrid[Mydatasets]　キャプションを非表示
        DG_KojinnRireki.ReadOnly = True
        '////Datagrid各レコードに、展開を表すためのアイコンを配置しない ///////////////////////////////////////////////////////////////////////////////
        DG_KojinnRireki.ParentRowsVisible = False
        '////Datagridの縞模様 ///////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        DG_KojinnRireki.GridLineColor = Color.SlateGray               '<----罫線参照色
        '----------------------------------------------------------
        '////「生徒リスト」-- 書式設定  ////////////////////////////////////////////////////////////////////////////////////////////////////////////
        DG_KojinnRireki.TableStyles(0).RowHeaderWidth = 25                    '<--行ヘッダーの幅設定
        DG_KojinnRireki.TableStyles(0).AllowSorting = False                   '<--ソート機能OFF
        DG_KojinnRireki.PreferredRowHeight = 15                               'DiaDataGrid１行の高さ設定

        DG_KojinnRireki.DataSource = tblKojinRireki                           'データ入力状態にある行
        DG_KojinnRireki.ReadOnly = True                                       '変更禁止モード、行追加禁止
        '----------------------------------------------------------
        '行追加禁止
        Dim dgcmDataGrid As CurrencyManager = Me.BindingContext(DG_KojinnRireki.DataSource)

        Dim dtvData As DataView = dgcmDataGrid.List()
        dtvData.AllowNew = False
    End Function

    ''' <summary>
    ''' Runs on every key in the number box, not only Enter. The key filter, width conversion,
    ''' clearing of both result tables and date defaults happen each time; the lookup runs only for
    ''' Enter (Chr(13)). KeyPress fires before the typed character is inserted, so the conversion
    ''' acts on the text already in the box.
    ''' </summary>
    Private Sub txt_SeitoNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_SeitoNo.KeyPress
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")

        ' Allows digits, ASCII letters of either case, Backspace and '+'. Any other character,
        ' Enter included, is marked handled so the box does not insert it, but the code below
        ' still sees e.KeyChar.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack _
               And (Char.ToUpper(e.KeyChar) < "A"c Or _
               Char.ToUpper(e.KeyChar) > "Z"c) And e.KeyChar <> "+" Then
            e.Handled = True

        End If

        Me.KeyPreview = False
        If IsHalf(txt_SeitoNo.Text) = False Then
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, VbStrConv.Narrow)
        End If

        ' Previous results are cleared as soon as a new number is being typed.
        tblKojinRireki.Rows.Clear()
        DataTable_WK.Rows.Clear()

        ' Invalid period boxes are reset to the Form1_Load defaults before any query reads them.
        If IsDate(txt_Date1.Text) = False Then
            Select Case Month(Now)
                Case 1 To 3
                    txt_Date1.Text = Year(Now) - 1 & "/04/01"
                Case Else
                    txt_Date1.Text = Year(Now) & "/04/01"
            End Select
        End If

        If IsDate(txt_Date2.Text) = False Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If

        ' Reset so that a failed lookup leaves 0, and Jisseki then skips the queries.
        Seito_No = 0
        If e.KeyChar = Chr(13) Then
            If Len(txt_SeitoNo.Text) > 0 Then
                '-- Cute対応 03/15 ---ST---
                If CD_FLG = True Then
                    ' Keeps the first 10 characters; a 13-character scan becomes its first 10.
                    txt_SeitoNo.Text = Mid(txt_SeitoNo.Text, 1, 10)
                End If

                '-- Cute対応 02/08 ---ST---
                If CD_FLG2 = True Then
                    ' Drops the final character: "1234567" becomes "123456". A one-character entry
                    ' becomes empty and is rejected by the check below.
                    Cute_Len = Len(Me.txt_SeitoNo.Text)
                    Me.txt_SeitoNo.Text = Mid(Me.txt_SeitoNo.Text, 1, Cute_Len - 1)
                End If
                ' Stored so that txt_SeitoNo_Validated can recognise this already-cut text and not
                ' cut it a second time.
                m_sEnterCutCode = Me.txt_SeitoNo.Text

                Dim sNum As String = ""

                If m_bOthersGuestNo1 Then
                    ' A non-empty result replaces the typed number; an empty result leaves the
                    ' number as typed.
                    sNum = m_ClsSerchCute.SerchGuestNo(Me.txt_SeitoNo.Text)

                    If sNum <> "" Then
                        txt_SeitoNo.Text = sNum
                    End If

                    sjisEnc = Encoding.GetEncoding("Shift_Jis")

                    ' More than 19 Shift_JIS bytes, that is 20 or more, keeps only the characters
                    ' decoded from the first 20 bytes. 25 single-byte digits become 20; 12
                    ' double-byte characters (24 bytes) become 10. The caret then moves to the
                    ' end.
                    If sjisEnc.GetByteCount(txt_SeitoNo.Text) > 19 Then
                        txt_SeitoNo.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_SeitoNo.Text), 0, 20))
                        txt_SeitoNo.SelectionStart = Len(txt_SeitoNo.Text)
                    End If

                Else
                    sjisEnc = Encoding.GetEncoding("Shift_Jis")
                End If

                ''Openの前に処理・・未入力状態でenterを押された場合、エラーをMessageBoxに表示
                If Len(txt_SeitoNo.Text) > 0 Then
                    If Not IsNumeric(txt_SeitoNo.Text) Then                          '数値型に変換可能かの判定
                        MsgBox("入力方式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_SeitoNo.Focus()
                        Exit Sub
                    End If
                Else
                    MsgBox("入力方式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                    txt_SeitoNo.Focus()
                    Exit Sub
                End If
                ' Seito_NoK sets Seito_No on a match and clears the box; Jisseki then fills the
                ' grid. LBL is made visible whatever the result, but its text changes only when a
                ' borrower was found.
                Call Seito_NoK(CDbl(txt_SeitoNo.Text))                           '<----生徒名取得処理
                Call Jisseki()                                                        '<----生徒本貸出状況作成処理
                LBL.Visible = True
                If Seito_No <> 0 Then
                    Select Case Mode
                        Case 0
                            ' The count comes from tblKojinRireki after Jisseki, formatted with a
                            ' thousands separator, so 1234 rows reads 1,234.
                            LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                        Case Else
                            LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for Seito_No; with 0 it only refocuses the number box. The three loan
    ''' categories are merged into DataTable_WK, then copied through a DataView sorted on 状況_LONG.
    ''' This groups overdue (1), on-loan (2) and returned (5) rows in that order.
    ''' </summary>
    Private Sub Jisseki()

        Dim qs As Collections.ArrayList = New Collections.ArrayList
        Dim sl As Collections.ArrayList = New Collections.ArrayList

        Dim sTourokuNen As String

        sTourokuNen = Strubg

        If Not Seito_No = 0 Then
            tblKojinRireki.Rows.Clear()
            DataTable_WK.Rows.Clear()

            Call CreateKojinRireki(MC.Str.GetServerConnection())


            If DataTable_WK.Rows.Count = 0 Then
            End If

            Dim WKtblKasidashiClone As DataTable = DataTable_WK.Clone

            Dim dv As DataView = New DataView(DataTable_WK)
            dv.Sort = "状況_LONG"

            For Each drv As DataRowView In dv
                tblKojinRireki.ImportRow(drv.Row)
            Next drv

            ' Setting DataSource to Nothing and back makes the grid rebind to the refilled table.
            DG_KojinnRireki.DataSource = Nothing
            DG_KojinnRireki.DataSource = tblKojinRireki
        Else
            txt_SeitoNo.Focus()
        End If

        ' With no rows (no match, or no loans in the period), the number box is emptied and
        ' invalid date boxes are reset to their defaults. Otherwise the first row is made current
        ' and selected. Focus ends in the number box either way.
        If tblKojinRireki.Rows.Count = 0 Then
            txt_SeitoNo.Text = ""

            '-- 期間設定入力領域のクリア ---ST---
            If IsDate(txt_Date1.Text) = False Then
                ' Clearing and restoring the mask resets the masked box before the default date is
                ' written into it.
                txt_Date1.Mask = ""
                txt_Date1.Mask = "####/##/##"

                Select Case Month(Now)
                    Case 1 To 3
                        txt_Date1.Text = Year(Now) - 1 & "/04/01"
                    Case Else
                        txt_Date1.Text = Year(Now) & "/04/01"
                End Select
            End If

            If IsDate(txt_Date2.Text) = False Then
                txt_Date2.Mask = ""
                txt_Date2.Mask = "####/##/##"

                txt_Date2.Text = Format(Now, "yyyy/MM/dd")
            End If
            '-- 期間設定入力領域のクリア ---ED---

            txt_SeitoNo.Focus()
        Else
            ' Row 0 exists here, because the Rows.Count test above found rows.
            DG_KojinnRireki.CurrentCell = New DataGridCell(0, 0)
            DG_KojinnRireki.Select(DG_KojinnRireki.CurrentCell.RowNumber)
            txt_SeitoNo.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Appends to files every path in folder that matches searchPattern, then recurses into each
    ''' subfolder, so a folder's own files come before those of its subfolders. An exception from
    ''' Directory.GetFiles or GetDirectories is not caught here.
    ''' </summary>
    Private Sub GetAllFiles(ByVal folder As String, _
                            ByVal searchPattern As String, _
                            ByRef files As ArrayList)
        Dim fs As String() = Directory.GetFiles(folder, searchPattern)
        files.AddRange(fs)
        Dim dir As String
        For Each dir In Directory.GetDirectories(folder)
            GetAllFiles(dir, searchPattern, files)
        Next
    End Sub

    ''' <summary>
    ''' Looks the number up in Ｔ＿生徒 through a parameter. On a match it fills the year, class and
    ''' name labels and sets Seito_No; otherwise Seito_No becomes 0 and an error in the Mode's
    ''' wording is shown. There is no Catch, so a connection or query error reaches the calling
    ''' handler after Finally closes the reader and connection.
    ''' </summary>
    Private Sub Seito_NoK(ByVal Seito As Double)

        '　生徒名、読み仮名取得処理

        Dim cmd_sql As String


        Dim cn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim sdr_Mei As SqlDataReader = Nothing

        cmd_sql = "SELECT 学科, 学年, クラス, 出席番号, 生徒氏名, ふりがな "
        cmd_sql &= "FROM Ｔ＿生徒 "
        cmd_sql &= "WHERE 生徒番号= "
        cmd_sql &= "@Seito"

        cn.ConnectionString = Connection
        cmd.Connection = cn
        cmd.CommandText = cmd_sql
        cmd.Parameters.AddWithValue("@Seito", Seito)

        Try
        cn.Open()

        sdr_Mei = cmd.ExecuteReader()

        If sdr_Mei.HasRows Then
            sdr_Mei.Read()

            ' CStr followed by implicit conversion back to Double leaves the same number in
            ' Seito_No.
            Seito_No = CStr(Seito)

            ' DBNull year or class shows as an empty label instead of failing the CStr conversion.
            If sdr_Mei("学年") Is System.DBNull.Value Then
                lb_Nen.Text = ""
            Else
                lb_Nen.Text = CStr(sdr_Mei("学年")).ToString()
            End If

            If sdr_Mei("クラス") Is System.DBNull.Value Then
                lb_Kumi.Text = ""
            Else
                lb_Kumi.Text = CStr(sdr_Mei("クラス")).ToString()
            End If

            Dim Hura As String = ""

            ' Mode 0 shows the reading in hiragana, falling back to 生徒氏名 when ふりがな is null or
            ' empty; other modes show 生徒氏名. The reading is widened and then converted, so
            ' half-width "ｱｲｳ" becomes "アイウ" and then "あいう".
            Select Case Mode
                Case 0
                    If sdr_Mei("ふりがな") Is System.DBNull.Value Then
                        Hura = CStr(sdr_Mei("生徒氏名")).ToString()
                    ElseIf sdr_Mei("ふりがな") = "" Then
                        Hura = CStr(sdr_Mei("生徒氏名")).ToString()
                    Else
                        Hura = sdr_Mei("ふりがな")
                        Hura = StrConv(Hura, VbStrConv.Wide)               ' 全角に変換
                        Hura = StrConv(Hura, VbStrConv.Hiragana)           ' ひらがなに変換
                    End If

                Case Else
                    Hura = CStr(sdr_Mei("生徒氏名")).ToString()
            End Select
            lbl_Furigana.Text = Hura

            ' Clearing the box on success leaves it empty for the next card, and
            ' txt_SeitoNo_Validated skips the lookup for an empty box.
            txt_SeitoNo.Clear()
        Else
            ' On no match, the year, class and name labels keep whatever the previous lookup put
            ' there.
            Seito_No = 0.0#
            Select Case Mode
                Case 0
                    System.Windows.Forms.MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", _
                                                         MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    System.Windows.Forms.MessageBox.Show("入力された利用者番号が、間違っています。", "エラー", _
                                                         MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txt_SeitoNo.Focus()
        End If

        Finally
        If sdr_Mei IsNot Nothing Then
            sdr_Mei.Close()
        End If

        If cn IsNot Nothing Then
            cn.Close()
        End If
        End Try

    End Sub

    ''' <summary>
    ''' Gives both tables the eight-column layout, but only when they have none, so the grid's
    ''' columns survive. Then it fills the three work tables with one date filter and appends their
    ''' rows to DataTable_WK in the order WK1, WK2, WK3. Each fill is the left operand of And, so
    ''' all three run even after a failure. Any failure shows one message, and the rows that were
    ''' read are still merged.
    ''' </summary>
    Private Function CreateKojinRireki( _
                ByVal IN_Connection As String _
                ) As Boolean

        Dim i As Long


        Dim sqlConn As New SqlConnection
        Dim sqlComm As New SqlCommand


        If tblKojinRireki.Columns.Count = 0 Then
            tblKojinRireki.Clear()
            tblKojinRireki.Columns.Clear()
            tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", Type.GetType("System.String")))
            tblKojinRireki.Columns.Add(New DataColumn("登録番号", Type.GetType("System.Double")))
            tblKojinRireki.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
            tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", Type.GetType("System.Boolean")))
            tblKojinRireki.Columns.Add(New DataColumn("返却年月日", Type.GetType("System.String")))
            tblKojinRireki.Columns.Add(New DataColumn("返却予定日", Type.GetType("System.DateTime")))
            tblKojinRireki.Columns.Add(New DataColumn("状況", Type.GetType("System.String")))
            tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", Type.GetType("System.Int64")))
        End If


        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("登録番号", Type.GetType("System.Double")))
            DataTable_WK.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", Type.GetType("System.Boolean")))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", Type.GetType("System.DateTime")))
            DataTable_WK.Columns.Add(New DataColumn("状況", Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", Type.GetType("System.Int64")))
        End If

        Dim txt_Where As String = ""

        ' The same filter text goes to all three queries, so the period limits overdue, on-loan
        ' and returned rows alike.
        txt_Where = GetWhereTannin()

        Dim bOk As Boolean = CreateKasidasi_WK1(Seito_No, IN_Connection, txt_Where)             '延滞中の貸出作成処理
        bOk = CreateKasidasi_WK2(Seito_No, IN_Connection, txt_Where) And bOk             '貸出中の貸出作成処理
        bOk = CreateKasidasi_WK3(Seito_No, IN_Connection, txt_Where) And bOk             '返却済の貸出作成処理
        If Not bOk Then
            Select Case Mode
                Case 0
                    System.Windows.Forms.MessageBox.Show("かりたきろくを、よみこめませんでした。", "エラー", _
                                                         MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    System.Windows.Forms.MessageBox.Show("貸出履歴を読込めませんでした。", "エラー", _
                                                         MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End If

        ' ItemArray copying relies on every work table sharing DataTable_WK's column order;
        ' AcceptChanges leaves each merged row Unchanged.
        For i = 0 To tblKasidasi_WK1.Rows.Count - 1

            DataTable_WK.Rows.Add(tblKasidasi_WK1.Rows(i).ItemArray)
            DataTable_WK.AcceptChanges()
        Next
        For i = 0 To tblKasidasi_WK2.Rows.Count - 1

            DataTable_WK.Rows.Add(tblKasidasi_WK2.Rows(i).ItemArray)
            DataTable_WK.AcceptChanges()
        Next

        For i = 0 To tblKasidasi_WK3.Rows.Count - 1

            DataTable_WK.Rows.Add(tblKasidasi_WK3.Rows(i).ItemArray)
            DataTable_WK.AcceptChanges()
        Next

    End Function

    ''' <summary>
    ''' Returns the 貸出年月日 condition for the loan queries, or an empty string. The local variables
    ''' txt_Date1 and txt_Date2 shadow the form's date boxes inside this function, so Me. is needed
    ''' to reach the boxes.
    ''' </summary>
    Private Function GetWhereTannin() As String
        GetWhereTannin = ""
        Dim GetWhereTanninKikan As String = ""
        Dim txt_Date1 As String = ""
        Dim txt_Date2 As String = ""

        Dim SCH_AryList As ArrayList = New ArrayList

        '-- 期間の指定がある場合 ---ST---

        If MC.Str.IsNull(Me.txt_Date1.Text) = False Or MC.Str.IsNull(Me.txt_Date2.Text) = False Then
            '**** txt_Date1.Text  ***************************
            If IsDate(Me.txt_Date1.Text) = True Then
                If MC.Str.IsNull(Me.txt_Date1.Text) = False Then
                    txt_Date1 = Me.txt_Date1.Text
                End If
            End If
            '**** txt_Date2.Text  ***************************
            If IsDate(Me.txt_Date2.Text) = True Then
                If MC.Str.IsNull(Me.txt_Date2.Text) = False Then
                    txt_Date2 = Me.txt_Date2.Text
                End If
            End If

            ' A valid start date selects the '>' form whatever the end date holds. Only when the
            ' start is not a date does a valid end date select '<'.
            If IsDate(txt_Date1) Then
                GetWhereTanninKikan = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(txt_Date1, txt_Date2, ">")

            ElseIf IsDate(txt_Date2) Then
                GetWhereTanninKikan = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(txt_Date1, txt_Date2, "<")

            ElseIf IsDate(txt_Date1) = True And IsDate(txt_Date2) = True Then
                GetWhereTanninKikan = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(txt_Date1, txt_Date2, Nothing)
            End If

            'Andの場合は、上で抽出したarraylistを元に" and "で連結 **********************************************
            If GetWhereTanninKikan <> "" Then
                ' Doubled single quotes in the fragment are collapsed to single ones before the
                ' fragment is stored.
                GetWhereTanninKikan = Replace(GetWhereTanninKikan, "''", "'")
                SCH_AryList.Add(GetWhereTanninKikan) '<--現在抽出したWHERE条件をarraylistへタスシ付け
            End If

            '-- 期間の指定がない場合 ---ST---
        ElseIf IsDate(Me.txt_Date1.Text) = False And IsDate(Me.txt_Date2.Text) = False Then
            '**** txt_Date1.Text  ***************************
            '現在が月別、年別
            Select Case Month(Now)
                Case 1 To 3
                    txt_Date1 = Year(DateAdd(DateInterval.Year, -1, Now)) & "/" & "04/01"
                    txt_Date2 = Year(Now) & "/" & "03/31"
                Case 4 To 12
                    txt_Date1 = Year(Now) & "/" & "04/01"
                    txt_Date2 = Year(Now) + 1 & "/" & "03/31"
            End Select
            If IsDate(txt_Date1) Then
                GetWhereTanninKikan = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(txt_Date1, txt_Date2, ">")

            ElseIf IsDate(txt_Date2) Then
                GetWhereTanninKikan = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(txt_Date1, txt_Date2, "<")
            ElseIf IsDate(txt_Date1) = True And IsDate(Me.txt_Date2.Text) = True Then
                GetWhereTanninKikan = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(txt_Date1, txt_Date2, Nothing)
            End If

            'Andの場合は、上で抽出したarraylistを元に" and "で連結 **********************************************
            If GetWhereTanninKikan <> "" Then
                GetWhereTanninKikan = Replace(GetWhereTanninKikan, "''", "'")
                SCH_AryList.Add(GetWhereTanninKikan) '<--現在抽出したWHERE条件をarraylistへタスシ付け
            End If

        End If

        '-- 期間の指定がない場合 ---ED---

        'Andの場合は、上で抽出したarraylistを元に" and "で連結 **********************************************
        If IsNothing(SCH_AryList) = False Then                '<--抽出条件記録したANDがあれば
            ' MC.Str.ConvWhereAddOfAnd turns the collected conditions, at most one in this
            ' function, into the returned text.
            GetWhereTannin = MC.Str.ConvWhereAddOfAnd(SCH_AryList)             '<--記録したANDの各要素間にand挿入して１行のテキストに変換
            SCH_AryList.Clear()                               '<--本メソッドの処理が全て終わり完成されたANDは転記したのでクリア
        End If
        '---------------------------------------------------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Overdue loans: still on loan (貸出中フラグ=1) with 返却予定日 before today, marked × with 状況_LONG 1,
    ''' ordered by due date, then lend date, then number. Returns True when the query and read
    ''' finish and False on any exception. Rows read before a failure stay in tblKasidasi_WK1.
    ''' </summary>
    Public Function CreateKasidasi_WK1(ByVal IN_USER_NO As Double, _
                                  ByVal IN_CONNECTION As String, _
                                  ByVal IN_WHERE As String _
                                  ) As Boolean
        Dim ret As Boolean
        Dim sqlSelect As String
        Dim sqlConn As New SqlConnection
        Dim sqlComm As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing

        ' Rows are cleared on every call, so the table holds only this borrower's latest result.
        tblKasidasi_WK1.Rows.Clear()

        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()
            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("登録番号", Type.GetType("System.Double")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出中フラグ", Type.GetType("System.Boolean")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況", Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", Type.GetType("System.Int64")))
        End If

        'SQL文作成
        'ただし、予約資料、貸出資料、返却資料が登録されてあるときは、貸出資料として表示する
        sqlSelect = "SELECT " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿貸出.貸出年月日, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿貸出.登録番号, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿図書詳細.書名, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿貸出.貸出中フラグ, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿貸出.返却年月日, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿貸出.返却予定日, " & vbCrLf
        sqlSelect = sqlSelect & "'×' AS 状況, " & vbCrLf
        sqlSelect = sqlSelect & "1 AS 状況_LONG " & vbCrLf

        sqlSelect = sqlSelect & "FROM ((Ｔ＿貸出 " & vbCrLf
        sqlSelect = sqlSelect & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) " & vbCrLf
        sqlSelect = sqlSelect & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) " & vbCrLf
        sqlSelect = sqlSelect & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf

        sqlSelect = sqlSelect & "WHERE Ｔ＿貸出.生徒番号=@USER_NO " & vbCrLf
        sqlSelect = sqlSelect & "AND Ｔ＿貸出.貸出中フラグ=1 " & vbCrLf
        ' Today is written as a 'yyyy/MM/dd' literal. A loan due today fails this < test and is
        ' picked up by the >= test in CreateKasidasi_WK2, so each open loan lands in exactly one
        ' of the two.
        sqlSelect = sqlSelect & "AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' " & vbCrLf

        ' The parentheses keep any OR inside IN_WHERE from escaping the AND conditions before it.
        If IN_WHERE.Trim.Length > 0 Then
            sqlSelect = sqlSelect & "AND (" & IN_WHERE & ") " & vbCrLf
        End If

        sqlSelect = sqlSelect & "ORDER BY Ｔ＿貸出.返却予定日 ASC ," & _
                         "Ｔ＿貸出.貸出年月日 ASC, " & _
                         "Ｔ＿貸出.登録番号 ASC "

        Try
            sqlConn.ConnectionString = IN_CONNECTION
            sqlComm.Connection = sqlConn
            sqlComm.CommandText = sqlSelect
            ' The borrower number is passed as a Double parameter rather than spliced into the SQL
            ' text.
            sqlComm.Parameters.AddWithValue("@USER_NO", IN_USER_NO)
            sqlConn.Open()

            sqlReader = sqlComm.ExecuteReader()

            Dim bookName As String
            While sqlReader.Read()

                bookName = ""
                ' Flg_BookName 1 replaces every title with asterisks; any other value shows 書名 as
                ' text.
                If Flg_BookName = 1 Then
                    bookName = "**************************"
                Else
                    bookName = CStr(sqlReader("書名")).ToString()
                End If

                ' The row is created holding only the first column and then filled by index.
                ' Indexes 1 to 7 must match the work-table column order, from 登録番号 to 状況_LONG.
                tblKasidasi_WK1.Rows.Add(New Object() {sqlReader("貸出年月日")})
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(1) = sqlReader("登録番号")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(2) = bookName
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(3) = sqlReader("貸出中フラグ")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(4) = sqlReader("返却年月日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(5) = sqlReader("返却予定日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(6) = sqlReader("状況")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(7) = sqlReader("状況_LONG")
                '**** データの反映 ******************************
                tblKasidasi_WK1.AcceptChanges()

            End While

            ret = True
        Catch ex As Exception
            ret = False
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If

            If sqlConn IsNot Nothing Then
                sqlConn.Close()
            End If
        End Try

        Return ret

        '**********************************************************************************************
    End Function

    ''' <summary>
    ''' Current loans not yet due: 貸出中フラグ=1 and 返却予定日 on or after today, marked △ with 状況_LONG 2,
    ''' newest lend date first. Row building and the True/False result work as in
    ''' CreateKasidasi_WK1.
    ''' </summary>
    Public Function CreateKasidasi_WK2(ByVal IN_USER_NO As Double, _
                                 ByVal IN_CONNECTION As String, _
                                 ByVal IN_WHERE As String _
                                  ) As Boolean
        Dim ret As Boolean
        Dim sqlSelect As String
        Dim sqlConn As New SqlConnection
        Dim sqlComm As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing

        tblKasidasi_WK2.Rows.Clear()

        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("登録番号", Type.GetType("System.Double")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出中フラグ", Type.GetType("System.Boolean")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況", Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", Type.GetType("System.Int64")))
        End If
        'SQL文作成
        'ただし、予約資料、貸出資料、返却資料が登録されてあるときは、貸出資料として表示する

        sqlSelect = "SELECT "
        sqlSelect = sqlSelect & "Ｔ＿貸出.貸出年月日, "
        sqlSelect = sqlSelect & "Ｔ＿貸出.登録番号, "
        sqlSelect = sqlSelect & "Ｔ＿図書詳細.書名, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿貸出.貸出中フラグ, "
        sqlSelect = sqlSelect & "Ｔ＿貸出.返却年月日, "
        sqlSelect = sqlSelect & "Ｔ＿貸出.返却予定日, "
        sqlSelect = sqlSelect & "'△' AS 状況, "
        sqlSelect = sqlSelect & "2 AS 状況_LONG "
        sqlSelect = sqlSelect & "FROM ((Ｔ＿貸出 "
        sqlSelect = sqlSelect & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        sqlSelect = sqlSelect & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        sqlSelect = sqlSelect & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        sqlSelect = sqlSelect & "WHERE Ｔ＿貸出.生徒番号=@USER_NO "
        sqlSelect = sqlSelect & "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' Shares the today literal with CreateKasidasi_WK1; changing one comparison without the
        ' other would drop or duplicate loans due today.
        sqlSelect = sqlSelect & "AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "

        If IN_WHERE.Trim.Length > 0 Then
            sqlSelect = sqlSelect & "AND (" & IN_WHERE & ") "
        End If

        sqlSelect = sqlSelect & "ORDER BY Ｔ＿貸出.貸出年月日 DESC, Ｔ＿貸出.登録番号 ASC "

        Try
            sqlConn.ConnectionString = IN_CONNECTION
            sqlComm.Connection = sqlConn
            sqlComm.CommandText = sqlSelect
            sqlComm.Parameters.AddWithValue("@USER_NO", IN_USER_NO)
            sqlConn.Open()

            sqlReader = sqlComm.ExecuteReader()

            Dim bookName As String
            While sqlReader.Read()

                bookName = ""
                If Flg_BookName = 1 Then
                    bookName = "**************************"
                Else
                    bookName = CStr(sqlReader("書名")).ToString()
                End If

                tblKasidasi_WK2.Rows.Add(New Object() {sqlReader("貸出年月日")})
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(1) = sqlReader("登録番号")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(2) = bookName
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(3) = sqlReader("貸出中フラグ")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(4) = sqlReader("返却年月日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(5) = sqlReader("返却予定日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(6) = sqlReader("状況")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(7) = sqlReader("状況_LONG")
                '**** データの反映 ******************************
                tblKasidasi_WK2.AcceptChanges()

            End While

            ret = True
        Catch ex As Exception
            ret = False
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If

            If sqlConn IsNot Nothing Then
                sqlConn.Close()
            End If
        End Try

        Return ret

        '**********************************************************************************************
    End Function

    ''' <summary>
    ''' Returned loans: 貸出中フラグ=0, marked ○ with 状況_LONG 5, ordered by newest lend date, then due
    ''' date, then number. There is no due-date test, so only IN_WHERE limits which returns appear.
    ''' </summary>
    Public Function CreateKasidasi_WK3(ByVal IN_USER_NO As Double, _
                                 ByVal IN_CONNECTION As String, _
                                 ByVal IN_WHERE As String _
                                  ) As Boolean
        Dim ret As Boolean
        Dim sqlSelect As String
        Dim sqlConn As New SqlConnection
        Dim sqlComm As New SqlCommand
        Dim sqlReader As SqlDataReader = Nothing
        Dim cnt As Integer = 0

        tblKasidasi_WK3.Rows.Clear()

        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()
            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("登録番号", Type.GetType("System.Double")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出中フラグ", Type.GetType("System.Boolean")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況", Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", Type.GetType("System.Int64")))
        End If
        'SQL文作成
        'ただし、予約資料、貸出資料、返却資料が登録されてあるときは、貸出資料として表示する

        sqlSelect = "SELECT "
        sqlSelect = sqlSelect & "Ｔ＿貸出.貸出年月日, "
        sqlSelect = sqlSelect & "Ｔ＿貸出.登録番号, "
        sqlSelect = sqlSelect & "Ｔ＿図書詳細.書名, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        sqlSelect = sqlSelect & "Ｔ＿貸出.貸出中フラグ, "
        sqlSelect = sqlSelect & "Ｔ＿貸出.返却年月日, "
        sqlSelect = sqlSelect & "Ｔ＿貸出.返却予定日, "
        sqlSelect = sqlSelect & "'○' AS 状況, "
        sqlSelect = sqlSelect & "5 AS 状況_LONG "
        sqlSelect = sqlSelect & "FROM ((Ｔ＿貸出 "
        sqlSelect = sqlSelect & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        sqlSelect = sqlSelect & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        sqlSelect = sqlSelect & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        sqlSelect = sqlSelect & "WHERE Ｔ＿貸出.生徒番号=@USER_NO "
        sqlSelect = sqlSelect & "AND Ｔ＿貸出.貸出中フラグ=0 "

        If IN_WHERE.Trim.Length > 0 Then
            sqlSelect = sqlSelect & "AND (" & IN_WHERE & ") "
        End If

        ' Within one lend date, earlier due dates come first, then lower registration numbers.
        sqlSelect = sqlSelect & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ," & _
                        "Ｔ＿貸出.返却予定日 ASC, " & _
                        " Ｔ＿貸出.登録番号 ASC "

        '作成
        Try
            sqlConn.ConnectionString = IN_CONNECTION
            sqlComm.Connection = sqlConn
            sqlComm.CommandText = sqlSelect
            sqlComm.Parameters.AddWithValue("@USER_NO", IN_USER_NO)
            sqlConn.Open()

            sqlReader = sqlComm.ExecuteReader()

            Dim bookName As String
            While sqlReader.Read()

                bookName = ""
                If Flg_BookName = 1 Then
                    bookName = "**************************"
                Else
                    bookName = CStr(sqlReader("書名")).ToString()
                End If

                tblKasidasi_WK3.Rows.Add(New Object() {sqlReader("貸出年月日")})
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(1) = sqlReader("登録番号")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(2) = bookName
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(3) = sqlReader("貸出中フラグ")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(4) = sqlReader("返却年月日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(5) = sqlReader("返却予定日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(6) = sqlReader("状況")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(7) = sqlReader("状況_LONG")
                '**** データの反映 ******************************
                tblKasidasi_WK3.AcceptChanges()

                cnt = cnt + 1
            End While

            ret = True
        Catch ex As Exception
            ret = False
        Finally
            If sqlReader IsNot Nothing Then
                sqlReader.Close()
            End If

            If sqlConn IsNot Nothing Then
                sqlConn.Close()
            End If
        End Try

        Return ret

        '**********************************************************************************************
    End Function

    ''' <summary>
    ''' Resets the form for the next borrower. It clears the number, labels, every table and the
    ''' barcode image, hides the count label, and restores the default period using the same
    ''' school-year rule as Form1_Load.
    ''' </summary>
    Private Sub btu_Printing_Click(sender As Object, e As EventArgs) Handles btu_Printing.Click
        txt_SeitoNo.Text = ""
        lb_Nen.Text = ""
        lb_Kumi.Text = ""
        lbl_Furigana.Text = ""
        ' Zero makes any later Jisseki call skip its queries until a new lookup succeeds.
        Seito_No = 0.0#          '<----生徒番号クリア
        tblKojinRireki.Rows.Clear()             '<----生徒リスト行クリア
        tblKasidasi_WK1.Rows.Clear()             '<----生徒リスト行クリア
        tblKasidasi_WK2.Rows.Clear()             '<----生徒リスト行クリア
        tblKasidasi_WK3.Rows.Clear()             '<----生徒リスト行クリア
        tblKasidasi_WK4.Rows.Clear()             '<----生徒リスト行クリア
        DataTable_WK.Rows.Clear()               '<----生徒リスト行クリア
        LBL.Visible = False
        PB_BarcodeLogo1.Image = Nothing
        '*****************************************************************************************
        ' 期間設定の初期値作成
        '*****************************************************************************************
        Select Case Month(Now)
            Case 1 To 3
                txt_Date1.Text = Year(Now) - 1 & "/04/01"
            Case Else
                txt_Date1.Text = Year(Now) & "/04/01"
        End Select

        txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        '*****************************************************************************
        ' 生徒番号にフォーカスを設定
        txt_SeitoNo.Focus()

    End Sub

    '*****************************************************************************
    '   全て半角の場合はTrue、それ以外はFalseを返す
    '*****************************************************************************
    Private Function IsHalf( _
    ByVal Value As String _
    ) As Boolean
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
        Dim I As Long

        '文字数が0なら処理を終了
        If Len(Value) = 0 Then
            IsHalf = True
            Exit Function
        End If
        '1文字ずつバイトチェック
        For I = 1 To Len(Value)
            If sjisEnc.GetByteCount(Mid(Value, I, 1)) = 2 Then
                IsHalf = False
                Exit Function
            End If
        Next I
        '全てのバイトサイズが1バイト
        IsHalf = True

    End Function

    ''' <summary>
    ''' Moves forward to the next tab stop among the form's direct children, wrapping past the last
    ''' one, when Enter reaches the form's own KeyPress.
    ''' </summary>
    Private Sub frm_25_Kojinn_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = Chr(13) Then        'Enterキーコード
            ' Enter does not reach here: the form's KeyDown has already sent a Tab and suppressed
            ' the key press.
            Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' When both period boxes hold dates, reruns Jisseki for the current Seito_No and updates the
    ''' count label only for a found borrower. Otherwise it reports the first invalid box, checking
    ''' the start before the end, and moves focus there.
    ''' </summary>
    Private Sub txt_Date2_Validated(sender As Object, e As EventArgs) Handles txt_Date2.Validated
        '対象者が選択かつ期間日付が入力されている場合

        If IsDate(txt_Date1.Text) And IsDate(txt_Date2.Text) Then
            Call Jisseki()                                                        '<----生徒本貸出状況作成処理
            If Seito_No <> 0 Then
                LBL.Visible = True
                If Seito_No <> 0 Then
                    Select Case Mode
                        Case 0
                            LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                        Case Else
                            LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                    End Select
                End If
            End If
        Else
            '日付が不正な場合
            If Not IsDate(txt_Date1.Text) Then
                Select Case Mode
                    Case 0
                        System.Windows.Forms.MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        System.Windows.Forms.MessageBox.Show("期間の設定が、間違っています。", "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                txt_Date1.Focus()
            ElseIf Not IsDate(txt_Date2.Text) Then
                '日付が不正な場合
                Select Case Mode
                    Case 0
                        System.Windows.Forms.MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        System.Windows.Forms.MessageBox.Show("期間の設定が、間違っています。", "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                txt_Date2.Focus()
            Else
            End If
        End If
    End Sub

    Private Sub txt_SeitoNo_LostFocus(sender As Object, e As EventArgs) Handles txt_SeitoNo.LostFocus
        ' With KeyPreview on, the form's KeyDown sees Enter and moves to the next control, which
        ' is how Enter behaves in the date boxes.
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Off while the number box has focus, so Enter reaches txt_SeitoNo_KeyPress instead of
    ''' becoming a Tab at the form.
    ''' </summary>
    Private Sub txt_SeitoNo_GotFocus(sender As Object, e As EventArgs) Handles txt_SeitoNo.GotFocus
        Me.KeyPreview = False
    End Sub

    Private Sub txt_SeitoNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txt_SeitoNo.Validating
        Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
    End Sub

    ''' <summary>
    ''' Runs after the number box loses focus and repeats the Enter path's normalisation and lookup,
    ''' with these differences. The last-character cut is skipped for text equal to m_sEnterCutCode.
    ''' An empty box only resets Seito_No to 0. Non-numeric text clears the box and the year, class,
    ''' name and count labels. The date boxes also get their defaults here, since the queries read
    ''' them.
    ''' </summary>
    Private Sub txt_SeitoNo_Validated(sender As Object, e As EventArgs) Handles txt_SeitoNo.Validated

        '利用者番号が全角だった場合に半角へ置き換える
        If IsHalf(txt_SeitoNo.Text) = False Then
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, VbStrConv.Narrow)
        End If

        '-- CD対応 03/15 ---ST---
        If CD_FLG = True Then
            txt_SeitoNo.Text = Mid(txt_SeitoNo.Text, 1, 10)
        End If

        '-- Cute対応 02/08 ---ST---
        If Len(txt_SeitoNo.Text) > 0 Then
            ' If Enter cut "1234567" to "123456" and stored it, "123456" still in the box is not
            ' cut again to "12345".
            If CD_FLG2 = True AndAlso txt_SeitoNo.Text <> m_sEnterCutCode Then
                Cute_Len = Len(Me.txt_SeitoNo.Text)
                Me.txt_SeitoNo.Text = Mid(Me.txt_SeitoNo.Text, 1, Cute_Len - 1)
            End If
        End If

        Dim sNum As String = ""

        If m_bOthersGuestNo1 Then
            sNum = m_ClsSerchCute.SerchGuestNo(Me.txt_SeitoNo.Text)

            If sNum <> "" Then
                txt_SeitoNo.Text = sNum
            End If

            Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")

            ' Same 20-byte cap as the Enter path, applied after the guest lookup.
            If sjisEnc.GetByteCount(txt_SeitoNo.Text) > 19 Then
                txt_SeitoNo.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_SeitoNo.Text), 0, 20))
                txt_SeitoNo.SelectionStart = Len(txt_SeitoNo.Text)
            End If

        Else
            Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
        End If

        Me.KeyPreview = False
        '利用者番号が全角だった場合に半角へ置き換える
        If IsHalf(txt_SeitoNo.Text) = False Then
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, VbStrConv.Narrow)
        End If

        If IsDate(txt_Date1.Text) = False Then
            Select Case Month(Now)
                Case 1 To 3
                    txt_Date1.Text = Year(Now) - 1 & "/04/01"
                Case Else
                    txt_Date1.Text = Year(Now) & "/04/01"
            End Select

        End If

        If IsDate(txt_Date2.Text) = False Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        End If

        ' Cleared before the check. An empty or rejected number leaves Seito_No at 0, and a later
        ' Jisseki from the end-date box then only refocuses the number box.
        Seito_No = 0.0#          '<----生徒番号クリア
        If Len(txt_SeitoNo.Text) > 0 Then
            If Not IsNumeric(txt_SeitoNo.Text) Then                          '数値型に変換可能かの判定
                Select Case Mode
                    Case 0
                        System.Windows.Forms.MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        System.Windows.Forms.MessageBox.Show("入力した番号が、間違っています。", "エラー", _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                ' Focus is set first and then the box and labels are emptied, leaving the user in
                ' an empty number box.
                txt_SeitoNo.Focus()
                txt_SeitoNo.Text = ""
                lb_Nen.Text = ""
                lb_Kumi.Text = ""
                lbl_Furigana.Text = ""
                LBL.Text = ""
                Exit Sub
            Else
                ' Same lookup, grid fill and count label as on Enter; Seito_NoK clears the box on
                ' a match.
                Call Seito_NoK(CDbl(txt_SeitoNo.Text))                           '<----生徒名取得処理
                Call Jisseki()                                                        '<----生徒本貸出状況作成処理
                LBL.Visible = True
                If Seito_No <> 0 Then
                    Select Case Mode
                        Case 0
                            LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                        Case Else
                            LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                    End Select
                End If
            End If
        End If

    End Sub

    ''' <summary>True when CD有無 of Ｔ＿基本情報 is 1 (the rule MC.Ctr.GetCD_FLG holds).</summary>
    Public Function GetCD_FLG() As Boolean
        Return MC.Ctr.GetCD_FLG()
    End Function

    ''' <summary>
    ''' Reads Mode, UseMstDir and Flg_BookName from SpJrConfig.xml wherever those elements occur; a
    ''' later element of the same name overwrites an earlier one. Without the file, the fields keep
    ''' their initial values (Mode -1, Flg_BookName 0), which give kanji wording and visible titles.
    ''' </summary>
    Private Sub ReadXml()

        Dim bExist As Boolean = False

        '*****     SpJrConfig.xmlファイルの内容を読込み***********
        If File.Exists(TenkenFILENAME) Then   '<--値を取り出したいテキストファイル
            Dim iMode As Integer = 1
            Dim reader As XmlTextReader = New XmlTextReader(TenkenFILENAME)
            '(1)XMLを１行ずつ読み込みループ
            While reader.Read()
                '(2)ノードの種類で処理を分岐
                If reader.LocalName = "Mode" Then

                    Me.Mode = reader.ReadString()
                End If
                If reader.LocalName = "UseMstDir" Then

                    ' UseMstDir is kept as text, so any value is accepted without conversion.
                    Me.Strubg = reader.ReadString()
                End If
                If reader.LocalName = "Flg_BookName" Then
                    ' The text is converted to Integer on assignment; only the value 1 changes the
                    ' loan queries.
                    Me.Flg_BookName = reader.ReadString()
                End If
            End While
            reader.Close()
        End If


    End Sub
End Class
