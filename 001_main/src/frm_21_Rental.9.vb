' Handles the two scan fields of the rental form: a borrower code is checked and loaded with its
' history, and a book code is then lent to or returned from that borrower. Both handlers normalise
' the scanned text the same way before any lookup: full-width characters become half-width, the
' code is cut to 10 characters or loses its last character, an optional lookup may replace it, and
' it is capped by Shift_JIS byte count. The borrower handler stores the accepted code in
' m_strBeforeGuest. The book handler later rebuilds the history from that value, and it treats "0"
' as a class loan. lbl_Proc.Text holds the current mode and selects loan or return.
Option Strict On
Imports System.Text
Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------
    ' テキストイベント
    '---------------------------------------------------------------------------
    Private Sub txt_GuestCode_Validated(sender As Object, e As System.EventArgs) Handles txt_GuestCode.Validated

        '***************************************************
        '*概要：利用者OnLineイベント
        '***************************************************
        Dim StartTime As Integer = Environment.TickCount
        Dim strGuestCode As String

        Dim Entai_Value As Integer = Environment.TickCount

        Dim ENC As Encoding


        '予約フラグ初期化
        Yoyaku_f = 0
        Y_cnt = 0
        ' The library message is restored before any input check, so each scan starts from that
        ' text; it is replaced further down by the borrower's own message when one exists.
        Mssage.Text = T_LibraryMessage

        Chenge_Color(1, 0)
        ' An empty field ends the handler after the reset above and leaves the rest of the form as
        ' it was.
        If txt_GuestCode.Text.Length = 0 Then
            Exit Sub
        Else
            ' Full-width input is narrowed to half-width first, so the "F" prefix test and the
            ' numeric checks below see plain digits and letters.
            If IsHalf(txt_GuestCode.Text) = False Then
                txt_GuestCode.Text = StrConv(txt_GuestCode.Text, VbStrConv.Narrow)
            End If
            ' Codes starting with "F" act as function-key barcodes: a matching case runs the key's
            ' action, and every F code is then cleared and ends the handler before any database
            ' lookup.
            If txt_GuestCode.Text.Substring(0, 1) = "F" Then
                Select Case txt_GuestCode.Text

                    Case "F000000001"           ' F1
                        keyDownF1()
                    Case "F000000002"           ' F2
                        keyDownF2()

                    Case "F000000003"           ' F3

                    Case "F000000004"           ' F4
                        keyDownF4()

                    Case "F000000005"           ' F5
                        keyDownF5()
                    Case "F000000006"           ' F6
                        keyDownF6()

                    Case "F000000007"           ' F7
                        keyDownF7()
                    Case "F000000008"           ' F8

                    Case "F000000009"           ' F9

                    Case "F0000000010"          ' F10
                        keyDownF10()

                End Select

                txt_GuestCode.Text = ""
                Exit Sub
            End If

            ' A non-numeric code that is not an F code clears the borrower labels and the history,
            ' shows a message and leaves focus on the field; no database work is done.
            If IsNumeric(txt_GuestCode.Text) = False Then
                txt_GuestCode.Text = ""
                lbl_Gakka.Text = ""
                lbl_Gakunen.Text = ""
                lbl_Class.Text = ""
                '2003/01/07　変更　ニックネームに表示されているTORIOKI LABELを消す
                txt_Simei.Text = ""
                '2003/01/06　変更　ロット
                Mssage.Text = m_LOCAL_MSG(16)
                Label3.Text = ""
                Chenge_Color(2, 0)
                '利用者コード未入力でエンタったとき
                txt_GuestCode.Focus()

                '履歴クリア
                m_tblRental.Rows.Clear()
                ' Rebinding the emptied table makes the grid show no rows.
                dgHistory.DataSource = m_tblRental
                Exit Sub
            End If

            '基本情報　CD_FLG・・11桁より１０桁に変更する場合（True:１0桁）
            If CD_FLG = True Then
                ' With CD_FLG set, an 11-digit code such as 12345678901 is cut to its first 10
                ' characters, 1234567890.
                txt_GuestCode.Text = Mid(txt_GuestCode.Text, 1, 10)
            End If
            '入館管理　CD_FLG2・・カット処理　TRUE:最後の1桁をカット
            If Len(txt_GuestCode.Text) > 0 Then
                If CD_FLG2 = True Then
                    Cute_Len = Len(txt_GuestCode.Text)
                    ' The Len check above makes Cute_Len at least 1, so the length passed to Mid
                    ' is never negative; 1234567890 becomes 123456789, and a one-character code
                    ' becomes empty, which later leads to the branch that clears the history.
                    txt_GuestCode.Text = Mid(txt_GuestCode.Text, 1, Cute_Len - 1)
                End If
            End If

            '利用者コードの生成
            strGuestCode = ""
            ' When m_bOthersGuestNo1 is set, the scanned code is passed to SerchGuestNo; a
            ' non-empty result replaces it, and an empty result keeps the scanned code.
            If m_bOthersGuestNo1 = True Then

                strGuestCode = m_ClsSerchCute.SerchGuestNo(txt_GuestCode.Text)
                If strGuestCode <> "" Then
                    txt_GuestCode.Text = strGuestCode
                End If

                'バイト数を取得

                ENC = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' The byte count is taken in Shift_JIS: a code of 20 or more bytes is rebuilt from
                ' its first 20 bytes, so 25 half-width digits become their first 20; the caret is
                ' then moved to the end.
                If ENC.GetByteCount(txt_GuestCode.Text) > 19 Then
                    txt_GuestCode.Text = New String(ENC.GetChars(ENC.GetBytes(txt_GuestCode.Text), 0, 20))
                    txt_GuestCode.SelectionStart = Len(txt_GuestCode.Text)
                End If

            Else
                'バイト数を取得
                ENC = System.Text.Encoding.GetEncoding("Shift_Jis")


            End If

            ' Checked again because the lookup above may have put a non-numeric code in the field;
            ' the CDbl calls below rely on this check.
            If Len(txt_GuestCode.Text) > 0 Then
                If IsNumeric(txt_GuestCode.Text) = False Then
                    ' m_School_Mode 0 picks the kana-only wording of the same error; any other
                    ' value picks the kanji wording.
                    If m_School_Mode = 0 Then
                        MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    txt_GuestCode.Focus()
                    txt_GuestCode.Text = ""
                    Exit Sub
                End If
            End If
            '基本情報　CD_FLG・・11桁より１０桁に変更する場合（True:１0桁）
            If CD_FLG = True Then
                ' Applied a second time so that a code replaced by the lookup is also cut to 10
                ' characters.
                txt_GuestCode.Text = Mid(txt_GuestCode.Text, 1, 10)
            End If

            '２００３．０３　４行変更
            Try
                ' The shared connection is opened only if it is closed; the Finally block closes
                ' it again on every way out of the Try.
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If

                ' The field can be empty here only when the CD_FLG2 cut removed its single
                ' character; that case skips the lookup and goes to the clearing branch further
                ' down.
                If txt_GuestCode.Text.Length <> 0 Then
                    '２００３．０３　３行変更
                    If GetStudentInfo(txt_GuestCode.Text) = False Then
                        '２００７．０７　２行変更
                        m_tblRental.Clear()
                        ' GetStudentInfo returned False for an unknown borrower: every borrower,
                        ' book and count field is cleared, a message is shown, and the code is
                        ' logged before the field is emptied.
                        txt_AllCode.Text = ""
                        '2003/01/17  変更　あらかじめ履歴クリア
                        m_tblRental.Rows.Clear()
                        dgHistory.DataSource = m_tblRental
                        txt_BooksCode.Text = ""
                        txt_Simei.Text = ""
                        lbl_Gakka.Text = ""
                        lbl_Gakunen.Text = ""
                        lbl_Class.Text = ""
                        Label3.Text = ""

                        txt_KojinKasidasi.Text = ""
                        txt_KojinMihenkyaku.Text = ""
                        txt_KojinEntai.Text = ""
                        txt_KojinYoyaku.Text = ""
                        txt_Torioki.Text = ""
                        lbl_BookName.Text = ""
                        lbl_Seikyu.Text = ""
                        lbl_Simei2.Text = ""
                        Label2.Text = "さんが"
                        lbl_siryoumei.Text = ""
                        lbl_action.Text = ""
                        Mssage.Text = ""
                        Mssage.Text = Me.m_LOCAL_MSG(14)
                        Chenge_Color(2, 0)
                        ' The log line is written while txt_GuestCode still holds the rejected
                        ' code, because the next step clears it.
                        clsCommon2.WriteTraceLog(txt_GuestCode.Text & "-" & ("該当する利用者がいません。").ToString().ToString(), Nothing)
                        txt_GuestCode.Text = ""


                        ' When the group-code panel is visible, focus goes to the all-code field
                        ' instead of the borrower field.
                        If Group_Code.Visible = False Then
                            txt_GuestCode.Focus()
                        Else
                            txt_AllCode.Focus()
                        End If
                        Exit Sub
                    End If

                    ' StartTime is reset after each timing print, so each figure covers only the
                    ' section since the previous print.
                    Debug.WriteLine("処理時間 1：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
                    StartTime = Environment.TickCount
                    Debug.WriteLine("処理時間 2：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
                    StartTime = Environment.TickCount
                    '貸出履歴の作成
                    '２００３．０３　４行変更
                    If CreateRentalHistory(CDbl(txt_GuestCode.Text)) = False Then
                    End If
                End If
                Debug.WriteLine("処理時間 3：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
                StartTime = Environment.TickCount

                If Len(txt_GuestCode.Text) > 0 Then
                    ' The book handler rebuilds the history from this value after a loan or
                    ' return; the value "0" sends it down the class-loan path.
                    m_strBeforeGuest = txt_GuestCode.Text
                    ' The connection is opened again if it is closed at this point, because the
                    ' message, period and count lookups below run against it.
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = m_Connection
                        SQL.Connection = Cn
                        Cn.Open()
                    End If

                    '２００３．０３　資料案内（４行）
                    Mssage.Text = T_LibraryMessage
                    ' The borrower's own message is tried first; when GetUserMessage gives an
                    ' empty string, the library message set at the start is shown again.
                    U_LibraryMessage = ""
                    'リーダーメッセージ
                    U_LibraryMessage = GetUserMessage(CDbl(txt_GuestCode.Text), Nothing)
                    Mssage.Text = ""
                    Mssage.Text = U_LibraryMessage
                    If Mssage.Text = "" Then
                        Mssage.Text = ""
                        Mssage.Text = T_LibraryMessage
                    Else
                    End If

                    S_baitai = ""
                    ' When the message equals one of these fixed texts or text pairs, it is
                    ' blanked, so the reservation step below, which calls CreateMessage only on an
                    ' empty message, can write its own text.
                    If Mssage.Text = Me.m_LOCAL_MSG(28) OrElse Mssage.Text = Me.m_LOCAL_MSG(29) & Me.m_LOCAL_MSG(27) OrElse Mssage.Text = Me.m_LOCAL_MSG(29) OrElse Mssage.Text = Me.m_LOCAL_MSG(28) & Me.m_LOCAL_MSG(27) Then
                        Mssage.Text = ""
                    End If

                    Debug.WriteLine("処理時間 5：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
                    StartTime = Environment.TickCount
                    ' When SerchRentalPeriod returns False, the borrower is not kept: the all-code
                    ' layout clears the book labels, the individual layout clears the borrower
                    ' code, and the count checks are skipped.
                    If SerchRentalPeriod() = False Then
                        txt_BooksCode.Focus()
                        If txt_AllCode.Visible = True Then
                            txt_AllCode.Text = ""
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

                    ' With Mediumcheck on, the loan-count check is skipped; with it off, a False
                    ' result from SerchKasidasiSassuu empties the borrower field and ends the
                    ' handler.
                    If m_gBaseInfo.Mediumcheck = True Then
                        '<-媒体貸出の時？
                    ElseIf m_gBaseInfo.Mediumcheck = False Then

                        S_baitai = ""
                        If CBool(SerchKasidasiSassuu("", Nothing)) = False Then
                            txt_GuestCode.Text = ""
                            txt_GuestCode.Focus()
                            Exit Sub
                        End If
                        'あらかじめの予約があるか？
                    End If

                    Debug.WriteLine("処理時間 4：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
                    StartTime = Environment.TickCount

                    ' A reservation count other than "0" or empty loads the borrower's first
                    ' reservation; CreateMessage runs only if no message is left after the steps
                    ' above.
                    If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then
                        GetFirstYoyakuData(CDbl(txt_GuestCode.Text))
                        If Mssage.Text = "" Then
                            CreateMessage()
                        End If

                    End If
                Else
                    '履歴クリア
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    ' This branch is reached only when the code became empty, so the history and
                    ' form are cleared instead of loaded.
                    FormInfoClear(True)
                End If

                ' When the history has rows, the grid is rebound and its current row is selected
                ' again before the caption is set.
                If m_tblRental.Rows.Count = 0 Then
                    'レコードなしはCaptionクリア
                    dgHistory.CaptionText = ""
                Else
                    'レコードありはCaption表示
                    dgHistory.DataSource = m_tblRental
                    dgHistory.Select(dgHistory.CurrentCell.RowNumber)
                    dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, dgHistory.CurrentCell.ColumnNumber)
                    dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
                End If

                Debug.WriteLine("処理時間 6：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
                Debug.WriteLine("GuestCode_Validated：" & (Environment.TickCount - Entai_Value).ToString & "ミリ秒")
            Catch oExcept As Exception
                ' The error is shown to the user; the connection is closed here and, because of
                ' the state check, is not closed a second time in Finally.
                MessageBox.Show(oExcept.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                'コネクションがオープンであればクローズ
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If

            Finally
                '２００３．０３　追加
                If Cn.State = ConnectionState.Open Then
                    ' Finally also runs for the Exit Sub statements inside the Try, so the
                    ' connection is closed on each of those exits.
                    Cn.Close()
                End If
            End Try

            ' The timestamp is written only when the Try ends without an Exit Sub, because those
            ' exits skip this line.
            TextBox1.Text = CStr(Now)
        End If

    End Sub

    ''' <summary>
    ''' Handles a scanned book code in the mode shown by lbl_Proc: a loan to the current borrower,
    ''' or a return that finds the borrower from the book.
    ''' </summary>
    Private Sub txt_BooksCode_Validated(sender As Object, e As System.EventArgs) Handles txt_BooksCode.Validated
        '***************************************************
        '*概要：資料OnLineイベント
        '***************************************************
        Dim dblBooksCode As Double
        Dim strMessage1 As String

        Dim StartTime As Integer = Environment.TickCount
        Dim Star_Time1 As Integer = Environment.TickCount

        Dim Time_Start As Integer = Environment.TickCount

        ' The reservation flag is reset on every scan, including scans that end early.
        Yoyaku_f = 0
        txt_BooksCode.Text = txt_BooksCode.Text.Trim()
        ' An empty code, or one made of spaces only after trimming, clears the book name and
        ' request labels and ends the handler.
        If txt_BooksCode.Text = "" Then
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            Exit Sub
        End If

        strMessage1 = ""

        '基本情報　CD_FLG・・11桁より１０桁に変更する場合（True:１0桁）
        If CD_FLG = True Then
            ' Uses the same CD_FLG and CD_FLG2 truncation as the borrower handler, with the same
            ' examples.
            txt_BooksCode.Text = Mid(txt_BooksCode.Text, 1, 10)
        End If
        '入館管理　CD_FLG2・・カット処理　TRUE:最後の1桁をカット
        If Len(txt_BooksCode.Text) > 0 Then
            If CD_FLG2 = True Then
                Cute_Len = Len(txt_BooksCode.Text)
                txt_BooksCode.Text = Mid(txt_BooksCode.Text, 1, Cute_Len - 1)
            End If
        End If
        'XML版にはないもの　VB6にはある ※最新データを確実にとるため。
        If Group_Code.Visible = False Then

            ' In loan mode with the individual-code layout, a book scanned before any borrower is
            ' discarded and focus goes back to the borrower field.
            If (lbl_Proc.Text = m_LOCAL_MSG(10)) Then
                If txt_GuestCode.Text = "" Then
                    txt_BooksCode.Text = ""
                    txt_GuestCode.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' Only a half-width numeric code resets the reservation counters and converts the code. A
        ' non-numeric code falls through to the message below, which ends the handler.
        If Len(txt_BooksCode.Text) > 0 Then
            If (IsHalf(txt_BooksCode.Text) = False) Then
                txt_BooksCode.Text = StrConv(txt_BooksCode.Text, VbStrConv.Narrow)
            ElseIf Not IsNumeric(txt_BooksCode.Text) Then

            Else
                ' The counters are reset here, so any nonzero value read later in the loan branch
                ' has been set after this point.
                YOYAKU_CNT = 0
                RentalOK_CNT = 0
                '有効な資料番号の場合この処理を通る。
                dblBooksCode = CDbl(txt_BooksCode.Text)

            End If
        Else
            Exit Sub
        End If

        Dim strBookNo As String
        strBookNo = ""

        '資料コードの生成
        Dim ENC As Encoding
        ' Applies the same optional lookup and 20-byte Shift_JIS cap as the borrower code.
        If m_bOthersBookNo1 = True Then
            strBookNo = m_ClsSerchCute.SerchBookNo((txt_BooksCode.Text))
            If strBookNo <> "" Then
                txt_BooksCode.Text = strBookNo
            End If
            'バイト数を取得
            ENC = System.Text.Encoding.GetEncoding("Shift_Jis")

            If ENC.GetByteCount(txt_BooksCode.Text) > 19 Then
                txt_BooksCode.Text = New String(ENC.GetChars(ENC.GetBytes(txt_BooksCode.Text), 0, 20))
                txt_BooksCode.SelectionStart = Len(txt_BooksCode.Text)

            End If
        Else
            'バイト数を取得
            ENC = System.Text.Encoding.GetEncoding("Shift_Jis")

        End If


        '数値が入力されているかチェック
        If Not IsNumeric(txt_BooksCode.Text) Then
            ' strMessage1 is still empty at this point, so the first branch runs and shows the
            ' numeric-input message before focus returns to the field.
            Mssage.Text = strMessage1
            Chenge_Color(2, 0)
            '資料は数値
            If strMessage1.Length = 0 Then
                strMessage1 = "資料では数値を入力してください。"
                Mssage.Text = strMessage1
                Chenge_Color(2, 0)
            Else
                lbl_BookName.Text = ""
            End If
            txt_BooksCode.Focus()
            Exit Sub
        End If


        ' These timings are debug output only and do not affect the flow.
        Debug.WriteLine("BookValted 1：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
        StartTime = Environment.TickCount

        'バイト数を取得
        ENC = System.Text.Encoding.GetEncoding("Shift_Jis")

        Debug.WriteLine("BookValted 2：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
        StartTime = Environment.TickCount

        ''207/05 順番の変更
        Select Case lbl_Proc.Text

            ' Loan branch: look up the book, apply the reservation rules, write the loan, then
            ' refresh the history of the remembered borrower.
            Case m_LOCAL_MSG(10)    '貸出

                Star_Time1 = Environment.TickCount
                Debug.WriteLine("BookInfo：" & (Environment.TickCount - Star_Time1).ToString & "ミリ秒")

                ' A False result means no such book: the code is logged and cleared, and the
                ' borrower is kept for the next scan.
                If GetBookInfo(CDbl(txt_BooksCode.Text)) = False Then

                    lbl_BookName.Text = ("該当する資料がありません。").ToString()
                    Chenge_Color(2, 0)
                    clsCommon2.WriteTraceLog(txt_BooksCode.Text & "-" & ("該当する資料がありません。").ToString(), Nothing)
                    txt_BooksCode.Text = ""
                    lbl_Seikyu.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                End If

                ' YOYAKU_CNT is nonzero only when a reservation count was set after the reset
                ' above.
                If YOYAKU_CNT <> 0 Then

                    ' When Yoyaku_z returns 1, YoyakuBook2 checks the book against the borrower
                    ' number stored in Riyousya_Ck, and a False result blocks the loan; any other
                    ' return value shows a notice and plays a sound, but the loan still goes
                    ' ahead.
                    If Yoyaku_z() = 1 Then
                        Riyousya_Ck = CDbl(txt_GuestCode.Text)
                        If CBool(YoyakuBook2(CDbl(txt_BooksCode.Text))) = False Then
                            Mssage.Text = ""
                            Mssage.Text = "先に予約している利用者がいるので、貸出できません。"
                            Chenge_Color(2, 0)
                            clsCommon2.WriteTraceLog(txt_BooksCode.Text & "-" & Mssage.Text, Nothing)

                            ' After a blocked loan, the form and both code fields are cleared, and
                            ' focus goes to the first field of the active layout.
                            FormInfoClear(True)
                            If Group_Code.Visible = True Then
                                '全コード
                                txt_AllCode.Text = ""
                                txt_GuestCode.Text = ""
                                txt_BooksCode.Text = ""
                                txt_AllCode.Focus()
                            Else
                                '個別コード
                                txt_GuestCode.Text = ""
                                txt_BooksCode.Text = ""
                                txt_GuestCode.Focus()
                            End If

                            Exit Sub
                        End If
                    Else
                        strMessage1 = Me.m_LOCAL_MSG(18)
                        Mssage.Text = strMessage1
                        Chenge_Color(3, 1)
                        '音声
                        PlaySound(System.Windows.Forms.Application.StartupPath & "\Wave\SpWave3.WAV", 0&, SND_ASYNC)
                    End If
                End If

                ' When Mediumcheck is on, Return_Rental runs with the borrower type before the loan
                ' is written.
                If m_gBaseInfo.Mediumcheck = True Then
                    Call Return_Rental(CInt(m_strGuestType))
                End If

                Star_Time1 = Environment.TickCount
                ' DataSetKasidasi writes the loan; the history below is rebuilt after it, so the
                ' grid includes the new row.
                DataSetKasidasi()

                If m_strBeforeGuest <> "" Then
                    ' A remembered borrower of "0" marks a class loan: the class list and counts
                    ' are rebuilt from the stored department, year and class.
                    If CDbl(m_strBeforeGuest) = 0 Then
                        '選択クラス貸出処理
                        CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                        Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

                    Else
                        ' An empty borrower field clears the history and the form instead of
                        ' rebuilding them.
                        If txt_GuestCode.Text <> "" Then
                            '２００３．０３　４行
                            CreateRentalHistory(CDbl(m_strBeforeGuest))
                            If Group_Code.Visible = True Then
                                txt_AllCode.Focus()
                            Else
                                ' Focus is moved to the borrower field only when the grid holds
                                ' it, so scanning can continue.
                                If Me.ActiveControl.Name = "dgHistory" Then
                                    txt_GuestCode.Focus()
                                End If
                            End If
                        Else
                            '履歴クリア
                            m_tblRental.Rows.Clear()
                            dgHistory.DataSource = m_tblRental
                            FormInfoClear(True)
                            If Mssage.Text <> m_LOCAL_MSG(18) And Mssage.Text.Length <> 0 Then
                            End If
                        End If
                    End If
                End If
            ' Return branch: the book number is kept in m_strBeforeBookNo, and the borrower is
            ' found from the book.
            Case m_LOCAL_MSG(11)
                '返却はGoヤメテ

                If Len(txt_BooksCode.Text) > 0 Then
                    m_strBeforeBookNo = txt_BooksCode.Text
                Else
                    Exit Sub
                End If
                If (True) Then
                    StartTime = Environment.TickCount

                    Star_Time1 = Environment.TickCount

                    ' When GetRiyouysa returns False, Henkyaku_K is tried next; if both return
                    ' False, the book counts as not lent and everything is cleared.
                    If CBool(GetRiyouysa(CDbl(m_strBeforeBookNo))) = False Then

                        If CBool(Henkyaku_K(CDbl(m_strBeforeBookNo))) = False Then

                            txt_GuestCode.Text = ""
                            txt_Simei.Text = ""
                            lbl_Gakka.Text = ""
                            lbl_Gakunen.Text = ""
                            lbl_Class.Text = ""
                            lbl_BookName.Text = ""
                            Label3.Text = ""

                            ' The rows are cleared and the grid is refreshed without rebinding,
                            ' because it is still bound to the same table.
                            m_tblRental.Rows.Clear()
                            dgHistory.Refresh()

                            lbl_Simei2.Text = ""
                            lbl_siryoumei.Text = ""
                            lbl_action.Text = ""
                            txt_AllCode.Text = ""
                            '2003/01/06　変更　返却操作を行った際に、既貸出以外の場合であった場合の処理
                            txt_BooksCode.Text = ""
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""



                            Mssage.Text = ""
                            Mssage.Text = m_LOCAL_MSG(21)
                            Chenge_Color(2, 0)
                            clsCommon2.WriteTraceLog(m_strBeforeBookNo & "-" & ("読まれたバーコードの資料は貸し出されていません。").ToString(), Nothing)


                            '2003/01/16  変更　フォーカスをdgHistoryに移動後、資料コードに移動


                            If txt_AllCode.Visible = True Then
                                ' Focus passes through the grid before it settles on the code
                                ' field of the active layout.
                                dgHistory.Focus()
                                txt_AllCode.Focus()
                            Else
                                dgHistory.Focus()
                                txt_BooksCode.Focus()
                            End If

                            Exit Sub
                        Else
                            '２００３．０３　速度改善の為内容変更
                            m_strBeforeGuest = txt_GuestCode.Text
                            ' GetStudentInfo reloads the borrower details from the code the lookup
                            ' left in the borrower field.
                            GetStudentInfo(m_strBeforeGuest)
                            Kanendo_Henkyaku(CDbl(m_strBeforeBookNo), False)

                            Debug.WriteLine("GetRiyouysa ：" & (Environment.TickCount - Star_Time1).ToString & "ミリ秒")
                        End If

                    Else
                        Debug.WriteLine("GetRiyouysa ：" & (Environment.TickCount - Star_Time1).ToString & "ミリ秒")

                        Star_Time1 = Environment.TickCount
                        '２００３．０３　速度改善の為の内容変更
                        m_strBeforeGuest = txt_GuestCode.Text
                        GetStudentInfo(m_strBeforeGuest)

                        ' For a borrower found by GetRiyouysa, a False from Henkyaku_K records the
                        ' return through DataSetHenkyaku; otherwise Kanendo_Henkyaku handles it.
                        If CBool(Henkyaku_K(CDbl(m_strBeforeBookNo))) = False Then
                            DataSetHenkyaku(CDbl(m_strBeforeBookNo))
                        Else
                            Kanendo_Henkyaku(CDbl(m_strBeforeBookNo), False)
                        End If
                    End If

                    CreateMessage()


                    ' GetBookInfo runs again on the returned book before the reservation test. The
                    ' test passes when both counters are not zero and RentalOK_CNT is at most
                    ' YOYAKU_CNT: 1 and 2 pass, 0 and 0 fail, and 3 and 2 fail.
                    GetBookInfo(CDbl(m_strBeforeBookNo))
                    '予約部分
                    If (RentalOK_CNT = 0 And YOYAKU_CNT = 0) = False And RentalOK_CNT <= YOYAKU_CNT Then
                        '予約あり
                        YoyakuBook(CDbl(m_strBeforeBookNo))
                        Chenge_Color(3, 1)
                        '音声
                        PlaySound(System.Windows.Forms.Application.StartupPath & "\Wave\SpWave3.WAV", 0&, SND_ASYNC)
                    End If

                    '２００３．０３　速度改善の為条件文内容変更
                    If CDbl(m_strBeforeGuest) = 0 Then
                        ' As in the loan branch, a borrower of "0" rebuilds the class view; any
                        ' other value rebuilds that borrower's history.
                        CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                        Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

                    Else
                        CreateRentalHistory(CDbl(m_strBeforeGuest))
                    End If

                    ' Same first-reservation step as in the borrower handler, using the borrower
                    ' now shown in the field.
                    If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then
                        GetFirstYoyakuData(CDbl(txt_GuestCode.Text))
                        If Mssage.Text = "" Then
                            CreateMessage()
                        End If
                    End If

                    ' Focus passes through the grid and comes back to the book field, ready for
                    ' the next return.
                    dgHistory.Focus()
                    txt_BooksCode.Focus()
                    Debug.WriteLine("返却 ：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")

                End If
        End Select

        ''2003/01/24  追加　選択クラス貸出が操作の場合、全利用者コードに
        If txt_AllCode.Visible = True Then
            ' In the all-code layout, every scan ends with an empty all-code field that has focus.
            txt_AllCode.Text = ""
            txt_AllCode.Focus()

        Else
            ' The focus for the next scan is given once Enter's move has ended: Mono validates before
            ' the move, while txt_BooksCode still has the focus, and the move would then win.
            If lbl_action.Text <> "" Then
                ' A class loan keeps the book field for the next book; a single loan clears the
                ' borrower, and a return clears the book.
                If txt_Simei.Text = "*クラス貸出*" Then
                    BeginInvoke(New MethodInvoker(Sub() txt_BooksCode.Focus()))

                Else
                    If lbl_Proc.Text = m_LOCAL_MSG(10) Then
                        '貸出
                        txt_GuestCode.Text = ""
                        BeginInvoke(New MethodInvoker(Sub() txt_GuestCode.Focus()))
                    Else
                        '貸出以外
                        txt_BooksCode.Text = ""
                        BeginInvoke(New MethodInvoker(Sub() txt_BooksCode.Focus()))
                    End If
                End If
            End If
        End If


        '２００３．０３　位置を上へ移動、条件文２行変更
        Debug.WriteLine("BookValted 4：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")
        StartTime = Environment.TickCount
        ' When this particular message is shown, both code fields are emptied, so the next scan
        ' starts from a new borrower.
        If Mssage.Text = m_LOCAL_MSG(17) Then
            txt_BooksCode.Text = ""
            txt_GuestCode.Text = ""
        End If

        ' Time_Start is never reset, so this figure covers the whole handler.
        Debug.WriteLine("BookCodeValidated：" & (Environment.TickCount - Time_Start).ToString & "ミリ秒")

    End Sub

End Class
