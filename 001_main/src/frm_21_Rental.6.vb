' Handles the function keys, the function buttons and the key presses of the rental and return
' form. It also handles clicks on its history grid. F1 to F5 and F7 and F10, and the matching
' buttons, go to keyDownF1 through keyDownF10, which switch the screen between lending and return
' modes, clear fields and decide which code box gets focus. Enter is turned into a move to the
' next control, and the Validating and Validated handlers are called directly when focus would not
' leave a code box by itself. Clicking the grid extends a due date or cancels a loan row, then
' rebuilds the history for the current guest or class. These handlers share state through Cls, the
' lbl_Proc caption, m_strBeforeGuest and Group_Code.Visible, which switches focus between
' txt_AllCode and the separate guest and book boxes.
Option Strict Off
Option Explicit On

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ' Add Barcode No Button ADD 2021/11/12 Start ------------------------------------
    ' Add Barcode No Button ADD 2021/11/12 End --------------------------------------

    'Add 2014/07/18 -----------------------
    '------------------------------------------------

    ' 接続文字列

    ' 名前保存

    ' 処理フラグ：ボタン操作(0:クリックされていない 1:クリックされた)
    ' Cls = 0 :初期表示,,,,,,, Cls = 1 :貸出、予約,,,,,,, Cls = 2 :返却

    '******************************************************************************
    ' 機能   : ファンクションボタンクリックイベント
    ' 返り値 : なし
    Private Sub FunctionButtom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btu_Close.Click, btn_Rireki.Click, btu_Clear.Click, btu_Class.Click, btu_Henkou.Click, btu_Torikesi.Click, btu_Yoyaku.Click, btu_Henkyaku.Click, btu_Kasidasi.Click
        ' The Handles list names only buttons, so this cast succeeds. The dispatch then goes by
        ' the control's Name string, so renaming a button in the designer drops it from the Select
        ' without any error. btn_Rireki and btu_Yoyaku have no Case here, so their clicks pass
        ' through this handler without action.
        Dim btnClicked As Button = CType(sender, Button)

        Select Case btnClicked.Name
            Case "btu_Kasidasi"
                keyDownF1()
            Case "btu_Henkyaku"
                keyDownF2()
            Case "btu_Torikesi"
                keyDownF4()
            Case "btu_Henkou"
                keyDownF5()
            Case "btu_Class"
                keyDownF6()
            Case "btu_Clear"
                keyDownF7()
            Case "btu_Close"
                keyDownF10()
                ' The close is written to the trace log only after keyDownF10 has returned.
                WriteTraceLog("貸出返却画面終了", Nothing)
        End Select
    End Sub

    '******************************************************************************
    ' 機能   : キー入力イベント
    ' 返り値 : なし
    Private Sub frm_21_Rental_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' Only Enter (vbCr) is acted on; every other character goes through untouched.
        If (e.KeyChar = CChar(vbCr)) Then
            ' With an empty book code while the name box shows the class-lending marker, Enter is
            ' left unhandled and returns at once. Focus does not move and no validation is forced.
            ' The conditions use And rather than AndAlso, so all three are evaluated.
            If (Me.ActiveControl.Name = "txt_BooksCode" And txt_BooksCode.Text = "" And txt_Simei.Text = "*クラス貸出*") Then
                'ENTER確定
                e.Handled = False
                Exit Sub
            End If

            ' Full-width characters are narrowed with StrConv(vbNarrow) before focus moves, so the
            ' book-code validation that may run below sees half-width text.
            If IsHalf(txt_BooksCode.Text) = False Then
                txt_BooksCode.Text = StrConv(txt_BooksCode.Text, vbNarrow)
            End If

            ''Enter⇒Tab
            SelectNextControl(Me.ActiveControl, True, True, True, True)

            'ENTER確定
            e.Handled = True

            '' 資料番号の下にあるコントロールがtabstop=falseの場合はEnterでイベントを発生しない
            If (Me.ActiveControl.Name = "txt_BooksCode") And (txt_GuestCode.TabStop = False) Then
                '"LostFocus"
                txt_BooksCode_Validating(txt_BooksCode, Nothing)
                '"LostFocus"
                txt_BooksCode_Validated(txt_BooksCode, Nothing)
            End If

            ' This checks where focus sits after SelectNextControl. When it is txt_AllCode, that
            ' box's Validating and Validated handlers are called directly with Nothing as the
            ' event args, so both handlers must cope with a Nothing e.
            If (Me.ActiveControl.Name = "txt_AllCode") Then
                txt_AllCode_Validating(txt_AllCode, Nothing)
                txt_AllCode_Validated(txt_AllCode, Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes hForm5 when it exists and has not been disposed. keyDownF1 to keyDownF5 and the F7
    ''' branch call this first, so that window does not stay open across a mode change.
    ''' </summary>
    Private Sub keyDownF()
        'Add Barcode No Button ADD 2021/11/12 Start ------------------------------------
        If hForm5 Is Nothing Then
        Else
            ' The IsDisposed test keeps Close from being called on a form that has already been
            ' closed and disposed.
            If hForm5.IsDisposed Then
            Else
                hForm5.Close()
            End If
        End If
        'Add Barcode No Button ADD 2021/11/12 End --------------------------------------
    End Sub
    '******************************************************************************
    ' 機能   : ファンクションキーイベント
    ' 返り値 : なし
    Private Sub frm_21_Rental_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F3 and F8 match empty cases and do nothing here, and other keys fall to the empty Case
        ' Else. F9 is not handled at all.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1
                keyDownF1()
            Case System.Windows.Forms.Keys.F2
                keyDownF2()
            Case System.Windows.Forms.Keys.F3
            Case System.Windows.Forms.Keys.F4
                keyDownF4()
            Case System.Windows.Forms.Keys.F5
                keyDownF5()
            Case System.Windows.Forms.Keys.F6
                keyDownF6()
            Case System.Windows.Forms.Keys.F7
                ' F7 clears the screen inline: it closes hForm5, dismisses any open date pickers,
                ' clears form info and puts focus back on the entry box for the current mode.
                keyDownF()

                '予約日変更」用の貸出日選択 表示してあれば消す
                If dtp_HenkouYotei.Visible = "True" Then
                    ' The picker gets focus first so that the ESC sent next goes to it and closes
                    ' any open drop-down calendar; only then is the picker hidden.
                    dtp_HenkouYotei.Focus()
                    SendKeys.Send("{ESC}")
                    dtp_HenkouYotei.Visible = False
                End If

                '取消日選択 表示してあれば消す
                If dtp_Now.Visible = "True" Then
                    dtp_Now.Focus()
                    SendKeys.Send("{ESC}")
                    dtp_Now.Visible = False
                End If

                Call FormInfoClear(True)    'ADD 2009/12/02

                ' A visible Group_Code means the combined code box is in use, so it takes focus
                ' instead of the separate guest and book boxes.
                If Group_Code.Visible = True Then
                    txt_AllCode.Focus()
                Else
                    '0908 ADD START
                    If (txt_AllCode.Visible = False) Then
                        '生徒ID有効
                        txt_GuestCode.Enabled = True
                        txt_GuestCode.ReadOnly = False
                        ' Both the plain caption and the school-mode caption of return mode are
                        ' checked. In return mode the book code gets focus, because a return is
                        ' keyed by book. Any other caption puts focus on the guest ID.
                        If lbl_Proc.Text = "本をかえす" Or lbl_Proc.Text = "返却" Then
                            txt_BooksCode.Focus()

                        Else
                            txt_GuestCode.Focus()

                        End If
                    End If
                    '0908 ADD END
                End If

                ' Puts the default library message back after the clear; Chenge_Color(1, 0)
                ' follows it the same way in every mode handler.
                Mssage.Text = T_LibraryMessage

                '2010/03/31 ADD START
                Chenge_Color(1, 0)
                '2010/03/31 ADD END

            Case System.Windows.Forms.Keys.F8
            ' F10 goes to keyDownF10, which the close button also uses, but only the button path
            ' writes the close trace log.
            Case System.Windows.Forms.Keys.F10
                keyDownF10()
            Case Else
        End Select
    End Sub

    '******************************************************************************
    ' 機能   : 生徒IDテキスト
    ' 返り値 : なし

    Private Sub txt_GuestCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_GuestCode.KeyPress
        'テキストボックスに入力できるのは半角英数字と制御文字のみにする(2009/03/10)
        If ((e.KeyChar < ChrW(48) OrElse ChrW(57) < e.KeyChar) AndAlso _
            e.KeyChar <> ControlChars.Back) _
            AndAlso (Char.ToUpper(e.KeyChar) < "A"c OrElse _
                    "Z"c < Char.ToUpper(e.KeyChar)) Then
            ' Accepts only 0-9 (ChrW 48 to 57), Backspace and A-Z in either case, since the letter
            ' is uppercased before the range test. Any other character is marked handled so it is
            ' not inserted. For example, '-' is rejected and 'a' becomes 'A', which passes.
            ' Full-width letters uppercase outside A-Z and are rejected.
            e.Handled = True
        End If
        ' The message and result labels are cleared on every keystroke, rejected keys included, so
        ' the outcome of the last transaction disappears as soon as a new ID is typed.
        Mssage.Text = ""
        Mssage.Text = ""                '@@@ADDSTR 2012/11/20 メッセージコントロールが2個あっせんので空白
        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        lbl_Simei.Text = ""
        ' Puts the fixed connector wording back between the name and the action labels.
        lbl1.Text = "さんが"            '@@@ ADD 2013/09/13
        lbl_siryoumei.Text = ""         '@@@ ADD 2013/09/13
        lbl_action.Text = ""            '@@@ ADD 2013/09/13

    End Sub

    '******************************************************************************
    ' 機能   : 資料IDテキスト
    ' 返り値 : なし
    Private Sub txt_BooksCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_BooksCode.KeyPress
        'テキストボックスに入力できるのは半角英数字と制御文字のみにする(2009/03/10)
        If ((e.KeyChar < ChrW(48) OrElse ChrW(57) < e.KeyChar) AndAlso _
            e.KeyChar <> ControlChars.Back) _
            AndAlso (Char.ToUpper(e.KeyChar) < "A"c OrElse _
                    "Z"c < Char.ToUpper(e.KeyChar)) Then
            ' The same digits, letters and Backspace filter as the guest ID box.
            e.Handled = True
        End If

        ' KeyPress fires before the new character is added, so this narrows text already in the
        ' box, such as pasted or IME input, and not the key being pressed.
        If IsHalf(txt_BooksCode.Text) = False Then
            txt_BooksCode.Text = StrConv(txt_BooksCode.Text, vbNarrow)
        End If

        'Add 2014/07/18 -------------
        Mssage.Text = ""
        '---------------------------------------
        Mssage.Text = T_LibraryMessage          '0805 Change
        ' Every keystroke in the book box puts the default message back in place of any earlier
        ' result.
        Chenge_Color(1, 0)
    End Sub

    ''' <summary>
    ''' Switches to lending mode. Cls goes back to 0, lbl_Proc takes the lending caption from
    ''' m_LOCAL_MSG(10), and the guest ID box and search button are re-enabled, since return mode
    ''' disables them. keyDownF4 matches lbl_Proc against this same message entry to pick where
    ''' focus goes.
    ''' </summary>
    Private Sub keyDownF1()

        keyDownF()

        '予約日変更」用の貸出日選択 表示してあれば消す
        If dtp_HenkouYotei.Visible = "True" Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If

        '取消日選択 表示してあれば消す
        If dtp_Now.Visible = "True" Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        ' Cls = 0 is the initial-display state in the field's code list, so the previous mode's
        ' click state is dropped.
        Cls = 0

        ' The mode change is logged with the caption just set, so the log shows the wording the
        ' user saw.
        lbl_Proc.Text = m_LOCAL_MSG(10)             '0805
        WriteTraceLog(lbl_Proc.Text & "モード", Nothing)

        'Add 2009/03/18 ↓
        Color_Chenge()
        'Add 2009/03/18 ↑

        FormInfoClear(True) 'ADD 2009/12/02

        lbl_BookName.Text = ""

        lbl_Seikyu.Text = ""

        lbl_Simei2.Text = ""        '@@@ ADD 2013/09/13

        Label2.Text = "さんが"      '@@@ ADD 2013/09/13

        lbl_siryoumei.Text = ""     '@@@ ADD 2013/09/13
        lbl_action.Text = ""        '@@@ ADD 2013/09/13

        Mssage.Text = ""

        '-- 0721 add start --
        If (m_School_Mode = 0) Then
            ' m_School_Mode 0 picks the simpler wording for the date label; any other value uses
            ' the standard term.
            lbl_Kasidasi_Etc.Text = "かりる日"
        Else
            lbl_Kasidasi_Etc.Text = "貸出日"
        End If
        '-- 0721 add end --

        Label4.Visible = False

        ' In group mode focus goes to txt_AllCode; otherwise the guest box is enabled, made
        ' editable and put back in the tab order.
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
            Mssage.BackColor = Color.LightYellow
        Else

            '0907 ADD START
            txt_GuestCode.ReadOnly = False
            txt_GuestCode.Enabled = True
            txt_GuestCode.TabStop = True
            btn_Search.Enabled = True
            '0907 ADD END

            txt_GuestCode.Focus()
            Mssage.BackColor = Color.LightYellow
        End If

        'Add 2014/07/18 ------------
        Mssage.Text = T_LibraryMessage
        ' The last Focus call below runs in both branches, so focus ends on txt_GuestCode even
        ' after txt_AllCode was focused in group mode.
        Chenge_Color(1, 0)
        '--------------------------------------

        txt_GuestCode.Focus()

    End Sub

    ''' <summary>
    ''' Switches to return mode with the caption from m_LOCAL_MSG(11). Label4 is shown only in this
    ''' mode.
    ''' </summary>
    Private Sub keyDownF2()
        keyDownF()

        '予約日変更」用の貸出日選択 表示してあれば消す
        If dtp_HenkouYotei.Visible = "True" Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If

        '取消日選択 表示してあれば消す
        If dtp_Now.Visible = "True" Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        Cls = 0

        lbl_Proc.Text = m_LOCAL_MSG(11) '0805 "生徒がかえす"
        WriteTraceLog(lbl_Proc.Text, Nothing)

        Color_Chenge()
        FormInfoClear(True) 'ADD 2009/12/02

        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        lbl_Simei2.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""
        Mssage.Text = ""

        '-- 0721 add start --
        If (m_School_Mode = 0) Then
            ' With m_School_Mode 0 the date label uses the simpler return wording; otherwise it
            ' shows the due-date term.
            lbl_Kasidasi_Etc.Text = "かえす日" '0721 デフォルト化
        Else
            lbl_Kasidasi_Etc.Text = "期限日"
        End If
        '-- 0721 add end --

        Label4.Visible = True

        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
            Mssage.BackColor = Color.LightYellow
        Else

            '0908 ADD START
            txt_GuestCode.ReadOnly = True
            ' Return mode takes only a book code, so the guest box and search button are disabled
            ' and taken out of the tab order. The form's KeyPress handler relies on
            ' txt_GuestCode.TabStop being False to run the book-code validation directly on Enter.
            txt_GuestCode.Enabled = False
            txt_GuestCode.TabStop = False
            btn_Search.Enabled = False
            '0908 ADD END

            txt_BooksCode.Enabled = True
            ' The book box is made usable and put in the tab order before it takes focus.
            txt_BooksCode.TabStop = True
            txt_BooksCode.Focus()
        End If

        'Add 2014/07/18 ------------
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1, 0)
        '--------------------------------------

        txt_BooksCode.Focus()
    End Sub

    ''' <summary>
    ''' Opens the reservation dialog modally, so the code after ShowDialog runs only once that
    ''' dialog is closed. The steps after it then restore focus, the message and the field states
    ''' for whichever mode lbl_Proc shows.
    ''' </summary>
    Private Sub keyDownF3()

        keyDownF()

        '@@@2013/08/20  ADD END START----------------------
        '予約日変更」用の貸出日選択 表示してあれば消す
        If dtp_HenkouYotei.Visible = "True" Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If

        '取消日選択 表示してあれば消す
        If dtp_Now.Visible = "True" Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        '@@@2013/08/20 ADD END END ------------------------

        WriteTraceLog("予約", Nothing)

        Dim NewForm As frm_Etc_Yoyaku

        NewForm = New frm_Etc_Yoyaku()

        ' The dialog gets this form's name and a caption for its code label before it is shown.
        NewForm.OwnerFormName = Me.Name
        NewForm.lbl_BookCode.Text = "資料番号"

        NewForm.ShowDialog()

        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            txt_GuestCode.Focus()
        End If

        'Add 2014/07/18 ------------
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1, 0)

        ' If the message left over matches any of the four fixed combinations of m_LOCAL_MSG(27),
        ' (28) and (29), it is cleared instead of shown.
        If Mssage.Text = m_LOCAL_MSG(28) OrElse _
           Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) OrElse _
           Mssage.Text = m_LOCAL_MSG(29) OrElse _
           Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then  '2014/08/29 ADD
            Mssage.Text = ""
        End If
        '--------------------------------------

        '貸出と返却で行っている処理が異なるので場合わけ(2009/03/10)

        If Not SerchRentalPeriod() Then
            ' Both results of SerchRentalPeriod recolour the form and branch on the literal
            ' captions "貸出" and "返却". If lbl_Proc holds other wording, such as the school-mode
            ' captions, neither case runs.
            Color_Chenge()
            Select Case lbl_Proc.Text
                Case "貸出"
                    '0907 ADD START
                    If Group_Code.Visible = False Then
                        txt_GuestCode.ReadOnly = False
                        txt_GuestCode.Enabled = True
                        txt_GuestCode.TabStop = True
                        btn_Search.Enabled = True
                        txt_GuestCode.Focus()
                    Else
                        txt_AllCode.Focus()
                    End If
                    '0907 ADD END
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If
                    Mssage.Text = T_LibraryMessage

                    '2010/03/31 ADD START
                    Chenge_Color(1, 0)
                    '2010/03/31 ADD END

                Case "返却"

                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        '0908 ADD START
                        If Cls = 1 Then
                            '生徒ID有効'21_Rentalから強制的にクラス貸出へ遷移した場合
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True
                            txt_GuestCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                        End If

                        '0908 ADD END
                    End If


                    Mssage.Text = T_LibraryMessage

                    '2010/03/31 ADD START
                    Chenge_Color(1, 0)
                    '2010/03/31 ADD END

            End Select

        Else
            'Change 2009/03/18 ↓
            Color_Chenge()
            'Change 2009/03/18 ↑
            Select Case lbl_Proc.Text
                Case "貸出"
                    '0907 ADD START
                    If Group_Code.Visible = False Then
                        txt_GuestCode.ReadOnly = False
                        txt_GuestCode.Enabled = True
                        txt_GuestCode.TabStop = True
                        btn_Search.Enabled = True
                        txt_GuestCode.Focus()
                    Else

                        txt_AllCode.Focus()
                    End If
                    '0907 ADD END
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If

                    Mssage.Text = T_LibraryMessage

                    '2010/03/31 ADD START
                    Chenge_Color(1, 0)
                    '2010/03/31 ADD END


                Case "返却"
                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        '0908 ADD START
                        ' 生徒ID無効
                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False
                        '0908 ADD END
                        txt_BooksCode.Focus()
                    End If

                    Mssage.Text = T_LibraryMessage

                    '2010/03/31 ADD START
                    Chenge_Color(1, 0)
                    '2010/03/31 ADD END

            End Select

            '2009/09/04 START
            Mssage.Text = T_LibraryMessage
            '2009/09/04 END

        End If

    End Sub

    Private Sub keyDownF4()
        keyDownF()

        ' Cancelling runs only while the cancel button is enabled. Pressing F4 with it disabled
        ' just closes hForm5.
        If btu_Torikesi.Enabled = True Then
            '@@@2013/08/20  ADD START----------------------
            '予約日変更」用の貸出日選択 表示してあれば消す
            If dtp_HenkouYotei.Visible = "True" Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If

            '取消日選択 表示してあれば消す
            If dtp_Now.Visible = "True" Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If
            '@@@2013/08/20 ADD END END ------------------------

            If TC = 0 Then
                ' TC = 0 allows the cancel. Any other value clears the message and recolours with
                ' Chenge_Color(2, 0) without cancelling anything.
                Mssage.Text = ""
                '2017/05/26 Change
                Select Case m_strBeforeSyori
                    Case "貸出"
                        Mssage.Text = m_strBeforeSimei & "さんの貸出を取り消しました。"
                    Case "本をかりる"
                        Mssage.Text = m_strBeforeSimei & "さんのかしだしをとりけしました。"
                    Case "返却"
                        Mssage.Text = m_strBeforeSimei & "さんの返却を取り消しました。"
                    Case "本をかえす"
                        Mssage.Text = m_strBeforeSimei & "さんのかえすをとりけしました。"
                End Select
                Call WriteTraceLog(Mssage.Text, Nothing)

                lbl_Simei2.Text = ""        '@@@ ADD 2013/09/13
                Label2.Text = "さんが"      '@@@ ADD 2013/09/13
                lbl_siryoumei.Text = ""     '@@@ ADD 2013/09/13
                lbl_action.Text = ""        '@@@ ADD 2013/09/13
                ' Delbefore runs after the message and labels are set, so the text still shows the
                ' guest name in m_strBeforeSimei.
                Delbefore()
                ' With no stored previous guest, the message is cleared and the method returns
                ' before the counters below are refreshed.
                If m_strBeforeGuest = "" Then
                    Mssage.Text = ""
                    Exit Sub
                Else
                    ' A stored guest number of 0 rebuilds the class list and counts from the
                    ' department, grade and class labels. Any other number reloads that guest's
                    ' history. CDbl throws if the stored text is not numeric.
                    If CDbl(m_strBeforeGuest) = 0 Then
                        CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                        Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                        txt_BooksCode.Text = ""
                        lbl_BookName.Text = ""
                        lbl_Seikyu.Text = ""
                    Else
                        CreateRentalHistory(CDbl(m_strBeforeGuest))
                        txt_BooksCode.Text = ""
                        lbl_BookName.Text = ""
                        lbl_Seikyu.Text = ""
                    End If
                    'Add 2009/03/18 ↓
                    Select Case lbl_Proc.Text
                        ' The captions are compared with the same m_LOCAL_MSG entries that
                        ' keyDownF1 and keyDownF2 set, and the code box used depends on whether
                        ' txt_AllCode is shown.
                        Case m_LOCAL_MSG(10)                        '0805
                            If txt_AllCode.Visible = True Then      '@@@ ADD 2013/09/05
                                txt_AllCode.Focus()
                            Else
                                txt_GuestCode.Focus()
                            End If

                        Case m_LOCAL_MSG(11)                        '0805
                            '@@@ ADD START 2013/09/05
                            If txt_AllCode.Visible = True Then
                                txt_AllCode.Focus()
                            Else
                                txt_BooksCode.Focus()
                            End If
                            '@@@ ADD END 2013/09/05
                    End Select
                    'Add 2009/03/18 ↑
                End If

                ' Today's lending count and the return count are refreshed with thousands
                ' separators, so 1234 shows as "1,234".
                txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
                txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

            Else
                Mssage.Text = ""
                Chenge_Color(2, 0)

            End If

        End If

    End Sub


    '貸出日(予約変更)
    Private Sub keyDownF5()
        ' When Flg_YmdRep is 1, the change picker is seeded with the date in lbl_Yotei, shown,
        ' focused and opened. CDate throws if that label does not hold a date.
        keyDownF()

        If Flg_YmdRep = 1 Then
            WK_Year = CDate(lbl_Yotei.Text).Year
            WK_Month = CDate(lbl_Yotei.Text).Month
            WK_Day = CDate(lbl_Yotei.Text).Day
            ' The date is rebuilt from year, month and day so that the picker value has no time
            ' part.
            dtp_HenkouYotei.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            dtp_HenkouYotei.Visible = True
            dtp_HenkouYotei.Focus()
            dtp_HenkouYotei.Visible = True
            dtp_HenkouYotei.Focus()
            ' Alt+Down ("%{DOWN}") drops the picker's calendar open so that a new date can be
            ' chosen at once.
            SendKeys.Send("%{DOWN}")
        End If
    End Sub

    ''' <summary>
    ''' A click on the history grid can extend a due date or cancel a loan. It reads the clicked row
    ''' through its columns: Item(1) is the registration number, Item(2) the lending date, Item(3)
    ''' the due date, Item(4) a status mark and Item(9) the cancellable flag. Whether or not
    ''' anything changed, the grid is then rebuilt and the daily counters are refreshed.
    ''' </summary>
    Private Sub dgHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgHistory.Click

        Dim TWK_YOTAKU_CODE As Double       '利用者番号用変数
        Dim TWK_UKETUKE_CODE As Double      '登録番号用変数
        Dim TWK_HEN_CODE As DateTime        '返却予定日用変数
        Dim WK_CNT As Integer               '連番用変数 Add 20230629

        ' 行数が０以上の場合
        If m_tblRental.Rows.Count > 0 Then

            dgHistory.Select(dgHistory.CurrentCell.RowNumber)

            Dim TWK_KASI_CODE As DateTime       '貸出日用変数

            ' The due-date column is counted from the right. With Flg_Cancel on, a cancel column
            ' sits at Count - 2, so due date is Count - 3; otherwise it is Count - 2. For example,
            ' with 10 columns and cancel on, due date is index 7 and cancel is 8.
            Dim colmun As Integer = 3
            If Flg_Cancel = 0 Then
                colmun = 2
            End If

            If m_tblRental.Rows.Count = 0 Then
                'データが無い場合終了
                dgHistory.CaptionText = ""
                Exit Sub
            End If

            dgHistory.Select(dgHistory.CurrentCell.RowNumber)

            '履歴40件制限 2017/02/24 Add
            dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。".ToString

            '返却期限日の選択
            If dgHistory.CurrentCell.ColumnNumber = m_tblRental.Columns.Count - colmun Then
                ' Extension is allowed only when RentalPeriodFlag is set. Marks other than "△" and
                ' "×" just clear the message.
                If m_gBaseInfo.RentalPeriodFlag = True Then
                    '貸出期間延長有
                    If m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(4) = "△" Then

                        'Add 2009/07/03 ↓
                        Mssage.Text = ""
                        Mssage.Text = txt_Simei.Text & m_LOCAL_MSG(19) '0805
                        Chenge_Color(1, 0)
                        'Add 2009/07/03 ↑

                        If txt_GuestCode.Text <> "" Then        '@@@ADDSTR 2013/01/10
                            ' The guest number comes from the guest box when it is filled,
                            ' otherwise from m_strBeforeGuest. CDbl throws if both are empty.
                            TWK_YOTAKU_CODE = CDbl(txt_GuestCode.Text)      '@@@ ADD 2013/01/10
                        Else                                    '@@@ADDSTR 2013/01/10
                            TWK_YOTAKU_CODE = CDbl(m_strBeforeGuest)   '@@@ADDSTR 2013/01/10
                        End If                                  '@@@ADDSTR 2013/01/10

                        TWK_UKETUKE_CODE = CDbl(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(1))

                        TWK_HEN_CODE = CDate(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3))
                        TWK_KASI_CODE = CDate(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(2))
                        ' The "△" row extends from its current due date: for example, an
                        ' elongation of 7 moves it 7 days later. The Format and CDate round trip
                        ' drops any time part before HenkyakubiEncyou adjusts the result.
                        TWK_HEN_CODE = CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.RentalPeriodElongation, TWK_HEN_CODE), "yyyy/MM/dd"))

                        '@@@2013/02/27 貸出期限日計算
                        TWK_HEN_CODE = HenkyakubiEncyou(TWK_HEN_CODE)

                        ' The grid row is updated as a string first, and then the same dates are
                        ' written to the database through Set_Extension.
                        m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3) = CStr(TWK_HEN_CODE)

                        m_clsResql.Set_Extension(TWK_YOTAKU_CODE, TWK_UKETUKE_CODE, TWK_KASI_CODE, TWK_HEN_CODE, m_Connection)

                    ElseIf m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(4) = "×" Then               '@@@ ADDSTR 2013/02/09

                        'Add 2009/07/03 ↓
                        Mssage.Text = ""
                        Mssage.Text = txt_Simei.Text & m_LOCAL_MSG(19)
                        Chenge_Color(1, 0)
                        'Add 2009/07/03 ↑

                        If txt_GuestCode.Text <> "" Then
                            TWK_YOTAKU_CODE = CDbl(txt_GuestCode.Text)      '@@@ ADD 2013/01/10
                        Else
                            TWK_YOTAKU_CODE = CDbl(m_strBeforeGuest)   '@@@ ADD 2013/01/10
                        End If

                        TWK_UKETUKE_CODE = CDbl(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(1))
                        '貸出日は既存のデータをそのまま使用
                        TWK_KASI_CODE = CDate(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(2))
                        '現在選択中の日付を返却予定日に設定
                        TWK_HEN_CODE = CDate(Format(DateValue(STR_DATES_RENTAL), "yyyy/MM/dd"))
                        ' The "×" row extends from STR_DATES_RENTAL, the selected date, rather
                        ' than the old due date. It keeps its original lending date.
                        TWK_HEN_CODE = CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.RentalPeriodElongation, TWK_HEN_CODE), "yyyy/MM/dd"))

                        '@@@2013/02/27 貸出期限日計算
                        TWK_HEN_CODE = HenkyakubiEncyou(TWK_HEN_CODE)

                        '貸出期限日データを再度Grid表示する
                        m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3) = CStr(TWK_HEN_CODE)

                        m_clsResql.Set_Extension(TWK_YOTAKU_CODE, TWK_UKETUKE_CODE, TWK_KASI_CODE, TWK_HEN_CODE, m_Connection)
                    Else
                        Mssage.Text = ""
                        Chenge_Color(1, 0)
                    End If
                End If
            End If

            '貸出取消処理
            If Flg_Cancel = 1 Then
                ' 貸出取消欄の場合
                If dgHistory.CurrentCell.ColumnNumber = m_tblRental.Columns.Count - 2 Then
                    ' 返却済みでない場合貸出取消可能
                    If m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(9) <> 0 Then
                        'Add Start 2009/02/13
                        'クリックされたRowを保持
                        WK_CNT = dgHistory.CurrentRowIndex  '連番保持 Add 20230629
                        'Add End
                        '貸出取消処理実行
                        If txt_GuestCode.Text <> "" Then
                            TWK_YOTAKU_CODE = CDbl(txt_GuestCode.Text)      '@@@ ADD 2013/01/10
                        Else
                            TWK_YOTAKU_CODE = CDbl(m_strBeforeGuest)   '@@@ ADD 2013/01/10
                        End If
                        TWK_UKETUKE_CODE = CDbl(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(1))        'Change 2009/02/04
                        TWK_HEN_CODE = CDate(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3))
                        TWK_KASI_CODE = CDate(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(2))
                        ' The mode argument 1 selects the cancel path of Hensyu_Kasidasi, which
                        ' gets the guest, registration number, due date, lending date and row
                        ' index.
                        Hensyu_Kasidasi(1, TWK_YOTAKU_CODE _
                                         , TWK_UKETUKE_CODE _
                                         , TWK_HEN_CODE _
                                         , TWK_KASI_CODE _
                                         , WK_CNT)

                        ' The message names the current lbl_Proc caption; it is logged together
                        ' with the registration number.
                        Mssage.Text = txt_Simei.Text & "さんの" & lbl_Proc.Text & "処理を取り消しました。"
                        WriteTraceLog("登録番号：" & TWK_UKETUKE_CODE & "-" & Mssage.Text, Nothing)
                    End If
                End If
            End If

            ' The history is rebuilt after any action. TWK_YOTAKU_CODE is still 0 here if neither
            ' the extension nor the cancel branch ran, so the non-group branch below fills it in
            ' again before reloading.
            If Me.Group_Code.Visible = True Then

                If (txt_GuestCode.Text.Trim.Length > 0 And _
                    txt_Simei.Text <> "*クラス貸出*") Then
                    CreateRentalHistory(CDbl(txt_GuestCode.Text))
                ElseIf txt_Simei.Text = "*クラス貸出*" Then
                    CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)

                Else
                    CreateRentalHistory(TWK_YOTAKU_CODE)
                End If
                txt_AllCode.Focus()
                If m_tblRental.Rows.Count > 0 Then
                    ' The current cell moves back to column 0 of the same row, so the selection no
                    ' longer sits on the date or cancel column after the reload.
                    dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                End If

            Else

                If (txt_Simei.Text = "*クラス貸出*") Then
                    CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    txt_BooksCode.Focus()
                    If m_tblRental.Rows.Count > 0 Then
                        dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                    End If
                Else
                    If TWK_YOTAKU_CODE = 0 Then
                        If txt_GuestCode.Text <> "" Then
                            TWK_YOTAKU_CODE = CDbl(txt_GuestCode.Text)
                        ElseIf m_strBeforeGuest <> "" Then
                            TWK_YOTAKU_CODE = CDbl(m_strBeforeGuest)
                        End If
                    End If
                    CreateRentalHistory(TWK_YOTAKU_CODE)
                    txt_GuestCode.Focus()
                    If m_tblRental.Rows.Count > 0 Then
                        dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                    End If
                End If

            End If

        Else
            ' With an empty table only focus is set: the book box for class lending or an entered
            ' guest, otherwise the guest box.
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                If txt_Simei.Text = "*クラス貸出*" Or txt_GuestCode.Text.Length > 0 Then
                    txt_BooksCode.Focus()
                Else
                    txt_GuestCode.Focus()
                End If
            End If
        End If

        ' The counters are refreshed on every click, even when the table was empty.
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")
    End Sub

    ''' <summary>
    ''' Uses the same digits, letters and Backspace filter as the other code boxes, then narrows
    ''' earlier full-width input. It clears the message and book labels on each keystroke.
    ''' </summary>
    Private Sub txt_AllCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_AllCode.KeyPress
        'テキストボックスに入力できるのは半角英数字と制御文字のみにする(2009/03/10)
        If ((e.KeyChar < ChrW(48) OrElse ChrW(57) < e.KeyChar) AndAlso _
            e.KeyChar <> ControlChars.Back) _
            AndAlso (Char.ToUpper(e.KeyChar) < "A"c OrElse _
                    "Z"c < Char.ToUpper(e.KeyChar)) Then
            e.Handled = True
        End If

        If IsHalf(txt_AllCode.Text) = False Then
            txt_AllCode.Text = StrConv(txt_AllCode.Text, vbNarrow)
        End If

        Mssage.Text = ""
        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""

    End Sub
End Class
