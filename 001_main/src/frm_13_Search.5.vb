' Code for the search form's third criterion input and its search button. Picking a field in
' cob_item3 shows one input kind: a text box for numbers, a date box for dates, a combo box for
' fields with set choices, or a text box with a Japanese input mode for text. Combo choices come
' from CreateComboItem, which reads one master table through SQL or falls back to blank/yes/no. On
' search, title, author and content text go into the shared SearchKey array before SqlWhere builds
' the SQL. getDataCount then counts the matches, which sets Rec_Count and decides how the grid is
' built.
Imports System.Data.SqlClient

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    'コンボボックスが変更された場合
    Private Sub cob_item3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_item3.SelectedIndexChanged
        ' The old value is cleared first so text typed for one field is not carried into a field
        ' of another kind.
        txt_start3.Clear()
        Select Case cob_item3.Text
            ' An empty choice hides every input and both labels, so no third condition can be
            ' entered.
            Case ""
                txt_Date5.Visible = False
                txt_start3.Visible = False
                cob_start3.Visible = False
                lbl_6.Visible = False
                lbl_start.Visible = False
            ' Numeric fields get the narrow 144-wide box with the IME off and lbl_6 shown.
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                txt_Date5.Visible = False
                txt_start3.Visible = True
                lbl_6.Visible = True
                cob_start3.Visible = False
                txt_start3.Width = 144
                lbl_start.Visible = True
                txt_start3.ImeMode = Windows.Forms.ImeMode.Off
            ' Date fields use txt_Date5 instead of the text box, which stays hidden.
            Case "受入日", "除籍日", "不明日"
                txt_Date5.Visible = True
                txt_start3.Visible = False
                lbl_6.Visible = True
                cob_start3.Visible = False
                txt_start3.Width = 144
                lbl_start.Visible = True
                txt_Date5.ImeMode = Windows.Forms.ImeMode.Off
            ' Fields with set choices use the combo box, and CreateComboItem fills it. lbl_6 is
            ' left as the previous choice set it.
            Case "媒体種別", "出版社", "財源", "受入先", "保管場所", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                txt_Date5.Visible = False
                txt_start3.Visible = False
                cob_start3.Visible = True
                cob_start3.Width = 200
                lbl_start.Visible = True
                CreateComboItem(cob_item3.Text, cob_start3)
            ' Reading and code fields get the wide 234-wide box with half-width katakana input.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                txt_Date5.Visible = False
                txt_start3.Width = 234
                txt_start3.Visible = True
                txt_start3.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                lbl_6.Visible = False
                cob_start3.Visible = False
                lbl_start.Visible = True
                cob_start3.Width = 200
                txt_start3.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
            ' Any field not named above is free text typed in hiragana.
            Case Else
                txt_Date5.Visible = False
                txt_start3.Width = 234
                txt_start3.Visible = True
                lbl_6.Visible = False
                cob_start3.Visible = False
                lbl_start.Visible = True
                cob_start3.Width = 200
                txt_start3.ImeMode = Windows.Forms.ImeMode.Hiragana
        End Select
    End Sub

    ''' <summary>
    ''' Fills Obj with a blank first entry and then the trimmed values from a master table. Both
    ''' 不明理由 and 除籍理由 read the same 除籍理由 table. Any other name, such as 不明本 or a printed flag, gets
    ''' blank, はい and いいえ instead.
    ''' </summary>
    Private Sub CreateComboItem(ByVal ItemName As String, ByVal Obj As System.Windows.Forms.ComboBox)
        Dim MySQL As String

        Dim MyCon As New System.Data.SqlClient.SqlConnection
        Dim Cmd As New System.Data.SqlClient.SqlCommand
        Dim Dr As System.Data.SqlClient.SqlDataReader = Nothing

        Select Case ItemName
            Case "媒体種別"
                MySQL = "SELECT "
                MySQL = MySQL & "媒体種別 AS コンボ内容 "
                MySQL = MySQL & "FROM Ｔ＿媒体種別マスタ "
                MySQL = MySQL & "WHERE 媒体種別<>'' AND 媒体種別 IS NOT NULL  "
                MySQL = MySQL & "ORDER BY ID ASC "
            Case "出版社"
                MySQL = "SELECT "
                MySQL = MySQL & "出版社 AS コンボ内容 "
                MySQL = MySQL & "FROM Ｔ＿出版社マスタ "
                MySQL = MySQL & "WHERE 出版社<>'' AND 出版社 IS NOT NULL "
                ' Publisher and reason lists group out duplicates and sort by text, while the
                ' other lists keep table order by ID.
                MySQL = MySQL & "GROUP BY 出版社 "
                MySQL = MySQL & "ORDER BY 出版社 ASC "
            Case "財源"
                MySQL = "SELECT "
                MySQL = MySQL & "受入財源 AS コンボ内容 "
                MySQL = MySQL & "FROM Ｔ＿受入財源マスタ "
                MySQL = MySQL & "WHERE 受入財源<>'' AND 受入財源 IS NOT NULL "
                MySQL = MySQL & "ORDER BY ID ASC "
            Case "受入先"
                MySQL = "SELECT "
                MySQL = MySQL & "受入先 AS コンボ内容 "
                MySQL = MySQL & "FROM Ｔ＿受入先マスタ "
                MySQL = MySQL & "WHERE 受入先<>'' AND 受入先 IS NOT NULL "
                MySQL = MySQL & "ORDER BY ID ASC "
            Case "保管場所"
                MySQL = "SELECT "
                MySQL = MySQL & "保管場所 AS コンボ内容 "
                MySQL = MySQL & "FROM Ｔ＿保管場所マスタ "
                MySQL = MySQL & "WHERE 保管場所<>'' AND 保管場所 IS NOT NULL "
                MySQL = MySQL & "ORDER BY ID ASC "
            Case "不明理由", "除籍理由"
                MySQL = "SELECT "
                MySQL = MySQL & "除籍理由 AS コンボ内容 "
                MySQL = MySQL & "FROM Ｔ＿除籍理由マスタ "
                MySQL = MySQL & "WHERE 除籍理由<>'' AND 除籍理由 IS NOT NULL "
                MySQL = MySQL & "GROUP BY 除籍理由 "
                MySQL = MySQL & "ORDER BY 除籍理由 ASC "
            Case Else
                MySQL = ""
        End Select

        ' An empty string means the field has no master table, so the Else branch gives the yes/no
        ' list.
        If MySQL.Trim <> "" Then
            Try
                MyCon.ConnectionString = Connection
                Cmd.Connection = MyCon
                Cmd.CommandText = MySQL
                MyCon.Open()

                Dr = Cmd.ExecuteReader()

                ' The blank entry is always at index 0, so the list starts with nothing chosen.
                Obj.Items.Clear()
                Obj.Items.Add("")
                Do While Dr.Read()
                    Obj.Items.Add(CStr(Dr("コンボ内容")).Trim)
                Loop
                Obj.SelectedIndex = 0
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                If Not (Dr Is Nothing) Then Dr.Close()
                If Not (MyCon Is Nothing) Then MyCon.Close()
            Finally
                If Not (Dr Is Nothing) Then Dr.Close()
                If Not (MyCon Is Nothing) Then MyCon.Close()
            End Try
        Else
            Obj.Items.Clear()
            Obj.Items.Add("")
            Obj.Items.Add("はい")
            Obj.Items.Add("いいえ")
            obj.SelectedIndex = 0
        End If
    End Sub

    '検索ボタンが押された場合

    Private Sub but_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_search.Click
        Dim intsu As Integer = 0
        tblStyle.MappingName = "検索"
        Dim i As Integer
        ' All four slots are reset so a slot 3 value from an earlier search does not linger, since
        ' only slots 0 to 2 are set below.
        For i = 0 To 3
            SearchKey(i).SearchItemName = ""
            SearchKey(i).SearchItemFrom = ""
            SearchKey(i).SearchItemTo = ""
        Next i
        SearchKey(0).SearchItemName = "書名"
        SearchKey(0).SearchItemFrom = txt_Syomei.Text
        SearchKey(1).SearchItemName = "著者名"
        SearchKey(1).SearchItemFrom = txt_Tyosyamei.Text
        SearchKey(2).SearchItemName = "内容"
        SearchKey(2).SearchItemFrom = txt_Naiyou.Text

        Dim MySQL As String = SqlWhere()     'SQL文取得

        ' With 1 to 999 matches, the rows are loaded by getData before the grid is built. With
        ' 1000 or more, only the wait cursor is shown before the grid is built.
        intsu = getDataCount(MySQL)              '該当件数取得
        Rec_Count = intsu
        ' Zero matches still builds the grid from the same SQL.
        If intsu = 0 Then                           '件数がゼロの場合
            Dim f As New frm_Ex_Msgbox()

            Dim strErrMsg As String = ""

            CreateGrid_editingList(MySQL)                           '一覧表作成

        Else
            If Rec_Count < 1000 Then                               'レコード件数が1000件未満
                getData(MySQL)                                      'データ取得
            Else
                Me.Cursor = Cursors.WaitCursor                      '砂時計表示
            End If
            CreateGrid_editingList(MySQL)                           '一覧表作成

        End If

        ' The cursor is reset on every path, including after the wait cursor.
        Me.Cursor = Cursors.Arrow
    End Sub

End Class
