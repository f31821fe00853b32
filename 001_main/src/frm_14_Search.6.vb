' Normalizes and length-limits the first search condition box when it loses focus, based on which
' field label is selected in cob_item1. Each label picks a branch that may convert full-width text
' to half-width, check that the text is a number or a date, and cut the text to a byte length
' measured in Shift_JIS. A failed number or date check shows an error box and sends focus back to
' txt_start1, but the branch still goes on to the byte cut. Labels that match no Case leave the
' text untouched.
Imports System.Text

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after the box has passed validation, so any text rewritten here replaces what the user
    ''' typed. The Select compares cob_item1.Text exactly, so each Case string must equal an item
    ''' string of the combo for its branch to run.
    ''' </summary>
    Private Sub txt_start1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_start1.Validated
        Select Case cob_item1.Text
            Case "登録番号"
                '半角に統一
                If IsHalf(txt_start1.Text) = False Then
                    ' Narrow turns full-width letters, digits and katakana into their half-width
                    ' forms, so a number typed in full-width digits becomes ASCII digits before
                    ' the numeric check.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                '数字チェック
                If Len(txt_start1.Text) > 0 Then
                    ' Empty text skips this check, so a blank condition is accepted; only
                    ' non-empty text that IsNumeric rejects raises the message.
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        ' Focus is sent back to the box but the handler does not return, so the
                        ' byte cut below still runs on the rejected text.
                        txt_start1.Focus()
                    End If
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 9 Then ' =>バイト数を数える
                    ' GetBytes encodes the whole text and GetChars decodes only its first 10
                    ' bytes, so text of exactly 10 bytes passes the test and is rewritten
                    ' unchanged. Example: twelve ASCII digits 123456789012 make 12 bytes and
                    ' become 1234567890.
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 10)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "受入日", "除籍日", "不明日"
                '半角に統一
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                '日付チェック
                If Len(txt_start1.Text) > 0 Then
                    ' The date fields are narrowed and checked with IsDate instead of IsNumeric,
                    ' then share the same ten-byte cut as the registration number.
                    If IsDate(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 9 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 10)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Shift_JIS counts full-width characters as two bytes, so a title of 128
                ' full-width characters (256 bytes) already passes the 254 threshold and is handed
                ' to CutByBytes with 255.
                If codeEncoding.GetByteCount(txt_start1.Text) > 254 Then ' =>バイト数を数える
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 255) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                '半角カナに統一
                txt_start1.ImeMode = ImeMode.KatakanaHalf
                If IsHalf(txt_start1.Text) = False Then
                    ' Katakana first turns hiragana into full-width katakana, then Narrow makes
                    ' those half-width, so a reading typed in hiragana ends as half-width katakana
                    ' of one byte each in Shift_JIS.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Katakana)
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 254 Then ' =>バイト数を数える
                    ' Because half-width katakana take one byte each, up to 255 of them fit before
                    ' the first 255 bytes are decoded back.
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 255)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "出版年"
                '半角に統一
                If Len(txt_start1.Text) > 0 Then
                    If IsHalf(txt_start1.Text) = False Then
                        txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                    End If
                    '数字チェック
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Publication year keeps at most 4 bytes: five narrowed digits such as 12345 make
                ' 5 bytes and are cut to 1234.
                If codeEncoding.GetByteCount(txt_start1.Text) > 3 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 4)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "頁数"
                '数字チェック
                If Len(txt_start1.Text) > 0 Then
                    ' The page count is checked as typed, without narrowing first.
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' A 60-character ASCII entry is 60 bytes, over 49, and becomes its first 50
                ' characters.
                If codeEncoding.GetByteCount(txt_start1.Text) > 49 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 50)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "大きさ"
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 49 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 50)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            ' Price and acceptance amount share one branch: narrowed, checked as numeric, then
            ' kept to 7 bytes, so 12345678 becomes 1234567.
            Case "本体価格", "受入金額"
                '半角に統一
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                '数字チェック
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 6 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 7)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "ISBN"
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' ISBN text is neither narrowed nor checked, so full-width digits stay full-width
                ' and count two bytes each toward the 15-byte limit; eight of them already make 16
                ' bytes.
                If codeEncoding.GetByteCount(txt_start1.Text) > 14 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 15)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "MARC_NO"
                '半角に統一
                If IsHalf(txt_start1.Text) = False Then
                    ' MARC_NO is narrowed but not checked for digits, so letters pass through; its
                    ' limit is 255 bytes.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 254 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 255)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "内容", "件名"
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 499 Then ' =>バイト数を数える
                    ' This limit is 499 bytes. Text of 500 bytes or more is cut to the whole characters that fit in its first 499.
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 499) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "備考", "付記"
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 49 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 50)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "除籍番号"
                '半角に統一
                If IsHalf(txt_start1.Text) = False Then
                    ' The withdrawal number allows 8 bytes: nine narrowed digits make 9 bytes,
                    ' trigger the cut, and lose the last digit.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                '数字チェック
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 7 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 8)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' These free-text fields get no narrowing and no format check, only the 255-byte
                ' limit.
                If codeEncoding.GetByteCount(txt_start1.Text) > 254 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 255)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
            Case "未点検回数"
                '半角に統一
                If IsHalf(txt_start1.Text) = False Then
                    ' The unchecked-count field follows the same steps as the price fields:
                    ' narrow, numeric check, then a 7-byte cut.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                '数字チェック
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                'バイト数チェック
                Dim codeEncoding As Encoding = Encoding.GetEncoding("Shift_Jis")
                If codeEncoding.GetByteCount(txt_start1.Text) > 6 Then ' =>バイト数を数える
                    txt_start1.Text = New String(codeEncoding.GetChars(codeEncoding.GetBytes(txt_start1.Text), 0, 7)) ' =>文字列の切り出し
                    txt_start1.SelectionStart = Len(txt_start1.Text) '=>カーソルを末尾にする
                End If
        End Select
    End Sub

End Class
