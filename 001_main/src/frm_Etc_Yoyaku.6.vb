' Reservation-form logic that looks up library users by name, fills a pick list, copies the chosen
' user into the entry fields, and queries reservation counts, the per-user limit and today's
' returned-and-reserved titles. Every query method reuses the form's shared oConn, oCommand and
' oDataReader, so each one closes the reader and connection in Finally before another query can
' open them. Typing a name and pressing Enter runs DataSet_LV_User, which fills LV_User;
' Create_LV_User must have built that list's columns first. Choosing a row by click or Enter
' copies its cells into the text boxes by column position. School_Mode 0 switches labels and
' messages to hiragana wording through Local_Msg_Set.
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the reservation ID of the first row where a copy of that title has a loan with
    ''' 貸出中フラグ 0 and 返却年月日 equal to today; the result is 0 when no row matches or the query fails,
    ''' and a failure shows its message in a box. The join goes from the loan's 登録番号 to the book,
    ''' from the book's ID to 図書詳細, and from that ID to 予約.
    ''' </summary>
    Private Function Henkyaku() As Long
        Dim SQL As String

        Dim StrID As Long


        SQL = "SELECT Ｔ＿予約.ID, T_貸出.貸出中フラグ, T_貸出.返却年月日 "
        SQL += "FROM (T_貸出 INNER JOIN Ｔ＿図書 ON T_貸出.登録番号 = Ｔ＿図書.登録番号) INNER JOIN (Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        SQL += "WHERE T_貸出.貸出中フラグ= 0 "
        SQL += "AND T_貸出.返却年月日 = @Today"

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oCommand.Parameters.Clear()
            ' Today holds the current date with a zero time part and is passed as a parameter
            ' instead of being joined into the SQL text.
            oCommand.Parameters.AddWithValue("@Today", Today)
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()
            ' Only the first row is read, so when several reserved titles qualify, the order the
            ' server returns decides which ID comes back.
            If oDataReader.HasRows = True Then
                oDataReader.Read()
                StrID = CLng(CInt(oDataReader.Item("ID")).ToString)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Finally runs on success, on an empty result and on an exception, so the shared
            ' connection is closed and the parameters are cleared before the next query reuses
            ' them.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            If Not oCommand Is Nothing Then
                oCommand.Parameters.Clear()
            End If
        End Try

        Return StrID

    End Function
    ''' <summary>
    ''' Returns 予約可能冊数 from the first row of T＿基本情報. If the table has no row, Read returns False,
    ''' reading the column throws, the message is shown and 0 is returned.
    ''' </summary>
    Private Function Seigen() As Integer
        Dim SQL As String
        Dim SuuRyou As Integer
        SQL = "SELECT T＿基本情報.予約可能冊数 "
        SQL += "FROM T＿基本情報 "

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()

            oDataReader.Read()

            SuuRyou = CInt(CInt(oDataReader.Item("予約可能冊数")).ToString)


        Catch ex As Exception
            ' Closing here and again in Finally does no harm, because Close on an already closed
            ' reader or connection does nothing.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

        Return SuuRyou

    End Function
    ''' <summary>
    ''' Returns how many Ｔ＿予約 rows belong to the user code currently in txt_Code, or 0 when there
    ''' are none or the query fails.
    ''' </summary>
    Private Function Sassu() As Integer
        Dim SQL As String
        Dim SuuRyou As Integer
        SQL = ""
        SQL += "SELECT Ｔ＿予約.生徒番号, Count(Ｔ＿予約.ID) AS カウント "
        SQL += "FROM Ｔ＿予約 "
        SQL += "WHERE Ｔ＿予約.生徒番号=  @SeitoBangou "
        ' Grouping by the single filtered 生徒番号 gives at most one row, so a missing row means zero
        ' reservations; for example, three reservations for the code give one row with カウント 3.
        SQL += "GROUP BY Ｔ＿予約.生徒番号 "

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@SeitoBangou", txt_Code.Text)
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()
            If oDataReader.HasRows = False Then
                SuuRyou = 0
                ' Exit Try leaves through Finally, which still closes the reader and connection
                ' and clears the parameters.
                Exit Try
            End If
            oDataReader.Read()

            SuuRyou = CInt(CInt(oDataReader.Item("カウント")).ToString)

        Catch ex As Exception
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            If Not oCommand Is Nothing Then
                oCommand.Parameters.Clear()
            End If
        End Try

        Return SuuRyou

    End Function
    '記入サイズ設定
    Private Sub Create_LV_User()
        ' Builds the seven LV_User columns in detail view. Their order must match the cell order
        ' added in DataSet_LV_User and the SubItems indices 1, 2, 3, 5 and 6 read by the selection
        ' handlers. Columns.AddRange appends, so running this twice would give fourteen columns.
        Dim Dummy_RT As String

        '******************************************************
        '利用者リストビューの属性設定
        '******************************************************
        LV_User.FullRowSelect = True
        LV_User.GridLines = True
        ' Sorting stays None so the rows keep the ORDER BY order from the query.
        LV_User.Sorting = System.Windows.Forms.SortOrder.None
        LV_User.View = System.Windows.Forms.View.Details


        '******************************************************
        '利用者リストビューの列ヘッダー　生成
        '******************************************************
        Me.columnGakka = New System.Windows.Forms.ColumnHeader
        Me.columnGakunen = New System.Windows.Forms.ColumnHeader
        Me.columnClass = New System.Windows.Forms.ColumnHeader
        Me.columnNo = New System.Windows.Forms.ColumnHeader
        Me.columnSex = New System.Windows.Forms.ColumnHeader
        Me.columnName = New System.Windows.Forms.ColumnHeader
        Me.column_R_No = New System.Windows.Forms.ColumnHeader
        '******************************************************
        '利用者リストビューの列ヘッダー　カラム設定
        '******************************************************
        'ColumnHeaderの名前を設定する
        columnGakka.Text = "学科"
        columnGakka.Width = 130
        columnGakunen.Text = "学年"
        columnGakunen.Width = 65
        columnClass.Text = "クラス"
        columnClass.Width = 85
        columnNo.Text = "番号"
        columnNo.Width = 65
        columnSex.Text = "性別"
        columnSex.Width = 65
        columnName.Text = "名前"
        columnName.Width = 180
        Dummy_RT = "利用者番号"
        column_R_No.Text = Dummy_RT
        column_R_No.Width = 130

        'ListViewのそれぞれの列にヘッダーを追加する
        Dim stHead() As System.Windows.Forms.ColumnHeader = {columnGakka, columnGakunen, columnClass, columnNo, columnSex, columnName, column_R_No}
        LV_User.Columns.AddRange(stHead)

    End Sub

    '*******************************************************************************
    '機能：データベースから該当データをリストビューにセット
    '　　：該当データがないときMsgBox表示する
    '　　：該当データ 0件 終了 
    '*******************************************************************************
    Private Sub DataSet_LV_User()
        ' Searches Ｔ＿生徒 for the typed name in either 生徒氏名 or ふりがな and loads the matches into
        ' LV_User, sorted by 学科, 学年, クラス, 性別 and 出席番号, then selects the first row.
        Dim SQL As String
        Dim WRSQL As String
        Dim WRNAME As String
        Dim idx_K As Long

        '********************************
        ' 利用者リストビュー項目セット
        '********************************

        ' WHERE 句用の名前を作る
        WRNAME = ""
        ' Puts a space before every character so each gap can later become a wildcard; "山田"
        ' becomes " 山 田".
        For idx_K = 1 To Len(txt_Name.Text)
            WRNAME = WRNAME & " " & Mid(txt_Name.Text, idx_K, 1)
        Next

        LV_User.Items.Clear()

        ' WHERE 句に付け加える名前を作る
        WRNAME = "*" & WRNAME & "*"

        ' Both the inserted spaces and any typed half-width or full-width spaces become %, so "* 山
        ' 田*" turns into "*%山%田*". An empty name would give "**", which matches every student.
        WRNAME = Replace(WRNAME, " ", "%")        '半角
        WRNAME = Replace(WRNAME, "　", "%")        '全角

        ' Swapping * for % gives "%%山%田%", which means the characters must appear in this order
        ' with anything allowed between them.
        Dim NamePattern As String = Replace(WRNAME, "*", "%")
        ' The furigana pattern is converted to katakana and then to half-width, so typed "やまだ"
        ' becomes "%%ﾔ%ﾏ%ﾀﾞ%" and matches ふりがな values written in half-width katakana.
        Dim KanaPattern As String = Replace(StrConv(StrConv(WRNAME, VbStrConv.Katakana), VbStrConv.Narrow), "*", "%")

        WRSQL = " 生徒氏名 LIKE @SeitoShimei"
        WRSQL += " OR "
        WRSQL += "ふりがな LIKE @Furigana"

        SQL = "SELECT "
        SQL += "生徒番号, "
        SQL += "学科, "
        SQL += "学年, "
        SQL += "クラス, "
        SQL += "出席番号, "
        ' 性別 code '1' shows as 男, '2' shows as 女, and any other value, including NULL, shows as an
        ' empty cell.
        SQL += "CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END AS 性別_男女,"
        SQL += "生徒氏名, "
        SQL += "ふりがな "
        SQL += "FROM Ｔ＿生徒 "
        SQL += "WHERE " & WRSQL & " "
        SQL += "ORDER BY Ｔ＿生徒.学科 ASC,Ｔ＿生徒.学年 ASC,Ｔ＿生徒.クラス ASC,Ｔ＿生徒.性別 ASC, 出席番号 ASC "

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@SeitoShimei", NamePattern)
            oCommand.Parameters.AddWithValue("@Furigana", KanaPattern)
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()

            ' With no match, the message uses hiragana wording for School_Mode 0 and kanji wording
            ' otherwise, the list stays cleared from above, and Exit Try still passes through
            ' Finally.
            If oDataReader.HasRows = False Then
                If School_Mode = 0 Then
                    MsgBox("ばんごうのせいとは、いません", MsgBoxStyle.Critical, Me.Text) ' ダイアログ表示
                Else
                    MsgBox("該当するデータが存在しません。", MsgBoxStyle.Critical, Me.Text) ' ダイアログ表示
                End If
                If Not oDataReader Is Nothing Then
                    oDataReader.Close()         ' クローズ
                End If
                If Not oConn Is Nothing Then
                    oConn.Close()               ' クローズ
                End If
                Exit Try
            End If

            Dim KakudoushaName As String
            KakudoushaName = ""

            While oDataReader.Read()
                Select Case School_Mode

                    ' In School_Mode 0 the displayed name is the furigana turned into full-width
                    ' hiragana, so "ﾔﾏﾀﾞ" becomes "ヤマダ" and then "やまだ". A NULL or empty furigana
                    ' falls back to 生徒氏名.
                    Case 0
                        '確読者名にふりがな入れる為に追加。
                        If oDataReader.Item("ふりがな") Is DBNull.Value Then
                            KakudoushaName = CStr(oDataReader.Item("生徒氏名")).ToString
                        ElseIf oDataReader.Item("ふりがな") = "" Then
                            KakudoushaName = CStr(oDataReader.Item("生徒氏名")).ToString
                        Else
                            KakudoushaName = CStr(oDataReader.Item("ふりがな"))
                            KakudoushaName = StrConv(KakudoushaName, VbStrConv.Wide)
                            KakudoushaName = StrConv(KakudoushaName, VbStrConv.Hiragana)
                        End If

                    Case Else
                        KakudoushaName = CStr(oDataReader.Item("生徒氏名")).ToString   ' N=生徒名
                End Select

                ' The seven cells follow the Create_LV_User column order, so cell 5 is the
                ' displayed name and cell 6 is the 生徒番号 used as the user code.
                LV_User.Items.Add(New ListViewItem(New String() _
                    {oDataReader.Item("学科"), _
                    oDataReader.Item("学年"), _
                    oDataReader.Item("クラス"), _
                    oDataReader.Item("出席番号"), _
                    oDataReader.Item("性別_男女"), _
                    KakudoushaName, _
                     oDataReader.Item("生徒番号")}))
            End While


            If LV_User.Items.Count > 0 Then
                LV_User.Items(0).Selected = True          '最上位カーソル
            End If


        Catch ex As Exception
            ' On a query or read error the message is shown and Exit Sub leaves, but Finally still
            ' closes the shared reader and connection first.
            MsgBox(ex.Message)
            Exit Sub
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close() ' クローズ
            End If
            If Not oConn Is Nothing Then
                oConn.Close()       ' クローズ
            End If
            If Not oCommand Is Nothing Then
                oCommand.Parameters.Clear()
            End If
        End Try


    End Sub
    '*******************************************************************************
    '機能：マウスにより選択した項目をテキストボックスにセット
    '*******************************************************************************
    Private Sub LV_User_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_User.Click

        ' Copies the clicked row into the user fields. txt_Name is set before txt_Code because
        ' changing txt_Name raises txt_Name_TextChanged, which empties txt_Code and the detail
        ' boxes when a code is present; writing the code afterwards keeps it. Choosing Cancel at
        ' the overwrite prompt keeps the old fields but still hides the panel.
        Dim selectedItem As New ListViewItem()
        ' 選択された行中の項目をListViewItemに代入する．
        selectedItem = LV_User.SelectedItems.Item(0)

        If txt_Code.Text.Length > 0 Then
            If MsgBox("既に利用者コード入力されています。" & vbCrLf & _
                "上書きしますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Ok Then
                txt_Name.Text = selectedItem.SubItems(5).Text
                txt_Code.Text = selectedItem.SubItems(6).Text
                txt_Gakka.Text = selectedItem.Text
                txt_Gakka.Text = selectedItem.Text
                txt_Gakunen.Text = selectedItem.SubItems(1).Text
                txt_Class.Text = selectedItem.SubItems(2).Text
                txt_Bangou.Text = selectedItem.SubItems(3).Text
                ' The text matches what was just set, so no TextChanged is raised and the code
                ' written above stays.
                txt_Name.Text = selectedItem.SubItems(5).Text

            End If
        Else
            txt_Name.Text = selectedItem.SubItems(5).Text
            txt_Code.Text = selectedItem.SubItems(6).Text
            txt_Gakka.Text = selectedItem.Text
            txt_Gakunen.Text = selectedItem.SubItems(1).Text
            txt_Class.Text = selectedItem.SubItems(2).Text
            txt_Bangou.Text = selectedItem.SubItems(3).Text

        End If
        Panel_User.Visible = False

        ' When lbl_BookCode1 holds a book, focus moves to txt_Code and YoyakuUserSerch runs for
        ' the chosen user; otherwise focus goes to but_BookSearch.
        If lbl_BookCode1.Text.Trim <> "" Then
            txt_Code.Focus()
            YoyakuUserSerch()
            txt_Name.Focus()
        Else
            but_BookSearch.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Hides the user list without choosing anyone and returns focus to the name box.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' 中止 ' Panel Invisible
        Panel_User.Visible = False
        txt_Name.Focus()
    End Sub

    ''' <summary>
    ''' Escape closes the list the way Button1 does. Enter copies the selected row as LV_User_Click
    ''' does, and returns to txt_Code when no row is selected.
    ''' </summary>
    Private Sub LV_User_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV_User.KeyDown
        If e.KeyCode = Keys.Escape Then
            txt_Name.Focus()
            Panel_User.Visible = False
        End If
        If e.KeyCode = Keys.Enter Then

            If LV_User.SelectedItems.Count = 0 Then
                txt_Code.Focus()
                Exit Sub
            End If
            Dim selectedItem As New ListViewItem()
            ' 選択された行中の項目をListViewItemに代入する．
            selectedItem = LV_User.SelectedItems.Item(0)

            ' Same order as in LV_User_Click: the name is written first, so the TextChanged
            ' clearing happens before the code is written.
            If txt_Code.Text.Length > 0 Then
                If MsgBox("既に利用者コード入力されています。" & vbCrLf & _
                    "上書きしますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Ok Then
                    txt_Name.Text = selectedItem.SubItems(5).Text
                    txt_Code.Text = selectedItem.SubItems(6).Text
                    txt_Gakka.Text = selectedItem.Text
                    txt_Gakunen.Text = selectedItem.SubItems(1).Text
                    txt_Class.Text = selectedItem.SubItems(2).Text
                    txt_Bangou.Text = selectedItem.SubItems(3).Text

                End If
            Else
                txt_Name.Text = selectedItem.SubItems(5).Text
                txt_Code.Text = selectedItem.SubItems(6).Text
                txt_Gakka.Text = selectedItem.Text
                txt_Gakunen.Text = selectedItem.SubItems(1).Text
                txt_Class.Text = selectedItem.SubItems(2).Text
                txt_Bangou.Text = selectedItem.SubItems(3).Text
            End If
            Panel_User.Visible = False

            ' Instead of calling YoyakuUserSerch, focus moves to txt_Code and SendKeys queues an
            ' Enter keystroke, which arrives at txt_Code after this handler returns.
            If lbl_BookCode1.Text.Trim <> "" Then
                txt_Code.Focus()
                System.Windows.Forms.SendKeys.Send(Chr(13))
            Else
                but_BookSearch.Focus()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Any edit to the name while a user code is filled clears the code and the 学科, 学年, クラス and 番号
    ''' boxes, so a code picked for one name does not stay beside a different name.
    ''' </summary>
    Private Sub txt_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Name.TextChanged
        If txt_Code.Text.Length > 0 Then
            txt_Code.Text = ""
            txt_Gakka.Text = ""
            txt_Class.Text = ""
            txt_Gakunen.Text = ""
            txt_Bangou.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the pick list only when a name is typed and no code is set yet; when a code is
    ''' already present, Enter here does nothing.
    ''' </summary>
    Private Sub txt_Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Name.KeyDown

        If e.KeyCode = Keys.Enter Then

            If txt_Name.Text.Length > 0 And txt_Code.Text.Length = 0 Then
                e.Handled = False
                ' Panel Visible 
                Panel_User.Visible = True

                ' The panel is shown before the list is filled, so it stays visible even when the
                ' search finds nothing and shows its message.
                DataSet_LV_User()
                LV_User.Focus()


                ' Reselects the first row and repaints after focus moves to the list, so the
                ' highlight is drawn.
                If LV_User.Items.Count > 0 Then
                    LV_User.Items(0).Selected = True          '最上位カーソル
                    LV_User.Refresh()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' When Ukeire_Syousai is 1 and tblYoyaku has rows, focusing the grid moves the current cell to
    ''' column 0 of the current row and highlights that whole row.
    ''' </summary>
    Private Sub Grid_Yoyaku_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.GotFocus
        If Ukeire_Syousai = 1 And tblYoyaku.Rows.Count > 0 Then
            Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
        End If
    End Sub
    ''' <summary>
    ''' Uses hiragana captions for School_Mode 0 and hides the 学科 and 期限 fields; any other mode uses
    ''' kanji captions. LOCAL_MSG slots 1 to 13 are filled in both modes, slot 7 is empty in mode 0
    ''' where 学科 is hidden, and slots 8 to 13 are the same in both modes.
    ''' </summary>
    Private Sub Local_Msg_Set()
        If School_Mode = 0 Then
            Me.Text = "よやく"
            GroupBox1.Text = "よやくする人のばんごうをにゅうりょくしてください。"
            lbl_Code.Text = "ばんごう"
            lbl_Name.Text = "なまえ"
            lbl_Gakka.Visible = False
            txt_Gakka.Visible = False
            lbl_Gakunen.Text = "がくねん"
            lbl_Class.Text = "くみ"
            lbl_Bangou.Text = "ばんごう"
            GroupBox2.Text = "本のじょうほう"
            lbl_BookName.Text = "なまえ"
            lbl_Series.Text = "ｼﾘｰｽﾞめい"
            lbl_Author.Text = "かいたひと"
            but_Close.Text = "もどる"
            lbl_Kigen.Visible = False
            txt_Kigen.Visible = False

            LOCAL_MSG(1) = "よやくび"
            LOCAL_MSG(2) = "本のなまえ"
            LOCAL_MSG(3) = "ねん"
            LOCAL_MSG(4) = "くみ"
            LOCAL_MSG(5) = "ばんごう"
            LOCAL_MSG(6) = "なまえ"
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
        Else
            Me.Text = "予約"
            GroupBox1.Text = "利用する人の番号を入力して下さい。"
            lbl_Code.Text = "番号"
            lbl_Name.Text = "名前"
            lbl_Gakunen.Text = "学年"
            lbl_Class.Text = "組"
            lbl_Bangou.Text = "番号"
            GroupBox2.Text = "蔵書情報"
            lbl_BookName.Text = "書名"
            lbl_Series.Text = "シリーズ名"
            lbl_Author.Text = "著者"
            but_Close.Text = "戻る"

            LOCAL_MSG(1) = "予約日"
            LOCAL_MSG(2) = "書名"
            LOCAL_MSG(3) = "学年"
            LOCAL_MSG(4) = "組"
            LOCAL_MSG(5) = "番号"
            LOCAL_MSG(6) = "氏名"
            LOCAL_MSG(7) = "学科"
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
        End If

    End Sub

    Private Function Kintai(ByVal IN_B_CODE As Double) As Boolean

    End Function
    Private Function Joseki(ByVal IN_B_CODE As Double) As Boolean


    End Function
    Private Function Fumei(ByVal IN_B_CODE As Double) As Boolean


    End Function

End Class
