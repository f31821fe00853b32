' Looks up item, count and message data in SQL Server for the rental form, and writes the results
' into its labels, text boxes and module-level fields. The query methods share the form-level Cn,
' SQL and dr members. Each opens Cn when it is closed and closes it again before returning, so
' calls must run one at a time and most expect Cn to be closed on entry. GetBookInfo is the main
' path: it reads one item by 登録番号, applies the 帯出禁止フラグ check, fills the display and W_ fields,
' then counts reservations for the current guest. Errors are appended to SPJr_ERR.txt in the
' startup folder, and the method returns False, 0 or an empty string.
Imports System.Data.SqlClient
Imports System.IO


Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------------------------------
    '機能：資料情報のを検索する
    '返値：True:検索成功 False:検索失敗
    '備考：資料変更時に呼び出される
    '更新履歴：2018/02/14  貸出禁止処理変更
    '----------------------------------------------------------------------------------------------------
    Private Function GetBookInfo(ByVal IN_BOOK_NO As Double) As Boolean
        Dim strSql As String        'SQL文
        Dim strMessage As String    'メッセージ
        ' lngStartTime times each sub-step, and lngStartTime1 times the whole method for the Debug
        ' output in the Finally block.
        Dim lngStartTime As Integer = Environment.TickCount
        Dim lngStartTime1 As Integer = Environment.TickCount

        'SQL文の設定 
        strSql = "SELECT Ｔ＿図書詳細.書名"
        strSql += ",Ｔ＿図書詳細.ISBN"
        strSql += ",Ｔ＿図書詳細.本体価格"
        strSql += ",Ｔ＿図書詳細.著者名"
        strSql += ",Ｔ＿図書詳細.出版社"
        ' ISNULL keeps 頁数 from arriving as DBNull, so the page parsing further down normally sees
        ' text.
        strSql += ",ISNULL(Ｔ＿図書詳細.頁数,'')AS 頁数"
        strSql += ",Ｔ＿図書.分類記号"
        strSql += ",Ｔ＿図書.請求番号"
        strSql += ",Ｔ＿図書.ID"
        strSql += ",Ｔ＿図書.帯出禁止フラグ"
        strSql += ",Ｔ＿図書.除籍フラグ"
        '不明図書記載追加
        strSql += ",Ｔ＿図書.不明図書フラグ"
        '媒体種別対応
        strSql += ",Ｔ＿図書.媒体種別 "
        strSql += "FROM Ｔ＿図書 "
        strSql += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' IN_BOOK_NO is concatenated straight into the WHERE clause, so a value such as 1234
        ' produces "WHERE Ｔ＿図書.登録番号 = 1234".
        strSql += "WHERE Ｔ＿図書.登録番号 = " & IN_BOOK_NO
        Try
            'Ｔ＿図書テーブルの該当レコードを取得
            SQL.CommandText = strSql
            ' Cn is configured and opened only when it is Closed. An open Cn is reused with
            ' whatever connection SQL already has.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()

            'データが存在しない場合
            If dr.HasRows = False Then
                ' No matching item. The Finally block still runs on this early exit, so Cn is
                ' closed and the reservation count is still fetched whenever txt_GuestCode holds
                ' text.
                strMessage = m_LOCAL_MSG(17)
                Mssage.Text = strMessage
                Call Chenge_Color(2, 0) 'エラー表示に変更
                Call clsCommon2.WriteTraceLog(IN_BOOK_NO & "-" & Mssage.Text, Nothing)
                GetBookInfo = False
                Exit Function
            End If
            dr.Read()

            '帯出禁止資料の場合
            If m_gBaseInfo.NotToBeTakenOutFlag = True Then
                ' The item is blocked only when both the base setting NotToBeTakenOutFlag and the
                ' row's 帯出禁止フラグ are True. Guest type 2 skips the block entirely.
                If dr.Item("帯出禁止フラグ") = True Then
                    '図書館員の場合(貸出処理で帯出禁止でも貸し出し可能とする）
                    If CDbl(m_strGuestType) = 2 Then
                        '貸し出しを許可場合
                    Else
                        '生徒の場合
                        If CDbl(txt_GuestCode.Text) <> 0 Then
                            'エラーメッセージを表示する
                            Mssage.Text = m_LOCAL_MSG(20)
                            ' CDbl raises on a guest code that is not numeric. That lands in the
                            ' Catch block and returns False instead of reaching this error
                            ' display.
                            lbl_Simei2.Text = ""
                            lbl_siryoumei.Text = ""
                            lbl_action.Text = ""

                            Call Chenge_Color(2, 0) 'エラー表示に変更
                            clsCommon2.WriteTraceLog(IN_BOOK_NO & "-この資料は帯出禁止ですので、貸し出せません。", Nothing)
                            '----クリア処理------------------------------------
                            If Group_Code.Visible = True Then
                                txt_AllCode.Text = ""
                                txt_BooksCode.Text = ""
                                txt_AllCode.Focus()
                                txt_GuestCode.Text = ""
                            Else
                                txt_BooksCode.Text = ""
                                txt_BooksCode.Focus()
                            End If
                            ' Returns True even though no item was loaded, so callers cannot tell
                            ' a blocked item from a success by the return value alone.
                            GetBookInfo = True
                            Exit Function
                        End If
                    End If
                End If
            End If

            '情報保護フラグオン時は図書名を*に変換する
            If m_gBaseInfo.Information_Protect = True Then
                ' Under Information_Protect only the displayed title is masked.
                ' m_strBeforeBookName and W_書名 below still receive the real 書名.
                lbl_BookName.Text = "***************"
                Label3.Text = "**********"
            Else
                lbl_BookName.Text = CStr(dr.Item("書名")).ToString()
            End If
            ' Copies whatever lbl_BookName now shows, so the masked text also appears in
            ' lbl_siryoumei.
            lbl_siryoumei.Text = lbl_BookName.Text

            If dr.Item("請求番号") Is DBNull.Value Then
                lbl_Seikyu.Text = ""
                m_strBeforeSeikyu = ""
            Else
                lbl_Seikyu.Text = CStr(dr.Item("請求番号")).ToString()
                m_strBeforeSeikyu = dr.Item("請求番号")
            End If
            ' These m_strBefore fields record the last item read. FormInfoClear checks
            ' m_strBeforeBookNo to decide whether the item labels are kept.
            m_strBeforeBookNo = CStr(IN_BOOK_NO)
            m_strBeforeBookName = dr.Item("書名")

            '除籍フラグ
            Jyoseki = dr.Item("除籍フラグ")
            '不明図書フラグ
            cFumei = dr.Item("不明図書フラグ")

            'ID取得(変わり次第破棄)
            Id = dr.Item("ID")

            '媒体種別対応
            If dr.Item("媒体種別") Is DBNull.Value Then
                S_baitai = ""
            Else
                S_baitai = dr.Item("媒体種別")
            End If

            clsCommon2.WriteTraceLog(IN_BOOK_NO & "-" & lbl_BookName.Text, Nothing)

            ' IIf evaluates both branches, which is harmless here because reading the column never
            ' fails. Null columns default to an empty string or 0.
            W_ISBN = IIf(IsDBNull(dr("ISBN")), "", dr("ISBN"))
            W_本体価格 = IIf(IsDBNull(dr("本体価格")), 0, dr("本体価格"))
            W_著者名 = IIf(IsDBNull(dr("著者名")), "", dr("著者名"))
            W_出版社 = IIf(IsDBNull(dr("出版社")), "", dr("出版社"))
            If IsNull(dr("頁数")) = False Then
                ' Example: "１２３頁" is narrowed to "123頁", the regex strips the non-digits to leave
                ' "123", and W_頁数 becomes 123. Text with no digits gives "" and therefore 0.
                Dim strOLD As String = StrConv(CStr(dr("頁数")), VbStrConv.Narrow)
                strOLD = System.Text.RegularExpressions.Regex.Replace(strOLD, "[^0-9]", "")
                If strOLD <> "" Then
                    W_頁数 = CInt(strOLD)
                Else
                    W_頁数 = 0
                End If
            Else
                W_頁数 = 0
            End If
            W_分類記号 = IIf(IsDBNull(dr("分類記号")), "", dr("分類記号"))
            W_書名 = IIf(IsDBNull(dr("書名")), "", dr("書名"))


        Catch e As Exception
            Dim strErr As String
            ' The error text carries the current time, the full exception and the method name, and
            ' it is appended in the system default encoding.
            strErr = vbCrLf & vbCrLf & Now() & ":" & e.ToString & " :GetBookInfo"
            Dim sw As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(strErr)
            sw.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return False
        Finally
            ' Runs on every exit, including the early returns and the Catch path, so Cn is always
            ' closed before the reservation lookup opens its own connection from m_Connection.
            If Cn.State <> ConnectionState.Closed Then
                Cn.Close()
            End If
            '予約を取得する
            If txt_GuestCode.Text <> "" Then
                lngStartTime = Environment.TickCount
                ' YOYAKU_CNT is updated only when a guest code is entered. Otherwise it keeps its
                ' earlier value.
                YOYAKU_CNT = m_clsResql.getYayakuDataCount2(Id, txt_GuestCode.Text, m_Connection, Nothing)
                ' Elapsed milliseconds are the difference of two Environment.TickCount readings.
                Debug.WriteLine("GetYayakuDataCount2 ：" & (Environment.TickCount - lngStartTime).ToString() & "ミリ秒")
            End If

            lngStartTime = Environment.TickCount
            Debug.WriteLine("GetRentalOK_Count ：" & (Environment.TickCount - lngStartTime).ToString() & "ミリ秒")
            Debug.WriteLine("GetbookInfo ：" & (Environment.TickCount - lngStartTime1).ToString() & "ミリ秒")
            lngStartTime1 = Environment.TickCount
        End Try
        If Not Cn Is Nothing Then
            Cn.Close()
        End If
        ' Reached only when the Try block finishes without returning early, which means the item
        ' data was loaded successfully.
        GetBookInfo = True
    End Function

    '----------------------------------------------------------------------------------------------------
    '機能：本日貸し出せる冊数をテーブルから取得する
    '返値：貸出可能冊数（取得できない場合は0）
    '引数：ID  I  :ID
    '備考：なし
    '----------------------------------------------------------------------------------------------------
    Private Function GetRentalOK_Count(ByVal IN_BOOK_ID As Double) As Long
        ' Returns the 貸出可能冊数 value for one item ID from the Ｑ＿貸出可能冊数 view, or 0 when there is no
        ' row or on any error.
        Dim strSql As String   'SQL文
        Dim lngStartTime As Integer = Environment.TickCount

        '●SQL文を生成する
        strSql = "SELECT 貸出可能冊数 "
        strSql += "FROM Ｑ＿貸出可能冊数 "
        strSql += "WHERE ID=" & CStr(IN_BOOK_ID)

        Dim datRead As SqlDataReader
        Try
            SQL.CommandText = strSql
            ' Cn is opened without a state check, and SQL.Connection is not set here. The method
            ' therefore relies on an earlier call having bound SQL to Cn and on Cn being closed on
            ' entry. If Cn is already open, Open raises and the method returns 0.
            Cn.Open()
            datRead = SQL.ExecuteReader()
            If datRead.HasRows = False Then
                Return 0
            End If

            'データを取得する
            datRead.Read()
            ' CLng converts the column value. Only the first row is read if the view returns more
            ' than one.
            GetRentalOK_Count = CLng(datRead.Item("貸出可能冊数"))
        Catch sqlEx As Exception
            ' Unlike the other methods, this one also writes a trace log entry before appending to
            ' the error file.
            clsCommon2.WriteTraceLog(IN_BOOK_ID & "-GetRentalOK_Count ERROR", Nothing)
            Dim strErr As String

            strErr = vbCrLf & vbCrLf & Now() & ":" & sqlEx.ToString & " :GetRentalOK_Count"
            Dim sw As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(strErr)
            sw.Close()

            Return 0
        Finally
            If Cn.State <> ConnectionState.Closed Then
                Cn.Close()
            End If
        End Try
    End Function
    '----------------------------------------------------------------------------------------------------
    '機能：戻すをクリックで消えてしまった情報の初期化
    '返値：なし
    '引数：DEL_DATATABLE=True:情報クリア ,False:情報クリア後にgrid再表示
    '備考：なし
    '----------------------------------------------------------------------------------------------------
    Private Sub FormInfoClear(Optional ByVal DEL_DATATABLE As Boolean = True)

        ' The yellow message background is restored on every call, whatever DEL_DATATABLE is.
        Mssage.BackColor = Color.LightYellow

        ' True clears the guest, affiliation, history and item fields. False keeps them and only
        ' resets the book code and, depending on the message, the item labels.
        If DEL_DATATABLE = True Then
            'コード
            txt_AllCode.Text = ""
            txt_GuestCode.Text = ""

            '所属
            lbl_Gakka.Text = ""
            lbl_Gakunen.Text = ""
            lbl_Class.Text = ""
            txt_Simei.Text = ""
            Label3.Text = ""
            lbl_Simei2.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""

            'ヒストリー
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental

            txt_KojinMihenkyaku.Text = ""

            '個人情報
            txt_KojinKasidasi.Text = ""
            txt_KojinYoyaku.Text = ""
            txt_KojinEntai.Text = ""
            txt_Torioki.Text = ""

            '***************************
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            lbl1.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            '***************************
        End If

        '資料追加用
        txt_BooksCode.Text = ""

        '現在扱っている資料情報 →貸出操作済でもクリアされない様にする
        If Mssage.Text <> m_LOCAL_MSG(18) And Mssage.Text.Length <> 0 Then
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
        ElseIf m_strBeforeBookNo Is Nothing Then
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
        End If

        'ログ表示個所
        If m_gBaseInfo.RentalResultsIndication = 2 Then
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental
            dgHistory.CaptionText = ""
        Else
            If DEL_DATATABLE = True Then
                m_tblRental.Rows.Clear()
            End If
            dgHistory.DataSource = m_tblRental
            dgHistory.CaptionText = ""
        End If

    End Sub
    '----------------------------------------------------------------------------------------------------
    '機能：本日貸し出し冊数のみを別処理で取得です。
    '返値：本日貸し出し冊数
    '引数：なし
    '備考：なし
    '----------------------------------------------------------------------------------------------------
    Private Function getRentalDataCount_Today() As Integer
        ' Passes the form's Cn, m_oCommand and connection string to m_clsResql, which does the
        ' counting.
        getRentalDataCount_Today = m_clsResql.getRentalDataCount_Today(Cn, m_oCommand, m_Connection)
    End Function

    '----------------------------------------------------------------------------------------------------
    '機能：本日返却された冊数を取得する
    '返値：本日返却冊数
    '引数：opCnn  I  :SqlConnection（省略可能）
    '備考：なし
    '----------------------------------------------------------------------------------------------------
    Private Function getReturnDataCount(Optional ByVal opCnn As SqlConnection = Nothing) As Integer

        ' Counts Ｔ＿貸出 rows whose 貸出中フラグ is 0 and whose 返却年月日 equals today's date, formatted as a
        ' slash-separated year/month/day string.
        Dim SQLtoday As String = "SELECT COUNT(*) AS 本日返却冊数  "
        SQLtoday &= "FROM Ｔ＿貸出 "
        SQLtoday &= "WHERE 貸出中フラグ=0 "
        SQLtoday &= "AND 返却年月日='" & Format(Now(), "yyyy/MM/dd") & "'"

        Try
            ' A new command is created from Cn on each call and stored in SQL, replacing the
            ' command that the other methods also use.
            SQL = Cn.CreateCommand
            SQL.CommandText = SQLtoday
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If
            dr = SQL.ExecuteReader
            dr.Read()
            ' COUNT(*) always returns exactly one row, so reading a single row is enough.
            getReturnDataCount = dr.Item("本日返却冊数")
        Catch e As Exception
            Dim strErr As String
            strErr = vbCrLf & vbCrLf & Now() & ":" & e.ToString & " :getReturnDataCount"
            Dim sw As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(strErr)
            sw.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' This is the only method here that also shows the exception to the user in a message
            ' box before returning 0.
            MessageBox.Show(e.ToString & " :getReturnDataCount")
            getReturnDataCount = 0
        Finally
            ' The reader and Cn are closed in Finally on both paths, and closing them again after
            ' the Catch block has already done so does no harm.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State <> ConnectionState.Closed Then
                Cn.Close()
            End If
        End Try

    End Function

    '----------------------------------------------------------------------------------------------------
    '機能：メッセージを抽出する
    '返値：図書館員向けメッセージ
    '引数：なし
    '備考：
    '----------------------------------------------------------------------------------------------------
    Public Function GetLibraryMessage() As String
        Dim strSql As String   'SQL文
        Dim strMessage As String = ""

        ' The message area is cleared before the query, so it stays blank even when no rows are
        ' found.
        Mssage.Text = ""

        'SQL文の設定 
        strSql = "SELECT メッセージ "
        strSql += "FROM Ｔ＿メッセージ "
        ' ID=2 selects the library-staff messages. Every row with that ID is read, in 生徒番号 order.
        strSql += "WHERE ID=2 "
        strSql += "ORDER BY 生徒番号 ASC "

        Try
            ' ConnectionString is assigned and Cn is opened without a state check, so Cn must be
            ' closed on entry.
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = strSql
            Cn.Open()

            dr = SQL.ExecuteReader()

            If dr.HasRows = False Then
                Return ""
            End If
            ' Non-null messages are appended in row order with no separator, and null messages are
            ' skipped. For example, rows "A", null and "B" give "AB".
            While dr.Read
                If strMessage.Trim.Length <> 0 Then
                    strMessage = strMessage & ""
                End If
                If dr.Item("メッセージ") Is DBNull.Value Then
                Else
                    strMessage &= CStr(dr.Item("メッセージ")).ToString()
                End If
            End While

        Catch sqlEx As Exception
            Dim strErr As String
            strErr = vbCrLf & vbCrLf & Now() & ":" & sqlEx.ToString & " :GetLibraryMessage"
            Dim sw As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(strErr)
            sw.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return ""
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' An empty string comes back when there are no rows, when every row is null, or on an
        ' error.
        GetLibraryMessage = strMessage
    End Function

    '----------------------------------------------------------------------------------------------------
    '機能：メッセージを抽出する
    '返値：生徒向けメッセージ
    '引数：
    'Optional ByVal opCnn As SqlConnection  I/O:sqlConnection省略可能
    '備考：
    '----------------------------------------------------------------------------------------------------
    Public Function GetUserMessage(ByVal IN_STUDENT_NO As Double, Optional ByVal opCnn As SqlConnection = Nothing) As String
        Dim strSql As String   'SQL文

        Dim strMessage As String = ""

        ' Clears the shared message label first, just as GetLibraryMessage does.
        Mssage.Text = ""

        'SQL文の設定 
        strSql = "SELECT メッセージ "
        strSql += "FROM Ｔ＿メッセージ "
        ' ID=1 rows are the per-student messages, filtered by the number passed in. For example,
        ' 1234 adds "AND 生徒番号=1234".
        strSql += "WHERE ID=1 AND 生徒番号=" & IN_STUDENT_NO & " "
        strSql += "ORDER BY 生徒番号 ASC "
        Try
            ' Both branches open Cn only when it is Closed. An open Cn is simply attached to SQL.
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            SQL.CommandText = strSql
            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                Return ""
            End If

            While dr.Read
                If strMessage.Trim.Length <> 0 Then
                    strMessage = strMessage & ""
                End If
                ' As in GetLibraryMessage, the non-null rows are joined with no separator, so two
                ' rows "X" and "Y" return "XY".
                If Not dr.Item("メッセージ") Is DBNull.Value Then
                    strMessage &= CStr(dr.Item("メッセージ")).ToString()
                End If
            End While

        Catch e As Exception
            Dim strErr As String
            strErr = vbCrLf & vbCrLf & Now() & ":" & e.ToString & " :GetUserMessage"
            Dim sw As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(strErr)
            sw.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return ""

        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' The value is assigned only after the Finally block has closed the reader and Cn.
        GetUserMessage = strMessage
    End Function

End Class
