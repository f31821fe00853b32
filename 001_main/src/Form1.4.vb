' Implements a book search screen that shows matching books in a read-only DataGrid and lets the
' user type search terms with on-screen character buttons. Loading reads mode settings from the
' XML file at School, builds the grid's table and column styles, and sets up the panels; the
' reservation flag read there decides whether a reservation column appears both in the grid style
' and in the SQL. Set_SQL builds a grouped SELECT over the book tables and an availability query,
' takes its sort order from a second XML file, fills the "検索" table of dtSet and rebinds the grid
' to it. Focus and mouse handlers share forcurs and nMouseForcus: nMouseForcus picks which of four
' input panels is highlighted, and forcurs picks which text box the character buttons append to
' through M_Btm_Click. Local_Msg_Set must run before CreateStyle because the column headers come
' from LOCAL_MSG.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '2004/09/30 予約フラグ

    'データテーブル

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '----- 追加 ここから -----
        forcurs = 0
        ' forcurs starts at 0, which matches none of M_Btm_Click's cases, so character buttons
        ' append nothing until a search field's GotFocus sets it; the keyword panel is coloured by
        ' hand here to match how Back_Set case 4 shows it.
        Me.ActiveControl = txt_KeyWord
        pl_Keyword.BackColor = Color.Yellow
        pl_name.BackColor = Color.Empty
        pl_Author.BackColor = Color.Empty
        pl_Content.BackColor = Color.Empty
        txt_Syomei.Text = ""
        txt_Tyosyameir.Text = ""
        txt_Naiyou.Text = ""
        ' Back_Clear never touches pl_Keyword, so the yellow set just above survives this call.
        Call Back_Clear()

        ' Each element is matched by LocalName and ReadString returns its text; Flg_Yoyaku is
        ' assigned from that string and later compared with 1, so it must be read here before
        ' CreateStyle and Set_SQL use it. If the file is absent, all three values keep whatever
        ' they held before.
        If IO.File.Exists(School) Then
            Dim i As Integer = 1

            Dim reader As New Xml.XmlTextReader(School)
            With reader
                Do While .Read
                    Select Case .LocalName
                        Case "Mode"
                            School_Mode = .ReadString
                        Case "UseMstDir"
                            Strubg = .ReadString
                        Case "Flg_Yoyaku"
                            Flg_Yoyaku = .ReadString
                    End Select
                Loop
            End With

            reader.Close()
        End If

        ' Both image paths end in a backslash, so Set_SQL can append a file name such as Zoom.bmp
        ' directly.
        KensakuFILENAME = Application.StartupPath & "\Database\NarabikaeKensaku.xml"
        ImagePath = Application.StartupPath & "\Images\"
        ImagePath2 = Application.StartupPath & "\Images\"

        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth

        'ローカルメッセージの設定
        Call Local_Msg_Set()

        'データテーブルの生成
        Call CreateTable()

        'データグリッドスタイルの生成
        Call CreateStyle()

        ' When the table has rows, the grid's current row is selected and its index kept in
        ' lastRow; with no rows nothing is selected and lastRow is left as it was.
        If tblSearch.Rows.Count = 0 Then

        Else
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)

            Dim n As Integer = Grid_Search.CurrentCell.RowNumber

            Grid_Search.Select(n)

            lastRow = n

        End If

        '----- 追加 ここまで -----

        Panel5.Visible = False

        Panel1.Visible = True
        Panel2.Visible = True
        Panel3.Visible = True
        Panel6.Visible = True
        Panel4.Visible = True

        M_Bre.Visible = True
        M_Bdel.Visible = True
        M_Bsp.Visible = True

        Label4.Visible = False
        Label5.Visible = False
        Label8.Visible = False
        PictureBox4.Visible = False
        PictureBox3.Visible = False
        PictureBox1.Visible = False
        ' The three sort combo boxes are filled by the same CreateComboItem call while GroupBox1
        ' is shown, and the group is hidden again straight after.
        GroupBox1.Visible = True
        Call CreateComboItem(cob_Narabi1)
        Call CreateComboItem(cob_Narabi2)
        Call CreateComboItem(cob_Narabi3)
        GroupBox1.Visible = False


        ' With KeyPreview on, the form's own key events see each keystroke before the focused
        ' control does.
        KeyPreview = True

    End Sub

    ''' <summary>
    ''' The column names added here are the MappingName values CreateStyle binds to; clearing rows
    ''' before columns leaves an empty table with no schema before the ten columns are added in grid
    ''' order.
    ''' </summary>
    Private Sub CreateTable()

        tblSearch.Clear()           'レコードのクリア
        tblSearch.Columns.Clear()   'カラムのクリア

        tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("予約", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))

    End Sub

    ''' <summary>
    ''' The table style is added to the grid before its properties are set; its MappingName stays
    ''' unset here and is set to "検索" in Set_SQL so the styles follow the table bound there.
    ''' </summary>
    Private Sub CreateStyle()
        tblStyle = New DataGridTableStyle               'データグリッドテーブルスタイルの生成
        Grid_Search.TableStyles.Add(tblStyle)       'データグリッドテーブルスタイルの追加

        tblStyle.PreferredRowHeight = 30                '各行の高さ
        tblStyle.RowHeadersVisible = True               '行ヘッダーの表示
        tblStyle.AllowSorting = False                  'テーブルカラムによるソートを禁止
        'カラムスタイル【書名】
        Dim boundCol1 As DataGridTextAlignColumn
        boundCol1 = New DataGridTextAlignColumn                         'データグリッドテキストボックスカラムの生成
        ' Header text comes from LOCAL_MSG, so Local_Msg_Set has to have filled slot 2 (and slots
        ' 3 to 6 and 14 used below) before this runs.
        boundCol1.HeaderText = LOCAL_MSG(2)           'ヘッダーテキストの設定
        ' MappingName must equal a column name in the bound table exactly, or the column is not
        ' shown.
        boundCol1.MappingName = "書名"                  'データテーブルカラム「書名」とマップする
        boundCol1.Width = 280                           'カラムスタイルの幅の設定
        boundCol1.NullText = ""                         'Null値は空白で表示
        boundCol1.Alignment = HorizontalAlignment.Center
        boundCol1.TextAlign = HorizontalAlignment.Left
        boundCol1.TextBox.BackColor = Grid_Search.SelectionBackColor      '選択色
        boundCol1.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana    '日本語入力モード（ひらがな）
        boundCol1.TextBox.Font = Grid_Search.Font                         'フォントの設定
        tblStyle.GridColumnStyles.Add(boundCol1)                        'データグリッドカラムスタイルの追加

        'カラムスタイル【著者】
        Dim boundCol2 As DataGridTextAlignColumn
        boundCol2 = New DataGridTextAlignColumn
        boundCol2.HeaderText = LOCAL_MSG(3)        'ヘッダーテキストの設定
        boundCol2.MappingName = "著者名"
        boundCol2.Width = 180
        boundCol2.NullText = ""
        boundCol2.Alignment = HorizontalAlignment.Center
        boundCol2.TextAlign = HorizontalAlignment.Left
        boundCol2.TextBox.BackColor = Grid_Search.SelectionBackColor
        boundCol2.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        boundCol2.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(boundCol2)

        'カラムスタイル【出版社】
        Dim boundCol3 As DataGridTextAlignColumn
        boundCol3 = New DataGridTextAlignColumn
        boundCol3.HeaderText = LOCAL_MSG(4)        'ヘッダーテキストの設定
        boundCol3.MappingName = "出版社"
        boundCol3.Width = 180
        boundCol3.NullText = ""
        boundCol3.Alignment = HorizontalAlignment.Center
        boundCol3.TextAlign = HorizontalAlignment.Left
        boundCol3.TextBox.BackColor = Grid_Search.SelectionBackColor
        boundCol3.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        boundCol3.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(boundCol3)

        '【請求番号】
        Dim boundCol3_1 As DataGridTextAlignColumn
        boundCol3_1 = New DataGridTextAlignColumn
        ' Slot 14 of LOCAL_MSG supplies this header, not slot 7.
        boundCol3_1.HeaderText = LOCAL_MSG(14)        'ヘッダーテキストの設定
        boundCol3_1.MappingName = "請求番号"
        boundCol3_1.Width = 110
        boundCol3_1.NullText = ""
        boundCol3_1.Alignment = HorizontalAlignment.Center
        boundCol3_1.TextAlign = HorizontalAlignment.Left
        boundCol3_1.TextBox.BackColor = Grid_Search.SelectionBackColor
        boundCol3_1.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        boundCol3_1.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(boundCol3_1)

        ' The reservation column is styled only when the flag equals 1, the same test Set_SQL uses
        ' to add the 予約 column to the query, so the style and the data agree. With the flag on,
        ' the styled widths sum to 280+180+180+110+85+85 = 920 pixels plus the row header.
        If Flg_Yoyaku = 1 Then
            'カラムスタイル【予約】
            Dim boundCol4 As DataGridImageTextBoxColumn
            boundCol4 = New DataGridImageTextBoxColumn
            boundCol4.HeaderText = LOCAL_MSG(5)        'ヘッダーテキストの設定
            boundCol4.MappingName = "予約"
            boundCol4.Alignment = HorizontalAlignment.Center
            boundCol4.Width = 85
            tblStyle.GridColumnStyles.Add(boundCol4)
        End If

        'カラムスタイル【詳細】
        Dim boundCol5 As DataGridImageTextBoxColumn
        ' Columns such as 蔵書数, ID and 帯出禁止数 get no column style, so once this table style applies
        ' they are present in the data but not shown in the grid.
        boundCol5 = New DataGridImageTextBoxColumn
        boundCol5.HeaderText = LOCAL_MSG(6)        'ヘッダーテキストの設定
        boundCol5.MappingName = "詳細"
        boundCol5.Alignment = HorizontalAlignment.Center
        boundCol5.Width = 85
        tblStyle.GridColumnStyles.Add(boundCol5)

        'データグリッドテーブルスタイルと選択時のハイライト色の設定
        tblStyle.AlternatingBackColor = Color.Lavender      'バックカラー
        tblStyle.GridLineColor = Color.SlateGray            '枠線の色

        'データグリッドにデータをセットする
        Grid_Search.DataSource = tblSearch
        ' The grid's own line colour is set to the same SlateGray as the table style so both
        ' rendering paths match.
        Grid_Search.CaptionVisible = True
        Grid_Search.GridLineColor = Color.SlateGray         '枠線の色
        ' TableStyles(0) is the tblStyle added above, so these two lines repeat settings on the
        ' same object.
        Grid_Search.TableStyles(0).RowHeaderWidth = 25      '行ヘッダーの幅を設定
        Grid_Search.TableStyles(0).AllowSorting = False     'ソートを禁止
        Grid_Search.AllowDrop = False

        ' ReadOnly makes clicking a cell select it rather than open the per-column edit text boxes
        ' configured above.
        Grid_Search.ReadOnly = True                       'ReadOnly

        Dim cm As CurrencyManager
        Dim dv As DataView
        ' The grid binds through a DataView obtained from the form's BindingContext; turning off
        ' AllowNew on that view removes the grid's blank new-row line.
        cm = CType(Me.BindingContext(Grid_Search.DataSource), CurrencyManager)
        dv = CType(cm.List, DataView)
        dv.AllowNew = False


    End Sub

    ''' <summary>
    ''' Rebuilds the search results: reads the sort order, builds one grouped SELECT, fills the "検索"
    ''' table in dtSet and binds the grid to it.
    ''' </summary>
    Private Sub Set_SQL()

        Dim sqlCon As New SqlClient.SqlConnection
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim dtAdp As SqlClient.SqlDataAdapter
        Dim i As Integer = 1
        Try
            ' After the first call tblSearch is the same object as dtSet's "検索" table, and Fill
            ' appends rows to a table with no primary key, so clearing here keeps old results from
            ' piling up.
            If tblSearch.Rows.Count > 0 Then tblSearch.Rows.Clear()

            Dim sql, Orderby_field, Orderby_table, Selecty As String
            Dim tbl_field As String
            ' sql holds the connection string; the adapter below is given it directly and opens
            ' and closes its own connection during Fill.
            sql = Connection
            Orderby_field = ""
            Dim reader As Xml.XmlTextReader
            ' Every Personal1 element adds one sort key in file order; 請求番号 is qualified with Ｔ＿図書
            ' and every other name with Ｔ＿図書詳細. For example elements 書名かな then 請求番号 give "ORDER BY
            ' Ｔ＿図書詳細.書名かな, Ｔ＿図書.請求番号". With no file or no such element Orderby_field stays empty
            ' and the query has no ORDER BY.
            If IO.File.Exists(KensakuFILENAME) Then
                reader = New Xml.XmlTextReader(KensakuFILENAME)
                With reader

                    Do While .Read

                        Select Case .LocalName

                            Case "Personal1"
                                tbl_field = .ReadString
                                ' The name is compared exactly, so any other spelling is taken as
                                ' a Ｔ＿図書詳細 column.
                                If tbl_field = "請求番号" Then
                                    Orderby_table = "Ｔ＿図書."
                                Else
                                    Orderby_table = "Ｔ＿図書詳細."
                                End If
                                ' i counts keys read so the first one gets "ORDER BY " and later
                                ' ones a comma separator.
                                If i = 1 Then
                                    Orderby_field = Orderby_field & "ORDER BY " & Orderby_table & tbl_field
                                    i = i + 1
                                Else
                                    Orderby_field = Orderby_field & ", " & Orderby_table & tbl_field
                                    i = i + 1
                                End If

                        End Select
                    Loop
                    .Close()
                End With
            End If

            'SQL文生成
            Dim sqlImagePath As String = Replace(ImagePath, "'", "''")
            Selecty = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
            Selecty = Selecty & "Ｔ＿図書詳細.著者名, " & vbCrLf
            Selecty = Selecty & "Ｔ＿図書詳細.出版社, " & vbCrLf
            ' With reservations on, 予約 is the same image path for every row, not a value read from
            ' a table.
            If Flg_Yoyaku = 1 Then Selecty = Selecty & "'" & sqlImagePath & "Zoom.bmp' AS 予約, "
            ' The nested CASE picks the detail image per book, first match wins: 貸出可能冊数 2 gives
            ' Zoom.bmp; 貸出可能冊数 0 with 帯出禁止カウント 1 gives Zoom_3.bmp; 0 and 0 with 蔵書数 3 and 貸出冊数 3
            ' gives Zoom_4.bmp; the two flag tests come next, and a book with 0, 0 and 蔵書数 1 falls
            ' through every test to the final Zoom_4.bmp.
            Selecty = Selecty & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom.bmp') ELSE " & vbCrLf
            Selecty = Selecty & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom_3.bmp') ELSE " & vbCrLf
            Selecty = Selecty & "(CASE WHEN Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0 THEN " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom_4.bmp') ELSE " & vbCrLf
            Selecty = Selecty & "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom_2.bmp') ELSE " & vbCrLf
            Selecty = Selecty & "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN  " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom_1.bmp') ELSE " & vbCrLf
            Selecty = Selecty & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom.bmp') ELSE " & vbCrLf
            Selecty = Selecty & "(CASE WHEN Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom.bmp') ELSE " & vbCrLf
            Selecty = Selecty & "('" & sqlImagePath & "Zoom_4.bmp')" & vbCrLf
            ' Seven "end" keywords close the seven CASE levels; adding or removing a branch means
            ' changing this count too.
            Selecty = Selecty & "end)end)end)end)end)end)end) AS 詳細," & vbCrLf
            '2005/05/16 ADD ID追加
            Selecty = Selecty & "Ｔ＿図書詳細.ID, " & vbCrLf

            ' The result columns are named by these expressions, so the filled table has 帯出禁止カウント
            ' rather than CreateTable's 帯出禁止数, and no 貸出可能冊数 column.
            Selecty = Selecty & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
            '蔵書数の追加2005/02/21 add
            Selecty = Selecty & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf

            '区分の追加 2005/06/01 add 
            Selecty = Selecty & "Ｔ＿図書.請求番号 " & vbCrLf

            ' Inner joins drop any book whose ID has no row in the detail table or in Ｑ＿貸出可能冊数.
            Selecty = Selecty & "FROM (Ｔ＿図書 " & vbCrLf
            Selecty = Selecty & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
            Selecty = Selecty & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf

            ' Because the query is grouped, every column used in SELECT, in the CASE tests, in
            ' HAVING or as an ORDER BY key must appear in this list; a sort key read from the XML
            ' that is not listed here, unlike 書名かな or 著者名かな, makes the server reject the query.
            Selecty = Selecty & "GROUP BY "
            Selecty = Selecty & "Ｔ＿図書詳細.書名, " & vbCrLf
            Selecty = Selecty & "Ｔ＿図書詳細.著者名, " & vbCrLf
            Selecty = Selecty & "Ｔ＿図書詳細.出版社, " & vbCrLf
            '蔵書数の追加2005/02/21 add
            Selecty = Selecty & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
            '2005/05/12 add ここから
            Selecty = Selecty & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbCrLf
            ' 貸出冊数 is only used inside the CASE, but it still has to be grouped to be referenced
            ' there.
            Selecty = Selecty & "Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf
            '2005/05/12 add ここまで
            '2005/05/16 ADD ID追加
            Selecty = Selecty & "Ｔ＿図書詳細.ID, " & vbCrLf

            '帯出禁止数の追加
            Selecty = Selecty & "Ｑ＿貸出可能冊数.帯出禁止カウント, "

            '区分の追加 2005/06/01 add
            Selecty = Selecty & "Ｔ＿図書.除籍フラグ," & vbCrLf
            ' The two flags are grouped so HAVING below can test them.
            Selecty = Selecty & "Ｔ＿図書.不明図書フラグ," & vbCrLf
            Selecty = Selecty & "Ｔ＿図書詳細.書名かな, " & vbCrLf
            Selecty = Selecty & "Ｔ＿図書詳細.著者名かな, " & vbCrLf
            Selecty = Selecty & "Ｔ＿図書.請求番号 " & vbCrLf

            ' Only books with both flags at 0 are kept in the result.
            Selecty = Selecty & "HAVING "
            Selecty = Selecty & "Ｔ＿図書.除籍フラグ = 0"
            Selecty = Selecty & "AND "
            Selecty = Selecty & "Ｔ＿図書.不明図書フラグ = 0"
            ' The ORDER BY text, if any, is appended last.
            Selecty = Selecty & Orderby_field

            ' The adapter is built from query text and connection string; Fill creates the "検索"
            ' table on first use with columns taken from the SELECT.
            dtAdp = New System.Data.SqlClient.SqlDataAdapter(Selecty, sql)

            'SQL文の実行
            dtAdp.Fill(dtSet, "検索")

            ' From here tblSearch points at the filled table, whose columns come from the query
            ' aliases, not from CreateTable.
            tblSearch = dtSet.Tables("検索")

        Catch ex As Exception
            ' On any error the message is shown and the sub exits before rebinding, so the grid
            ' keeps its previous binding; the Finally block still runs after Exit Sub.
            If sqlCon.State <> Data.ConnectionState.Closed Then
                sqlCon.Close()
            End If
            sqlCon.Dispose()

            System.Windows.Forms.MessageBox.Show(ex.Message)
            Exit Sub
        Finally
            If sqlCon.State <> Data.ConnectionState.Closed Then
                sqlCon.Close()
            End If
            sqlCon.Dispose()
        End Try
        'データグリッドにデータをセットする
        tblStyle.MappingName = "検索"
        ' tblStyle's MappingName is set to "検索" just before this so the column styles apply to the
        ' table the grid now binds by name through dtSet.
        Grid_Search.SetDataBinding(dtSet, "検索")

    End Sub

    ''' <summary>
    ''' Fills the LOCAL_MSG slots with the hiragana captions; CreateStyle reads slots 2 to 6 and 14
    ''' for column headers.
    ''' </summary>
    Private Sub Local_Msg_Set()

        grp_Search.Text = "じょうけんをにゅうりょくしてください。"

        LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
        LOCAL_MSG(1) = "さつ"
        LOCAL_MSG(2) = "本のなまえ"
        LOCAL_MSG(3) = "かいたひと"
        LOCAL_MSG(4) = "しゅっぱんしゃ"
        LOCAL_MSG(5) = "よやく"
        LOCAL_MSG(6) = "ないよう"
        LOCAL_MSG(7) = "本のばんごう"
        ' Slots 8 to 11 hold relative bitmap paths rather than display text.
        LOCAL_MSG(8) = "BITMAP\YES.BMP"
        LOCAL_MSG(9) = "BITMAP\NO1.BMP"
        LOCAL_MSG(10) = "BITMAP\NO2.BMP"
        LOCAL_MSG(11) = "BITMAP\NO3.BMP"
        LOCAL_MSG(12) = "本をしらべています"
        LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
        LOCAL_MSG(14) = "ぶんるい"


    End Sub

    ''' <summary>
    ''' nMouseForcus picks the panel to highlight: 1 title, 2 author, 3 content, 4 keyword; any
    ''' other value changes nothing. pnFlg 0, passed from GotFocus, also empties the other three
    ''' text boxes so only one search field keeps text; pnFlg 1, from mouse hover, only recolours.
    ''' For example focusing txt_Tyosyameir turns pl_Author yellow and clears txt_KeyWord,
    ''' txt_Syomei and txt_Naiyou.
    ''' </summary>
    Private Sub Back_Set(ByVal pnFlg As Integer)

        Select Case nMouseForcus
            Case 1
                pl_Keyword.BackColor = Color.Empty   '2005/05/02 add
                pl_name.BackColor = Color.Yellow     '2005/05/02 add
                pl_Author.BackColor = Color.Empty    '2005/05/02 add
                pl_Content.BackColor = Color.Empty   '2005/05/02 add
                If pnFlg = 0 Then
                    txt_KeyWord.Text = ""           '2005/05/02 add
                    txt_Tyosyameir.Text = ""        '2005/05/02 add
                    txt_Naiyou.Text = ""            '2005/05/02 add
                End If
            Case 2
                pl_Keyword.BackColor = Color.Empty   '2005/05/02 add
                pl_name.BackColor = Color.Empty      '2005/05/02 add
                pl_Author.BackColor = Color.Yellow   '2005/05/02 add
                pl_Content.BackColor = Color.Empty   '2005/05/02 add
                If pnFlg = 0 Then
                    txt_KeyWord.Text = ""           '2005/05/02 add
                    txt_Syomei.Text = ""            '2005/05/02 add
                    txt_Naiyou.Text = ""            '2005/05/02 add
                End If
            Case 3
                pl_Keyword.BackColor = Color.Empty   '2005/05/02 add
                pl_name.BackColor = Color.Empty      '2005/05/02 add
                pl_Author.BackColor = Color.Empty    '2005/05/02 add
                pl_Content.BackColor = Color.Yellow  '2005/05/02 add
                If pnFlg = 0 Then
                    txt_KeyWord.Text = ""           '2005/05/02 add
                    txt_Syomei.Text = ""            '2005/05/02 add
                    txt_Tyosyameir.Text = ""        '2005/05/02 add
                End If
            Case 4
                pl_Keyword.BackColor = Color.Yellow  '2005/05/02 add
                pl_name.BackColor = Color.Empty      '2005/05/02 add
                pl_Author.BackColor = Color.Empty    '2005/05/02 add
                pl_Content.BackColor = Color.Empty   '2005/05/02 add
                If pnFlg = 0 Then
                    txt_Syomei.Text = ""            '2005/05/02 add
                    txt_Tyosyameir.Text = ""        '2005/05/02 add
                    txt_Naiyou.Text = ""            '2005/05/02 add
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Resets three panels and hides Label7 and Label9; pl_Keyword is left alone, so a keyword
    ''' highlight survives a mouse leave.
    ''' </summary>
    Private Sub Back_Clear()

        pl_name.BackColor = Color.Empty           '2005/05/02 add
        pl_Author.BackColor = Color.Empty         '2005/05/02 add
        pl_Content.BackColor = Color.Empty        '2005/05/02 add

        Label7.Visible = False
        Label9.Visible = False

    End Sub

    ''' <summary>
    ''' GotFocus sets both forcurs, which decides where character buttons type, and nMouseForcus,
    ''' which decides the highlight, then clears the other fields.
    ''' </summary>
    Private Sub txt_Syomei_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Syomei.GotFocus
        forcurs = 1
        nMouseForcus = 1

        Call Back_Set(0)
    End Sub

    ''' <summary>
    ''' MouseEnter sets only nMouseForcus, so hovering moves the highlight without changing where
    ''' buttons type or clearing any text.
    ''' </summary>
    Private Sub pl_name_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pl_name.MouseEnter
        nMouseForcus = 1
        Call Back_Set(1)
    End Sub

    Private Sub txt_Syomei_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Syomei.MouseEnter
        nMouseForcus = 1
        Call Back_Set(1)
    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        nMouseForcus = 1
        Call Back_Set(1)
    End Sub

    ''' <summary>
    ''' Leaving clears the title, author and content highlights even when one of those fields still
    ''' has focus.
    ''' </summary>
    Private Sub pl_name_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pl_name.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Call Back_Clear()
    End Sub

    ''' <summary>
    ''' Same pattern as the title field with value 2, so focusing the author box empties the
    ''' keyword, title and content boxes.
    ''' </summary>
    Private Sub txt_Tyosyameir_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Tyosyameir.GotFocus
        forcurs = 2
        nMouseForcus = 2

        Call Back_Set(0)
    End Sub

    Private Sub pl_Author_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pl_Author.MouseEnter
        nMouseForcus = 2
        Call Back_Set(1)
    End Sub

    Private Sub txt_Tyosyameir_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Tyosyameir.MouseEnter
        nMouseForcus = 2
        Call Back_Set(1)
    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter
        nMouseForcus = 2
        Call Back_Set(1)
    End Sub

    ''' <summary>
    ''' As with the title panel, leaving the author panel or its label removes every non-keyword
    ''' highlight, not just this one.
    ''' </summary>
    Private Sub pl_Author_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pl_Author.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        Call Back_Clear()
    End Sub

    ''' <summary>
    ''' Value 3 targets txt_Naiyou; focusing it empties the keyword, title and author boxes.
    ''' </summary>
    Private Sub txt_Naiyou_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Naiyou.GotFocus
        forcurs = 3
        nMouseForcus = 3

        Call Back_Set(0)
    End Sub

    Private Sub pl_Content_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pl_Content.MouseEnter
        nMouseForcus = 3
        Call Back_Set(1)
    End Sub

    Private Sub txt_Naiyou_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Naiyou.MouseEnter
        nMouseForcus = 3
        Call Back_Set(1)
    End Sub

    Private Sub Label3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseEnter
        nMouseForcus = 3
        Call Back_Set(1)
    End Sub

    Private Sub pl_Content_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pl_Content.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub Label3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        Call Back_Clear()
    End Sub

    ''' <summary>
    ''' When a character button is clicked it is the active control, so its Text is what gets
    ''' appended to the box chosen by forcurs. For example with forcurs 1, txt_Syomei "ほ" and a
    ''' button showing "ん", the box becomes "ほん" with the caret at 2. forcurs 0 appends nothing.
    ''' </summary>
    Private Sub M_Btm_Click()
        Select Case forcurs
            Case 1
                txt_Syomei.Text = txt_Syomei.Text & Me.ActiveControl.Text
                ' Returning focus to the box fires its GotFocus, which calls Back_Set(0) again and
                ' keeps the other three fields empty.
                Me.ActiveControl = txt_Syomei
                ' The caret is put at the end so the next button press or keystroke continues
                ' after the appended text.
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                txt_Tyosyameir.Text = txt_Tyosyameir.Text & Me.ActiveControl.Text
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                txt_Naiyou.Text = txt_Naiyou.Text & Me.ActiveControl.Text
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            Case 4	'2005/05/20 add
                txt_KeyWord.Text = txt_KeyWord.Text & Me.ActiveControl.Text
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select

    End Sub

    ''' <summary>
    ''' Every M_B handler only forwards to M_Btm_Click; a new character button needs just its own
    ''' Click handler calling it.
    ''' </summary>
    Private Sub M_B11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B11.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B12.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B13.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B14.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B15.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B21.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B22.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B23.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B24.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B25.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B31.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B32.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B33.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B34.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B35.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B41.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B42.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B43.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B44.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B45.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B51.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B52.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B53.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B54.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B55.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B61.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B62.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B63.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B64.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B65.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B71.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B72.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B73.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B74_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B74.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B75.Click
        Call M_Btm_Click()
    End Sub

    ''' <summary>
    ''' In this row only M_B81, M_B83 and M_B85 are wired here, each the same forwarding call.
    ''' </summary>
    Private Sub M_B81_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B81.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B83_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B83.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B85_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B85.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B91_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B91.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B92_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B92.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B93_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B93.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B94_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B94.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B95_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B95.Click
        Call M_Btm_Click()
    End Sub

    ''' <summary>
    ''' The character appended is whatever the button's Text holds, not anything derived from the
    ''' button's name.
    ''' </summary>
    Private Sub M_B01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B01.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B03.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B05.Click
        Call M_Btm_Click()
    End Sub

    ''' <summary>
    ''' M_B001 to M_B010 use the same forwarding path as the numbered rows above.
    ''' </summary>
    Private Sub M_B001_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B001.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B002_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B002.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B003_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B003.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B004_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B004.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B005_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B005.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B006_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B006.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B007_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B007.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B008.Click
        Call M_Btm_Click()
    End Sub

    Private Sub M_B009_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B009.Click
        Call M_Btm_Click()
    End Sub

    ''' <summary>
    ''' Last forwarding handler; nothing runs per button beyond M_Btm_Click, so any button-specific
    ''' behaviour would go in these handlers.
    ''' </summary>
    Private Sub M_B010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B010.Click
        Call M_Btm_Click()
    End Sub
End Class
