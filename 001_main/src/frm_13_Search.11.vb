' Restricts what can be typed into the txt_start3 search box according to the field name currently
' shown in cob_item3, by filtering keys and capping the Shift_JIS byte length. KeyPress runs
' before the typed character reaches the box, so each length check sees the text as it was before
' this key. Depending on the field, the handler may discard non-digit keys, switch the IME mode,
' and cut overlong text back to a byte limit with the caret moved to the end. A field name that
' matches none of the cases gets no filtering at all.
Imports System.Text


Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting e.Handled to True discards the pending character; leaving it False lets the box
    ''' insert it at the caret after this handler returns, even when the text has just been cut back
    ''' here.
    ''' </summary>
    Private Sub txt_start3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start3.KeyPress

        ' The cases match the exact display text of cob_item3, so any entry not listed falls
        ' through with no key filter and no length cap.
        Select Case cob_item3.Text

            Case "登録番号"
                ' Only ASCII 0–9 and backspace pass; full-width digits and letters lie outside the
                ' "0"–"9" range and are discarded.
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If
                ' Counting in Shift_JIS makes a full-width character count as two bytes, so a
                ' ten-byte limit holds ten half-width digits or five full-width characters.
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Because the count precedes insertion, more than nine bytes means ten or more are
                ' already present; every key but backspace is discarded and the text is cut to
                ' exactly ten bytes. Backspace still passes and then removes one character, e.g.
                ' eleven bytes become ten and then nine.
                If sjis.GetByteCount(txt_start3.Text) > 9 Then
                    If e.KeyChar <> vbBack Then e.Handled = True 'イベントをキャンセル
                    'バイト数が9を超えている場合は、
                    '10バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 10))
                    ' Assigning Text puts the caret back at the start; moving it to the end makes
                    ' further typing land after the kept text.
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                ' Slash is allowed besides digits and backspace so a date such as 2020/01/01 can
                ' be typed.
                If (e.KeyChar < "0" Or "9" < e.KeyChar) _
                    And e.KeyChar <> ControlChars.Back _
                    And e.KeyChar <> "/" Then
                    e.Handled = True
                End If

                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                ' The cut is to nine bytes and the key is not discarded, so the typed character is
                ' then added at the end: with "2020/01/01" (ten bytes) and 5 typed, the text
                ' becomes "2020/01/0" and then "2020/01/05".
                If sjis.GetByteCount(txt_start3.Text) > 9 Then
                    'バイト数が9を超えている場合は、
                    '9バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                            sjis.GetBytes(txt_start3.Text), 0, 9))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' ImeMode is reassigned on every key press while one of these fields is selected.
            Case "書名", "副書名", "叢書名", "著者名"

                'IMEがひらがなモードになるように設定する
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数チェック
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                ' The key is not discarded here, so the character typed is inserted after the cut
                ' to 254 bytes.
                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数が254を超えている場合は、
                    '254バイト目までを取り出す
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 254)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' These reading fields switch the IME to half-width katakana instead of hiragana.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"

                'IMEがカタカナモードになるように設定する
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
                'バイト数チェック
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数が254を超えている場合は、
                    '254バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                            sjis.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' The cap works like the date case: with "2021" in the box and 3 typed, the text is
            ' cut to "202" and the key then makes it "2023", so four digits fit.
            Case "出版年"
                '数字とバックスペース以外の時は、イベントをキャンセルする
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And
                    e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 3 Then
                    'バイト数が3を超えている場合は、
                    '3バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 3))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If


            ' Digits only, cut to 49 bytes before the key is inserted.
            Case "頁数"
                '数字とバックスペース以外の時は、イベントをキャンセルする
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And
                    e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 49 Then
                    'バイト数が49を超えている場合は、
                    '49バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 49))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' No key filter applies here; any character is accepted up to the 49-byte cap.
            Case "大きさ"

                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 49 Then
                    'バイト数が49を超えている場合は、
                    '49バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 49))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' With the cut to six bytes followed by insertion of the key, these amount fields
            ' reach seven digits at most through typing.
            Case "本体価格", "受入金額"
                '数字とバックスペース以外の時は、イベントをキャンセルする
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And
                    e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 6 Then
                    'バイト数が6を超えている場合は、
                    '6バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 6))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' No key filter, so hyphens and letters are accepted; only the length is capped at 14
            ' bytes.
            Case "ISBN"

                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 14 Then
                    'バイト数が14を超えている場合は、
                    '14バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 14))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If


            ' No key filter; any character up to 254 bytes.
            Case "MARC_NO"

                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数が254を超えている場合は、
                    '254バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' These fields take the largest limit, 499 bytes, cut by MC.Str.CutByBytes.
            Case "内容", "件名"
                'IMEがひらがなモードになるように設定する
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数チェック
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 499 Then
                    'バイト数が499を超えている場合は、
                    '499バイト目までを取り出す
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 499)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' Free-text notes with hiragana input, capped at 49 bytes by MC.Str.CutByBytes.
            Case "備考", "付記"

                'IMEがひらがなモードになるように設定する
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数チェック
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 49 Then
                    'バイト数が49を超えている場合は、
                    '49バイト目までを取り出す
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 49)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' Digits only; the cut to seven bytes is followed by the key itself, so up to eight
            ' digits result.
            Case "除籍番号"
                '数字とバックスペース以外の時は、イベントをキャンセルする
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And
                    e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 7 Then
                    'バイト数が7を超えている場合は、
                    '7バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' Same hiragana input and 254-byte cap as the title fields, but cut by slicing the
            ' byte array directly.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"

                'IMEがひらがなモードになるように設定する
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数チェック
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    'バイト数が254を超えている場合は、
                    '254バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                            sjis.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' Count field: digits only, cut to six bytes before the key is inserted.
            Case "未点検回数"
                '数字とバックスペース以外の時は、イベントをキャンセルする
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And
                    e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If
                Dim sjis As System.Text.Encoding =
                    System.Text.Encoding.GetEncoding("Shift_Jis")

                If sjis.GetByteCount(txt_start3.Text) > 6 Then
                    'バイト数が6を超えている場合は、
                    '6バイト目までを取り出す
                    txt_start3.Text = New String(sjis.GetChars(
                        sjis.GetBytes(txt_start3.Text), 0, 6))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

        End Select

    End Sub

End Class
