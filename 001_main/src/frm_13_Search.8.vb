' Checks and trims the first search-start text box once it loses focus, using rules chosen by the
' item currently selected in cob_item1. For most items, full-width input is first narrowed.
' Numeric or date items are then checked, and on failure an error box is shown and focus is sent
' back. Last, the text is cut to a Shift_JIS byte limit that differs per item. A failed format
' check does not stop the cut, so a rejected value is still truncated.
Imports System.Data.SqlClient
Imports VBReport7
Imports M_Button

Partial Public Class frm_13_Search
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Runs after validation has completed, so calling Focus on a bad value pulls the caret back
	''' into the box rather than cancelling the move. An item text that matches no Case leaves the
	''' input untouched.
	''' </summary>
	Private Sub txt_start1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_start1.Validated
		
		Select Case cob_item1.Text
			Case "登録番号"
				' Narrowing comes before IsNumeric and the byte count so that both see single-byte
				' digits; a full-width digit would count as 2 Shift_JIS bytes and halve the usable
				' length.
				If IsHalf(txt_start1.Text) = False Then
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
				End If
				' An empty box skips the format check, so clearing the field is allowed.
				If Len(txt_start1.Text) > 0 Then
					If IsNumeric(txt_start1.Text) = False Then
						MsgBox("入力形式が違います", , "入力エラー")
						txt_start1.Focus()
					End If
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				' The limit works as threshold plus one: more than 9 bytes keeps the first 10, so
				' 10 bytes is the real maximum. For example, 13 half-width digits (13 bytes)
				' decode back to the first 10 digits.
				If sjis.GetByteCount(txt_start1.Text) > 9 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 10)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "受入日", "除籍日", "不明日"
				If IsHalf(txt_start1.Text) = False Then
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start1.Text) > 0 Then
					' IsDate parses with the current culture's rules, so any text that culture can
					' read as a date passes.
					If IsDate(txt_start1.Text) = False Then
						MsgBox("入力形式が違います", , "入力エラー")
						txt_start1.Focus()
					End If
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 9 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 10)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "書名", "副書名", "叢書名", "著者名"
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				' Title and author fields pass the limit 255 to MC.Str.CutByBytes instead of
				' decoding the leading bytes directly as most other items do.
				If sjis.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 255)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
				' Setting the IME mode here only affects later typing in the box; text already
				' entered is handled by the StrConv steps below.
				txt_start1.ImeMode = ImeMode.KatakanaHalf
				If IsHalf(txt_start1.Text) = False Then
					' Katakana conversion runs first so any hiragana becomes katakana before
					' Narrow turns the text half-width.
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Katakana)
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "出版年"
				' Unlike the other numeric items, narrowing happens only when the box is
				' non-empty. The 4-byte cut below means "12345" becomes "1234".
				If Len(txt_start1.Text) > 0 Then
					If IsHalf(txt_start1.Text) = False Then
						txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
					End If
					If IsNumeric(txt_start1.Text) = False Then
						MsgBox("入力形式が違います", , "入力エラー")
						txt_start1.Focus()
					End If
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 3 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 4)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "頁数"
				' Page count is tested with IsNumeric without narrowing first. Its 50-byte cap is
				' the same one used for size and the note fields.
				If Len(txt_start1.Text) > 0 Then
					If IsNumeric(txt_start1.Text) = False Then
						MsgBox("入力形式が違います", , "入力エラー")
						txt_start1.Focus()
					End If
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 49 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "大きさ"
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 49 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "本体価格", "受入金額"
				If IsHalf(txt_start1.Text) = False Then
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start1.Text) > 0 Then
					If IsNumeric(txt_start1.Text) = False Then
						MsgBox("入力形式が違います", , "入力エラー")
						txt_start1.Focus()
					End If
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				' Price and amount keep at most 7 bytes, so "12345678" becomes "1234567".
				If sjis.GetByteCount(txt_start1.Text) > 6 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 7)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "ISBN"
				' ISBN is only cut to 15 bytes; no narrowing or numeric check is done.
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 14 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 15)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "MARC_NO"
				If IsHalf(txt_start1.Text) = False Then
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "内容", "件名"
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 499 Then
					' This field keeps at most 499 bytes, not threshold plus one as the other fields do.
					txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 499)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "備考", "付記"
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 49 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "除籍番号"
				If IsHalf(txt_start1.Text) = False Then
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start1.Text) > 0 Then
					If IsNumeric(txt_start1.Text) = False Then
						MsgBox("入力形式が違います", , "入力エラー")
						txt_start1.Focus()
					End If
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				' The removal number keeps at most 8 bytes.
				If sjis.GetByteCount(txt_start1.Text) > 7 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 8)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			' These free-text items share the 255-byte cap of the reading fields, but no character
			' conversion is applied.
			Case "除籍理由", "不明理由", "任意項目", "キーワード"
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				If sjis.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
			Case "未点検回数"
				If IsHalf(txt_start1.Text) = False Then
					txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start1.Text) > 0 Then
					If IsNumeric(txt_start1.Text) = False Then
						MsgBox("入力形式が違います", , "入力エラー")
						txt_start1.Focus()
					End If
				End If
				Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
				' The uncheck count keeps at most 7 bytes, the same limit as the price fields.
				If sjis.GetByteCount(txt_start1.Text) > 6 Then
					txt_start1.Text = sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 7)
					txt_start1.SelectionStart = Len(txt_start1.Text) '[ｶｰｿﾙを末尾に移動]
				End If
		End Select
	End Sub
End Class
