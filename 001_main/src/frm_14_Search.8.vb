' Checks and normalizes the second search value whenever its text box loses focus, choosing the
' rules from the item currently selected in cob_item2. Each branch may narrow full-width input
' when IsHalf returns False, may warn when the text is not a number or date, and then caps the
' text at a Shift_JIS byte limit for that item. The warning does not stop the later steps, so the
' text is capped even after an error message.
Imports System.Text


Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Handles Validated, which fires after validation has already passed, so this handler cannot
	''' cancel leaving the box. It can only rewrite the text and call Focus to pull the user back.
	''' </summary>
	Private Sub txt_start2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_start2.Validated

		' Items with no Case here, and an empty selection, leave the text untouched.
		Select Case cob_item2.Text
			Case "登録番号"
				If IsHalf(txt_start2.Text) = False Then
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
				End If
				' Empty text skips the numeric check, so a blank value is accepted.
				If Len(txt_start2.Text) > 0 Then
					If Not IsNumeric(txt_start2.Text) Then
						MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
						txt_start2.Focus()
					End If
				End If
				' The cap counts Shift_JIS bytes, not characters. For example, "12345678901" is 11
				' bytes, over 9, so the first 10 bytes are kept, giving "1234567890".
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 9 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 10))
						' Moves the caret to the end of the shortened text.
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			' The text is narrowed before IsDate runs, so full-width digits can still be read as a
			' date.
			Case "受入日", "除籍日", "不明日"
				If IsHalf(txt_start2.Text) = False Then
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start2.Text) > 0 Then
					If Not IsDate(txt_start2.Text) Then
						MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
						txt_start2.Focus()
					End If
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 9 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 10))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			Case "書名", "副書名", "叢書名", "著者名"
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 254 Then
						' In this branch the text is cut with MC.Str.CutByBytes at 255 rather than
						' by decoding a byte slice.
						txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 255)
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
				' Switches the input mode to half-width katakana for later typing in this box.
				txt_start2.ImeMode = ImeMode.KatakanaHalf
				If IsHalf(txt_start2.Text) = False Then
					' Katakana conversion runs before Narrow because half-width forms exist only
					' for katakana. Hiragana is first turned into katakana and then made
					' half-width.
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Katakana)
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 254 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 255))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			Case "出版年"
				' Unlike the other numeric items, narrowing happens here only when the box is not
				' empty.
				If Len(txt_start2.Text) > 0 Then
					If IsHalf(txt_start2.Text) = False Then
						txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
					End If
					If Not IsNumeric(txt_start2.Text) Then
						MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
						txt_start2.Focus()
					End If
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 3 Then
						' For example, full-width "１２３４５" becomes "12345" after narrowing, which
						' passes IsNumeric. At 5 bytes it is over 3, so it is cut to the first 4
						' bytes, "1234".
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 4))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			' No narrowing is done here, so full-width digits reach IsNumeric unchanged.
			Case "頁数"
				If Len(txt_start2.Text) > 0 Then
					If Not IsNumeric(txt_start2.Text) Then
						MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
						txt_start2.Focus()
					End If
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 49 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 50))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			Case "大きさ"
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 49 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 50))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			' Both price items share a 7-byte cap.
			Case "本体価格", "受入金額"
				If IsHalf(txt_start2.Text) = False Then
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start2.Text) > 0 Then
					If Not IsNumeric(txt_start2.Text) Then
						MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
						txt_start2.Focus()
					End If
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 6 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 7))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			' No format check is made. Only the 15-byte cap applies.
			Case "ISBN"
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 14 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 15))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			' The text is narrowed but not checked as a number, so letters are allowed.
			Case "MARC_NO"
				If IsHalf(txt_start2.Text) = False Then
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 254 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 255))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			Case "内容", "件名"
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					' Unlike the 255-byte items, the limit and the cut length are both 499 here.
					If .GetByteCount(txt_start2.Text) > 499 Then
						txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 499)
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			Case "備考", "付記"
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 49 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 50))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			' Keeps at most 8 bytes after the numeric check.
			Case "除籍番号"
				If IsHalf(txt_start2.Text) = False Then
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start2.Text) > 0 Then
					If Not IsNumeric(txt_start2.Text) Then
						MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
						txt_start2.Focus()
					End If
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 7 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 8))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			Case "除籍理由", "不明理由", "任意項目", "キーワード"
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 254 Then
						txt_start2.Text = MC.Str.CutByBytes(txt_start2.Text, 255)
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
			' This follows the same narrow, numeric-check and 7-byte-cap sequence as the price
			' items.
			Case "未点検回数"
				If IsHalf(txt_start2.Text) = False Then
					txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
				End If
				If Len(txt_start2.Text) > 0 Then
					If Not IsNumeric(txt_start2.Text) Then
						MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
						txt_start2.Focus()
					End If
				End If
				With System.Text.Encoding.GetEncoding("Shift_Jis")
					If .GetByteCount(txt_start2.Text) > 6 Then
						txt_start2.Text = New String(.GetChars(.GetBytes(txt_start2.Text), 0, 7))
						txt_start2.SelectionStart = Len(txt_start2.Text)
					End If
				End With
		End Select

	End Sub

End Class
