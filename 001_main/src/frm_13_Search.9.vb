' Filters and length-limits keystrokes in the txt_start2 search box according to the field name
' currently shown in cob_item2, so the same box can take numbers, dates or Japanese text. Each
' keystroke first applies a per-field character filter, then measures the box's current text in
' Shift_JIS bytes and trims it when it is over that field's limit. Text fields also switch the IME
' mode. The choice in cob_item2 must be made before typing, because every rule is picked from its
' text on each key.
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    Private Sub txt_start2_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start2.KeyPress


        Select Case cob_item2.Text

            Case "登録番号"
                ' Any key outside '0'-'9' other than Backspace is cancelled by setting e.Handled,
                ' so Backspace still works in numeric-only fields.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) Then
                    e.Handled = True '入力時0-9でないならトル
                End If

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' KeyPress fires before the pressed character is inserted, so this counts the text
                ' as it was before the key; for example "1234567890" is 10 bytes, so any further
                ' non-Backspace key is rejected and the box holds at most 10 digits.
                If SJIS.GetByteCount(txt_start2.Text) > 9 Then
                    If e.KeyChar <> ChrW(Keys.Back) Then e.Handled = True '入力された文字列のバイト数が10以上なら、入力をキャンセルする
                    ' Encodes the text to Shift_JIS, decodes only the first 10 bytes and writes
                    ' the result back.
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 10))
                    ' Moves the caret to the end, because assigning Text resets the selection.
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                ' Date fields also accept "/" as a separator.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) And e.KeyChar <> "/" Then
                    e.Handled = True '入力時0-9でないならトル
                End If

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' The key is not cancelled here, so after trimming to 9 bytes the pressed
                ' character is still inserted at the caret just moved to the end; the box
                ' therefore settles at 10 bytes, with each extra key replacing the last character.
                If SJIS.GetByteCount(txt_start2.Text) > 9 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 9))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                ' The IME is switched on every keystroke in this field, so the mode takes effect
                ' for the keys that follow the first one.
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    ' These free-text fields trim through MC.Str.CutByBytes rather than the
                    ' GetChars slice used by the other fields.
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Reading fields switch the IME to half-width katakana.
                txt_start2.ImeMode = ImeMode.KatakanaHalf
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "出版年"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) Then
                    e.Handled = True '入力時0-9でないならトル
                End If

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Trace: with "199" (3 bytes) the key '8' is inserted, giving "1998"; on the next
                ' key the text is 4 bytes, so it is cut to "199" and the new digit takes the
                ' fourth place.
                If SJIS.GetByteCount(txt_start2.Text) > 3 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 3))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "頁数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) Then
                    e.Handled = True '入力時0-9でないならトル
                End If

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Page count allows up to 49 bytes before trimming, with digits only.
                If SJIS.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' No character filter applies here, only the 49-byte trim.
            Case "大きさ"
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Both amount fields share one digit filter and a 6-byte limit.
            Case "本体価格", "受入金額"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) Then
                    e.Handled = True '入力時0-9でないならトル
                End If

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' No character filter applies to ISBN, so characters other than digits may be typed;
            ' only the 14-byte limit applies.
            Case "ISBN"
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 14 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 14))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "MARC_NO"
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "内容", "件名"
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Content and subject fields allow the largest length, 499 bytes.
                If SJIS.GetByteCount(txt_start2.Text) > 499 Then
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "備考", "付記"
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 49)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍番号"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) Then
                    e.Handled = True '入力時0-9でないならトル
                End If

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Withdrawal numbers are limited to 7 digits before trimming.
                If SJIS.GetByteCount(txt_start2.Text) > 7 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 7))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' These free-text fields use Hiragana input and the 254-byte GetChars slice.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "未点検回数"
                ' Field names not matched by any Case get no filter, no limit and no IME change.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> ChrW(Keys.Back) Then
                    e.Handled = True '入力時0-9でないならトル
                End If

                Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                If SJIS.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(SJIS.GetChars(SJIS.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If


        End Select
    End Sub


End Class
