' Runs the reservation form. It reads the school settings XML and the server connection, then
' takes one of two paths. When opened from Ukeire_Syousai with rows or an Id already set, it only
' redraws the reservation grid. Otherwise it does the full setup: messages, both grid styles,
' YoyakuSearch, the user list panel, and the pickup deadline from the base settings table. The
' tblYoyaku table behind Grid_Yoyaku is shared state: CreateStyle builds its columns only once, so
' later calls keep its rows, and callers pass a book in through the txt_BookID and
' txt_BookCodeText setters, which run SearchBookInfo. Connection must be set before Label runs,
' which is why the settings and connection steps appear in both Load and the txt_BookID setter.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Windows.Forms.ListView
Imports System.IO


Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region "変数宣言"

    '2022/4/25--------------------------
    '-----------------------------------

#End Region

#Region "ローカル変数"

#End Region

#Region "プロパティ"


    ''' <summary>
    ''' Shared slot that Load fills with this form only on its menu path; on the Ukeire_Syousai path
    ''' Load returns first, so the slot keeps whatever form it held before.
    ''' </summary>
    Public Shared Property frm_Etc_Yoyaku_Instance() As frm_Etc_Yoyaku
        Get
            Return _frm_Etc_Yoyaku_Instance
        End Get
        Set(ByVal value As frm_Etc_Yoyaku)
            _frm_Etc_Yoyaku_Instance = value

        End Set
    End Property


    ''' <summary>
    ''' 請求番号取得メソッド
    ''' </summary>
    ''' <value>請求番号</value>
    Public Property txt_UserCodeText() As String
        Get
            Return txt_Code.Text
        End Get
        Set(ByVal value As String)
            ' Setting the code also starts the user lookup, so assigning the same code twice
            ' searches twice; reading returns only what the text box holds.
            txt_Code.Text = value
            SearchUserInfo(value)
        End Set
    End Property

    ''' <summary>
    ''' 書名取得メソッド
    ''' </summary>
    ''' <value>書名</value>
    Public Property txt_BookCodeText() As String
        Get

            ' Returns the label text, which the txt_BookID setter writes directly and this
            ' property's setter never does.
            Return lbl_BookCode1.Text
        End Get
        Set(ByVal value As String)
            ' The value goes to SearchBookInfo as its first argument, the slot that txt_BookID
            ' leaves at 0.
            SearchBookInfo(value, 0)
        End Set
    End Property

    Public Property txt_BookID() As String
        Get
            Return Id
        End Get
        Set(ByVal value As String)
            ' Id and the label take the value before anything else, so they are already set even
            ' if the settings read or the search below throws.
            Id = value
            lbl_BookCode1.Text = value

            ' Repeats Load's read of the settings file so that School_Mode, Strubg, Flg_SeitoName
            ' and the Connection set below are ready for SearchBookInfo even if the property is
            ' set before Load has run; a missing file leaves those fields as they were.
            If System.IO.File.Exists(School) Then


                Dim i As Integer = 1
                Dim reader As New XmlTextReader(School)
                ' With no resolver, the reader does not fetch external DTDs or entities named in
                ' the file.
                reader.XmlResolver = Nothing
                ' Walks every node; ReadString takes the text inside the matched element, and if
                ' an element appears more than once the last one wins.
                While reader.Read()
                    Dim nodeName As String = reader.LocalName
                    Select Case nodeName
                        Case "Mode"
                            School_Mode = reader.ReadString()
                    End Select
                    If reader.LocalName = "UseMstDir" Then
                        Strubg = reader.ReadString()

                    End If
                    If reader.LocalName = "Flg_SeitoName" Then
                        Flg_SeitoName = reader.ReadString()

                    End If

                End While
                reader.Close()
            End If
            ' Connection is copied from Cn so that Label and the searches can open their own
            ' connections with the same string.
            Cn.ConnectionString = MC.Str.GetServerConnection()
            '接続文字列を作成する
            Connection = Cn.ConnectionString

            ' Callers from the two search forms get the lookup without CreateStyle, and Id and the
            ' label are written again after SearchBookInfo, so whatever that call leaves in them
            ' is replaced by value.
            Select Case OwnerFormName
                Case "frm_14_Search", "frm_13_Search"
                    SearchBookInfo(0, value)
                    Id = value
                    lbl_BookCode1.Text = value
                    Exit Property
            End Select
            lbl_BookCode1.Text = value
            ' CreateStyle first makes sure tblYoyaku has its fifteen columns and the grid is bound
            ' before SearchBookInfo runs.
            CreateStyle()
            SearchBookInfo(0, value)


        End Set
    End Property
    ''' <summary>
    ''' Load checks this flag for 1 to take its short Ukeire_Syousai path; any other value gives the
    ''' full menu setup.
    ''' </summary>
    Public Property SetUkeire_Syousai_FLG() As Integer
        Get
            Return Ukeire_Syousai
        End Get
        Set(ByVal value As Integer)
            Ukeire_Syousai = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Second shared slot, filled with the same form as the first on Load's menu path.
    ''' </summary>
    Public Shared Property frm_Etc_Yoyaku_Instance2() As frm_Etc_Yoyaku
        Get
            Return _frm_Etc_Yoyaku_Instance2
        End Get
        Set(ByVal value As frm_Etc_Yoyaku)
            _frm_Etc_Yoyaku_Instance2 = value

        End Set
    End Property

#Region "イベント定義"

    Private Sub Yoyaku_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '初期表示


        Me.KeyPreview = True
        ' Same settings read as the txt_BookID setter, plus Flg_Yayakumei; when the file is
        ' absent, these fields keep their earlier values.
        If System.IO.File.Exists(School) Then


            Dim i As Integer = 1
            Dim reader As New XmlTextReader(School)
            reader.XmlResolver = Nothing
            While reader.Read()
                Dim nodeName As String = reader.LocalName
                Select Case nodeName
                    Case "Mode"
                        School_Mode = reader.ReadString()
                End Select


                If reader.LocalName = "UseMstDir" Then
                    Strubg = reader.ReadString()

                End If
                If reader.LocalName = "Flg_SeitoName" Then
                    Flg_SeitoName = reader.ReadString()

                End If
                If reader.LocalName = "Flg_Yayakumei" Then
                    Flg_Yayakumei = reader.ReadString()

                End If
            End While
            reader.Close()
        End If


        ' Connection must be set here, before Label below opens oConn with it.
        Cn.ConnectionString = MC.Str.GetServerConnection()
        '接続文字列を作成する
        Connection = Cn.ConnectionString

        '2022/3/25-------------------------------------------------------------
        If (tblYoyaku.Rows.Count > 0 Or Id <> 0) And Ukeire_Syousai = 1 Then
            'Ukeire_Syousai画面から呼ばれた時である　
            CreateStyle()
            ' Reached when Ukeire_Syousai is 1 and either tblYoyaku already has rows or Id is
            ' nonzero. The grid is restyled and shown, but messages, the instance slots,
            ' CreateStyle1, YoyakuSearch and the deadline are all skipped; VB's Or evaluates both
            ' sides of the test.
            Grid_Yoyaku.Visible = True
            DG_Ranking.Visible = False
            Exit Sub
        End If

        '処理メニューから呼ばれた時
        ImagePath = System.Windows.Forms.Application.StartupPath & "\Images\"
        ' Local_Msg_Set runs before CreateStyle, whose column headers come from LOCAL_MSG.
        Local_Msg_Set()
        frm_Etc_Yoyaku_Instance = Me
        frm_Etc_Yoyaku_Instance2 = Me
        CreateStyle()
        CreateStyle1()
        ' YoyakuSearch follows both style calls, so tblYoyaku and tblRank already have their
        ' columns when it runs.
        YoyakuSearch()
        ' Centres the panel using LV_User's size rather than the panel's own; the Double result of
        ' / is rounded to an integer, so an 800 wide form and a 500 wide list give Left 150.
        Panel_User.Left = (Me.Width - LV_User.Width) / 2
        Panel_User.Top = (Me.Height - LV_User.Height) / 2
        Create_LV_User()
        Grid_Yoyaku.Visible = True
        DG_Ranking.Visible = False

        Dim today As Date = Now
        ' Label must come before the deadline line because it sets YoyakuK from the database.
        Label()
        ' Deadline is today plus YoyakuK days; with the default period of 7, YoyakuK is 6, so the
        ' deadline is six days after today, shown as yyyy/MM/dd.
        txt_Kigen.Text = Format(DateAdd(DateInterval.Day, YoyakuK, today), "yyyy/MM/dd")

        ' When opened from frm_21_Rental with the return keyword in txt_BookName, each row whose
        ' ID column (index 2) equals the book label is ticked in the 選択 column (index 0). The book
        ' name and label are then cleared in every frm_21_Rental case, whether or not a row
        ' matched.
        Select Case OwnerFormName
            Case "frm_21_Rental"
                If txt_BookName.Text = "返却" Or txt_BookName.Text = "へんきゃく" Then
                    Dim i As Integer
                    For i = 0 To tblYoyaku.Rows.Count - 1
                        ' VB compares the Int64 cell with the label text at run time by converting
                        ' the text to a number.
                        If tblYoyaku.Rows(i).Item(2) = lbl_BookCode1.Text Then
                            tblYoyaku.Rows(i).Item(0) = True
                        End If

                    Next
                End If
                txt_BookName.Text = ""
                lbl_BookCode1.Text = ""
            Case Else

        End Select

    End Sub

#End Region


#Region "グリッドスタイル"

    ''' <summary>
    ''' Builds a fresh table style on each call, but creates tblYoyaku's columns only when it has
    ''' none, so rows already loaded survive restyling; the column order fixes the indexes Load
    ''' relies on, 選択 at 0 and ID at 2.
    ''' </summary>
    Private Sub CreateStyle()
        Dim myGridTableStyle As New DataGridTableStyle
        myGridTableStyle.PreferredRowHeight = 24
        myGridTableStyle.RowHeadersVisible = True
        myGridTableStyle.AllowSorting = False
        '2022/3/25------------------------------------------------------------------------
        If tblYoyaku.Columns.Count = 0 Then

            tblYoyaku.Clear()
            tblYoyaku.Columns.Clear()
            'テーブル内を空にする
            tblYoyaku.Columns.Add(New DataColumn("選択", Type.GetType("System.Boolean")))
            tblYoyaku.Columns.Add(New DataColumn("予約日", Type.GetType("System.DateTime")))
            tblYoyaku.Columns.Add(New DataColumn("ID", Type.GetType("System.Int64")))
            tblYoyaku.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("請求番号", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("生徒番号", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("生徒氏名", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("学科", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("学年", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("クラス", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("出席番号", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("取消", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("印刷済フラグ", Type.GetType("System.Boolean")))
            tblYoyaku.Columns.Add(New DataColumn("ふりがな", Type.GetType("System.String")))
            tblYoyaku.Columns.Add(New DataColumn("性別", Type.GetType("System.String")))
        End If

        '列スタイル8
        Dim myGridStyleCol8 As New DataGridTextAlignColumn
        ' Only eight of the fifteen columns get a column style; the rest, such as 選択, ID and 請求番号,
        ' stay in the data but are not shown, because a table style displays only the columns it
        ' lists. Headers here come from LOCAL_MSG entries 1 to 6.
        myGridStyleCol8.HeaderText = LOCAL_MSG(1)
        myGridStyleCol8.MappingName = "予約日"
        myGridStyleCol8.Width = 120
        myGridStyleCol8.NullText = ""
        ' Dates display as yyyy/MM/dd, and the empty NullText leaves DBNull cells blank.
        myGridStyleCol8.Format = "yyyy/MM/dd"
        myGridStyleCol8.Alignment = HorizontalAlignment.Center
        myGridStyleCol8.TextAlign = HorizontalAlignment.Right
        myGridStyleCol8.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol8.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol8.TextBox.Font = Grid_Yoyaku.Font
        myGridStyleCol8.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol8)

        '列スタイル10
        Dim myGridStyleCol10 As New DataGridTextAlignColumn
        myGridStyleCol10.HeaderText = LOCAL_MSG(2)
        myGridStyleCol10.MappingName = "書名"
        myGridStyleCol10.Width = 300
        myGridStyleCol10.NullText = ""
        myGridStyleCol10.Alignment = HorizontalAlignment.Center
        myGridStyleCol10.TextAlign = HorizontalAlignment.Left

        myGridStyleCol10.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol10.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol10.TextBox.Font = Grid_Yoyaku.Font
        myGridStyleCol10.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol10)

        '列スタイル14
        Dim myGridStyleCol14 As New DataGridTextAlignColumn
        myGridStyleCol14.HeaderText = LOCAL_MSG(3)
        myGridStyleCol14.MappingName = "学年"
        myGridStyleCol14.Width = 50
        myGridStyleCol14.NullText = ""
        myGridStyleCol14.Alignment = HorizontalAlignment.Center
        myGridStyleCol14.TextAlign = HorizontalAlignment.Right
        myGridStyleCol14.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol14.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol14.TextBox.Font = Grid_Yoyaku.Font
        myGridStyleCol14.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol14)

        '列スタイル15
        Dim myGridStyleCol15 As New DataGridTextAlignColumn
        myGridStyleCol15.HeaderText = LOCAL_MSG(4)
        myGridStyleCol15.MappingName = "クラス"
        myGridStyleCol15.Width = 50
        myGridStyleCol15.NullText = ""
        myGridStyleCol15.Alignment = HorizontalAlignment.Center
        myGridStyleCol15.TextAlign = HorizontalAlignment.Right
        myGridStyleCol15.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol15.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol15.TextBox.Font = Grid_Yoyaku.Font
        myGridStyleCol15.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol15)

        '列スタイル16
        Dim myGridStyleCol16 As New DataGridTextAlignColumn
        myGridStyleCol16.HeaderText = LOCAL_MSG(5)
        myGridStyleCol16.MappingName = "出席番号"
        myGridStyleCol16.Width = 50
        myGridStyleCol16.NullText = ""
        myGridStyleCol16.Alignment = HorizontalAlignment.Center
        myGridStyleCol16.TextAlign = HorizontalAlignment.Right
        myGridStyleCol16.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol16.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol16.TextBox.Font = Grid_Yoyaku.Font
        myGridStyleCol16.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol16)

        '列スタイル18
        Dim myGridStyleCol18 As New DataGridTextAlignColumn
        myGridStyleCol18.HeaderText = LOCAL_MSG(6)
        myGridStyleCol18.MappingName = "生徒氏名"
        myGridStyleCol18.Width = 150
        myGridStyleCol18.NullText = ""
        myGridStyleCol18.Alignment = HorizontalAlignment.Center
        myGridStyleCol18.TextAlign = HorizontalAlignment.Left
        myGridStyleCol18.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol18.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol18.TextBox.Font = Grid_Yoyaku.Font
        myGridStyleCol18.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol18)

        '列スタイル50
        Dim myGridStyleCol50 As New DataGridTextAlignColumn
        ' 学科 uses fixed header text rather than a LOCAL_MSG entry.
        myGridStyleCol50.HeaderText = "学科"
        myGridStyleCol50.MappingName = "学科"
        myGridStyleCol50.Width = 140
        myGridStyleCol50.NullText = ""
        myGridStyleCol50.Alignment = HorizontalAlignment.Center
        myGridStyleCol50.TextAlign = HorizontalAlignment.Left
        myGridStyleCol50.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol50.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol50.TextBox.Font = Grid_Yoyaku.Font
        myGridStyleCol50.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol50)

        '列スタイル 取消: the Delete.jpg cell that cancels the row's reservation
        Dim myGridStyleColDelete As New DataGridImageTextBoxColumn
        myGridStyleColDelete.HeaderText = "取消"
        myGridStyleColDelete.MappingName = "取消"
        myGridStyleColDelete.Width = 60
        myGridStyleColDelete.Alignment = HorizontalAlignment.Center
        myGridTableStyle.GridColumnStyles.Add(myGridStyleColDelete)

        myGridTableStyle.AlternatingBackColor = System.Drawing.Color.Lavender
        myGridTableStyle.GridLineColor = System.Drawing.Color.SlateGray
        '明細グリッドスタイル設定
        'グリッドに書式を反映
        ' Added once: CreateStyle runs again from Load, and Mono's DataGrid refuses a second style
        ' with the same mapping name, where Windows lists it again.
        If Not Grid_Yoyaku.TableStyles.Contains(myGridTableStyle.MappingName) Then Grid_Yoyaku.TableStyles.Add(myGridTableStyle)
        Grid_Yoyaku.DataSource = tblYoyaku
        Grid_Yoyaku.CaptionVisible = True
        Grid_Yoyaku.ParentRowsVisible = False
        Grid_Yoyaku.GridLineColor = System.Drawing.Color.SlateGray

        ' TableStyles(0) is the first style ever added to the grid, which is not the one built in
        ' this call when the Contains check skipped the Add.
        Grid_Yoyaku.TableStyles(0).RowHeaderWidth = 50
        Grid_Yoyaku.TableStyles(0).AllowSorting = False
        Grid_Yoyaku.PreferredRowHeight = 15
        'タイトル表示
        Grid_Yoyaku.CaptionVisible = True


        '行の追加禁止
        Dim cm As CurrencyManager = BindingContext(Grid_Yoyaku.DataSource)
        ' Binding a DataTable yields its DefaultView, so these flags apply to that view and stop
        ' the grid from offering a new-row line or deleting rows by key.
        Dim dv As DataView = cm.List
        '行追加禁止
        dv.AllowNew = False
        '行削除禁止
        dv.AllowDelete = False
    End Sub

    ''' <summary>
    ''' Unlike CreateStyle, this clears both rows and columns of tblRank and tblRank_Print on every
    ''' call and rebuilds the same five columns, so any ranking already loaded is lost.
    ''' tblRank_Print gets the same schema but is not bound to a grid here, and the style is added
    ''' without a Contains check.
    ''' </summary>
    Private Sub CreateStyle1()
        Dim myGridTableStyle As New DataGridTableStyle
        myGridTableStyle.PreferredRowHeight = 24
        myGridTableStyle.RowHeadersVisible = True
        myGridTableStyle.AllowSorting = False
        tblRank.Clear()
        '追加 2022/3/25------------------------------------------------------------------------
        tblRank.Columns.Clear()
        'テーブル内を空にする
        tblRank.Columns.Add(New DataColumn("順位_A", Type.GetType("System.Int64")))
        tblRank.Columns.Add(New DataColumn("冊数_A", Type.GetType("System.Int64")))
        tblRank.Columns.Add(New DataColumn("ID", Type.GetType("System.Int64")))
        tblRank.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
        tblRank.Columns.Add(New DataColumn("請求番号", Type.GetType("System.String")))
        tblRank_Print.Clear()
        '追加 2022/3/25------------------------------------------------------------------------
        tblRank_Print.Columns.Clear()
        'テーブル内を空にする
        tblRank_Print.Columns.Add(New DataColumn("順位_A", Type.GetType("System.Int64")))
        tblRank_Print.Columns.Add(New DataColumn("冊数_A", Type.GetType("System.Int64")))
        tblRank_Print.Columns.Add(New DataColumn("ID", Type.GetType("System.Int64")))
        tblRank_Print.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))
        tblRank_Print.Columns.Add(New DataColumn("請求番号", Type.GetType("System.String")))

        '列スタイル10
        Dim myGridStyleCol10 As New DataGridTextAlignColumn
        myGridStyleCol10.HeaderText = "順位"
        myGridStyleCol10.MappingName = "順位_A"
        myGridStyleCol10.Width = 50
        myGridStyleCol10.NullText = ""
        myGridStyleCol10.Alignment = HorizontalAlignment.Center
        myGridStyleCol10.TextAlign = HorizontalAlignment.Center
        ' The editing boxes borrow Grid_Yoyaku's selection colour but use DG_Ranking's font.
        myGridStyleCol10.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol10.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol10.TextBox.Font = DG_Ranking.Font
        myGridStyleCol10.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol10)


        Dim myGridStyleCol20 As New DataGridTextAlignColumn
        myGridStyleCol20.HeaderText = "冊数"
        myGridStyleCol20.MappingName = "冊数_A"
        myGridStyleCol20.Width = 50
        myGridStyleCol20.NullText = ""
        myGridStyleCol20.Alignment = HorizontalAlignment.Center
        myGridStyleCol20.TextAlign = HorizontalAlignment.Center
        myGridStyleCol20.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol20.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol20.TextBox.Font = DG_Ranking.Font
        myGridStyleCol20.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol20)


        Dim myGridStyleCol30 As New DataGridTextAlignColumn
        myGridStyleCol30.HeaderText = "書誌番号"
        ' The ranking grid shows the ID column under the header 書誌番号, while the reservation grid
        ' keeps its ID hidden.
        myGridStyleCol30.MappingName = "ID"
        myGridStyleCol30.Width = 80
        myGridStyleCol30.NullText = ""
        myGridStyleCol30.Alignment = HorizontalAlignment.Center
        myGridStyleCol30.TextAlign = HorizontalAlignment.Center
        myGridStyleCol30.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol30.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol30.TextBox.Font = DG_Ranking.Font
        myGridStyleCol30.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol30)

        '列スタイル10
        Dim myGridStyleCol11 As New DataGridTextAlignColumn
        myGridStyleCol11.HeaderText = "書名"
        myGridStyleCol11.MappingName = "書名"
        myGridStyleCol11.Width = 200
        myGridStyleCol11.NullText = ""
        myGridStyleCol11.Alignment = HorizontalAlignment.Center
        myGridStyleCol11.TextAlign = HorizontalAlignment.Center
        myGridStyleCol11.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol11.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol11.TextBox.Font = DG_Ranking.Font
        myGridStyleCol11.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol11)

        Dim myGridStyleCol12 As New DataGridTextAlignColumn
        myGridStyleCol12.HeaderText = "請求番号"
        myGridStyleCol12.MappingName = "請求番号"
        myGridStyleCol12.Width = 100
        myGridStyleCol12.NullText = ""
        myGridStyleCol12.Alignment = HorizontalAlignment.Center
        myGridStyleCol12.TextAlign = HorizontalAlignment.Center
        myGridStyleCol12.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        myGridStyleCol12.TextBox.ImeMode = ImeMode.Hiragana
        myGridStyleCol12.TextBox.Font = DG_Ranking.Font
        myGridStyleCol12.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(myGridStyleCol12)

        myGridTableStyle.AlternatingBackColor = System.Drawing.Color.SandyBrown
        myGridTableStyle.GridLineColor = System.Drawing.Color.SlateGray
        '明細グリッドスタイル設定
        'グリッドに書式を反映
        DG_Ranking.TableStyles.Add(myGridTableStyle)
        DG_Ranking.DataSource = tblRank
        DG_Ranking.CaptionVisible = True
        DG_Ranking.ParentRowsVisible = False
        DG_Ranking.GridLineColor = System.Drawing.Color.SlateGray
        ' When this is the grid's first style, TableStyles(0) is the one built just above.
        DG_Ranking.TableStyles(0).RowHeaderWidth = 50
        DG_Ranking.TableStyles(0).AllowSorting = False
        DG_Ranking.PreferredRowHeight = 15
        'タイトル表示
        DG_Ranking.CaptionVisible = True
        '行の追加禁止
        Dim cm As CurrencyManager = BindingContext(DG_Ranking.DataSource)
        ' Same DefaultView flags as in CreateStyle, applied here to tblRank.
        Dim dv As DataView = cm.List
        '行追加禁止
        dv.AllowNew = False
        '行削除禁止
        dv.AllowDelete = False
    End Sub

#End Region


    ''' <summary>
    ''' Reads the school name into Gakkou and the reservation hold period into YoyakuK, using the
    ''' shared oConn, oCommand and oDataReader; Connection must already be set.
    ''' </summary>
    Private Sub Label()

        Dim strSQL As String

        '基本情報Tから予約保管期限のデータを取得
        strSQL = "SELECT 学校名, "
        ' ISNULL returns 7 when the period is null, so an unset period behaves as seven days.
        strSQL = strSQL & "ISNULL(Ｔ＿基本情報.予約保管期限,7)AS 予約保管期限 "
        strSQL = strSQL & "FROM T＿基本情報 "

        oConn.ConnectionString = Connection
        oCommand.Connection = oConn
        oCommand.CommandText = strSQL

        oConn.Open()
        Try
        oDataReader = oCommand.ExecuteReader()

        ' Every row is read, so with several rows the last one's values win; with no rows, Gakkou
        ' and YoyakuK keep their previous values.
        While oDataReader.Read()
            Gakkou.Text = oDataReader("学校名").ToString()

            ' Periods above 99 are capped at 99 without the minus one, so 100 gives 99 but 99
            ' gives 98. Otherwise one day is subtracted, so 7 becomes 6 and 0 becomes -1.
            If oDataReader("予約保管期限") > 99 Then
                YoyakuK = 99
            Else
                YoyakuK = CInt(oDataReader("予約保管期限")) - 1
            End If

        End While
        Finally
        ' Closing the reader and then the connection in Finally leaves the shared oConn closed
        ' even when reading throws, so the next Open on it can succeed.
        If Not oDataReader Is Nothing Then oDataReader.Close()
        If Not oConn Is Nothing Then oConn.Close()
        End Try

    End Sub
End Class
