' Builds the in-memory loan lists shown for one borrower and edits single loan records.
' CreateRental_WK1 reads this year's loans and fills m_tblRental_WK1, giving each row a status
' mark and code. CreateRental_WK1_Kanendo reads another database, chosen by m_Connection_Kanendo,
' into m_tblRental_Kanendo. Both choose the borrower the same way: by student number when
' txt_GuestCode.Text is not "0", otherwise by the department, grade and class labels with student
' number 0. Both share the reader field dr and add to the counters m_iEntai, m_iKojinMihenkyaku
' and m_iKojinKasidasi, which neither method resets. Hensyu_Kasidasi deletes a loan or marks it as
' on loan again.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"

    '20200305 追加 

#End Region

#Region "教員用の貸出リスト作成処理"
    ''' <summary>
    ''' Joins loans to books and book details, then filters by borrower, loan state and the current
    ''' April-to-March year. It then classifies each row against today's date while appending to
    ''' m_tblRental_WK1.
    ''' </summary>
    Private Sub CreateRental_WK1()
        Dim Sqlstr As String                                 'SELECT文
        Dim iLineCnt As Integer = 0                          '行数
        Dim iCnt As Integer = 0                              'ループカウンタ
        Dim iTickCount As Integer                            'テストコード
        Dim iStudentNo As Double                             '20200304 ADD 追加
        Dim Range_From As String = ""
        Dim Range_To As String = ""
        Dim Range_Where As String = ""
        Dim Kikan As String = ""

        iTickCount = System.Environment.TickCount     'テストコード

        ' The number is concatenated into the SQL text as a literal, not passed as a parameter.
        iStudentNo = INSTUDENTNO                      '20200304 ADD 追加

        'データーテーブルをクリア
        m_tblRental_WK1.Rows.Clear()

        'The 1st step
        Sqlstr = "SELECT "
        ' The masked title keeps the alias 書名, so the reader loop below can read the same column
        ' in either mode.
        If m_gBaseInfo.Information_Protect = True Then
            Sqlstr = Sqlstr & "'**************' AS 書名, "
        Else
            Sqlstr = Sqlstr & "Ｔ＿図書詳細.書名, "
        End If
        Sqlstr = Sqlstr & "Ｔ＿貸出.登録番号, "
        Sqlstr = Sqlstr & "Ｔ＿貸出.貸出年月日, "
        Sqlstr = Sqlstr & "Ｔ＿貸出.返却予定日, "
        Sqlstr = Sqlstr & "T＿貸出.貸出中フラグ, "
        Sqlstr = Sqlstr & "Ｔ＿貸出.返却年月日, "
        Sqlstr = Sqlstr & "Ｔ＿図書.請求番号, "
        Sqlstr = Sqlstr & "Ｔ＿図書.分類記号, " + vbCrLf
        Sqlstr = Sqlstr & "Ｔ＿図書.図書記号, " + vbCrLf
        Sqlstr = Sqlstr & "Ｔ＿図書.巻冊記号, " + vbCrLf
        Sqlstr = Sqlstr & "Ｔ＿図書.別置記号, " + vbCrLf
        Sqlstr = Sqlstr & "Ｔ＿図書.媒体種別CD "

        ' The loop below builds its own image paths and never reads these columns; the @ImagePath
        ' parameter is added either way.
        If Me.Group_Code.Visible = True Then
            Sqlstr = Sqlstr & ",(@ImagePath + 'en.jpg') AS 延長 "
            Sqlstr = Sqlstr & ",(@ImagePath + 'tori.jpg') AS 取消 "
        End If

        Sqlstr = Sqlstr & "FROM (Ｔ＿貸出 "
        Sqlstr = Sqlstr & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        Sqlstr = Sqlstr & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        ' The group branch opens a parenthesis that is closed further down, just before ORDER BY,
        ' so the state and date filters stay inside it.
        If txt_GuestCode.Text <> "0" Then
            '生徒番号で検索
            Sqlstr = Sqlstr & "WHERE Ｔ＿貸出.生徒番号=" & iStudentNo & " "
        Else
            '学科・学年・クラスで検索
            Sqlstr = Sqlstr & "WHERE (Ｔ＿貸出.生徒番号=0 AND Ｔ＿貸出.学科=@Gakka " & _
                              "AND Ｔ＿貸出.学年=@Gakunen AND Ｔ＿貸出.クラス=@Class "
        End If

        ' This opens two parentheses and closes one; both following branches close the other.
        ' Setting 1 also admits returned loans, and any other value keeps only loans still out.
        Sqlstr = Sqlstr & "AND ((Ｔ＿貸出.貸出中フラグ= 1 ) "
        '貸出状況の表示が、貸出中のみでない場合
        If m_gBaseInfo.RentalResultsIndication = 1 Then
            Sqlstr = Sqlstr & "Or (Ｔ＿貸出.貸出中フラグ = 0 )) "
        Else
            Sqlstr = Sqlstr & " ) " + vbCrLf
        End If
        'add start 20171004
        Select Case Month(Now())
            ' Months 1 to 3 belong to the year that began the previous April. For month 2 of year
            ' Y the range is Y-1/04/01 to Y/03/31; for month 5 it is Y/04/01 to Y+1/03/31.
            Case 1 To 3
                Range_From = "'" & Year(DateAdd(DateInterval.Year, -1, Now())) & "/04/01'"
                Range_To = "'" & Year(Now()) & "/03/31'"
            Case 4 To 12
                Range_From = "'" & Year(Now()) & "/04/01'"
                Range_To = "'" & (Year(Now()) + 1) & "/03/31'"
        End Select
        ' Range_From and Range_To already carry quotes, so wrapping them again gives ''Y/04/01''.
        ' The Replace collapses each doubled quote back to one. Range_Where is never empty at this
        ' point, so the Replace always runs.
        Range_Where = " Ｔ＿貸出.貸出年月日 between '" & Range_From & "' and '" & Range_To & "' "
        If Range_Where <> "" Then
            Range_Where = Replace(Range_Where, "''", "'")
        End If
        Sqlstr = Sqlstr & " AND (" & Range_Where & ") " & vbCrLf
        'add end 20171004
        If txt_GuestCode.Text <> "0" Then
        Else
            Sqlstr = Sqlstr & " ) " + vbCrLf
        End If

        ' Flag ascending puts returned loans (0) before those still out, with the newest due dates
        ' first in each group.
        Sqlstr = Sqlstr & "ORDER BY Ｔ＿貸出.貸出中フラグ ASC, Ｔ＿貸出.返却予定日 DESC, Ｔ＿貸出.貸出年月日 DESC, Ｔ＿貸出.登録番号 ASC "

        '(0)ＤＢへの接続と問合せコマンドオブジェクト生成
        Try

            ' All four parameters are added on every call; those not named in the text are simply
            ' unused.
            SQL = Cn.CreateCommand
            SQL.CommandText = Sqlstr
            SQL.Parameters.AddWithValue("@ImagePath", If(Me.ImagePath, ""))
            SQL.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
            SQL.Parameters.AddWithValue("@Gakunen", lbl_Gakunen.Text)
            SQL.Parameters.AddWithValue("@Class", lbl_Class.Text)

            'コマンドオブジェクトを使って、データリーダーオブジェクトを生成
            '受け取りデータが1の時
            If (Cn Is Nothing) = True Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else

                ' A closed connection is attached and opened; an open one is reused as it is.
                If Cn.State = ConnectionState.Closed Then
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            iTickCount = System.Environment.TickCount     'テストコード

            ' The reader goes into the shared field dr, so the Catch and Finally blocks can close
            ' it.
            dr = SQL.ExecuteReader()

            '2)特別対応処理（ストアド呼び出し、自作関数呼出　など
            '3)データリーダーオブジェクトの内容をデータセットオブジェクトへコピー
            While dr.Read()

                ' Loans still out are compared by day only, with the time dropped. Past due gives
                ' "×" and code 1 and counts in m_iEntai. Due later gives "△" and code 3, and due
                ' today gives "△" and code 4; both count in m_iKojinMihenkyaku.
                If dr("貸出中フラグ") = True Then

                    'フラグをチェックし延長しているか
                    If Flg_Cancel = 1 Then
                        '期限が過ぎているもの
                        Dim dtwk As Date = VB.Format(dr("返却予定日"), "yyyy/MM/dd")
                        ' When Flg_Cancel is 1 each row carries both image paths (ten values); the
                        ' Else branch passes nine. Rows.Add fills columns in order, so each shape
                        ' has to match the columns of m_tblRental_WK1.
                        If dtwk < VB.Format(Now, "yyyy/MM/dd") Then
                            ' When the setting is 2 or more, no row is added, but the counters
                            ' below still increase.
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "×", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                System.String.Concat(Me.ImagePath, "en.jpg"), System.String.Concat(Me.ImagePath, "tori.jpg"), 1)
                            End If
                            ' AcceptChanges runs even when no row was added; it leaves every row
                            ' in the Unchanged state.
                            m_tblRental_WK1.AcceptChanges()
                            m_iEntai += 1
                        ElseIf dtwk > VB.Format(Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "△", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                System.String.Concat(Me.ImagePath, "en.jpg"), System.String.Concat(Me.ImagePath, "tori.jpg"), 3)
                            End If
                            m_tblRental_WK1.AcceptChanges()
                            m_iKojinMihenkyaku += 1
                        ElseIf dtwk = VB.Format(Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "△", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                System.String.Concat(Me.ImagePath, "en.jpg"), System.String.Concat(Me.ImagePath, "tori.jpg"), 4)
                            End If
                            m_tblRental_WK1.AcceptChanges()
                            m_iKojinMihenkyaku += 1
                        End If
                    Else
                        Dim dtwk As Date = VB.Format(dr("返却予定日"), "yyyy/MM/dd")
                        If dtwk < VB.Format(Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "×", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                System.String.Concat(Me.ImagePath, "en.jpg"), 1)
                            End If
                            m_tblRental_WK1.AcceptChanges()
                            m_iEntai += 1
                        ElseIf dtwk > VB.Format(Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "△", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                System.String.Concat(Me.ImagePath, "en.jpg"), 3)
                            End If
                            m_tblRental_WK1.AcceptChanges()
                            m_iKojinMihenkyaku += 1
                        ElseIf dtwk = VB.Format(Now, "yyyy/MM/dd") Then
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "△", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                System.String.Concat(Me.ImagePath, "en.jpg"), 4)
                            End If
                            m_tblRental_WK1.AcceptChanges()
                            m_iKojinMihenkyaku += 1
                        End If
                    End If
                Else
                    '返却済みのものは、貸出状況の表示設定が1のときのみ表示する
                    If m_gBaseInfo.RentalResultsIndication = 1 Then
                        ' iCnt counts only returned rows, so at most 36 of them (iCnt 0 to 35)
                        ' reach the table. Because of the sort order these are the first returned
                        ' rows read.
                        If iCnt <= 35 Then
                            If Flg_Cancel = 1 Then
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "○", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                                System.String.Concat(Me.ImagePath, "en.jpg"), System.String.Concat(Me.ImagePath, "tori.jpg"), 5)
                                m_tblRental_WK1.AcceptChanges()
                            Else
                                m_tblRental_WK1.Rows.Add(CStr(dr("書名")), CStr(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), "○", dr("返却年月日").ToString(), dr("請求番号").ToString(), _
                                                System.String.Concat(Me.ImagePath, "en.jpg"), 5)
                                m_tblRental_WK1.AcceptChanges()
                            End If
                            iCnt += 1
                        End If

                    End If
                End If
                ' Counts every row read, including rows kept out of the table.
                m_iKojinKasidasi += 1
            End While

            '４）データリーダーオブジェクトの廃棄
            dr.Close()

            ' Prints the time spent since the reader was started to the debug output only.
            Debug.WriteLine("CrRentalWK2 1：" & (System.Environment.TickCount - iTickCount).ToString() & "ミリ秒")

            iTickCount = System.Environment.TickCount     'テストコード

        Catch ex As Exception
            'エラーの内容をテキストファイル保存
            Dim strErr As String = vbNewLine & vbNewLine & Now & ":" & ex.ToString() & " :CreateRental_WK1"
            ' Errors are appended to SPJr_ERR.txt beside the executable, in the system default
            ' encoding. They are not rethrown, so the caller gets whatever rows were added before
            ' the failure.
            Dim sw As New System.IO.StreamWriter(System.String.Concat(Application.StartupPath, "\", "SPJr_ERR.txt"), True, System.Text.Encoding.Default)
            sw.Write(strErr)
            sw.Close()

            If dr Is Nothing = False Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        Finally
            ' Finally runs on both paths; closing again after the Catch has no further effect
            ' because of the state checks.
            If dr Is Nothing = False Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads loans from the database named by m_Connection_Kanendo, sorted by due date. Every row
    ''' is tagged "×" with code 0 and counted in m_iEntai.
    ''' </summary>
    Private Sub CreateRental_WK1_Kanendo()
        Dim Sqlstr As String 'SELECT文
        Dim iStudentNo As Double          '20200304 ADD 追加

        iStudentNo = INSTUDENTNO          '20200304 ADD 追加

        ' The schema is built only while the table has no columns, so the 取消 column is decided by
        ' Flg_Cancel on the first call.
        If m_tblRental_Kanendo.Columns.Count = 0 Then
            m_tblRental_Kanendo.Clear()
            m_tblRental_Kanendo.Columns.Clear()
            m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(String)))
            ' Stored as Double, which matches the CDbl conversion in the loop.
            m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(String)))
            If Flg_Cancel = 1 Then
                m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(String)))
            End If
            m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        End If

        'The 1st step
        Sqlstr = "SELECT "
        If m_gBaseInfo.Information_Protect = True Then
            Sqlstr = Sqlstr & "'**************' AS 書名, "
        Else
            ' ISNULL replaces missing values with '' so the CStr calls in the loop do not fail on
            ' DBNull.
            Sqlstr = Sqlstr & "ISNULL(Ｔ＿貸出.書名,'') AS 書名 , "
        End If
        Sqlstr = Sqlstr & "Ｔ＿貸出.登録番号, "
        Sqlstr = Sqlstr & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        Sqlstr = Sqlstr & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        Sqlstr = Sqlstr & "'×' AS 貸出フラグ, "
        ' The return date is not wrapped in ISNULL; the loop reads it with ToString, which yields
        ' "" for DBNull.
        Sqlstr = Sqlstr & "Ｔ＿貸出.返却年月日 AS 返却日 , "
        Sqlstr = Sqlstr & "ISNULL(Ｔ＿貸出.請求番号,'') AS 請求番号, "
        Sqlstr = Sqlstr & "0 AS 状況_LONG "
        Sqlstr = Sqlstr & "FROM Ｔ＿貸出 "

        If txt_GuestCode.Text <> "0" Then
            '生徒番号で検索
            Sqlstr = Sqlstr & "WHERE Ｔ＿貸出.生徒番号=" & iStudentNo & " "
        Else
            '学科・学年・クラスで検索
            Sqlstr = Sqlstr & "WHERE Ｔ＿貸出.生徒番号=0 AND Ｔ＿貸出.学科=@Gakka " & _
                              "AND Ｔ＿貸出.学年=@Gakunen AND Ｔ＿貸出.クラス=@Class "
        End If

        ' Settings 0 and -1 keep only loans still out whose due date is before today; any other
        ' setting keeps every loan for the borrower. Today is written as a yyyy/MM/dd literal.
        If m_gBaseInfo.RentalResultsIndication = 0 OrElse m_gBaseInfo.RentalResultsIndication = -1 Then
            Sqlstr = Sqlstr & "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        Sqlstr = Sqlstr & "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        '(0)ＤＢへの接続と問合せコマンドオブジェクト生成
        Try

            ' Uses its own command and connection, SQL2 and Cn2, but shares the reader field dr.
            SQL2 = Cn2.CreateCommand
            SQL2.CommandText = Sqlstr
            SQL2.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
            SQL2.Parameters.AddWithValue("@Gakunen", lbl_Gakunen.Text)
            SQL2.Parameters.AddWithValue("@Class", lbl_Class.Text)

            'コマンドオブジェクトを使って、データリーダーオブジェクトを生成
            '受け取りデータが1の時
            If Cn2 Is Nothing Then

                If Cn2.State = ConnectionState.Closed Then
                    Cn2.ConnectionString = m_Connection_Kanendo
                    SQL2.Connection = Cn2
                    Cn2.Open()
                End If
            Else

                ' The connection string is reassigned every time the connection is found closed.
                If Cn2.State = ConnectionState.Closed Then
                    Cn2.ConnectionString = m_Connection_Kanendo
                    SQL2.Connection = Cn2
                    Cn2.Open()
                Else
                    SQL2.Connection = Cn2
                End If
            End If

            ' The reader is not closed inside Try; the Finally block closes it.
            dr = SQL2.ExecuteReader()

            '2)特別対応処理（ストアド呼び出し、自作関数呼出　など
            '3)データリーダーオブジェクトの内容をデータセットオブジェクトへコピー
            While dr.Read()
                ' The row shapes follow the same rule as the schema: the 取消 image path is added
                ' only when Flg_Cancel is 1.
                If Flg_Cancel = 1 Then
                    m_tblRental_Kanendo.Rows.Add(CStr(dr("書名")), CDbl(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), CStr(dr("貸出フラグ")), dr("返却日").ToString(), CStr(dr("請求番号")), _
                    System.String.Concat(Me.ImagePath, "en.jpg"), System.String.Concat(Me.ImagePath, "tori.jpg"), 0)
                Else
                    m_tblRental_Kanendo.Rows.Add(CStr(dr("書名")), CDbl(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), CStr(dr("貸出フラグ")), dr("返却日").ToString(), CStr(dr("請求番号")), _
                    System.String.Concat(Me.ImagePath, "en.jpg"), 0)
                End If
                m_tblRental_Kanendo.AcceptChanges()
                m_iEntai += 1
            End While

        Catch ex As Exception
            'エラーの内容
            Dim strErr As String = vbNewLine & vbNewLine & Now & ":" & ex.ToString() & " :CreateRental_WK1_Kanendo"
            Dim sw As New System.IO.StreamWriter(System.String.Concat(Application.StartupPath, "\", "SPJr_ERR.txt"), True, System.Text.Encoding.Default)
            sw.Write(strErr)
            sw.Close()

            If dr Is Nothing = False Then dr.Close()
            If Cn2.State = ConnectionState.Open Then Cn2.Close()
        Finally
            If dr Is Nothing = False Then dr.Close()
            If Cn2.State = ConnectionState.Open Then Cn2.Close()
        End Try

    End Sub

#End Region

#Region "貸出処理"
    ''' <summary>
    ''' IN_Flag 1 deletes the matching loan, and 2 sets it as on loan again with no return date. Any
    ''' other value opens and closes the connection without running a statement.
    ''' </summary>
    Private Sub Hensyu_Kasidasi(ByVal IN_Flag As Integer, _
                                ByVal IN_RiyousyaNo As Double, _
                                ByVal IN_BookNo As Double, _
                                ByVal IN_HenkyakuYotei As DateTime, _
                                ByVal IN_Kasidasibi As DateTime, _
                                ByVal ROW_NO As Integer)

        Dim Sqlstr As String 'SELECT文

        ' Any runtime error jumps to err_rtn, which closes the connection and shows the message
        ' instead of raising it.
        On Error GoTo err_rtn

        'ＤＢへの接続と問合せコマンドオブジェクト生成
        Cn.ConnectionString = m_Connection
        SQL.Connection = Cn
        Cn.Open()

        Select Case IN_Flag

            Case 1
                'delete
                '貸出テーブルを生徒番号と登録番号、返却予定日、貸出年月日で検索し該当レコードがあればdelete
                If CStr(IN_RiyousyaNo) > 0 Then
                    Sqlstr = "DELETE FROM Ｔ＿貸出 "
                    Sqlstr = Sqlstr & "WHERE 生徒番号="
                    Sqlstr = Sqlstr & CStr(IN_RiyousyaNo) & " "
                    Sqlstr = Sqlstr & "AND 登録番号="
                    Sqlstr = Sqlstr & CStr(IN_BookNo) & " "
                    Sqlstr = Sqlstr & "AND 貸出年月日='"
                    Sqlstr = Sqlstr & Format(IN_Kasidasibi, "yyyy/MM/dd")
                    Sqlstr = Sqlstr & "' AND 返却予定日='"
                    Sqlstr = Sqlstr & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                Else
                    '生徒番号がない場合は学科・学年・クラスで検索
                    SQL.Parameters.Clear()
                    Sqlstr = "DELETE FROM Ｔ＿貸出 "
                    Sqlstr = Sqlstr & "WHERE 登録番号="
                    Sqlstr = Sqlstr & CStr(IN_BookNo) & " "
                    Sqlstr = Sqlstr & "AND 生徒番号=0 "
                    ' A blank label matches NULL or empty text; a blank grade matches only NULL.
                    If lbl_Gakka.Text.Trim() = "" Then
                        Sqlstr = Sqlstr & "AND (学科 IS NULL OR 学科='') "
                    Else
                        Sqlstr = Sqlstr & "AND 学科=@Gakka "
                        SQL.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text.Trim())
                    End If
                    If lbl_Gakunen.Text.Trim() = "" Then
                        Sqlstr = Sqlstr & "AND 学年 IS NULL "
                    Else
                        Sqlstr = Sqlstr & "AND 学年=@Gakunen "
                        SQL.Parameters.AddWithValue("@Gakunen", lbl_Gakunen.Text.Trim())
                    End If
                    If lbl_Class.Text.Trim() = "" Then
                        Sqlstr = Sqlstr & "AND (クラス IS NULL OR クラス='') "
                    Else
                        Sqlstr = Sqlstr & "AND クラス=@Class "
                        SQL.Parameters.AddWithValue("@Class", lbl_Class.Text.Trim())
                    End If
                    ' Both dates are written as yyyy/MM/dd literals, so only the day part of each
                    ' DateTime counts.
                    Sqlstr = Sqlstr & "AND 貸出年月日='"
                    Sqlstr = Sqlstr & Format(IN_Kasidasibi, "yyyy/MM/dd")
                    Sqlstr = Sqlstr & "' AND 返却予定日='"
                    Sqlstr = Sqlstr & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                End If

                SQL.CommandText = Sqlstr
                SQL.ExecuteNonQuery()
                ' Cleared after running so the next use of SQL starts with no parameters.
                SQL.Parameters.Clear()

            Case 2
                'update
                '貸出テーブルの貸出中フラグを"TRUE"にする
                Sqlstr = "UPDATE Ｔ＿貸出 SET 貸出中フラグ=1,返却年月日=Null "
                Sqlstr = Sqlstr & "WHERE 返却予定日="
                Sqlstr = Sqlstr & "'" & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                Sqlstr = Sqlstr & " AND 生徒番号="
                Sqlstr = Sqlstr & CStr(IN_RiyousyaNo) & " "
                Sqlstr = Sqlstr & "AND 登録番号="
                Sqlstr = Sqlstr & CStr(IN_BookNo) & " "
                Sqlstr = Sqlstr & "AND 貸出年月日="
                Sqlstr = Sqlstr & "'" & Format(IN_Kasidasibi, "yyyy/MM/dd") & "'"

                SQL.CommandText = Sqlstr
                SQL.ExecuteNonQuery()
                SQL.Parameters.Clear()

        End Select

        ' The normal path closes here, and Exit Sub keeps control from falling into err_rtn.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If

        'ファンクションの終了
        Exit Sub

' Reached only through On Error. It closes the connection if it is open and shows the error text
' in a message box.
err_rtn:
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If

        MsgBox(Err.Description)

    End Sub
#End Region

End Class
