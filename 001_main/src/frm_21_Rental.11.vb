' Records a loan in the Ｔ＿貸出 table and runs the checks that decide whether a scanned item may be
' lent. The checks cover three things: whether the item is still on loan in the current or the
' prior-year database, whether this borrower has just borrowed and returned it, and how many loans
' the borrower has in the current April–March year. Every method shares the form-level Cn
' connection, SQL command and dr reader. Each opens the connection when it finds it closed, then
' closes it and clears parameters in Finally. The search functions return True after they have
' already reset the inputs, set the message and moved focus themselves.
Imports main.clsCommon2
Imports M_Button.M_Button
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "共通変数"

#End Region

#Region "2005.04.11 Add"
#End Region

#Region "クラス内で保持する貸出情報"

#End Region

#Region "削除準備"
#End Region


#Region "貸出冊数"
    Private Sub Rental_Insert(ByRef dtSet As DataSet, ByRef oDa As SqlClient.SqlDataAdapter, ByRef thrdelYoyaku As Threading.Thread)
        Dim W_SQL As String

        ' StartTime feeds only the Debug timing lines and is reset before each measured block.
        Dim StartTime As Integer = System.Environment.TickCount
        Dim Records As Integer = 0

        ' Hour, minute and second are joined without padding, so 9:05:03 is stored in 時間 as
        ' "9:5:3".
        m_strBeforeTime = Now.Hour & ":" & Now.Minute & ":" & Now.Second      '2008.06.19 Add ver1.36 時間と秒を追加する

        ' 1900/01/01 is the same value this method treats as "not set" when it tests Total1Start
        ' below.
        Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
        W_SQL = "INSERT INTO Ｔ＿貸出 ( 登録番号, 生徒番号,学科,学年,クラス,貸出中フラグ, 貸出年月日,返却予定日,年,月,日,学期,期間範囲,時間) "
        W_SQL = W_SQL & "VALUES("                                           '資料番号
        W_SQL = W_SQL & "@BooksCode,"
        W_SQL = W_SQL & "@GuestCode,"
        W_SQL = W_SQL & "@Gakka,"
        '2015.02.19 Add
        If m_strBeforeGakunen = "" Then
            W_SQL = W_SQL & "0,"
        Else
            W_SQL = W_SQL & "@Gakunen,"
        End If
        W_SQL = W_SQL & "@Class,"
        ' Flag 1 marks the row as on loan, which is what SerachRental2 searches for.
        W_SQL = W_SQL & "1, '"                                              '貸出中フラグ
        W_SQL = W_SQL & Nitiji_K & "','"                                    '貸出年月日
        W_SQL = W_SQL & Nitiji_H & "', "                                    '返却予定日
        ' Year, month and day come from Now, not from Nitiji_K, so they follow the clock even if
        ' 貸出年月日 holds another day.
        W_SQL = W_SQL & DatePart("yyyy", Now) & ","                         '年
        W_SQL = W_SQL & DatePart("m", Now) & ","                            '月
        W_SQL = W_SQL & DatePart("d", Now) & ",'"                           '日

        '2008.08.09 ver 1.43
        If CStr(m_gBaseInfo.gTotal1.Total1Start) = "1900/01/01" Then
            W_SQL = W_SQL & m_gBaseInfo.gTotal1.Total1Title & "','"         '学期
            W_SQL = W_SQL & "0_" & Month(Now) & "','"                       '期間範囲
        Else
            ' Dates are compared as yyyy/MM/dd strings, which sort in date order. Terms are tried
            ' 1 to 4 with inclusive ends, and the first match wins. 期間範囲 is the title's first
            ' character, an underscore and the month, so a title starting with "X" gives "X_11" in
            ' November.
            If Format(m_gBaseInfo.gTotal1.Total1Start, "yyyy/MM/dd") <= Format(Now, "yyyy/MM/dd") _
    And Format(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal1.Total1End, "yyyy/MM/dd") Then
                W_SQL = W_SQL & m_gBaseInfo.gTotal1.Total1Title & "','"      '学期
                W_SQL = W_SQL & m_gBaseInfo.gTotal1.Total1Title.Substring(0, 1) & "_" & Month(Now) & "','"     '期間範囲
            ElseIf Format(m_gBaseInfo.gTotal2.Total2Start, "yyyy/MM/dd") <= Format(Now, "yyyy/MM/dd") _
And Format(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal2.Total2End, "yyyy/MM/dd") Then
                W_SQL = W_SQL & m_gBaseInfo.gTotal2.Total2Title & "','"      '学期
                W_SQL = W_SQL & m_gBaseInfo.gTotal2.Total2Title.Substring(0, 1) & "_" & Month(Now) & "','"  '期間範囲
            ElseIf Format(m_gBaseInfo.gTotal3.Total3Start, "yyyy/MM/dd") <= Format(Now, "yyyy/MM/dd") _
And Format(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal3.Total3End, "yyyy/MM/dd") Then
                W_SQL = W_SQL & m_gBaseInfo.gTotal3.Total3Title & "','"      '学期
                W_SQL = W_SQL & m_gBaseInfo.gTotal3.Total3Title.Substring(0, 1) & "_" & Month(Now) & "','"  '期間範囲
            ElseIf Format(m_gBaseInfo.gTotal4.Total4Start, "yyyy/MM/dd") <= Format(Now, "yyyy/MM/dd") _
And Format(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal4.Total4End, "yyyy/MM/dd") Then
                W_SQL = W_SQL & m_gBaseInfo.gTotal4.Total4Title & "','"      '学期
                W_SQL = W_SQL & m_gBaseInfo.gTotal4.Total4Title.Substring(0, 1) & "_" & Month(Now) & "','"  '期間範囲
            Else
                ' When no term covers today, the method logs, shows the error and leaves before
                ' any insert, so nothing is recorded and the inputs stay as typed.
                WriteTraceLog("クラス別月別集計の範囲を超えています。基本情報の「クラス別月別集計」の範囲を確認してください。", Nothing)
                MessageBox.Show("クラス別月別集計の範囲を超えています。基本ソフトの「クラス別月別集計」の範囲を確認してください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        W_SQL = W_SQL & m_strBeforeTime & "')"                              '        2008.06.19 Add ver 1.36
        Try
            ' The shared command is reused, so the parameters are cleared before new ones are
            ' added, and cleared again in Finally.
            SQL.CommandText = W_SQL
            SQL.Parameters.Clear()
            ' CDec throws on non-numeric book or guest text, which lands in the Catch below.
            SQL.Parameters.AddWithValue("@BooksCode", CDec(txt_BooksCode.Text))
            SQL.Parameters.AddWithValue("@GuestCode", CDec(txt_GuestCode.Text))
            ' Appending "" turns Nothing into an empty string, so a value is always supplied.
            SQL.Parameters.AddWithValue("@Gakka", m_strBeforeGakka & "")
            If m_strBeforeGakunen <> "" Then
                SQL.Parameters.AddWithValue("@Gakunen", CDec(m_strBeforeGakunen))
            End If
            SQL.Parameters.AddWithValue("@Class", m_strBeforeClass & "")

            ' The connection is opened only when it is closed. An already open Cn is assumed to be
            ' attached to SQL.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection          'DBへの接続を開く
                SQL.Connection = Cn
                Cn.Open()
            End If

            ' A zero row count is only logged. Execution still continues to the display updates
            ' and counters after the Try.
            Records = SQL.ExecuteNonQuery
            If Records <= 0 Then
                WriteTraceLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-貸出に失敗しました。", Nothing)     '2008.11.12 WriteTraceLog Added
            Else
                WriteTraceLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-借りました。", Nothing)            '2008.11.12 WriteTraceLog Added

                ' With BankbookCK set, the loan is also passed to WriteBankbook, taking the time
                ' and date strings from dt.
                If BankbookCK Then
                    WriteBankbook(0, Nitiji_K, dt.ToString("HHmmss"), Nitiji_H, "", txt_GuestCode.Text, BankBookName, dt.ToString("yyyy/MM/dd"), 1, 1, BankBookClass, CStr(Int(txt_BooksCode.Text)), W_ISBN, W_書名 _
                    , W_本体価格, W_著者名, W_出版社, W_分類記号, W_頁数, Nothing)
                End If
                ' The book detail fields are cleared after each successful insert, so the next
                ' loan starts without them.
                W_ISBN = ""         'ISBN、書名、数量、出版社、頁数、分類記号、著者名、書名、本体価格 2005.05.10 Add
                W_本体価格 = 0
                W_著者名 = ""
                W_出版社 = ""
                W_頁数 = 0
                W_分類記号 = ""
                W_書名 = ""
            End If

        Catch ex As Exception

            ' On failure the method logs the SQL text with the exception and clears both code
            ' boxes so the scan must be repeated. It then exits, skipping the display and counter
            ' updates; Finally still closes the connection.
            If Cn.State = ConnectionState.Open Then Cn.Close()

            WriteTraceLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。", Nothing)
            WriteExceptionLog(txt_Simei.Text & "-" & txt_BooksCode.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。" & vbNewLine & W_SQL, ex)
            MessageBox.Show(Trim(txt_BooksCode.Text) & "　" & Trim(lbl_BookName.Text) & "の貸出中にエラーになりました。" & Environment.NewLine & "もう1度、貸出を行ってください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)    '2008.09.27 ver 1.44        もう１度、貸出を行ってください。を追加
            Beep()
            txt_AllCode.Text = ""       ''２００８．１０．１４　Ｖｅｒ１．４７　Add
            txt_BooksCode.Text = ""       ''２００８．１０．１４　Ｖｅｒ１．４７　Add
            Exit Sub
        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()
            SQL.Parameters.Clear()
        End Try


        ' Flg_Cancel set to 1 re-enables the cancel button once a loan exists to undo.
        If Flg_Cancel = 1 Then      ''２００８．０９．１４　Ｖｅｒ１．４２　Add
            btu_Torikesi.Enabled = True
        End If

        ' With Information_Protect on, the name and title are masked both on screen and in
        ' m_strBeforeSimei, which keeps the borrower's name for later use.
        If m_gBaseInfo.Information_Protect Then      ''２００８．０５．２７　Ｖｅｒ１．３３　Add

            lbl_Simei2.Text = "********"
            lbl_siryoumei.Text = "****************"
            Label3.Text = "**********"
            m_strBeforeSimei = "********"
        Else
            lbl_Simei2.Text = txt_Simei.Text
            lbl_siryoumei.Text = lbl_BookName.Text
            m_strBeforeSimei = lbl_Simei2.Text
        End If

        Label2.Text = "さんが"
        lbl_action.Text = m_LOCAL_MSG(13)

        m_strBeforeGuest = txt_GuestCode.Text                               'LOG用生徒番号

        ' When the single combined input box is hidden, the history grid is emptied and rebound
        ' after each loan.
        If Not txt_AllCode.Visible Then      '２００８．１０．１４　Ｖｅｒ１．４７　Change
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental
        End If

        txt_BooksCode.Text = ""

        '-------------------- 
        ' 削除依頼をセットする　　予約してる人がいた場合、予約が消える前に貸出処理がされてしまう
        delRiyousya = m_strBeforeGuest
        delId = Id

        Debug.WriteLine("Rental_Insert 1：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")
        '--
        StartTime = System.Environment.TickCount()
        ' Nitiji_K must parse as a date here; this line runs outside the Try.
        m_strBeforeSyoribi = Format(CDate(Nitiji_K), "yyyy/MM/dd")
        Debug.WriteLine("Rental_Insert 2：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")
        '--
        m_strBeforeSyori = lbl_Proc.Text

        StartTime = System.Environment.TickCount()
        ' The counts are refreshed after the insert so the totals include this loan.
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")        '貸出冊数
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")           '返却冊数（全期間）
        Debug.WriteLine("貸出冊数取得：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")

        '--
        delYoyaku()
    End Sub
#End Region


#Region "同一資料を２回目に読んだ時の処理"
    ''' <summary>
    ''' Returns True only when SerachDoitu reports -1, which also happens when no book code was
    ''' entered. It then shows m_LOCAL_MSG(25) and clears the book fields. Focus goes to the
    ''' combined box if it is visible. Otherwise it goes to the book box when the guest code is
    ''' read-only, or it clears the guest code and focuses it.
    ''' </summary>
    Private Function Serach_Same() As Boolean
        ' SerachDoitu only ever yields -1 or 0, so this is a two-way test.
        Dim W_返却中フラグ As Double
        W_返却中フラグ = SerachDoitu()
        If W_返却中フラグ = -1 Then
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(25)
            lbl_siryoumei.Text = ""                 '返却資料名
            Chenge_Color(2, 0)     'reading

            WriteTraceLog(Mssage.Text, Nothing)

            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            If txt_AllCode.Visible Then
                txt_AllCode.Focus()     '全て１つの窓の時はフォーカスを資料番号へ
            Else
                If txt_GuestCode.ReadOnly Then          ''２００８．１０．１４　Ｖｅｒ１．４７　rep
                    txt_BooksCode.Text = ""             ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                    txt_BooksCode.Focus()               ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                Else                                ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                    txt_GuestCode.Text = ""             ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                    txt_GuestCode.Focus()               ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                End If

            End If
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#Region "貸出履歴集計"
    ''' <summary>
    ''' Counts every loan row for the borrower dated inside the school year that holds today, and
    ''' writes the count to txt_KojinKasidasi. If the read fails, the box keeps its old value.
    ''' </summary>
    Private Sub SumRental(ByVal IN_利用者番号 As String)
        Dim W_SQL As String
        Dim W_YEAR01 As String            '検索日付の始まり
        Dim W_YEAR02 As String            '検索日付の終わり
        Dim W_KENSAKU As String           '検索内容
        Dim strMonth As Integer
        W_SQL = "SELECT Count(Ｔ＿貸出.登録番号) AS 登録番号のカウント "
        W_SQL = W_SQL & "FROM Ｔ＿貸出 "
        W_SQL = W_SQL & "WHERE Ｔ＿貸出.生徒番号=@Riyousya"
        W_YEAR01 = ""
        W_YEAR02 = ""
        W_KENSAKU = ""
        strMonth = Month(Now)

        '2008.08.19 Ver 1.40 Add
        If 1 <= strMonth And strMonth <= 3 Then
            W_YEAR01 = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01" & "'"
            W_YEAR02 = "'" & Year(Now) & "/03/31" & "'"
        ElseIf 4 <= strMonth And strMonth <= 12 Then
            W_YEAR01 = "'" & Year(Now) & "/04/01" & "'"
            W_YEAR02 = "'" & (Year(Now) + 1) & "/03/31" & "'"
        End If
        W_KENSAKU = " Ｔ＿貸出.貸出年月日 between '" & W_YEAR01 & "' and '" & W_YEAR02 & "' "
        If W_KENSAKU <> "" Then
            ' W_YEAR01 and W_YEAR02 already carry quotes and get wrapped again above, so the
            ' doubled quotes are collapsed back to single ones.
            W_KENSAKU = Replace(W_KENSAKU, "''", "'")
        End If
        W_SQL = W_SQL & " AND (" & W_KENSAKU & ") " & vbCrLf

        Try
            ' The connection string is set and the connection opened unconditionally, so this
            ' method expects Cn to be closed on entry.
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = W_SQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Riyousya", CDec(IN_利用者番号))

            Cn.Open()
            dr = SQL.ExecuteReader()
            If Not dr.HasRows Then
                Cn.Close()
                Exit Sub
            End If

            dr.Read()
            txt_KojinKasidasi.Text = dr.Item("登録番号のカウント")

        Catch ex As Exception
            ' Errors are appended with a timestamp and method tag to SPJr_ERR.txt in the startup
            ' folder; the user sees no message.
            Dim objStreamWriter As StreamWriter
            Dim strLog As String
            strLog = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :SumKasidasi"
            'ログファイルを開く
            objStreamWriter = New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objStreamWriter.Write(strLog)
            'ログファイルを閉じる
            objStreamWriter.Close()
            If Not (dr Is Nothing) Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Exit Sub
        Finally
            If Not (dr Is Nothing) Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            SQL.Parameters.Clear()
        End Try
    End Sub
#End Region

#Region "検索処理"
    ''' <summary>
    ''' Returns False when m_clsResql finds the item not on loan, so the item is free to lend.
    ''' Otherwise SerachRental2 loads the current borrower into txt_Seito_No. If that borrower is
    ''' the person scanning, the fields are cleared and True is returned. Otherwise the AutoReturn
    ''' setting decides between auto-returning the item and rejecting the scan.
    ''' </summary>
    Private Function SerachRental(Optional opCnn As SqlConnection = Nothing) As String
        'テーブル貸出を検索し該当データが無ければ資料登録を行う
        If m_clsResql.SerachRental(txt_BooksCode.Text, m_Connection, Nothing) Then
            SerachRental2(txt_BooksCode.Text, m_Connection, opCnn)          '2008.09.27 Add ver 1.44
            Dim TempGst As Double
            ' The round trip through Double normalises the code, e.g. "00123" becomes "123", so it
            ' matches the borrower number read from the database.
            TempGst = txt_GuestCode.Text
            txt_GuestCode.Text = CStr(TempGst)
            ' The Text-to-0 comparisons rely on VB converting the strings to numbers; a zero code
            ' on either side skips the same-borrower test.
            If txt_Seito_No.Text <> 0 And txt_GuestCode.Text <> 0 Then        '本IMAGE(貸出中の生徒番号)と入力した生徒番号が同じ
                If txt_Seito_No.Text = txt_GuestCode.Text Then
                    txt_BooksCode.Text = ""                         ''２００８．０８．２６　Ｖｅｒ１．４１　Add
                    lbl_BookName.Text = ""                          ''２００８．０８．２６　Ｖｅｒ１．４１　Add
                    lbl_siryoumei.Text = ""                         ''２００８．０８．２６　Ｖｅｒ１．４１　Add
                    lbl_Simei2.Text = ""                            ''２００８．０８．２６　Ｖｅｒ１．４１　Add
                    lbl_action.Text = ""                            ''２００８．０８．２６　Ｖｅｒ１．４１　Add
                    lbl_Seikyu.Text = ""                            ''２００８．０８．２６　Ｖｅｒ１．４１　Add
                    Return True
                End If
            End If

            If m_gBaseInfo.AutoReturn Then
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(23)        'この本はすでに貸出されています。
                Chenge_Color(1, 0)     'エラー
                ' If the automatic return succeeds, it becomes the previous action the cancel
                ' button can undo, the return count is refreshed, and False lets the new loan go
                ' ahead. If it fails, True stops the scan.
                If m_clsResql.DataSetAutomaticReturn(txt_BooksCode.Text, m_Connection) Then
                    btu_Torikesi.Enabled = True
                    m_strBeforeGuest = txt_GuestCode.Text
                    m_strBeforeSyoribi = Format(Now, "yyyy/MM/dd")
                    m_strBeforeBookNo = txt_BooksCode.Text
                    m_strBeforeSyori = lbl_Proc.Text
                    txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")        '返却冊数（全期間）
                    Return False
                Else
                    Return True
                End If
            Else
                ' With AutoReturn off, an item still on loan is refused. The book fields are
                ' cleared while m_strBeforeGuest keeps the guest code.
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(24)        'この資料に返却作業がされっていません。
                Chenge_Color(2, 0)     'reading

                WriteTraceLog(txt_BooksCode.Text & "-" & "この資料の返却処理ができていないため、貸出すことができません。".ToString, Nothing)

                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
                m_strBeforeGuest = txt_GuestCode.Text
                If txt_AllCode.Visible Then
                    txt_AllCode.Focus()
                Else
                    If txt_GuestCode.ReadOnly Then          ''２００８．１０．１４　Ｖｅｒ１．４７　rep
                        txt_BooksCode.Text = ""             ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                        txt_BooksCode.Focus()               ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                    Else                                ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                        txt_GuestCode.Text = ""             ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                        txt_GuestCode.Focus()               ''２００８．０８．２６　Ｖｅｒ１．４２　Add
                    End If

                End If
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the borrowers holding BooksCode with the on-loan flag set, and leaves the last row's
    ''' 生徒番号 in txt_Seito_No. With no rows, txt_Seito_No keeps whatever it held before. SerachRental
    ''' ignores the return value.
    ''' </summary>
    Private Function SerachRental2(ByVal BooksCode As String, ByVal sCnnString As String, Optional opCnn As SqlConnection = Nothing) As String        '2008.09.27 Add Ver 1.44
        Dim W_SQL = ""

        ' Only a single space is caught here. Other non-numeric codes reach CDec inside the Try
        ' and end in the Catch, which shows the exception text.
        If BooksCode = " " Then
            Return False
        End If
        W_SQL = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        W_SQL = W_SQL & "FROM Ｔ＿貸出 "                            '資料番号が
        W_SQL = W_SQL & "WHERE Ｔ＿貸出.登録番号 ="                 '同じで
        W_SQL = W_SQL & "@BooksCode" & " "                          '貸出中フラグが
        W_SQL = W_SQL & "And Ｔ＿貸出.貸出中フラグ = 1 "            '立っている
        W_SQL = W_SQL & "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"

        Try
            SQL.CommandText = W_SQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", CDec(BooksCode))
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                ' An already open connection is reused, with only SQL pointed at it.
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                Return False
            End If

            ' Every row overwrites the box, so with several open loans the last row read wins.
            Do While dr.Read()
                txt_Seito_No.Text = dr.Item("生徒番号")     '本IMAGE(貸出中の生徒番号)
            Loop
        Catch ex As Exception
            If Not (dr Is Nothing) Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(ex.ToString & " :SerachRental")
            Return False
        Finally
            If Not (dr Is Nothing) Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            SQL.Parameters.Clear()
        End Try
    End Function


    ''' <summary>
    ''' Makes the same decision as SerachRental, but against the prior-year database through
    ''' m_Connection_Kanendo. With AutoReturn on, the item is returned through Kanendo_Henkyaku and
    ''' False lets the loan continue. Otherwise the scan is refused and True is returned.
    ''' </summary>
    Private Function SerachRental_K() As Boolean
        ''２００８．０６．２１　Ｖｅｒ１．３７　変更　テーブル貸出を検索し該当データが無ければ資料登録を行う 

        If m_clsResql.SerachRental_K(txt_BooksCode.Text, m_Connection_Kanendo) Then
            If m_gBaseInfo.AutoReturn Then
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(23)        'この本はすでに貸出されています。
                Chenge_Color(1, 0)     'エラー
                Kanendo_Henkyaku(txt_BooksCode.Text, True)     '貸出中の資料の返却  ''２００８．０６．２１　Ｖｅｒ１．３７　add
                Return False
            Else
                Mssage.Text = ""
                Mssage.Text = m_LOCAL_MSG(24)        'この資料に返却作業がされっていません。
                Chenge_Color(2, 0)     'reading

                WriteTraceLog(txt_BooksCode.Text & "-" & Mssage.Text, Nothing)

                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
                If txt_AllCode.Visible Then
                    txt_AllCode.Focus()
                Else
                    If txt_GuestCode.ReadOnly Then
                        txt_BooksCode.Focus()
                    Else
                        txt_GuestCode.Focus()
                    End If

                End If
                Return True
            End If

        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Scans this borrower's rows for this book and returns -1 to refuse the scan or 0 to allow it.
    ''' Empty book code gives -1, and no rows gives 0. The first row with no return date ends the
    ''' scan: -1 if ReturntoRental is on, else 0. A row both lent and returned today gives -1 if
    ''' ReturntoRental is off, else 0. Any other row is skipped, and finishing the loop yields the
    ''' default 0.
    ''' </summary>
    Private Function SerachDoitu() As Double
        Dim W_SQL = ""


        If txt_BooksCode.Text = "" Then
            Return -1
        End If
        W_SQL = "Select Ｔ＿貸出.返却年月日,Ｔ＿貸出.貸出年月日 "
        W_SQL = W_SQL & "FROM Ｔ＿貸出 "                            '資料番号が
        W_SQL = W_SQL & "WHERE Ｔ＿貸出.登録番号 ="                 '同じで
        W_SQL = W_SQL & "@BooksCode" & " "
        W_SQL = W_SQL & "And Ｔ＿貸出.生徒番号 ="                   '同じで
        W_SQL = W_SQL & "@GuestCode" & " "
        Try
            SQL.CommandText = W_SQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", CDec(txt_BooksCode.Text))
            SQL.Parameters.AddWithValue("@GuestCode", CDec(txt_GuestCode.Text))
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection                  'DBへの接続を開く
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                Return 0
            End If
            Do While dr.Read()
                If dr.Item("返却年月日") Is DBNull.Value Then
                    If m_gBaseInfo.ReturntoRental Then
                        Return -1
                    End If
                    Return 0
                End If
                ' A guest code of 0 skips the same-day test, so such rows never refuse the scan.
                If txt_GuestCode.Text <> 0 Then
                    ' 2013.10.02 Add 同じ生徒が返却の次の日に、また同じ資料を借りようとした時に、貸出できない不具合対応----start--
                    ' ただし、同一人物が同じ日に、同じ資料を１回借りて、返却して、又同じ日に貸出を行なう時に、いつもの処理にて対応する
                    If Format(Now, "yyyy/MM/dd") = Format(dr.Item("返却年月日"), "yyyy/MM/dd") And Format(Now, "yyyy/MM/dd") = Format(dr.Item("貸出年月日"), "yyyy/MM/dd") Then
                        If Not m_gBaseInfo.ReturntoRental Then
                            Return -1
                        Else
                            Return 0
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
            ' A failed query is logged to SPJr_ERR.txt and returns 0, so an error counts as "not a
            ' repeat".
            Dim objStreamWriter As StreamWriter
            Dim strLog As String
            strLog = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :SerachDoitu"
            'ログファイルを開く
            objStreamWriter = New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            objStreamWriter.Write(strLog)
            'ログファイルを閉じる
            objStreamWriter.Close()
            If Not (dr Is Nothing) Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Return 0
        Finally
            If Not (dr Is Nothing) Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            SQL.Parameters.Clear()
        End Try
    End Function
#End Region


End Class
