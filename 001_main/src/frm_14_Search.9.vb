' Limits what can be typed into the third search-condition text box, using the search item
' currently chosen in cob_item3 to pick a rule set on every key press. Depending on the item, the
' handler cancels non-digit keys, switches the box's IME mode, and keeps the text within a byte
' budget measured in Shift_JIS, where half-width characters take one byte and full-width ones two.
' KeyPress fires before the typed character is inserted, so each length check sees the text as it
' was before this key. Item names not listed in the Select get no restriction at all.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Text
Imports System.Data
Imports System.Runtime

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting e.Handled to True discards the typed character, while the byte trims rewrite Text
    ''' directly and move the caret to the end so typing continues after the kept text.
    ''' </summary>
    Private Sub txt_start3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start3.KeyPress
        ' The item label is read again on each key, so changing the combo box changes the rules
        ' from the next key on, with no reset of the existing text.
        Dim sKENSAKU_ITEM1 As String = cob_item3.Text

        Select Case sKENSAKU_ITEM1

            Case "登録番号"
                ' Keys are compared with "0" and "9" by character order, so only the ASCII digits
                ' and Backspace survive; full-width digits and letters are cancelled.
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    'イベントをキャンセルする
                    e.Handled = True
                End If
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Worked case: with "1234567890" already entered the count is 10, so any key but
                ' Backspace is cancelled and the text is rebuilt from its first 10 bytes, leaving
                ' it unchanged; the box stops at ten digits.
                If sjis.GetByteCount(txt_start3.Text) > 9 Then
                    If e.KeyChar <> vbBack Then e.Handled = True
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Dates also accept "/", so a slash-separated date of ten characters fits exactly
            ' under the same 10-byte cap as the registration number.
            Case "受入日", "除籍日", "不明日"
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                    'イベントをキャンセルする
                    e.Handled = True
                End If
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 9 Then
                    If e.KeyChar <> vbBack Then e.Handled = True
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                ' The IME mode is stored on the control and persists after this key; cases that
                ' set no mode keep whatever mode an earlier item left.
                txt_start3.ImeMode = ImeMode.Hiragana

                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    ' Free-text fields are shortened through MC.Str.CutByBytes, while the digit
                    ' and code fields cut the raw Shift_JIS bytes with GetChars.
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 254)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Half-width katakana readings take one Shift_JIS byte each, so the 254-byte limit
                ' here equals 254 characters.
                txt_start3.ImeMode = ImeMode.KatakanaHalf

                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "出版年"

                '入力は数字のみ
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    'イベントをキャンセルする
                    e.Handled = True
                End If

                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' At four digits the text is kept as it is, and keys other than Backspace are
                ' cancelled, so no further character is added.
                If sjis.GetByteCount(txt_start3.Text) > 3 Then
                    If e.KeyChar <> vbBack Then e.Handled = True
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 4))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "頁数"
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    'イベントをキャンセルする
                    e.Handled = True
                End If

                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' No key is cancelled for length here; the text is only trimmed back to 49 bytes
                ' once it has grown past that.
                If sjis.GetByteCount(txt_start3.Text) > 49 Then

                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 49))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Any character is accepted; only the byte length is limited.
            Case "大きさ"
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 49))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "本体価格", "受入金額"
                '入力は数字のみ
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    'イベントをキャンセルする
                    e.Handled = True
                End If
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 6))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' There is no digit filter, so characters such as hyphens can be typed within the 14
            ' bytes.
            Case "ISBN"
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 14 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 14))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "MARC_NO"
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "内容", "件名"
                txt_start3.ImeMode = ImeMode.Hiragana
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' These fields have the largest budget, 499 bytes, which holds about 249
                ' full-width characters at two bytes each.
                If sjis.GetByteCount(txt_start3.Text) > 499 Then
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 499)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "備考", "付記"
                txt_start3.ImeMode = ImeMode.Hiragana
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = MC.Str.CutByBytes(txt_start3.Text, 49)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "除籍番号"
                '入力は数字のみ
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    'イベントをキャンセルする
                    e.Handled = True
                End If

                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 7 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Every character is allowed for these fields; only the 254-byte limit applies.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                '全項目入力可
                txt_start3.ImeMode = ImeMode.Hiragana
                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' This count uses the same digit filter and 6-byte trim as the price fields.
            Case "未点検回数"
                '入力は数字のみ
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    'イベントをキャンセルする
                    e.Handled = True
                End If

                'バイト数チェック
                Dim sjis As Encoding = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start3.Text), 0, 6))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
        End Select


    End Sub


End Class
