' Builds the loan lists that the rental form shows for class-set lending, and decides whether to
' announce a waiting reservation. CreateRental_Class_WK3 and CreateRental_Class_WK4 each run one
' query on the loan, book and book-detail tables and fill a form-level DataTable with the same ten
' columns. CreateRental_Class merges the WK4 rows with the WK1 and Kanendo tables filled by other
' methods, sorts the result into m_tblRental and binds it to dgHistory. CreateYoyakuMessage checks
' the guest's earliest reservation and calls Junban to see whether that guest is first in line.
' Every query uses the form's shared SQL command, Cn connection and dr reader, opens Cn only when
' it is closed, and closes both in Finally.
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------
    '   機能    :   クラスセット時貸出一覧表示/再表示
    '   変数    :   IN_Gakka     -- 学科コード（無い時‘’以外を返す）
    '               IN_Gakunen   -- 学年（無い時0）
    '               IN_Class     -- クラス（無い時‘’以外を返す）
    '   戻り値  :   True / False     -- 一覧作成成功/失敗 
    '   備考    :   クラスセット時，貸出一覧を作成し，テーブルsをセットする.
    '               貸出表示フラグは全て表示：１,それ以外：０を指定する  
    '--------------------------------------------------------------------
    Public Function CreateRental_Class_WK3(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String) As Boolean

        Dim SQL_txt As String
        Dim gStr As String
        Dim YYYY As String
        Dim DATE_rental1 As String = ""
        Dim DATE_rental2 As String = ""

        '２０１７年２月１５日予約不可連動対応
        '閲覧中のテーブルをクリアする
        m_tblRental_WK3.Rows.Clear()
        ' Columns are defined only on the first call. Later calls keep the schema and lose only
        ' the rows cleared above. The column order must match the object arrays in the read loop,
        ' because rows are added by position.
        If m_tblRental_WK3.Columns.Count = 0 Then
            m_tblRental_WK3.Clear()
            m_tblRental_WK3.Columns.Clear()
            m_tblRental_WK3.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_WK3.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("取消", GetType(String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        ' When Information_Protect is True the title is replaced by asterisks. The book-detail
        ' join still runs, but no title reaches the grid.
        SQL_txt = "SELECT "
        If m_gBaseInfo.Information_Protect = True Then
            '図書詳細情報公開しない
            SQL_txt = SQL_txt & "'**************' AS 書名, "
        Else
            '図書詳細情報公開する
            SQL_txt = SQL_txt & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
        End If
        SQL_txt = SQL_txt & "Ｔ＿貸出.登録番号, "
        SQL_txt = SQL_txt & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        SQL_txt = SQL_txt & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "

        ' Every row from this query gets the ○ mark and display rank 5. WK4, by contrast, derives
        ' both from 貸出中フラグ.
        SQL_txt = SQL_txt & "'○' AS 貸出フラグ, "

        SQL_txt = SQL_txt & "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日, "
        SQL_txt = SQL_txt & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "
        SQL_txt = SQL_txt & "5 AS 状況_LONG "            '表示順位

        ''2019年07月26日サイト514対応
        SQL_txt = SQL_txt & "FROM (Ｔ＿貸出 "
        SQL_txt = SQL_txt & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        SQL_txt = SQL_txt & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        ' 生徒番号=0 selects loans made to a class rather than to a student. The parenthesis opened
        ' here is closed after the school-year condition.
        SQL_txt = SQL_txt & "WHERE (Ｔ＿貸出.生徒番号=0 "

        ' An empty 学科 drops the department filter, and @Gakka is then added below without being
        ' referenced. 学年 and クラス are always filtered.
        If IN_Gakka = "" Then
        Else
            SQL_txt = SQL_txt & "AND Ｔ＿貸出.学科=@Gakka "
        End If
        SQL_txt = SQL_txt & "AND Ｔ＿貸出.学年=@Gakunen "
        SQL_txt = SQL_txt & "AND Ｔ＿貸出.クラス=@Class "

        ' Leaves out loans whose 返却年月日 equals today's date, which is inlined as yyyy/MM/dd text
        ' rather than passed as a parameter.
        SQL_txt = SQL_txt & "AND Ｔ＿貸出.返却年月日<>'" & Format(Now, "yyyy/MM/dd") & "' "

        '貸出中     :   貸出中フラグ=1
        '貸出中以外 :   貸出中フラグ=0
        If m_gBaseInfo.RentalResultsIndication = 0 Then
            ' With RentalResultsIndication 0 only loans still out are listed. Any other value also
            ' lists returned loans from the school year.
            SQL_txt = SQL_txt & "AND Ｔ＿貸出.貸出中フラグ=1 "
        End If

        'ハーフエンド年度末で開始年・終了年取得
        YYYY = ""
        Dim gmonth As Integer = Month(Now)
        ' The school year runs April to March. In January to March of year Y the range is
        ' Y-1/04/01 to Y/03/31; from April onward it is Y/04/01 to Y+1/03/31.
        If gmonth >= 1 And gmonth <= 3 Then
            DATE_rental1 = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"                 '返却年月日
            DATE_rental2 = "'" & Year(Now) & "/03/31'"                 '返却年月日
        ElseIf gmonth >= 4 And gmonth <= 12 Then
            DATE_rental1 = "'" & Year(Now) & "/04/01'"                 '返却年月日
            DATE_rental2 = "'" & Year(Now) + 1 & "/03/31'"                 '返却年月日
        End If
        YYYY = " Ｔ＿貸出.貸出年月日 between '" & (DATE_rental1) & "' and '" & (DATE_rental2) & "' "

        If Not YYYY = "" Then
            ' DATE_rental1 and DATE_rental2 already carry their own quotes, so wrapping them again
            ' gives ''Y/04/01''. This Replace collapses each doubled quote back to one.
            YYYY = Replace(YYYY, "''", "'")
        End If
        ' The first closing parenthesis ends the date group and the second ends the WHERE group
        ' opened at 生徒番号=0.
        SQL_txt = SQL_txt & " AND (" & YYYY & ")) " & vbCrLf

        ' Newest loans come first, ties are broken by the earliest due date, then by registration
        ' number.
        SQL_txt = SQL_txt & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC,  Ｔ＿貸出.登録番号 ASC "

        Try
            'ＳＱＬ用意
            SQL.CommandText = SQL_txt
            SQL.Parameters.Clear()
            ' If(x, "") turns a Nothing argument into an empty string, so no parameter is given a
            ' null. 学年 is sent as text.
            SQL.Parameters.AddWithValue("@Gakka", If(IN_Gakka, ""))
            SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
            SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))

            'ＳＱＬ実行
            If Cn.State = ConnectionState.Closed Then
                ' The connection string and command binding are set only when Cn is closed. An
                ' already open Cn is reused as it is, yet Finally still closes it.
                Cn.ConnectionString = m_Connection               '2017.01.25 V6.0.5.1 
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            Do Until dr.Read() = False
                ' Values go in by position. 延長 and 取消 receive image file paths under ImagePath
                ' rather than query data, and 状況_LONG is copied from the reader without
                ' conversion.
                m_tblRental_WK3.Rows.Add(New Object() {CStr(dr("書名")), CDbl(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")) _
                                                       , CStr(dr("貸出フラグ")), CStr(dr("返却日")), CStr(dr("請求番号")) _
                                                       , ImagePath & "en.jpg", ImagePath & "tori.jpg", dr("状況_LONG")})
            Loop
            ' AcceptChanges marks the filled rows as unchanged, so the table holds no pending
            ' additions.
            m_tblRental_WK3.AcceptChanges()
            CreateRental_Class_WK3 = True

        Catch er As Exception
            ' Any failure, including a failed CStr or CDbl on a row, is appended with a timestamp
            ' to SPJr_ERR.txt in the startup folder. It is reported only through the False result,
            ' and rows added before the failure stay in the table.
            gStr = vbCrLf & vbCrLf & Now & ":" & er.ToString & " :CreateRental_Class_WK3"
            Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(gStr)
            sw.Close()

            CreateRental_Class_WK3 = False
        Finally
            ' Finally runs on success and on failure alike, closing the shared reader and
            ' connection so the next query here finds Cn closed.
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    '--------------------------------------------------------------------
    '   機能    :   クラスセット時貸出一覧表示/再表示
    '   変数    :   IN_Gakka     -- 学科コード（無い時‘’以外を返す）
    '               IN_Gakunen   -- 学年（無い時0）
    '               IN_Class     -- クラス（無い時‘’以外を返す）
    '   戻り値  :   True / False     -- 一覧作成成功/失敗 
    '   備考    :   クラスセット時，貸出一覧を作成し，テーブルsをセットする.
    '               貸出表示フラグは全て表示：１,それ以外：０を指定する 
    '               2017年2月15日　予約不可連動 Junban
    '--------------------------------------------------------------------
    Public Function CreateRental_Class_WK4(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String) As Boolean

        Dim SQL_txt As String
        Dim gStr As String
        '２０１７年２月１５日予約不可連動対応
        '閲覧中のテーブルをクリアする
        m_tblRental_WK4.Rows.Clear()
        ' The schema matches WK3 and the merged tables, because CreateRental_Class copies these
        ' rows into DataTable_WK by ItemArray.
        If m_tblRental_WK4.Columns.Count = 0 Then
            m_tblRental_WK4.Clear()
            m_tblRental_WK4.Columns.Clear()
            m_tblRental_WK4.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_WK4.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("取消", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If
        SQL_txt = "SELECT "
        If m_gBaseInfo.Information_Protect = True Then
            '図書詳細情報公開しない
            SQL_txt = SQL_txt & "'**************' AS 書名, "
        Else
            '図書詳細情報公開する
            SQL_txt = SQL_txt & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
        End If
        SQL_txt = SQL_txt & "Ｔ＿貸出.登録番号, "
        SQL_txt = SQL_txt & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        SQL_txt = SQL_txt & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "

        ' Loans still out are marked △ with rank 3, and returned ones ○ with rank 4.
        ' CreateRental_Class counts the △ rows into the unreturned total.
        SQL_txt = SQL_txt & "(CASE Ｔ＿貸出.貸出中フラグ WHEN 1 THEN '△' ELSE '○' END) AS 貸出フラグ, "

        SQL_txt = SQL_txt & "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日, "
        SQL_txt = SQL_txt & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "
        SQL_txt = SQL_txt & "(CASE Ｔ＿貸出.貸出中フラグ WHEN 1 THEN 3 else 4 END) AS 状況_LONG "            '表示順位

        ''2019年07月26日サイト514対応
        SQL_txt = SQL_txt & "FROM (Ｔ＿貸出 "
        SQL_txt = SQL_txt & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        SQL_txt = SQL_txt & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        ' The class filters are the same as in WK3: 生徒番号=0, an optional 学科, then 学年 and クラス.
        SQL_txt = SQL_txt & "WHERE (Ｔ＿貸出.生徒番号=0 "
        If IN_Gakka = "" Then
        Else
            SQL_txt = SQL_txt & "AND Ｔ＿貸出.学科=@Gakka "
        End If

        SQL_txt = SQL_txt & "AND Ｔ＿貸出.学年=@Gakunen "
        SQL_txt = SQL_txt & "AND Ｔ＿貸出.クラス=@Class "

        '当日のみ(貸出の貸出年月日，返却年月日)      ３０３    
        '貸出中のみ　フラグ=1

        SQL_txt = SQL_txt & "AND (Ｔ＿貸出.貸出年月日=" & "'" & Format(CDate(STR_DATES_RENTAL), "yyyy/MM/dd") & "' "

        ' Together with the line above, this keeps loans lent or returned on the day held in
        ' STR_DATES_RENTAL. That value must parse with CDate, and the conversion runs before the
        ' Try, so a bad value throws to the caller instead of being logged.
        SQL_txt = SQL_txt & "OR Ｔ＿貸出.返却年月日=" & "'" & Format(CDate(STR_DATES_RENTAL), "yyyy/MM/dd") & "') "

        SQL_txt = SQL_txt & "AND (Ｔ＿貸出.貸出中フラグ= 1 "

        ' A value of 1 adds returned loans; any other value keeps only loans still out. Both
        ' branches end with two parentheses, closing the flag group and the WHERE group.
        If m_gBaseInfo.RentalResultsIndication = 1 Then
            SQL_txt = SQL_txt & "OR Ｔ＿貸出.貸出中フラグ= 0 )) "
        Else
            SQL_txt = SQL_txt & " )) "
        End If

        ' Ascending 貸出中フラグ places returned loans, flag 0, ahead of loans still out, flag 1.
        SQL_txt = SQL_txt & "ORDER BY Ｔ＿貸出.貸出中フラグ ASC, Ｔ＿貸出.返却予定日 ASC, Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        Try
            'ＳＱＬ用意
            SQL.CommandText = SQL_txt
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Gakka", If(IN_Gakka, ""))
            SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
            SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))

            'ＳＱＬ実行
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection   '2017.01.25 V6.0.5.1 
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            Do Until dr.Read() = False
                m_tblRental_WK4.Rows.Add(New Object() {CStr(dr("書名")), CDbl(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")) _
                                                       , CStr(dr("貸出フラグ")), CStr(dr("返却日")), CStr(dr("請求番号")) _
                                                       , ImagePath & "en.jpg", ImagePath & "tori.jpg", dr("状況_LONG")})
            Loop

            m_tblRental_WK4.AcceptChanges()
            CreateRental_Class_WK4 = True

        Catch er As Exception
            ' Errors are logged to the same SPJr_ERR.txt file, and the table keeps whatever rows
            ' were read before the failure.
            gStr = vbCrLf & vbCrLf & Now & ":" & er.ToString & " :CreateRental_Class_WK4"
            Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(gStr)
            sw.Close()
            CreateRental_Class_WK4 = False
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function


    '--------------------------------------------------------------------
    '   機能    :   クラスセット時貸出一覧表示/再表示
    '   変数    :   IN_Gakka     -- 学科コード（無い時‘’以外を返す）
    '               IN_Gakunen   -- 学年（無い時0）
    '               IN_Class     -- クラス（無い時‘’以外を返す）
    '   戻り値  :   True / False     -- 一覧作成成功/失敗 
    '   備考    :   クラスセット時，貸出一覧を作成し，テーブルsをセットする.
    '               貸出表示フラグは全て表示：１,それ以外：０を指定する 
    '               2017年2月15日　予約不可連動 Junban
    '--------------------------------------------------------------------
    Public Function CreateRental_Class(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String) As Boolean
        Dim i As Integer
        Dim Table_View As DataTable
        Dim dv As DataView                  '20170305　順予約連動
        Dim reservet As Integer = 0            '20200825更新

        '--------------------------------------------------------------------
        'テーブル準備
        '--------------------------------------------------------------------
        '閲覧中のテーブルをクリアする
        ' The grid is unbound while its list is refilled and bound again after (Mono's DataGrid kept
        ' the old rows, and failed when Enter's move reached it).
        dgHistory.DataSource = Nothing
        ' The grid is unbound above so that clearing and refilling m_tblRental does not reach it
        ' until the rebind at the end.
        m_tblRental.Rows.Clear()
        DataTable_WK.Rows.Clear()

        ' Both tables get the WK schema, so rows can be copied by ItemArray into DataTable_WK and
        ' imported into m_tblRental.
        If m_tblRental.Columns.Count = 0 Then
            m_tblRental.Clear()
            m_tblRental.Columns.Clear()
            m_tblRental.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("取消", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If
        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()
            DataTable_WK.Columns.Add(New DataColumn("書名", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("請求番号", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("延長", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("取消", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If
        m_tblRental.Rows.Clear()

        m_tblRental_WK1.Rows.Clear()

        m_tblRental_Kanendo.Rows.Clear()

        DataTable_WK.Rows.Clear()

        ' The three counters are zeroed here and read again at the end, after the two calls below
        ' have run.
        m_iKojinKasidasi = 0
        m_iKojinMihenkyaku = 0
        m_iEntai = 0

        '２０１７年２月１５日予約不可連動対応
        Call CreateRental_WK1()

        '借入中以外で　（年度末）貸出準備  '2020年2月13日 変更
        Call CreateRental_WK1_Kanendo()

        DataTable_WK.Rows.Clear()
        ' m_tblRental_WK4 is only read here, not refilled, so CreateRental_Class_WK4 must run
        ' first for the day's class loans to appear. They go in ahead of the other sources.
        For i = 0 To (m_tblRental_WK4.Rows.Count - 1)
            '当日ペンディングしたものを直接表示
            DataTable_WK.Rows.Add(m_tblRental_WK4.Rows(i).ItemArray)
            '当日中請求・会計処理し貸出データが存在する　→(row["貸出中フラグ"] = "△"としてレコードを作成)
            If (m_tblRental_WK4.Rows(i)(4) = "△") Then reservet = reservet + 1       '20200825更新
        Next
        DataTable_WK.AcceptChanges()

        '＜年度末問題の為＞
        For i = 0 To (m_tblRental_Kanendo.Rows.Count - 1)
            ' Rows from the earlier school year are appended after the day's rows and before the
            ' WK1 rows.
            DataTable_WK.Rows.Add(m_tblRental_Kanendo.Rows(i).ItemArray)
        Next
        DataTable_WK.AcceptChanges()
        '借入中＜＞

        For i = 0 To (m_tblRental_WK1.Rows.Count - 1)
            DataTable_WK.Rows.Add(m_tblRental_WK1.Rows(i).ItemArray)
        Next
        DataTable_WK.AcceptChanges()

        Table_View = DataTable_WK.Clone()
        ' The DataView orders DataTable_WK by 貸出中フラグ ascending, then 返却年月日 descending, and each
        ' row is imported into m_tblRental in that order. The final order therefore depends on
        ' this sort, not on the order the rows were appended.
        dv = New DataView(DataTable_WK)    'DataView を作成
        dv.Sort = "貸出中フラグ,返却年月日 DESC"
        For Each DataRowView As DataRowView In dv
            m_tblRental.ImportRow(DataRowView.Row)
        Next
        ' Rebinding only after the import means the grid sees the complete sorted list at once.
        dgHistory.DataSource = m_tblRental

        ' With a guest code entered, the unreturned box shows three counts added together; for
        ' example, 2 unreturned, 1 overdue and 1 △ row display 4. Without a code every box is
        ' blanked, including txt_KojinYoyaku, which the other branch leaves as it was.
        If Len(txt_GuestCode.Text) > 0 Then
            txt_KojinKasidasi.Text = m_iKojinKasidasi.ToString
            txt_KojinMihenkyaku.Text = (m_iKojinMihenkyaku + m_iEntai + reservet).ToString       '20200825更新
            txt_KojinEntai.Text = m_iEntai.ToString
            txt_Torioki.Text = ""
        Else
            txt_KojinKasidasi.Text = ""
            txt_KojinMihenkyaku.Text = ""
            txt_KojinEntai.Text = ""
            txt_KojinYoyaku.Text = ""
            txt_Torioki.Text = ""
        End If

        ' The result is True on every path, so failures inside the called methods are not reported
        ' through it.
        Return True
    End Function


    ''' <summary>
    ''' Shows the reservation notice for the guest in m_strBeforeGuest when that guest's oldest
    ''' reservation is for a book not on loan and Junban confirms the guest is first in line. It
    ''' then sets Yoyaku_f.
    ''' </summary>
    Private Sub CreateYoyakuMessage()
        Dim QUERY As String
        Dim jyunban As Boolean
        Dim gStr As String
        '検索
        QUERY = "SELECT " & _
                "Ｔ＿図書詳細.書名, " & _
                "Ｔ＿図書.登録番号, " & _
                "(IIf([貸出中フラグ]=1,1,0)) AS 貸出中フラグ " & _
                "FROM (((Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) " & _
                "INNER JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) " & _
                "INNER JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) " & _
                "LEFT JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        ' The LEFT JOIN keeps books with no loan row. Their NULL 貸出中フラグ fails the IIf test and
        ' becomes 0, so they count as available just like returned books. Rows come back oldest
        ' reservation first.
        QUERY = QUERY & _
                "WHERE (((Ｔ＿予約.生徒番号)=@Guest) " & _
                "AND ((IIf([貸出中フラグ]=1,1,0))=0)) " & _
                "ORDER BY Ｔ＿予約.予約日 ASC"

        Try
            'ＳＱＬ用意
            SQL.CommandText = QUERY
            SQL.Parameters.Clear()
            ' A Nothing m_strBeforeGuest is sent as an empty string.
            SQL.Parameters.AddWithValue("@Guest", If(m_strBeforeGuest, ""))

            'ＳＱＬ実行

            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection   '2017.01.25 V6.0.5.1 
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()

            '読込
            If dr.HasRows = False Then
                ' Exit Sub inside Try still runs Finally, which closes the reader and the
                ' connection.
                Exit Sub
            End If

            '最初のレコードを読む
            dr.Read()

            ' Only the first row, the earliest reservation, is examined. With no rows the Sub
            ' returns before this read, so no message appears.
            If dr("貸出中フラグ") = 0 Then
                '予約一覧　　()
                If m_gBaseInfo.ReserveIndication = -1 Then
                    ' Junban takes Double parameters, so the registration number text and the
                    ' guest value are converted implicitly on this call.
                    jyunban = Junban(CStr(dr("登録番号")), m_strBeforeGuest)
                    '予約[連動]
                    If jyunban = True Then
                        '予約一覧[連動]
                        If m_gBaseInfo.ReserveIndication = -1 Then
                            '予約[(一覧)] フラグなし
                            If m_gBaseInfo.ReserveIndicationFlag = False Then
                                Mssage.Text = ""
                                Mssage.Text = m_LOCAL_MSG(31)
                                ' The two branches differ in the message text and the sound. This
                                ' one shows only m_LOCAL_MSG(31) and plays WAV3; the other adds
                                ' the title and number and plays WAV1.
                                Call Chenge_Color(4, 1)
                                Call PlaySound(Application.StartupPath & "\Wave\" & WAV3, 0, SND_ASYNC)
                            Else
                                '予約[最上段 ON]
                                If m_gBaseInfo.ReserveIndicationFlag = True Then
                                    Mssage.Text = ""
                                    '２０１２年１１月１６日
                                    If Len(CStr(dr("書名"))) > 16 Then
                                        ' A title longer than 16 characters is cut to its first
                                        ' 15. A 20-character title shows 15 characters, while a
                                        ' 16-character one shows in full.
                                        Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(dr("書名")).Substring(0, 15) & " / " & CStr(dr("登録番号"))
                                    Else
                                        Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(dr("書名")) & " / " & CStr(dr("登録番号"))
                                    End If
                                    Call Chenge_Color(4, 1)
                                    Call PlaySound(Application.StartupPath & "\Wave\" & WAV1, 0, SND_ASYNC)
                                End If
                            End If
                            ' This is set after either message branch, but only when Junban
                            ' returned True and ReserveIndication is -1.
                            Yoyaku_f = 1    '次のテキストボックスにフォーカスを移す
                        End If
                    End If
                End If
            End If

        Catch er As Exception
            ' The error is logged and the reader and connection are closed here. Finally repeats
            ' both closes, guarded by the null and state checks.
            gStr = vbCrLf & vbCrLf & Now & ":" & er.ToString & " :CreateYoyakuMessage"
            Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(gStr)
            sw.Close()
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally

            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the title behind BOOKNO has exactly one reservation, or when Riyousya
    ''' holds the earliest of several. It returns False when there are none, when someone else is
    ''' first, or on error.
    ''' </summary>
    Private Function Junban(ByVal BOOKNO As Double, ByVal Riyousya As Double) As Boolean
        Dim SQL_txt As String
        Dim Table_Rental As DataTable
        Dim gStr As String


        Junban = False

        SQL_txt = ""
        ''2018年02月14日　延長連動対応
        Table_Rental = New DataTable
        Table_Rental.Columns.Add(New DataColumn("ID", GetType(Double)))
        Table_Rental.Columns.Add(New DataColumn("予約日", GetType(String)))
        Table_Rental.Columns.Add(New DataColumn("生徒番号", GetType(Double)))
        ' The query filters on BOOKID, which is read right after YoyakuID(BOOKNO) is called and
        ' inlined into the SQL text.
        Call YoyakuID(BOOKNO)
        SQL_txt = SQL_txt & "SELECT Ｔ＿予約.予約日, Ｔ＿予約.ID, Ｔ＿予約.生徒番号 " & vbCrLf
        SQL_txt = SQL_txt & "FROM Ｔ＿予約 " & vbCrLf
        SQL_txt = SQL_txt & "WHERE Ｔ＿予約.ID= "
        SQL_txt = SQL_txt & BOOKID & " "
        ' GROUP BY merges reservation rows that repeat the same date, ID and student, so
        ' duplicates count once.
        SQL_txt = SQL_txt & "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.ID, Ｔ＿予約.生徒番号 " & vbCrLf
        SQL_txt = SQL_txt & "ORDER BY Ｔ＿予約.予約日 "

        Try
            'ＳＱＬ用意
            SQL.CommandText = SQL_txt

            'ＳＱＬ実行
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection   '2017.01.25 V6.0.5.1 
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            ' No reservation returns False. A Return inside Try still runs Finally.
            If dr.HasRows = False Then
                Return False
            End If
            '全レコードを読み込む
            Do Until dr.Read() = False
                Table_Rental.Rows.Add(New Object() {CDbl(dr("ID")), CStr(dr("予約日")), CDbl(dr("生徒番号"))})
            Loop
            Table_Rental.AcceptChanges()

            '任意＆予約日付
            If Table_Rental.Rows.Count = 1 Then
                ' A single reservation returns True whoever holds it. With several, only row 0,
                ' the earliest 予約日, is checked: reservations by students 12 then 7 give True for
                ' Riyousya 12 and False for 7. Both numbers pass through CStr and are compared as
                ' text.
                Return True
            Else
                If CStr(Table_Rental.Rows(0)(2)) = CStr(Riyousya) Then   'データ　生徒番号
                    Return True
                Else
                    Return False
                End If
            End If

        Catch er As Exception
            ' On an exception nothing is returned explicitly, so the result stays at the False set
            ' at the start.
            gStr = vbCrLf & vbCrLf & Now & ":" & er.ToString & " :Junban"
            Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(gStr)
            sw.Close()
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        Finally

            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function

End Class
