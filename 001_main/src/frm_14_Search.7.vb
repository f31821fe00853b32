' Filters and caps what is typed into txt_start2, based on the item currently chosen in cob_item2,
' whose Text picks one Case on every keystroke. Numeric items reject keys other than digits and
' backspace by setting e.Handled, and the date items also accept "/". Each listed item measures
' the current text in Shift_JIS bytes. Past that item's limit, it rewrites Text to a shorter form
' and moves the caret to the end so typing continues to append. Text items also switch the box's
' IME mode, and an item name not listed gets no filtering or limit.
Option Strict Off
Imports System.Windows.Forms

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    '入力制限
    Private Sub txt_start2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txt_start2.KeyPress

        '入力制限
        Select Case cob_item2.Text
            Case "登録番号" '0-9            0-9
                ' Comparing the Char against one-character strings orders them as strings, so only
                ' "0" through "9" pass; Chr(&H8) is backspace, kept so deletion still works.
                If ((e.KeyChar < "0") Or (e.KeyChar > "9")) And e.KeyChar <> Chr(&H8) Then
                    e.Handled = True
                End If
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                '2011/11/08
                'Err発生、バイト数
                If enc.GetByteCount(txt_start2.Text) > 9 Then
                    ' Only this item swallows the pending key as well as trimming, so the text
                    ' stops at 10 bytes. Backspace still passes so deletion keeps working.
                    If e.KeyChar <> Chr(&H8) Then e.Handled = True
                    ' GetBytes converts the whole text to Shift_JIS bytes and GetChars decodes
                    ' only the first 10 of them; each digit is one byte, so 12 typed digits shrink
                    ' to the first 10.
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 10))
                    ' Assigning Text moves the caret to the start, so it is put back at the end
                    ' before the next key.
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "受入日", "除籍日", "不明日" '0-9/         0-9/
                ' Besides digits and backspace, these items also let "/" through.
                If ((e.KeyChar < "0") Or (e.KeyChar > "9")) And e.KeyChar <> Chr(&H8) And e.KeyChar <> "/" Then
                    e.Handled = True
                End If
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                '2011/11/08
                '不正データ発生→抹消後、全角
                If enc.GetByteCount(txt_start2.Text) > 9 Then
                    ' Here the key is not suppressed, so after trimming to 9 bytes the pending
                    ' character is still inserted: "2011/11/08" plus another digit becomes the
                    ' first 9 bytes followed by that digit, again 10 characters.
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 9))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                ' The IME mode is set on every key, so it follows whichever item the combo box
                ' shows at that moment.
                Me.txt_start2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' These items cut through MC.Str.CutByBytes with the 254 limit instead of decoding
                ' the leading bytes inline.
                If enc.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Half-width katakana are one Shift_JIS byte each, so in this mode the 254-byte
                ' limit also counts 254 characters.
                Me.txt_start2.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf

                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "出版年" '0-9            0-9
                If ((e.KeyChar < "0") Or (e.KeyChar > "9")) And e.KeyChar <> Chr(&H8) Then
                    e.Handled = True
                End If
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' The limit of 3 plus the key that still lands lets four digits stand: typing "2"
                ' onto "2011" counts 4 bytes, trims to "201", then inserts "2" to give "2012".
                If enc.GetByteCount(txt_start2.Text) > 3 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 3))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "頁数" '0-9            0-9
                If ((e.KeyChar < "0") Or (e.KeyChar > "9")) And e.KeyChar <> Chr(&H8) Then
                    e.Handled = True
                End If
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Trimmed to 49 bytes before the key, the field can reach 50 digits once the key
                ' is inserted.
                If enc.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            ' This item has no key filter, only the 49-byte cap.
            Case "大きさ"
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "本体価格", "受入金額" '0-9            0-9
                If ((e.KeyChar < "0") Or (e.KeyChar > "9")) And e.KeyChar <> Chr(&H8) Then
                    e.Handled = True
                End If
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Trimming to 6 bytes and then inserting the key leaves at most 7 digits.
                If enc.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' There is no key filter here, so hyphens and letters pass and only the 14-byte cap
            ' applies before the key.
            Case "ISBN"
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

                '2007/04/17
                'ISBN（14桁）標題紙か版権紙のこと　10桁⇒14桁に対応。
                If enc.GetByteCount(txt_start2.Text) > 14 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 14))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' This item has only a byte cap and no key filter or IME change.
            Case "MARC_NO"
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "内容", "件名"
                Me.txt_start2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' These items allow the largest text, 499 bytes before the key.
                If enc.GetByteCount(txt_start2.Text) > 499 Then
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "備考", "付記"
                Me.txt_start2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 49)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Only digits and backspace are accepted; the 7-byte cap plus the inserted key allows
            ' 8 digits.
            Case "除籍番号"
                If ((e.KeyChar < "0") Or (e.KeyChar > "9")) And e.KeyChar <> Chr(&H8) Then
                    e.Handled = True
                End If
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start2.Text) > 7 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 7))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                Me.txt_start2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' These free-text items share the 254-byte cap but decode the leading bytes inline
                ' rather than calling MC.Str.CutByBytes.
                If enc.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "未点検回数" '0-9            0-9
                If ((e.KeyChar < "0") Or (e.KeyChar > "9")) And e.KeyChar <> Chr(&H8) Then
                    e.Handled = True
                End If
                'バイト数
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' This item uses the same 6-byte cap as the price items, so 7 digits can stand
                ' once the key lands.
                If enc.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
        End Select
    End Sub

End Class
