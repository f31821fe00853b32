Imports System.Data.SqlClient


Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form



    '------------------------------------------------------------------------------------
    '   名称    :  ComboItemの作成
    '   機能    :  ComboItemの作成(media,pub,acce)を行う
    '   返り値  :  なし
    '------------------------------------------------------------------------------------
    Private Sub CreateComboItem(ByVal ItemName As String, ByVal Obj As ComboBox)
        ' Every branch below assigns SQL, including Case Else, so the Trim test on the result
        ' never sees Nothing.
        Dim SQL As String

        ' Each recognised item name selects one master table and aliases its value column as
        ' コンボ内容, so the read loop needs only that one column name.
        Select Case ItemName
            Case "媒体種別"
                SQL = "SELECT "
                SQL &= "媒体種別 AS コンボ内容 "
                SQL &= "FROM Ｔ＿媒体種別マスタ "
                SQL &= "WHERE 媒体種別<>'' AND 媒体種別 IS NOT NULL  "
                SQL &= "ORDER BY ID ASC "

            Case "出版社"
                SQL = "SELECT "
                SQL &= "出版社 AS コンボ内容 "
                SQL &= "FROM Ｔ＿出版社マスタ "
                SQL &= "WHERE 出版社<>'' AND 出版社 IS NOT NULL "
                ' GROUP BY removes duplicate publisher names, and the list is sorted by name. The
                ' other masters are listed in ID order without removing duplicates.
                SQL &= "GROUP BY 出版社 "
                SQL &= "ORDER BY 出版社 ASC "

            Case "財源"
                SQL = "SELECT "
                SQL &= "受入財源 AS コンボ内容 "
                SQL &= "FROM Ｔ＿受入財源マスタ "
                SQL &= "WHERE 受入財源<>'' AND 受入財源 IS NOT NULL "
                SQL &= "ORDER BY ID ASC "

            Case "受入先"
                SQL = "SELECT "
                SQL &= "受入先 AS コンボ内容 "
                SQL &= "FROM Ｔ＿受入先マスタ "
                SQL &= "WHERE 受入先<>'' AND 受入先 IS NOT NULL "
                SQL &= "ORDER BY ID ASC "

            Case "保管場所"
                SQL = "SELECT "
                SQL &= "保管場所 AS コンボ内容 "
                SQL &= "FROM Ｔ＿保管場所マスタ "
                SQL &= "WHERE 保管場所<>'' AND 保管場所 IS NOT NULL "
                SQL &= "ORDER BY ID ASC "

            ' 不明理由 builds the same query as 除籍理由 below, so both combos show the same list from the
            ' 除籍理由 master.
            Case "不明理由"
                SQL = "SELECT "
                SQL &= "除籍理由 AS コンボ内容 "
                SQL &= "FROM Ｔ＿除籍理由マスタ "
                SQL &= "WHERE 除籍理由<>'' AND 除籍理由 IS NOT NULL "
                SQL &= "GROUP BY 除籍理由 "
                SQL &= "ORDER BY 除籍理由 ASC "

            Case "除籍理由"
                SQL = "SELECT "
                SQL &= "除籍理由 AS コンボ内容 "
                SQL &= "FROM Ｔ＿除籍理由マスタ "
                SQL &= "WHERE 除籍理由<>'' AND 除籍理由 IS NOT NULL "
                SQL &= "GROUP BY 除籍理由 "
                SQL &= "ORDER BY 除籍理由 ASC "

            Case Else
                ' Any other item name leaves SQL empty, which sends the combo to the fixed はい/いいえ
                ' list further down.
                SQL = ""
        End Select

        ' Only a non-blank query goes to the database. Otherwise the combo gets a blank entry plus
        ' yes and no.
        If SQL.Trim <> "" Then
            Try
                ' The connection, command and reader are shared form-level objects. The connection
                ' string and command text are set again on every call before the connection opens.
                oConn.ConnectionString = Connection
                oCommand.Connection = oConn


                oCommand.CommandText = SQL
                oConn.Open()

                oDataReader = oCommand.ExecuteReader

                'すべてのレコードを取得するまで繰り返す
                Obj.Items.Clear()
                ' A blank first entry lets index 0 mean no condition. The WHERE clauses drop NULL
                ' values, so CStr below never receives DBNull.
                Obj.Items.Add("")
                While oDataReader.Read
                    '各列の情報を取得
                    Obj.Items.Add(CStr(oDataReader("コンボ内容")).Trim)
                End While

                ' Selecting index 0 starts the combo on the blank entry after a load.
                Obj.SelectedIndex = 0
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Items were cleared and the blank entry added before the read loop, so a failure
                ' during reading still leaves something to select.
                If Obj.Items.Count > 0 Then
                    Obj.SelectedIndex = 0
                End If
                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                If oConn Is Nothing = False Then
                    oConn.Close()
                End If
            Finally
                ' Finally runs on success and failure, so the reader and connection are closed
                ' before the next call reuses them.
                If oDataReader Is Nothing = False Then
                    oDataReader.Close()
                End If
                If oConn Is Nothing = False Then
                    oConn.Close()
                End If
            End Try
        Else
            'コンボ項目設定(あり,なし)
            Obj.Items.Clear()
            Obj.Items.Add("")
            ' The list order is blank, はい, いいえ. Index 0 is again the no-condition entry.
            Obj.Items.Add("はい")
            Obj.Items.Add("いいえ")
            Obj.SelectedIndex = 0
        End If
    End Sub


    '------------------------------------------------------------------------------------
    '   名称    :  検索ボタン.押下処理
    '   機能    :  検索条件にあった資料を表示するグリッド画面を表示する
    '   返り値  :  なし
    '------------------------------------------------------------------------------------
    Private Sub but_search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but_search.Click
        Dim search_sql As String

        Me.Cursor = Cursors.WaitCursor

        ' The grid table style's mapping name is set before either grid is built.
        tblStyle.MappingName = "検索"

        '初期化
        For i As Integer = 0 To 3
            ' All four SearchKey slots are reset, but only slots 0 to 2 are filled below. Slot 3
            ' stays empty for every search.
            SearchKey(i).SearchItemName = ""
            SearchKey(i).SearchItemFrom = ""
            SearchKey(i).SearchItemTo = ""
        Next

        '今回検索した内容を保存しておく(code48)
        S_serch(0) = ""
        S_serch(1) = ""
        S_serch(2) = ""

        '検索画面の設定にしたがって検索キーを格納
        If cob_item1.Text.Trim <> "" Then
            ' A key is stored only when its item combo is non-blank. An unused row keeps the empty
            ' name, from and to values set above.
            SearchKey(0).SearchItemName = cob_item1.Text.Trim

            'code16:日付テキストボックスを追加
            Dim binExist As Boolean = True

            ' Select Case True picks the first Case whose control is visible. A visible value
            ' combo wins over a visible date box, and the free-text box is the fallback.
            Select Case binExist
                Case cob_start1.Visible
                    SearchKey(0).SearchItemFrom = cob_start1.Text.Trim
                    SearchKey(0).SearchItemTo = ""
                Case txt_Date1.Visible
                    ' A date box whose text is not a valid date gives an empty from-value instead
                    ' of the raw text.
                    If IsDate(txt_Date1.Text) = True Then
                        SearchKey(0).SearchItemFrom = txt_Date1.Text.Trim
                    Else
                        SearchKey(0).SearchItemFrom = ""
                    End If
                Case Else
                    ' For 登録番号 the free-text branch stores nothing, so its from and to values stay
                    ' empty from the reset. Rows 2 and 3 have no such exception.
                    If SearchKey(0).SearchItemName <> "登録番号" Then
                        ' The trimmed text is written back into the box, so the later comparison
                        ' with s_s compares trimmed text.
                        txt_start1.Text = txt_start1.Text.Trim
                        '(code48)chk
                        Dim s_s As String = txt_start1.Text 'テキストボックスの内容を保持しておく

                        If Me.CheckBox1.Checked = True Then
                            Dim st As String = Me.Label17.Text
                            ' When the checkbox is on, every character in Label17's text is
                            ' replaced by % in the input. For example, if Label17 held "*", then
                            ' "ab*c" would become "ab%c" before Data_Check runs.
                            For c_st As Integer = 0 To st.Length - 1
                                s_s = s_s.Replace(st.Chars(c_st).ToString, "%")
                            Next c_st

                            s_s = Data_Check(s_s)

                            ' If the conversion left the text unchanged, S_serch(0) stays empty.
                            ' Only a changed string is recorded.
                            If txt_start1.Text.Trim = s_s Then
                                S_serch(0) = ""
                            Else
                                S_serch(0) = s_s
                            End If
                        End If
                        ' With the checkbox off, s_s is simply the trimmed box text.
                        SearchKey(0).SearchItemFrom = s_s
                        SearchKey(0).SearchItemTo = ""
                    End If
            End Select

            'AND検索が指定されているかどうか
            If Me.lbl_and.Checked = True Then
                ' The join is set only for rows that have an item selected. The row's check
                ' decides whether it joins with AND or OR.
                SearchKey(0).SearchItemJoin = " AND "
            Else
                SearchKey(0).SearchItemJoin = " OR "
            End If

        End If

        ' The second row follows the same pattern as the first, using its own value combo, date
        ' box, text box, wildcard checkbox and AND check.
        If cob_item2.Text.Trim <> "" Then
            SearchKey(1).SearchItemName = cob_item2.Text.Trim

            'code16:日付テキストボックス追加
            Dim binday As Boolean = True

            Select Case binday
                Case cob_start2.Visible
                    SearchKey(1).SearchItemFrom = cob_start2.Text.Trim
                    SearchKey(1).SearchItemTo = ""
                Case txt_Date3.Visible
                    If IsDate(txt_Date3.Text) = True Then
                        SearchKey(1).SearchItemFrom = txt_Date3.Text.Trim
                    Else
                        SearchKey(1).SearchItemFrom = ""
                    End If
                Case Else
                    txt_start2.Text = txt_start2.Text.Trim
                    '(code48)chk
                    Dim s_s As String = txt_start2.Text 'テキストボックスの内容を保持しておく

                    ' Wildcard conversion uses the same Label17 characters as row 1, but this
                    ' row's checkbox and S_serch(1) slot.
                    If Me.CheckBox2.Checked = True Then
                        Dim st As String = Me.Label17.Text
                        For c_st As Integer = 0 To st.Length - 1
                            s_s = s_s.Replace(st.Chars(c_st).ToString, "%")
                        Next c_st

                        s_s = Data_Check(s_s)

                        If txt_start2.Text.Trim = s_s Then
                            S_serch(1) = ""
                        Else
                            S_serch(1) = s_s
                        End If
                    End If
                    SearchKey(1).SearchItemFrom = s_s
                    SearchKey(1).SearchItemTo = ""
            End Select

            'AND検索が指定されているかどうか
            If Me.lbl_and2.Checked = True Then
                SearchKey(1).SearchItemJoin = " AND "
            Else
                SearchKey(1).SearchItemJoin = " OR "
            End If

        End If

        ' The third row follows the same pattern, but no join is set for it, so
        ' SearchKey(2).SearchItemJoin keeps whatever value it already had.
        If cob_item3.Text.Trim <> "" Then
            SearchKey(2).SearchItemName = cob_item3.Text.Trim

            Dim binday As Boolean = True   'code16

            Select Case binday
                Case cob_start3.Visible
                    SearchKey(2).SearchItemFrom = cob_start3.Text.Trim
                    SearchKey(2).SearchItemTo = ""
                Case txt_Date5.Visible
                    If IsDate(txt_Date5.Text) = True Then
                        SearchKey(2).SearchItemFrom = txt_Date5.Text.Trim
                    Else
                        SearchKey(2).SearchItemFrom = ""
                    End If
                Case Else
                    txt_start3.Text = txt_start3.Text.Trim
                    '(code48)chk
                    Dim s_s As String = txt_start3.Text   'テキストボックスの内容を保持しておく

                    If Me.CheckBox3.Checked = True Then
                        Dim st As String = Me.Label17.Text
                        For c_st As Integer = 0 To st.Length - 1
                            s_s = s_s.Replace(st.Chars(c_st).ToString, "%")
                        Next c_st

                        ' Data_Check gets the already %-substituted string, and its result is what
                        ' both S_serch(2) and the search key receive.
                        s_s = Data_Check(s_s)

                        If txt_start3.Text.Trim = s_s Then
                            S_serch(2) = ""
                        Else
                            S_serch(2) = s_s
                        End If
                    End If
                    SearchKey(2).SearchItemFrom = s_s
                    SearchKey(2).SearchItemTo = ""
            End Select
        End If

        'SQLの作成
        search_sql = SqlWhere()

        'グリッドの表示
        CreateGrid_editingList(search_sql)

        ' The same search_sql string, built once by SqlWhere, is passed unchanged to both grid
        ' builders.
        CreateGrid_editingList2(search_sql)

        ' The wait cursor set at the start is restored only here, after both grids are built.
        Me.Cursor = Cursors.Arrow

    End Sub


End Class
