' Handles a book search screen: checking and trimming the third criterion box, moving focus with
' Enter, clearing and running the search, and looking up single books in the library database.
' When txt_start3 has been validated, the item chosen in cob_item3 decides whether its text is
' narrowed, checked as a number or date, and cut to a Shift_JIS byte limit, with IsHalf deciding
' whether narrowing is needed. The clear and search buttons both end by calling Set_SQL, then read
' tblSearch and Grid_Search to write the row position and the selected row's first column into the
' grid caption, storing that row in lastRow. Kintai, ID_Syousai, Kasidasi_Count and Count each
' open their own SqlConnection from Connection, run one parameterized query and close it, and the
' two counters first call ID_Syousai on the grid's current row.
Imports System.Data.SqlClient 'SqlConnection , SqlCommand SqlDataReader などオブジェクトを使うため
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '定数・変数定義

    Private Sub txt_start3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_start3.Validated
        '選択された項目により入力された値の判定
        Select Case cob_item3.Text
            ' Registration numbers are narrowed, must be numeric, and keep at most 10 Shift_JIS
            ' bytes. An item not listed in any Case, including an empty cob_item3, leaves the text
            ' exactly as typed.
            Case "登録番号"
                ' IsHalf also returns False for an empty string, so empty text goes through
                ' StrConv too and stays empty. Narrowing first makes full-width digits count as 1
                ' byte each in the cut below.
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If 0 < Len(txt_start3.Text) Then '数字以外の場合、エラーメッセージを表示
                    ' A failed check shows the message and puts focus back in the box, but it does
                    ' not leave the Select, so the byte cut below still runs on the same text.
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_登録番号 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' The test is "more than 9 bytes", so text of exactly 10 bytes is also rebuilt,
                ' unchanged. Example: half-width "1234567890123" is 13 bytes, GetChars decodes
                ' bytes 0 to 9, and the box keeps "1234567890".
                If 9 < myEncoding_登録番号.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_登録番号.GetChars(myEncoding_登録番号.GetBytes(txt_start3.Text), 0, 10))
                    ' Puts the caret at the end of the shortened text.
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Date items use IsDate instead of IsNumeric and share the same 10-byte cap, so a
            ' 12-byte entry keeps its first 10 bytes whether or not it passed the date check.
            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If 0 < Len(txt_start3.Text) Then '日付以外の場合、エラーメッセージを表示
                    If IsDate(txt_start3.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_日付9 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 9 < myEncoding_日付9.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_日付9.GetChars(myEncoding_日付9.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Title and author text is neither narrowed nor checked, only capped. For example, a
            ' 300-byte title is cut to at most its first 255 bytes, ending on a whole character.
            Case "書名", "副書名", "叢書名", "著者名"
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_文字254 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 254 < myEncoding_文字254.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 255)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' ImeMode only affects what is typed into the box later. The text already entered
                ' is converted below.
                txt_start3.ImeMode = Windows.Forms.ImeMode.Katakana
                If IsHalf(txt_start3.Text) = False Then
                    ' Any double-byte character triggers both conversions: hiragana becomes
                    ' full-width katakana, then Narrow turns it into half-width katakana, which
                    ' takes one byte each in Shift_JIS. For example あい (4 bytes) becomes ｱｲ (2
                    ' bytes).
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Katakana)
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_文字254_ As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' The 255-byte cap is tested after conversion, so a half-width reading can hold
                ' twice as many characters as the same reading in full width.
                If 254 < myEncoding_文字254_.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_文字254_.GetChars(myEncoding_文字254_.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "出版年"
                ' Unlike the other numeric items, narrowing here happens only for non-empty text.
                ' The cap is 4 bytes, so "12345" keeps "1234".
                If 0 < Len(txt_start3.Text) Then
                    If IsHalf(txt_start3.Text) = False Then
                        txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                    End If
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_年 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 3 < myEncoding_年.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_年.GetChars(myEncoding_年.GetBytes(txt_start3.Text), 0, 4))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "頁数"
                ' Page counts are checked as numbers but never narrowed, so a full-width entry is
                ' measured at 2 bytes per character against the 50-byte cap.
                If 0 < Len(txt_start3.Text) Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_頁数 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 49 < myEncoding_頁数.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_頁数.GetChars(myEncoding_頁数.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Size text is only capped at 50 bytes, with no narrowing or format check.
            Case "大きさ"
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_大きさ As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 49 < myEncoding_大きさ.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_大きさ.GetChars(myEncoding_大きさ.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Price and received amount are narrowed, must be numeric, and keep at most 7 bytes,
            ' so "12345678" becomes "1234567".
            Case "本体価格", "受入金額"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If 0 < Len(txt_start3.Text) Then '数字以外の場合、エラーメッセージを表示
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_価格 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 6 < myEncoding_価格.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_価格.GetChars(myEncoding_価格.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' ISBN text is neither narrowed nor checked. It is cut to 15 bytes, so any hyphens
            ' count toward the limit.
            Case "ISBN"
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_ISBN As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 14 < myEncoding_ISBN.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_ISBN.GetChars(myEncoding_ISBN.GetBytes(txt_start3.Text), 0, 15))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' MARC_NO is narrowed but not checked for digits, then capped at 255 bytes.
            Case "MARC_NO"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_MARC_NO As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 254 < myEncoding_MARC_NO.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_MARC_NO.GetChars(myEncoding_MARC_NO.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Here the length handed to MC.Str.CutByBytes equals the threshold, 499, while the
            ' GetChars cuts elsewhere keep one byte more than their threshold.
            Case "内容", "件名"
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_内容 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 499 < myEncoding_内容.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 499)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Remarks and notes are capped at 50 bytes with no conversion or check.
            Case "備考", "付記"
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_備考 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 49 < myEncoding_備考.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_備考.GetChars(myEncoding_備考.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Withdrawal numbers are narrowed, must be numeric, and keep at most 8 bytes, so
            ' "123456789" becomes "12345678".
            Case "除籍番号"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If 0 < Len(txt_start3.Text) Then '数字以外の場合、エラーメッセージを表示
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_除籍番号 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 7 < myEncoding_除籍番号.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_除籍番号.GetChars(myEncoding_除籍番号.GetBytes(txt_start3.Text), 0, 8))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' The free-text reasons, the optional item and keywords are only capped, at 255 bytes
            ' each.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_任意項目 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 254 < myEncoding_任意項目.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_任意項目.GetChars(myEncoding_任意項目.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' This count is narrowed, must be numeric, and keeps 7 bytes, the same limit as the
            ' price items.
            Case "未点検回数"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If 0 < Len(txt_start3.Text) Then '数字以外の場合、エラーメッセージを表示
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                'テキストボックスのサイズを超える入力があった場合、カットする
                Dim myEncoding_未点検 As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If 6 < myEncoding_未点検.GetByteCount(txt_start3.Text) Then
                    txt_start3.Text = New String(myEncoding_未点検.GetChars(myEncoding_未点検.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
        End Select
    End Sub

    'IsHalf関数 : 入力された文字列が半角文字列(英数字・半角記号)なら「True」を、全角文字列なら「False」を返す
    Private Function IsHalf(ByVal Value As String) As Boolean
        ' Each character is measured alone in Shift_JIS, so the result depends on that encoding's
        ' byte widths and not on Unicode ranges. Half-width katakana such as ｱ is 1 byte and
        ' counts as half.
        Dim myEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim MojiCode As Long

        ' An empty string takes neither path and returns the Boolean default, False, which is the
        ' same answer as for text with a double-byte character.
        If Len(Value) = 0 Then

        Else
            ' The loop stops at the first 2-byte character. "Aｱ1" measures 1,1,1 and returns True,
            ' while "AＢ" returns False at its second character.
            For i As Long = 1 To Len(Value)
                MojiCode = myEncoding.GetByteCount(Mid(Value, i, 1))
                If MojiCode = 2 Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function
    'IsFull関数 : 入力された文字列が全角文字列ならTrueを返す
    Private Function IsFull(ByVal Value As String) As Boolean
        ' This mirrors IsHalf with the test reversed: it returns False at the first 1-byte
        ' character, so "ＡＢ" is True and "Ａb" is False.
        Dim myEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim MojiCode As Long

        ' Empty text returns the Boolean default, False.
        If Len(Value) = 0 Then

        Else
            For i As Long = 1 To Len(Value)
                MojiCode = myEncoding.GetByteCount(Mid(Value, i, 1))
                If MojiCode = 1 Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function

    Private Sub Narabikae()
        Set_SQL()
    End Sub

    Private Sub frm_14_Search_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter moves focus to the next tab stop, searching nested controls and wrapping from the
        ' last one back to the first. Marking the key handled keeps the Enter character from
        ' reaching the control.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub but_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Clear.Click
        'コントロールのクリア処理
        Me.Cursor = Cursors.WaitCursor
        ' Empties the grid's table before Set_SQL runs again with the reset criteria below.
        tblSearch.Clear()
        txt_Syomei.Text = ""
        txt_Tyosyamei.Text = ""
        txt_Naiyou.Text = ""

        txt_start1.Text = ""
        ' txt_start2 is set to a single space, not to an empty string like the other two boxes.
        txt_start2.Text = " "
        txt_start3.Text = ""

        cob_start1.Text = ""
        cob_start2.Text = ""
        cob_start3.Text = ""
        cob_item1.Text = ""
        cob_item2.Text = ""
        cob_item3.Text = ""

        txt_Date1.Text = ""
        txt_Date3.Text = ""
        txt_Date5.Text = ""

        ' The cob_item KeyDown handlers read these Visible flags to choose where Enter sends
        ' focus, so hiding them here changes that path.
        txt_start1.Visible = False
        txt_start2.Visible = False
        txt_start3.Visible = False
        cob_start1.Visible = False
        cob_start2.Visible = False
        cob_start3.Visible = False
        txt_Date1.Visible = False
        txt_Date3.Visible = False
        txt_Date5.Visible = False

        Set_SQL()

        ' When there are no rows, the caption shows なし and lastRow keeps its earlier value.
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "本のかず　-　" & "[" & "なし" & "]"
        Else
            ' Row 0 is selected and then read back through CurrentCell, so lastRow ends at the
            ' first row. With "#,###", the first of 1234 rows reads "[ 1 / 1,234 ] ", followed by
            ' that row's first column.
            Grid_Search.Select(0)
            Dim Rowindex As Integer
            Rowindex = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(Rowindex)

            lastRow = Rowindex

            'CaptionTextの表示を変更する
            Grid_Search.CaptionText = "本のかず　-　" & _
                                       "[" & " " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " _
                                       & tblSearch.Rows(lastRow).Item(0)
        End If

        Me.Cursor = Cursors.Arrow

    End Sub

    Private Sub cob_item1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item1.KeyDown
        ' Enter goes to whichever value control for this item is visible, and the text box wins if
        ' both are. When neither is visible, the key is left unhandled.
        If e.KeyCode = Keys.Enter Then
            If txt_start1.Visible = True Then
                txt_start1.Focus()
                e.Handled = True
            ElseIf cob_start1.Visible = True Then
                cob_start1.Focus()
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cob_item2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item2.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txt_start2.Visible = True Then
                txt_start2.Focus()
                e.Handled = True
            ElseIf cob_start2.Visible = True Then
                cob_start2.Focus()
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cob_item3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item3.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txt_start3.Visible = True Then
                txt_start3.Focus()
                e.Handled = True
            ElseIf cob_start3.Visible = True Then
                cob_start3.Focus()
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on a value combo jumps to the next item combo: 1 goes to 2, 2 goes to 3, and 3 goes
    ''' back to 1, so Enter cycles through the three criteria.
    ''' </summary>
    Private Sub cob_start1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start1.KeyDown
        If e.KeyCode = Keys.Enter Then
            cob_item2.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cob_start2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start2.KeyDown
        If e.KeyCode = Keys.Enter Then
            cob_item3.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cob_start3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start3.KeyDown
        If e.KeyCode = Keys.Enter Then
            cob_item1.Focus()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the copy with this ID is marked as not for loan. The reader and connection
    ''' are closed in Finally, which also runs when Catch throws the error on.
    ''' </summary>
    Private Function Kintai(ByVal IN_BOOK_ID As Double) As Boolean
        Dim TEST_SQL_Kintai As String

        Dim Con As SqlConnection = New SqlConnection
        Dim Com As SqlCommand = New SqlCommand
        Dim Dr As SqlDataReader = Nothing

        ' The flag test is in the WHERE clause, so the result depends only on whether any row
        ' comes back, not on the column values selected.
        TEST_SQL_Kintai = "SELECT ID, "
        TEST_SQL_Kintai = TEST_SQL_Kintai & "帯出禁止フラグ "
        TEST_SQL_Kintai = TEST_SQL_Kintai & "FROM Ｔ＿図書詳細 "
        TEST_SQL_Kintai = TEST_SQL_Kintai & "WHERE 帯出禁止フラグ = 1 AND "
        TEST_SQL_Kintai = TEST_SQL_Kintai & "ID = @ID"
        ' AddWithValue infers the parameter type from its value, so @ID is sent as a Double.
        Com.Parameters.AddWithValue("@ID", IN_BOOK_ID)

        Try

            '----------------------------------------------------
            'データベース接続
            '----------------------------------------------------
            Con.ConnectionString = Connection
            '----------------------------------------------------
            'データベースへSQL文を渡す
            '----------------------------------------------------
            Com.Connection = Con
            Com.CommandText = TEST_SQL_Kintai
            '----------------------------------------------------
            '接続したデータベースへSQL文を実行
            '----------------------------------------------------
            Con.Open()
            Dr = Com.ExecuteReader()
            '----------------------------------------------------
            'モジュールLoad時にSQL文を元にDataReaderに値を設定
            '----------------------------------------------------
            If Dr.HasRows Then
                Kintai = True
            Else
                Dr.Read()
                Kintai = False
            End If
        Catch excp As Exception
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
            Throw
        Finally
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the ID of the book with this registration number, counting only rows whose
    ''' withdrawal and missing flags are both 0. If several rows match, the first one read is used.
    ''' If none match, the result is 0.
    ''' </summary>
    Private Function ID_Syousai(ByVal BookCode As Integer) As Integer
        Dim test_sql As String

        Dim Con As SqlConnection = New SqlConnection
        Dim Com As SqlCommand = New SqlCommand
        Dim Dr As SqlDataReader = Nothing

        test_sql = "SELECT  Ｔ＿図書.登録番号, Ｔ＿図書.ID "
        test_sql = test_sql & "FROM Ｔ＿図書 "
        test_sql = test_sql & "WHERE Ｔ＿図書.登録番号=@BookCode "
        ' The parameter is added before the rest of the WHERE clause is appended, which works
        ' because parameter values are bound only when the command executes.
        Com.Parameters.AddWithValue("@BookCode", BookCode)
        test_sql = test_sql & "AND Ｔ＿図書.除籍フラグ= 0 "
        test_sql = test_sql & "AND Ｔ＿図書.不明図書フラグ= 0"
        Try

            '----------------------------------------------------
            'データベース接続
            '----------------------------------------------------
            Con.ConnectionString = Connection
            '----------------------------------------------------
            'データベースへSQL文を渡す
            '----------------------------------------------------
            Com.Connection = Con
            Com.CommandText = test_sql
            '----------------------------------------------------
            '接続したデータベースへSQL文を実行
            '----------------------------------------------------
            Con.Open()
            Dr = Com.ExecuteReader()
            '----------------------------------------------------
            'モジュールLoad時にSQL文を元にDataReaderに値を設定
            '----------------------------------------------------
            If Dr.HasRows = True Then
                Dr.Read()
                ' Assigning to the function name sets the return value. Finally still closes the
                ' reader and connection afterwards.
                ID_Syousai = Dr.Item("ID")
            Else
                ID_Syousai = 0
            End If
        Catch excp As Exception
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
            Throw
        Finally
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
        End Try
    End Function

    Private Function Kasidasi_Count(ByVal BookCode As Integer) As Integer
        Dim test_sql As String

        Dim Con As SqlConnection = New SqlConnection
        Dim Com As SqlCommand = New SqlCommand
        Dim Dr As SqlDataReader = Nothing

        test_sql = "SELECT Count(T＿貸出.登録番号) AS 登録番号のカウント "
        test_sql = test_sql & "FROM T＿貸出 INNER JOIN Ｔ＿図書 ON T＿貸出.登録番号 = Ｔ＿図書.登録番号 "
        test_sql = test_sql & "WHERE Ｔ＿図書.ID=@ID "
        ' @ID comes from the first column of tblSearch at the grid's current row, turned into an
        ' ID by ID_Syousai, so a current row must exist. ID_Syousai opens and closes its own
        ' connection before this one is opened, so only one connection is open at a time.
        Com.Parameters.AddWithValue("@ID", ID_Syousai(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0)))
        ' Counts loan rows still marked as on loan for active copies that share that ID. A COUNT
        ' with no GROUP BY returns one row even when nothing matches, which gives 0. If ID_Syousai
        ' found no book, the count runs against ID 0.
        test_sql = test_sql & "AND Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 0 AND T＿貸出.貸出中フラグ= 1"
        Try

            '----------------------------------------------------
            'データベース接続
            '----------------------------------------------------
            Con.ConnectionString = Connection
            '----------------------------------------------------
            'データベースへSQL文を渡す
            '----------------------------------------------------
            Com.Connection = Con
            Com.CommandText = test_sql
            '----------------------------------------------------
            '接続したデータベースへSQL文を実行
            '----------------------------------------------------
            Con.Open()
            Dr = Com.ExecuteReader()
            '----------------------------------------------------
            'モジュールLoad時にSQL文を元にDataReaderに値を設定
            '----------------------------------------------------
            If Dr.HasRows = True Then
                Dr.Read()
                Kasidasi_Count = Dr.Item("登録番号のカウント")
            Else
                Kasidasi_Count = 0
            End If
        Catch excp As Exception
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
            Throw
        Finally
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
        End Try
    End Function

    Private Function Count(ByVal BookCode As Integer) As Integer
        Dim test_sql As String

        Dim Con As SqlConnection = New SqlConnection
        Dim Com As SqlCommand = New SqlCommand
        Dim Dr As SqlDataReader = Nothing

        test_sql = "SELECT Count(Ｔ＿図書.登録番号) AS 登録番号のカウント "
        test_sql = test_sql & "FROM Ｔ＿図書 "
        test_sql = test_sql & "WHERE Ｔ＿図書.ID=@ID "
        ' Uses the same current-row lookup as Kasidasi_Count, so the same precondition holds. The
        ' count is the number of active copies sharing that ID: three rows with that ID and both
        ' flags at 0 give 3.
        Com.Parameters.AddWithValue("@ID", ID_Syousai(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0)))
        test_sql = test_sql & "AND Ｔ＿図書.除籍フラグ= 0 "
        test_sql = test_sql & "AND Ｔ＿図書.不明図書フラグ= 0 "

        Try

            '----------------------------------------------------
            'データベース接続
            '----------------------------------------------------
            Con.ConnectionString = Connection
            '----------------------------------------------------
            'データベースへSQL文を渡す
            '----------------------------------------------------
            Com.Connection = Con
            Com.CommandText = test_sql
            '----------------------------------------------------
            '接続したデータベースへSQL文を実行
            '----------------------------------------------------
            Con.Open()
            Dr = Com.ExecuteReader()
            '----------------------------------------------------
            'モジュールLoad時にSQL文を元にDataReaderに値を設定
            '----------------------------------------------------
            If Dr.HasRows = False Then
                Count = -1
                ' Exit Function inside Try still runs Finally, so the reader and connection are
                ' closed on the -1 path too.
                Exit Function
            End If
            Dr.Read()
            Count = Dr.Item("登録番号のカウント")
        Catch excp As Exception
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
            Throw
        Finally
            If Dr IsNot Nothing Then Dr.Close()
            If Con IsNot Nothing Then Con.Close()
        End Try
    End Function

    Private Sub Grid_Search_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid_Search.MouseUp

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor

        ' Search runs Set_SQL and then builds the caption the same way as but_Clear_Click, except
        ' for which row is selected.
        Set_SQL()

        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "本のかず　-　" & "[" & "なし" & "]"
        Else
            ' Unlike but_Clear_Click, the current row is selected again instead of row 0, and that
            ' row number becomes lastRow, so the caption shows the position of the row the grid
            ' already had.
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)

            Dim Rowindex As Integer
            Rowindex = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(Rowindex)

            lastRow = Rowindex

            'CaptionTextの表示を変更する
            Grid_Search.CaptionText = "本のかず　-　" & _
                                       "[" & " " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " _
                                       & tblSearch.Rows(lastRow).Item(0)
        End If

        Me.Cursor = Cursors.Arrow
    End Sub
End Class
