' Handles one loan scan on the rental form. DataSetKasidasi requires a reader code, a book code
' and a resolved book name. It then runs a chain of refusal checks: items taken home unreturned,
' unknown items, items already lent, per-medium count limits, the rental period and duplicates. On
' a refusal it clears the inputs and returns. Reader code 0 goes through ClassRental_Insert and
' then delYoyaku; any other reader goes through Rental_Insert. ClassRental_Insert writes the loan
' row with a parameterised insert, updates the display, runs the reservation-deletion thread and
' refreshes the day's counts, sharing the form-level connection Cn and command SQL.
Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '貸出予約のＩＤ


    Private Sub DataSetKasidasi()

        Dim oDa As SqlDataAdapter
        Dim dtSet As DataSet
        Dim NenD2 As String
        ' The thread is created here but not started; it is handed to the insert method, which
        ' starts and joins it only after the insert step. A new Thread object is made on each call
        ' because a thread can be started only once.
        Dim thrdelYoyaku As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf delYoyaku))
        ' Readtxt and oldTime hold millisecond TickCount stamps used only for Debug timing.
        ' Readtxt is reset after each check, so each debug line shows the time of that check
        ' alone.
        Dim Readtxt As Integer = System.Environment.TickCount

        Dim oldTime As Integer = System.Environment.TickCount   '旧時間計算用

        ' If either code is empty, control reaches the matching Else and returns without touching
        ' focus.
        If Len(txt_GuestCode.Text) > 0 Then
            If Len(txt_BooksCode.Text) > 0 Then

                dtSet = New DataSet("貸出中")

                NenD2 = dtp_HenkouYotei.Text      '返却予定日

                ' An empty book name means the book code was not resolved, so nothing is lent.
                If lbl_BookName.Text = "" Then Exit Sub

                ' Records the scanned number from whichever input is in use: the combined field
                ' when it is visible, otherwise the book field.
                If txt_AllCode.Visible = True Then
                    m_strBeforeBookNo = txt_AllCode.Text
                Else
                    m_strBeforeBookNo = txt_BooksCode.Text
                End If

                ' The three lookups below share Cn, so it is opened here once and closed after
                ' them.
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    Cn.Open()
                End If

                '資料を返却しないで、持ち帰りのチェック
                If Joseki(Nothing) = True Then
                    Exit Sub
                End If
                Debug.WriteLine("DataSetKasi 1：" & (System.Environment.TickCount - Readtxt).ToString() & "ミリ秒")
                Readtxt = System.Environment.TickCount

                '資料が不明
                If Fumei(Nothing) = True Then
                    Exit Sub
                End If
                Debug.WriteLine("DataSetKasi 2：" & (System.Environment.TickCount - Readtxt).ToString() & "ミリ秒")
                Readtxt = System.Environment.TickCount

                '既に他の人が貸出中
                If CBool(SerachRental(Nothing)) = True Then
                    Exit Sub
                End If
                Debug.WriteLine("DataSetKasi 3：" & (System.Environment.TickCount - Readtxt).ToString() & "ミリ秒")
                Readtxt = System.Environment.TickCount

                'ロック解除
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If

                If SerachRental_K() = True Then Exit Sub

                ' Reader code "0" skips the per-medium limit checks and the message reset. It runs
                ' the period and duplicate checks in the block further down instead.
                If txt_GuestCode.Text <> "0" Then
                    '同じ本の複数冊貸し出し状態が可能だった場合
                    If m_gBaseInfo.Mediumcheck = True Then
                        ' The loop covers indexes 0 through m_iMediumCount inclusive and checks
                        ' the limit for each entry equal to the item's medium S_baitai. It does
                        ' not stop at a match, so every equal entry is checked. A False result
                        ' from SerchKasidasiSassuu refuses the loan.
                        For intMedium As Integer = 0 To m_iMediumCount
                            '貸出資料の媒体と同じならば
                            If m_strMedium(intMedium) = S_baitai Then
                                '媒体ごとの貸し出し数を制限している場合
                                If CBool(SerchKasidasiSassuu(m_strMedium(intMedium), Nothing)) <> True Then
                                    'Group_Codeがvisibleになっているのは、バーコードリーダーを使用している場合
                                    If Group_Code.Visible = False Then
                                        txt_GuestCode.Text = ""         '読者コードを初期化（クリア）する
                                        txt_BooksCode.Text = ""
                                        lbl_Simei2.Text = ""            '読者氏名を空白に
                                        lbl_siryoumei.Text = ""         '資料名を空白に
                                        lbl_action.Text = ""            '動作を空白に
                                        '読者コードにフォーカスをセット
                                        txt_GuestCode.Focus()
                                    Else
                                        txt_AllCode.Text = ""           '登録Noを初期化（クリア）する
                                        lbl_Simei2.Text = ""            '読者氏名を空白に
                                        lbl_siryoumei.Text = ""         '資料名を空白に
                                        lbl_action.Text = ""            '動作を空白に
                                        txt_AllCode.Focus()
                                    End If
                                    Exit Sub
                                End If
                            End If
                        Next

                        '媒体区分が空白だった場合
                        If S_baitai = "" Then
                            '媒体ごとの貸し出し数を制限している場合
                            If CBool(SerchKasidasiSassuu("", Nothing)) <> True Then
                                'Group_Codeがvisibleになっているのは、バーコードリーダーを使用している場合
                                If Group_Code.Visible = False Then
                                    txt_GuestCode.Text = ""         '読者コードを初期化（クリア）する
                                    txt_BooksCode.Text = ""
                                    lbl_Simei2.Text = ""            '読者氏名を空白に
                                    lbl_siryoumei.Text = ""         '資料名を空白に
                                    lbl_action.Text = ""            '動作を空白に
                                    '読者コードにフォーカスをセット
                                    txt_GuestCode.Focus()
                                Else
                                    txt_AllCode.Text = ""           '登録Noを初期化（クリア）する
                                    lbl_Simei2.Text = ""            '読者氏名を空白に
                                    lbl_siryoumei.Text = ""         '資料名を空白に
                                    lbl_action.Text = ""            '動作を空白に
                                    txt_AllCode.Focus()
                                End If
                                Exit Sub
                            End If
                        End If

                        '同じ本の複数冊貸し出し状態が不可能だった場合
                    ElseIf m_gBaseInfo.Mediumcheck = False Then
                        '媒体ごとの貸し出し数を制限している場合
                        If CBool(SerchKasidasiSassuu("", Nothing)) <> True Then
                            'Group_Codeがvisibleになっているのは、バーコードリーダーを使用している場合
                            If Group_Code.Visible = False Then
                                txt_GuestCode.Text = ""         '読者コードを初期化（クリア）する
                                txt_BooksCode.Text = ""
                                lbl_Simei2.Text = ""            '読者氏名を空白に
                                lbl_siryoumei.Text = ""         '資料名を空白に
                                lbl_action.Text = ""            '動作を空白に
                                '読者コードにフォーカスをセット
                                txt_GuestCode.Focus()
                            Else
                                txt_AllCode.Text = ""           '登録Noを初期化（クリア）する
                                lbl_Simei2.Text = ""            '読者氏名を空白に
                                lbl_siryoumei.Text = ""         '資料名を空白に
                                lbl_action.Text = ""            '動作を空白に
                                txt_AllCode.Focus()
                            End If
                            Exit Sub
                        End If

                    End If

                    'すでに貸し出している資料があし貸し出し可能の場合は以下を実行する
                    '2009.02.20追加
                    If Mssage.Text = m_LOCAL_MSG(28) OrElse Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) OrElse Mssage.Text = m_LOCAL_MSG(29) Then
                        Mssage.Text = ""
                    ElseIf Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
                        Mssage.Text = ""
                    End If

                    oldTime = System.Environment.TickCount

                    ' False means the rental period check refused. In the separate-field layout,
                    ' focus goes to the book field and then straight to the cleared reader field,
                    ' so the reader field ends up with focus.
                    If SerchRentalPeriod() = False Then
                        'Group_Codeがvisibleになっているのは、バーコードリーダーを使用している場合
                        If txt_AllCode.Visible = True Then
                            txt_AllCode.Text = ""  '読者コードを初期化（クリア）する
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""
                            txt_AllCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                            txt_GuestCode.Text = ""
                            txt_GuestCode.Focus()
                        End If
                        Exit Sub
                    End If
                    Debug.WriteLine("SerchRentalPeriod ：" & (System.Environment.TickCount - oldTime).ToString() & "ミリ秒")

                    If Serach_Same() = True Then
                        Exit Sub
                    End If

                    ' This figure is measured from the same oldTime as the previous line, so it
                    ' includes the rental period check time as well.
                    Debug.WriteLine("SerchDoitu ：" & (System.Environment.TickCount - oldTime).ToString() & "ミリ秒")

                End If

                ' The text is converted to a number for this comparison, so the reader code must
                ' be numeric at this point.
                If txt_GuestCode.Text = 0 Then

                    'Group_Codeがvisibleになっているのは、バーコードリーダーを使用している場合
                    If SerchRentalPeriod() = False Then
                        If txt_AllCode.Visible = True Then
                            txt_AllCode.Text = ""  '読者コードを初期化（クリア）する
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""
                            txt_AllCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                            txt_GuestCode.Text = ""
                            txt_GuestCode.Focus()
                        End If
                        Exit Sub
                    End If

                    If Serach_Same() = True Then
                        Exit Sub
                    End If

                    ' If ClassRental_Insert returns early (a range error or an insert exception),
                    ' the thread was never started. delYoyaku still runs directly on the next
                    ' line.
                    ClassRental_Insert(dtSet, oDa, thrdelYoyaku)

                    Call delYoyaku()

                Else
                    ' Every reader other than 0 is handled by Rental_Insert, which receives the
                    ' same unstarted thread.
                    Call Rental_Insert(dtSet, oDa, thrdelYoyaku)
                End If

            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        ' Final focus: the combined field in barcode mode; otherwise the book field if a reader is
        ' entered, else the reader field.
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            If txt_GuestCode.Text.Length > 0 Then
                txt_BooksCode.Focus()
            Else
                txt_GuestCode.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' CDec requires txt_BooksCode and txt_GuestCode to be numeric, and Nitiji_K must parse as a
    ''' date for the CDate after the insert.
    ''' </summary>
    Private Sub ClassRental_Insert(ByRef dtSet As DataSet, ByRef oDa As SqlDataAdapter, ByRef thrdelYoyaku As Threading.Thread)


        Dim SQL_Str As String

        Dim RetVal As Integer
        Dim strGakki As String
        Dim strKikan As String

        '貸し出し時間の作成 Add Start 2018.12.19
        m_strBeforeTime = System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute & ":" & System.DateTime.Now.Second
        '貸し出し時間の作成 Add End 2018.12.19

        '予約状況を表すオブジェクトを初期化（クリア）する
        Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")

        ' 貸出中フラグ is fixed at 1. Year, month and day are appended as literal integers from Now
        ' rather than passed as parameters.
        SQL_Str = "INSERT INTO Ｔ＿貸出 ( 登録番号, 生徒番号,貸出中フラグ, 貸出年月日,返却予定日,学科,学年,クラス,年,月,日,学期,期間範囲,時間) "
        SQL_Str = SQL_Str & "VALUES("
        SQL_Str = SQL_Str & "@BooksCode,"
        SQL_Str = SQL_Str & "@GuestCode,"
        SQL_Str = SQL_Str & "1, "
        SQL_Str = SQL_Str & "@Nitiji_K,"
        SQL_Str = SQL_Str & "@Nitiji_H, "
        SQL_Str = SQL_Str & "@Gakka,"
        SQL_Str = SQL_Str & "@Gakunen,"
        SQL_Str = SQL_Str & "@Class,"
        SQL_Str = SQL_Str & DatePart("yyyy", Now()) & ","
        SQL_Str = SQL_Str & DatePart("m", Now()) & ","
        SQL_Str = SQL_Str & DatePart("d", Now()) & ","
        '集計の設定値が初期化されていた場合
        If CStr(m_gBaseInfo.gTotal1.Total1Start) = "1900/01/01" Then
            strGakki = m_gBaseInfo.gTotal1.Total1Title
            '貸出月の設定 Change 2018.12.20
            strKikan = "0_" & Month(Now)
        Else
            ' Today's yyyy/MM/dd string is compared as text against each range's start and end
            ' strings, and the first range that contains it wins. The key is the first character
            ' of that range's title, "_" and the month, so a title starting with "2" in November
            ' gives "2_11". Text order matches date order only when CStr yields the same
            ' zero-padded yyyy/MM/dd form.
            If CStr(m_gBaseInfo.gTotal1.Total1Start) <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal1.Total1End) Then
                strGakki = m_gBaseInfo.gTotal1.Total1Title
                '貸出月の設定 Change 2018.12.20
                strKikan = m_gBaseInfo.gTotal1.Total1Title.Substring(0, 1) & "_" & Month(Now)
            ElseIf CStr(m_gBaseInfo.gTotal2.Total2Start) <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal2.Total2End) Then
                strGakki = m_gBaseInfo.gTotal2.Total2Title
                strKikan = m_gBaseInfo.gTotal2.Total2Title.Substring(0, 1) & "_" & Month(Now)
            ElseIf CStr(m_gBaseInfo.gTotal3.Total3Start) <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal3.Total3End) Then
                strGakki = m_gBaseInfo.gTotal3.Total3Title
                strKikan = m_gBaseInfo.gTotal3.Total3Title.Substring(0, 1) & "_" & Month(Now)
            ElseIf CStr(m_gBaseInfo.gTotal4.Total4Start) <= Format(Now(), "yyyy/MM/dd") And Format(Now(), "yyyy/MM/dd") <= CStr(m_gBaseInfo.gTotal4.Total4End) Then
                strGakki = m_gBaseInfo.gTotal4.Total4Title
                strKikan = m_gBaseInfo.gTotal4.Total4Title.Substring(0, 1) & "_" & Month(Now)
            Else
                ' When no range matches, the method returns before any insert, so no row is
                ' written, the thread is not started and the display is not changed.
                clsCommon2.WriteTraceLog("クラス別月別集計の範囲を超えています。基本情報の「クラス別月別集計」の範囲を確認してください。", Nothing)
                MessageBox.Show("クラス別月別集計の範囲を超えています。基本ソフトの「クラス別月別集計」の範囲を確認してください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If
        ' Closes the VALUES list after the literal day value.
        SQL_Str = SQL_Str & "@Gakki,@Kikan,@Time)"

        Try
            SQL.CommandText = SQL_Str
            ' SQL is a shared command, so parameters from earlier use are cleared first.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", CDec(txt_BooksCode.Text))
            SQL.Parameters.AddWithValue("@GuestCode", CDec(txt_GuestCode.Text))
            ' A Nothing date is sent as an empty string.
            SQL.Parameters.AddWithValue("@Nitiji_K", If(Nitiji_K, ""))
            SQL.Parameters.AddWithValue("@Nitiji_H", If(Nitiji_H, ""))
            SQL.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
            ' An empty grade is stored as 0; any other grade must be numeric for CDec.
            If lbl_Gakunen.Text = "" Then
                SQL.Parameters.AddWithValue("@Gakunen", 0)
            Else
                SQL.Parameters.AddWithValue("@Gakunen", CDec(lbl_Gakunen.Text))
            End If
            SQL.Parameters.AddWithValue("@Class", lbl_Class.Text)
            SQL.Parameters.AddWithValue("@Gakki", If(strGakki, ""))
            SQL.Parameters.AddWithValue("@Kikan", strKikan)
            SQL.Parameters.AddWithValue("@Time", m_strBeforeTime)
            ' SQL.Connection is set only when Cn was closed; if Cn was already open, SQL keeps
            ' whatever connection it already had.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            RetVal = SQL.ExecuteNonQuery()
            ' RetVal is the number of rows affected. A value of 0 or less is only logged, and
            ' execution still continues to the success display below.
            If RetVal <= 0 Then
                clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。", Nothing)
            Else
                clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-借りました。", Nothing)
            End If
        Catch ex As Exception
            ' On an exception, the SQL text is logged with it, the user is told to retry, the book
            ' inputs are cleared and the method returns. Finally still runs before the return.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。", Nothing)
            clsCommon2.WriteExceptionLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-貸出中にエラーになりました。" & vbCrLf & SQL_Str, ex)
            MessageBox.Show(Trim(txt_BooksCode.Text) & "　" & Trim(lbl_BookName.Text) & "の貸出中にエラーになりました。" & System.Environment.NewLine & _
                            "もう1度、貸出を行ってください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Beep()

            txt_AllCode.Text = ""
            txt_BooksCode.Text = ""

            Exit Sub
        Finally
            ' Runs on every path, including the Exit Sub in Catch, so Cn is never left open by
            ' this method.
            SQL.Parameters.Clear()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try


        '取り消しボタンがEnabled=Trueになっていた場合
        If Flg_Cancel = 1 Then btu_Torikesi.Enabled = True

        ' With Information_Protect set, names are masked, and the masked text is also what
        ' m_strBeforeSimei keeps.
        If m_gBaseInfo.Information_Protect = True Then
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
        ' The reader code is kept for the delRiyousya conversion below and for later screens.
        m_strBeforeGuest = txt_GuestCode.Text
        txt_BooksCode.Text = ""

        clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-" & lbl_action.Text, Nothing)

        '貸出の処理が無事に終了したので上記の初期化の続き
        '読者コード、貸し出しメディアをReadOnlyにする。
        '貸し出し中に来た読者コードでまた貸し出してしまわないようにReadOnlyに
        'フォーカスの設定ができないのでTabStopをFalseに設定
        txt_GuestCode.ReadOnly = True
        txt_GuestCode.Enabled = False
        txt_GuestCode.TabStop = False
        btn_Search.Enabled = False
        '凍結情報を初期化する

        delRiyousya = CDbl(m_strBeforeGuest)
        delId = Id

        ' Join blocks this thread until delYoyaku finishes, so the counts below are read after it
        ' has run.
        thrdelYoyaku.Start()
        thrdelYoyaku.Join()

        ' The loan date is stored in yyyy/MM/dd form; CDate throws if Nitiji_K is not a date.
        m_strBeforeSyoribi = Format(CDate(Nitiji_K), "yyyy/MM/dd")
        m_strBeforeSyori = lbl_Proc.Text

        ' Counts are shown with thousands separators, e.g. 1234 becomes "1,234".
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

        ' Focus returns to the scan field so the same reader can scan the next book.
        If txt_AllCode.Visible = True Then
            txt_AllCode.Focus()
        Else
            txt_BooksCode.Focus()
        End If

    End Sub

End Class
