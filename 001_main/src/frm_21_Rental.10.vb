' Handles barcode scans typed into the single scan box on the rental form, driving loans, returns
' and user lookups from one input. Validating turns codes that begin with F into simulated
' function-key presses and empties the box, so the Validated handler ignores them. Validated
' normalizes the scanned text, then routes it by number range: book numbers are lent when lbl_Proc
' holds m_LOCAL_MSG(10) and a user is loaded, and are otherwise returned; user numbers load a
' borrower. Shared state carries over between scans, including m_strBeforeGuest, m_strBeforeBookNo
' and the lbl_Proc text. GetRentalSerch clears the on-loan flag for one registration number.
Option Strict Off
Option Explicit On

Imports System.IO
Imports M_Library2
Imports M_Library3
Imports M_Library4
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic
Imports VBReport.Document
Imports VBReport.Designer
Imports VBReport.jp
Imports VBReport.Viewer
Imports VBReport.vbr
Imports VBReport.Xls
Imports M_Library5


Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs before Validated on each scan and handles only control codes. Clearing txt_AllCode in
    ''' every matched case matters, because Validated fires next and returns at once on empty text,
    ''' so the code is never looked up as a barcode. The handler never sets e.Cancel, so validation
    ''' always goes ahead.
    ''' </summary>
    Private Sub txt_AllCode_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_AllCode.Validating

        ' The empty check also guards the Substring(0, 1) call below, which would throw on an
        ' empty string.
        If txt_AllCode.Text = "" Then Exit Sub

        ' The F test uses the untrimmed text, so a code that starts with a space does not match
        ' here; trimming happens only after the test passes.
        If UCase(txt_AllCode.Text).Substring(0, 1) = "F" Then
            txt_AllCode.Text = txt_AllCode.Text.Trim()

            'sendkeysを使ってFunctionキーを押す
            Select Case UCase(txt_AllCode.Text)
                Case "F000000001"
                    ' F1 and F2 clear the shown user and book first, so the mode switch starts
                    ' from an empty form; F3 to F8 leave the form contents as they are.
                    Call FormInfoClear(True)
                    ' SendFunctionKey only queues the key, so the F1 handler runs after this
                    ' event returns, not before keyDownF.
                    SendFunctionKey(Keys.F1)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()

                    ' Mode 0 gives the date label in hiragana wording, and any other mode gives
                    ' the kanji form; the F2 case below follows the same rule.
                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かりる日"
                    Else
                        lbl_Kasidasi_Etc.Text = "貸出日"
                    End If
                    ' Label4 is hidden for the F1 code and shown for the F2 code, so its
                    ' visibility tracks which of the two modes was chosen last.
                    Label4.Visible = False
                    Exit Sub
                Case "F000000002"
                    Call FormInfoClear(True)
                    SendFunctionKey(Keys.F2)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()

                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かえす日"
                    Else
                        lbl_Kasidasi_Etc.Text = "期限日"
                    End If
                    Label4.Visible = True
                    Exit Sub
                Case "F000000003"
                    SendFunctionKey(Keys.F3)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    Exit Sub
                Case "F000000004"
                    SendFunctionKey(Keys.F4)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    Exit Sub
                Case "F000000005"
                    SendFunctionKey(Keys.F5)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    Exit Sub
                Case "F000000006"
                    ' Before F6 is sent, lbl_Proc is set to m_LOCAL_MSG(10) with a blue
                    ' background; Validated later tests this exact text to choose lending over
                    ' returning.
                    Me.BackColor = System.Drawing.Color.AliceBlue
                    lbl_Proc.Text = m_LOCAL_MSG(10)
                    lbl_Proc.BackColor = System.Drawing.Color.Blue
                    lbl_Proc.ForeColor = System.Drawing.Color.White
                    SendFunctionKey(Keys.F6)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    Exit Sub
                Case "F000000007"
                    SendFunctionKey(Keys.F7)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    Exit Sub
                Case "F000000008"
                    SendFunctionKey(Keys.F8)
                    keyDownF()
                    txt_AllCode.Text = ""
                    txt_AllCode.Focus()
                    Exit Sub
                Case "F000000010"
                    ' Unlike the other cases, the F10 case does not put focus back on txt_AllCode.
                    Call FormInfoClear(True)
                    SendFunctionKey(Keys.F10)
                    keyDownF()
                    txt_AllCode.Text = ""
                    Exit Sub
                ' Any other code starting with F is left in the box, so Validated treats it as a
                ' barcode and rejects it as non-numeric unless a lookup maps it.
                Case Else
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Processes one scanned code end to end. The text is normalized first: full-width characters
    ''' are narrowed, it is cut to 10 characters when CD_FLG is set, and the last character is
    ''' dropped when CD_FLG2 is set. It can then be mapped through the optional book or user
    ''' lookups. The result is matched against the book range and then the user range in
    ''' m_gBaseInfo. Every exit path clears txt_AllCode, so the next scan starts from an empty box.
    ''' </summary>
    Private Sub txt_AllCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_AllCode.Validated
        ' tempD and Serch_tick hold TickCount snapshots that are used only for the
        ' elapsed-millisecond Debug output.
        Dim tempD As Integer = System.Environment.TickCount
        Dim re As Boolean

        Dim Serch_tick As Integer = System.Environment.TickCount
        Dim msg As String
        Dim encFrom As System.Text.Encoding
        Dim cntByteFrom As Integer
        Dim bufByte As Byte()
        Dim bufChar As Char()
        ' Yoyaku_f is reset at the start of every scan, so a value left from the previous scan
        ' cannot carry over.
        Yoyaku_f = 0

        If txt_AllCode.Text = "" Then Exit Sub


        'バスタブ対応
        Mssage.BackColor = System.Drawing.Color.LightYellow
        Mssage.Text = ""
        '**********************************************
        '読み込んだバーコードの中に英数字が含まれている場合：通常のバーコードが読めないときは
        '半角英数字コードを読んで処理する　'ADD 2009/01/01
        If IsHalf(txt_AllCode.Text) = False Then txt_AllCode.Text = StrConv(txt_AllCode.Text, VbStrConv.Narrow)
        If Len(txt_AllCode.Text) > 0 Then
        End If


        '先頭１０桁を取得するＩＦ文
        '利用者番号・資料バーコードが先頭１０桁
        If CD_FLG = True Then
            ' Mid keeps at most the first 10 characters, so "12345678901234" becomes "1234567890",
            ' and shorter codes are left unchanged.
            txt_AllCode.Text = Mid(txt_AllCode.Text, 1, 10)
        End If
        'MLC
        If Len(txt_AllCode.Text) > 0 Then
            If CD_FLG2 = True Then
                ' This drops the final character, so "12345678905" becomes "1234567890". A
                ' one-character code gives a length of 0, and the box ends up empty.
                Cute_Len = Len(txt_AllCode.Text)
                Dim bar_kugi As Integer
                bar_kugi = Cute_Len - 1
                txt_AllCode.Text = Mid(txt_AllCode.Text, 1, bar_kugi)
            End If
        End If

        'その他
        Dim bookNo As String = ""
        Dim msgSerchNo As String

        If m_bOthersBookNo1 Then
            ' When the optional book mapping finds a match, the mapped number replaces the scanned
            ' text, and the user mapping below is then skipped.
            bookNo = m_ClsSerchCute.SerchBookNo(txt_AllCode.Text)
            If bookNo <> "" Then
                txt_AllCode.Text = bookNo
            End If
        End If
        '利用者チェック
        If m_bOthersGuestNo1 Then
            If bookNo = "" Then
                ' The user mapping is tried only when no book mapping matched, so a code known to
                ' both lookups is treated as a book.
                msgSerchNo = m_ClsSerchCute.SerchGuestNo(txt_AllCode.Text)
                If msgSerchNo <> "" Then
                    txt_AllCode.Text = msgSerchNo
                End If

            End If
        End If

        ' msgSerchNo is still Nothing when no user lookup ran, and VB string comparison treats
        ' Nothing as equal to "", so that case counts as no match. The scan is rejected only if
        ' neither lookup matched and the text is not numeric.
        If bookNo = "" And msgSerchNo = "" And IsNumeric(txt_AllCode.Text) = False Then


            Mssage.Text = ""

            Mssage.Text = txt_AllCode.Text & "-" & "このバーコードは、利用者番号・資料登録番号にありません。".ToString
            ERR_F = 1
            clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & "このバーコードは、利用者番号・資料登録番号にありません。".ToString, Nothing) 'ADD 20140304

            ' This path resets the user, book and history display as well, because a bad scan
            ' should not leave the previous borrower on screen.
            Call Chenge_Color(2, 0)              '3:黄色  2:赤色
            txt_AllCode.Text = ""
            txt_GuestCode.Text = ""
            txt_Simei.Text = ""
            lbl_Gakka.Text = ""
            lbl_Gakunen.Text = ""
            lbl_Class.Text = ""
            lbl_BookName.Text = ""
            m_tblRental.Rows.Clear()
            dgHistory.Refresh()
            lbl_Simei.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""

            txt_AllCode.Focus()

            Exit Sub
        End If

        'その他 2014/10/29
        'txt_allcodeを１０byte処理判定
        If m_bOthersBookNo1 OrElse m_bOthersGuestNo1 = True Then
            encFrom = System.Text.Encoding.GetEncoding("Shift_Jis")
            '読み込んだバーコードのバイト数を調査
            cntByteFrom = encFrom.GetByteCount(txt_AllCode.Text)
            If cntByteFrom > 19 Then
                bufByte = encFrom.GetBytes(txt_AllCode.Text)
                bufChar = encFrom.GetChars(bufByte, 0, 20)
                '文字列化そして余計な文字や長い文字は消す
                txt_AllCode.Text = New String(bufChar)
                ' This puts the caret at the end of the shortened text.
                txt_AllCode.SelectionStart = Len(txt_AllCode.Text)
            End If
        Else
            encFrom = System.Text.Encoding.GetEncoding("Shift_Jis")

        End If
        '*********************************************'ADD 2009/01/01

        If Len(txt_AllCode.Text) > 0 Then
            ' Non-numeric text can only get here when a mapping returned a non-numeric value,
            ' since unmapped non-numeric codes were rejected above. Here the error is shown in a
            ' message box rather than in Mssage.
            If IsNumeric(txt_AllCode.Text) = False Then
                If m_School_Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & "入力した番号が、間違っています。", Nothing) 'ADD 20140304

                txt_AllCode.Focus()
                txt_AllCode.Text = ""
                Exit Sub
            End If
        End If

        ' All routing below runs only while Group_Code is visible; otherwise, a valid code leaves
        ' the handler after the timing output without being processed.
        If Group_Code.Visible = True Then
            If Len(txt_AllCode.Text) > 0 Then
                ' This is the book-number range from m_gBaseInfo. A code in this range is copied
                ' to txt_BooksCode and remembered in m_strBeforeBookNo for the reservation call
                ' and logging further down.
                If m_gBaseInfo.BookStartNo <= txt_AllCode.Text And txt_AllCode.Text <= m_gBaseInfo.BookEndNo Then
                    Mssage.BackColor = System.Drawing.Color.LightYellow
                    txt_BooksCode.Text = txt_AllCode.Text
                    m_strBeforeBookNo = txt_BooksCode.Text

                    ' The lending path needs both the loan mode text and a loaded user. A book
                    ' scanned in loan mode with no user in txt_GuestCode falls through to the
                    ' return path below.
                    If lbl_Proc.Text = m_LOCAL_MSG(10) Then
                        If txt_GuestCode.Text <> "" Then
                            ' On an unknown book, the log line uses m_strBeforeBookNo because
                            ' txt_AllCode has already been cleared two lines further on.
                            If GetBookInfo(txt_AllCode.Text) = False Then
                                txt_AllCode.Focus()
                                txt_AllCode.Text = ""
                                txt_BooksCode.Text = ""
                                lbl_BookName.Text = ""
                                lbl_Seikyu.Text = ""
                                lbl_Simei2.Text = ""
                                Label2.Text = "さんが"
                                lbl_siryoumei.Text = ""
                                lbl_action.Text = ""
                                ' Given once Enter's move has ended, as after a loan below.
                                BeginInvoke(New MethodInvoker(Sub() txt_AllCode.Focus()))
                                Mssage.BackColor = System.Drawing.Color.LightYellow
                                clsCommon2.WriteTraceLog(m_strBeforeBookNo & "-" & "該当する資料がありません。".ToString, Nothing) 'ADD 20140304
                                Exit Sub
                            End If

                            '予約チェック
                            If lbl_Proc.Text = m_LOCAL_MSG(10) Then
                                ' The reservation check runs only when reservations exist and
                                ' Yoyaku_z returns 1. Riyousya_Ck is set to the current user
                                ' before YoyakuBook2 is called with the book number. A False
                                ' result blocks the loan and resets the form.
                                If YOYAKU_CNT <> 0 Then
                                    If Yoyaku_z() = 1 Then
                                        Riyousya_Ck = CDbl(txt_GuestCode.Text)
                                        re = YoyakuBook2(CDbl(txt_BooksCode.Text))
                                        If re = False Then
                                            Mssage.Text = ""
                                            Mssage.Text = "先に予約している利用者がいるので、貸出できません。"
                                            Call Chenge_Color(2, 0)              '3:黄色  2:赤色
                                            clsCommon2.WriteTraceLog(txt_BooksCode.Text & "-" & Mssage.Text, Nothing) 'ADD 20140304
                                            Call FormInfoClear(True)    ' 基本情報クリア

                                            If Group_Code.Visible = True Then
                                                txt_AllCode.Text = ""
                                                txt_GuestCode.Text = ""
                                                txt_BooksCode.Text = ""
                                                txt_AllCode.Focus()
                                            Else
                                                txt_GuestCode.Text = ""
                                                txt_BooksCode.Text = ""
                                                txt_GuestCode.Focus()
                                            End If
                                            Exit Sub
                                        End If
                                    Else
                                        ' When Yoyaku_z does not return 1, the user only gets a
                                        ' yellow warning with a sound, and lending continues.
                                        msg = m_LOCAL_MSG(18)
                                        Mssage.Text = msg
                                        Dim strFileName As String = Application.StartupPath & "\Wave\SpWave3.WAV"
                                        Call PlaySound(strFileName, 0, SND_ASYNC)
                                        Chenge_Color(3, 1)   '3:黄色　2:赤色
                                    End If


                                    ' If the user field was emptied on the way here, the basic
                                    ' information is cleared; the empty-book checks below then
                                    ' decide whether lending goes on.
                                    If txt_GuestCode.Text = "" Then Call FormInfoClear(True)
                                End If

                            End If      'ADD 2008/10/14

                            '貸出処理
                            If txt_GuestCode.Text = "0" Then
                                If txt_BooksCode.Text = "" Then Exit Sub
                                Call DataSetKasidasi()
                                CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                                Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                            Else
                                If txt_BooksCode.Text = "" Then Exit Sub
                                ' When Mediumcheck is on, Return_Rental runs with the user type
                                ' before the loan is recorded.
                                If m_gBaseInfo.Mediumcheck Then Return_Rental(CInt(m_strGuestType))
                                Call DataSetKasidasi() 'ADD 2008/10/22
                                If txt_GuestCode.Text <> "" Then Call CreateRentalHistory(CDbl(txt_GuestCode.Text))
                            End If
                            ' Given once Enter's move to the next control has ended: Mono validates
                            ' before the move, while txt_AllCode still has the focus, and Focus()
                            ' then does nothing.
                            BeginInvoke(New MethodInvoker(Sub() txt_AllCode.Focus()))
                            txt_AllCode.Text = ""
                            System.Diagnostics.Debug.WriteLine("貸出：" & (System.Environment.TickCount - tempD).ToString & "ミリ秒")
                            Exit Sub
                        End If
                    End If

                    '返却
                    If GetRiyouysa(txt_AllCode.Text) = False Then
                        If Henkyaku_K(txt_AllCode.Text) = False Then
                            txt_GuestCode.Text = ""
                            txt_Simei.Text = ""
                            lbl_Gakka.Text = ""
                            lbl_Gakunen.Text = ""
                            lbl_Class.Text = ""
                            Label3.Text = ""
                            lbl_BookName.Text = ""
                            m_tblRental.Rows.Clear()
                            dgHistory.Refresh()
                            lbl_Simei2.Text = ""
                            lbl_siryoumei.Text = ""
                            lbl_action.Text = ""
                            txt_BooksCode.Text = ""
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""

                            Mssage.Text = ""
                            If lbl_Proc.Text = m_LOCAL_MSG(10) Then
                                Mssage.Text = m_LOCAL_MSG(14)
                            Else
                                Mssage.Text = m_LOCAL_MSG(21)
                            End If
                            Chenge_Color(2, 0)   '3:黄色　2:赤色
                            clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & Mssage.Text, Nothing) 'ADD 20140304

                            txt_AllCode.Text = ""
                            dgHistory.Focus()
                            txt_AllCode.Focus()
                            System.Diagnostics.Debug.WriteLine("返却：" & (System.Environment.TickCount - tempD).ToString & "ミリ秒")

                            Exit Sub
                        Else
                            ' Kanendo_Henkyaku runs only after Henkyaku_K succeeds, in both
                            ' branches.
                            Call Kanendo_Henkyaku(txt_AllCode.Text, False)
                        End If
                    Else
                        '返却
                        If Henkyaku_K(txt_AllCode.Text) = False Then
                        Else
                            Call Kanendo_Henkyaku(txt_AllCode.Text, False)
                        End If
                        ' CreateMessage runs on this branch whether or not Henkyaku_K succeeded.
                        Call CreateMessage()
                    End If

                    ' The user and book details are reloaded after the return, so the labels show
                    ' the state after the update.
                    If txt_GuestCode.Text <> "" Then Call GetStudentInfo(txt_GuestCode.Text)    'ADD 2008/10/20
                    If txt_AllCode.Text <> "" Then Call GetBookInfo(txt_AllCode.Text) 'ADD 2008/10/21　返却時はGetBookInfoを読まなかったため、追加

                    '予約本がある場合、利用者数&予約数がある場合(0ならもぅ
                    If RentalOK_CNT = 0 And YOYAKU_CNT = 0 Then
                    Else
                        If RentalOK_CNT <= YOYAKU_CNT Then
                            msg = m_LOCAL_MSG(32)
                            Mssage.Text = msg
                            Call Chenge_Color(3, 1)   '3:黄色　2:赤色
                            Dim strFileName As String = Application.StartupPath & "\Wave\SpWave3.WAV"
                            Call PlaySound(strFileName, 0, SND_ASYNC)
                            clsCommon2.WriteTraceLog(Mssage.Text, Nothing) 'ADD 20140304
                        End If
                    End If

                    ' Any previous reservation window is closed before a new one may be opened
                    ' below, so a second scan does not stack another Form2.
                    If hForm5 Is Nothing = False Then
                        If hForm5.IsDisposed = True Then

                        Else
                            hForm5.Close()
                        End If
                    End If

                    ' The reservation window opens only when the user has reservation rows and
                    ' both ReserveIndication = 1 and ReserveIndicationFlag are set. Show(Me) makes
                    ' this form its owner.
                    If m_clsResql.getYayakuDataCount(txt_GuestCode.Text, m_Connection) > 0 Then
                        '予約指摘メッセージ
                        If m_gBaseInfo.ReserveIndication = 1 Then
                            '２：メッセージのあり
                            If m_gBaseInfo.ReserveIndicationFlag = True Then
                                '０：なし １：あり
                                hForm5 = New Form2
                                hForm5.OwnerFormName = Me.Name
                                hForm5.txt_BookID = txt_GuestCode.Text
                                hForm5.Show(Me)

                                If Group_Code.Visible = True Then
                                    txt_AllCode.Focus()
                                Else
                                    txt_BooksCode.Focus()
                                End If
                            End If
                        End If
                    End If

                    If txt_AllCode.Text <> "" Then
                        ' txt_AllCode still holds the book number at this point; it is cleared
                        ' only near the end of this branch.
                        Call DataSetHenkyaku(txt_AllCode.Text)
                    End If


                    '追加処理　完結したデータを表示するForm110
                    If lbl_action.Text = m_LOCAL_MSG(12) Then
                        Cls = 0
                        lbl_Proc.Text = m_LOCAL_MSG(11)
                        Call Color_Chenge()
                        If Group_Code.Visible = True Then
                            ' Given once Enter's move has ended, as after a loan above.
                            BeginInvoke(New MethodInvoker(Sub() txt_AllCode.Focus()))
                        Else
                            txt_GuestCode.ReadOnly = True
                            txt_GuestCode.Enabled = False
                            txt_GuestCode.TabStop = False
                            btn_Search.Enabled = False
                            txt_BooksCode.Enabled = True
                            txt_BooksCode.TabStop = True
                            txt_BooksCode.Focus()
                            txt_BooksCode.Focus()
                            Me.Refresh()
                        End If

                        ' This falls back to the library-wide message only when nothing more
                        ' specific was set during the return.
                        If Mssage.Text = "" Then
                            Mssage.Text = T_LibraryMessage

                            Call Chenge_Color(1, 0)   '3:黄色　2:赤色
                        End If
                    End If

                    '返却後メッセージ
                    If Len(m_strBeforeGuest) > 0 Then
                        If m_strBeforeGuest = "0" Then
                            CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                            Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                        Else
                            Call CreateRentalHistory(CDbl(m_strBeforeGuest))
                        End If
                    End If

                    '個人予約処理
                    If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then
                        Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))
                        If Mssage.Text = "" Then
                            Call CreateMessage()        'ADD 20140205
                        End If
                    End If

                    ' Both branches make the same call, so YoyakuBook runs for the last book
                    ' number whatever ReadOnly is set to.
                    If txt_BooksCode.ReadOnly = True Then
                        YoyakuBook(m_strBeforeBookNo)
                    ElseIf txt_BooksCode.ReadOnly = False Then
                        YoyakuBook(m_strBeforeBookNo)
                    End If
                    '資料表示
                    If m_gBaseInfo.Information_Protect Then
                        txt_BooksCode.Text = "*******************"
                        lbl_BookName.Text = "*******************"
                    Else
                        txt_BooksCode.Text = txt_AllCode.Text
                        lbl_BookName.Text = lbl_siryoumei.Text
                    End If

                    txt_AllCode.Text = ""
                    '######################################   2010/05/22   ##############################################
                    txt_BooksCode.Text = ""
                    lbl_BookName.Text = ""
                    lbl_Seikyu.Text = ""

                ElseIf m_gBaseInfo.StudentStartNo <= txt_AllCode.Text AndAlso txt_AllCode.Text <= m_gBaseInfo.StudentEndNo Then
                    '利用者接続
                    lbl_Simei2.Text = ""                                     'ADD   2010/08/03
                    Label2.Text = "さんが"
                    lbl_siryoumei.Text = ""                                  'ADD   2010/08/03
                    lbl_action.Text = ""                                     'ADD   2010/08/03
                    Y_cnt = 0                                                '************************  ADD  2010/08/03追加 ******************
                    If lbl_Proc.Text = m_LOCAL_MSG(11) Then
                        Mssage.Text = ""

                        Mssage.Text = m_LOCAL_MSG(21)
                        Call Chenge_Color(2, 0)   '3:黄色　2:赤色
                        clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & Mssage.Text, Nothing) 'ADD 20140304

                        txt_AllCode.Text = ""
                        txt_AllCode.Focus()
                        Exit Sub
                        '*****************************************************
                    ElseIf lbl_Proc.Text = m_LOCAL_MSG(10) Then
                        txt_GuestCode.Text = txt_AllCode.Text
                        '######################################## ADD 2010/09/14******
                        m_strBeforeGuest = txt_GuestCode.Text

                        If Mssage.Text = "" Then
                            Call CreateMessage()    'ADD 2008/09/23
                        End If

                        '資料番号クリア   ' 　2014/03/14追加
                        txt_BooksCode.Text = ""
                        lbl_BookName.Text = ""
                        lbl_Seikyu.Text = ""
                        lbl_Proc.Text = m_LOCAL_MSG(10)

                        ' When the user cannot be found, every user, counter and book field is
                        ' emptied, and any open reservation window is closed, so no trace of the
                        ' previous borrower is left.
                        If GetStudentInfo(txt_AllCode.Text) = False Then
                            m_tblRental.Clear()
                            txt_GuestCode.Text = ""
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
                            Mssage.Text = m_LOCAL_MSG(14)
                            Call Chenge_Color(2, 0)   '3:黄色　2:赤色
                            clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & Mssage.Text, Nothing) 'ADD 20140304
                            txt_AllCode.Text = ""

                            '貸出一覧設定

                            If hForm5 Is Nothing = False Then
                                If hForm5.IsDisposed = True Then

                                Else
                                    hForm5.Close()
                                End If
                            End If
                            'ADD 2010/09/17
                            txt_AllCode.Focus()
                            'ADD 2010/09/17
                            Exit Sub
                        End If
                        ' The history is built from m_strBeforeGuest before it is cleared on the
                        ' next lines.
                        Call CreateRentalHistory(CDbl(m_strBeforeGuest))
                        System.Diagnostics.Debug.WriteLine("利用者-１：" & (System.Environment.TickCount - Serch_tick).ToString & "ミリ秒")

                        Serch_tick = System.Environment.TickCount
                        'm_strBeforeGuestが空の場合、EXCEPTIONが発生したため、追加            2012/04/02
                        m_strBeforeGuest = ""
                        ' With m_strBeforeGuest just cleared, this test holds whenever
                        ' txt_GuestCode is non-empty. The user message, reservation and limit
                        ' checks therefore run on each user scan.
                        If m_strBeforeGuest <> txt_GuestCode.Text Then

                            Mssage.Text = T_LibraryMessage
                            Call Chenge_Color(1, 0)   '3:黄色　2:赤色
                            System.Diagnostics.Debug.WriteLine("利用者：" & (System.Environment.TickCount - Serch_tick).ToString & "ミリ秒")
                            Serch_tick = System.Environment.TickCount
                            U_LibraryMessage = ""

                            ' A user-specific message takes priority. When it is empty, the
                            ' library-wide T_LibraryMessage is shown with colour 1 instead.
                            U_LibraryMessage = GetUserMessage(txt_GuestCode.Text, Nothing)

                            Mssage.Text = ""
                            Mssage.Text = U_LibraryMessage

                            If Mssage.Text = "" Then
                                Mssage.Text = ""
                                Mssage.Text = T_LibraryMessage

                                Call Chenge_Color(1, 0)   '3:黄色　2:赤色
                            Else
                                Call Chenge_Color(4, 0)    '******* 初期表示時のメッセージは背景白色にする
                            End If

                            Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))

                            If Mssage.Text = "" Then Call CreateMessage() ' 2008/09/23
                            S_baitai = ""

                            ' This clears the message when it equals m_LOCAL_MSG(28),
                            ' m_LOCAL_MSG(29) followed by m_LOCAL_MSG(27), m_LOCAL_MSG(29), or
                            ' m_LOCAL_MSG(28) followed by m_LOCAL_MSG(27).
                            If Not (Mssage.Text <> m_LOCAL_MSG(28) AndAlso Mssage.Text <> m_LOCAL_MSG(29) & m_LOCAL_MSG(27) AndAlso Mssage.Text <> m_LOCAL_MSG(29)) OrElse Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
                                Mssage.Text = ""
                            End If


                            ' When SerchRentalPeriod returns False, the user is not kept ready for
                            ' lending. Which fields are reset depends on whether txt_AllCode is
                            ' visible.
                            If SerchRentalPeriod() = False Then
                                txt_AllCode.Focus()
                                If txt_AllCode.Visible = True Then
                                    txt_AllCode.Text = ""
                                    lbl_BookName.Text = ""
                                    lbl_Seikyu.Text = ""
                                    lbl_Simei2.Text = ""
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = ""
                                    txt_AllCode.Focus()
                                Else
                                    'ADD 2010/08/03
                                    txt_BooksCode.Focus()
                                    txt_GuestCode.Text = ""
                                    lbl_Simei2.Text = ""
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = ""
                                    txt_GuestCode.Focus()
                                    'ADD 2010/08/03
                                End If

                                Exit Sub
                            End If
                            System.Diagnostics.Debug.WriteLine("利用者２：" & (System.Environment.TickCount - Serch_tick).ToString & "ミリ秒")

                            Serch_tick = System.Environment.TickCount
                            ' The loan-count check runs only when Mediumcheck is off. Both inner
                            ' branches clear the same fields and refocus txt_AllCode, so the
                            ' Group_Code test does not change the result.
                            If m_gBaseInfo.Mediumcheck = True Then
                            Else
                                If m_gBaseInfo.Mediumcheck = False Then
                                    If SerchKasidasiSassuu("", Nothing) = False Then
                                        If Group_Code.Visible = False Then
                                            txt_AllCode.Text = ""
                                            lbl_Simei2.Text = ""
                                            lbl_siryoumei.Text = ""
                                            lbl_action.Text = ""
                                            txt_AllCode.Focus()
                                            Exit Sub
                                        Else
                                            txt_AllCode.Text = ""
                                            lbl_Simei2.Text = ""
                                            lbl_siryoumei.Text = ""
                                            lbl_action.Text = ""
                                            txt_AllCode.Focus()
                                            Exit Sub
                                        End If

                                    End If

                                End If
                            End If
                        End If
                        System.Diagnostics.Debug.WriteLine("利用者３：" & (System.Environment.TickCount - Serch_tick).ToString & "ミリ秒")

                        ' This puts back the current user, which the cleared m_strBeforeGuest
                        ' would otherwise lose, so following book scans in loan mode lend to this
                        ' borrower.
                        If m_strBeforeGuest = "" Then m_strBeforeGuest = txt_GuestCode.Text     'ADD 20140325

                        ' Given once Enter's move has ended, as after a loan above.
                        BeginInvoke(New MethodInvoker(Sub() txt_AllCode.Focus()))
                        txt_AllCode.Text = ""

                    End If
                Else
                    ' A numeric code outside both ranges is refused with m_LOCAL_MSG(22), and the
                    ' whole display is reset.
                    Mssage.Text = ""

                    Mssage.Text = m_LOCAL_MSG(22)
                    Call Chenge_Color(2, 0)   '3:黄色　2:赤色
                    clsCommon2.WriteTraceLog(txt_AllCode.Text & "-" & "このバーコードは、利用者番号・資料登録番号にありません。".ToString, Nothing) 'ADD 20140304

                    txt_AllCode.Text = ""
                    txt_GuestCode.Text = ""
                    txt_Simei.Text = ""
                    lbl_Gakka.Text = ""
                    lbl_Gakunen.Text = ""
                    lbl_Class.Text = ""
                    Label3.Text = ""
                    lbl_BookName.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.Refresh()
                    lbl_Simei2.Text = ""
                    lbl_siryoumei.Text = ""
                    lbl_action.Text = ""
                    txt_AllCode.Focus()
                End If
            End If
        End If
        System.Diagnostics.Debug.WriteLine("利用者：" & (System.Environment.TickCount - tempD).ToString & "ミリ秒")

    End Sub
    ''' <summary>
    ''' Sets 貸出中フラグ to 0 on every Ｔ＿貸出 row whose 登録番号 equals TourokuNo. Because the number is a
    ''' Long, only digits are concatenated into the SQL text. The shared Cn is opened only when it
    ''' is Closed, using m_Connection, and it is closed again after the Try, on both success and
    ''' failure. Any exception is caught here, not passed to the caller.
    ''' </summary>
    Private Sub GetRentalSerch(ByVal TourokuNo As Long)
        Dim Ds As New System.Data.DataSet("貸出")
        Dim UpdateString As String
        UpdateString = "UPDATE Ｔ＿貸出  "

        UpdateString = UpdateString & "SET Ｔ＿貸出.貸出中フラグ = 0 "
        UpdateString = UpdateString & "WHERE Ｔ＿貸出.登録番号=" & TourokuNo
        Try
            SQL.CommandText = UpdateString
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            SQL.ExecuteNonQuery()
            clsCommon2.WriteTraceLog(TourokuNo & "-返しました。", Nothing) 'ADD 20140304
        Catch
            ' On failure, the time and registration number are appended (append mode True) to a
            ' text file in the startup folder, using the system default encoding, and no message
            ' is shown.
            Dim msError As String = vbCrLf & vbCrLf & Now() & ":" & TourokuNo.ToString & " :GetRentalSerch"

            ' エラーログを書き込む処理 
            Dim sw As New StreamWriter(Application.StartupPath & "\SPJr_GetRentalSerch_ERR.txt", True, System.Text.Encoding.Default)

            sw.Write(msError)
            sw.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
        If Cn.State = ConnectionState.Open Then Cn.Close()

    End Sub

End Class
