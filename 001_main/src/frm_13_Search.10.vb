' Validates and normalizes the start value of the second search condition once focus leaves
' txt_start2. The rules depend on the field name shown in cob_item2. For many fields, full-width
' characters are first narrowed to half-width. The value is then checked as a number or date, and
' a failed check shows an error box and puts focus back in the box. Finally the length is capped,
' counted in Shift_JIS bytes rather than characters. A field name with no matching Case here
' leaves the text untouched.
Imports System.Text

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validated fires only after focus has already moved away, so the Focus calls below are what
    ''' bring the user back to correct a bad value.
    ''' </summary>
    Private Sub txt_start2_Validated(sender As Object, e As EventArgs) Handles txt_start2.Validated
        ' 開始条件
        ' 2つ目項目の全角半角をチェックする
        '　登録番号
        '　日付
        Select Case cob_item2.Text
            ' The cases match on the visible text of cob_item2, so each literal must be exactly
            ' the same as the combo's item string.
            Case "登録番号"

                ' Narrowing runs before IsNumeric, so full-width digits typed through the Japanese
                ' IME, such as "１２３", become "123" before the numeric test.
                If IsHalf(Me.txt_start2.Text) = False Then
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)
                End If

                ' An empty box is accepted and skips the format check. The length check below
                ' still runs after a failed format check, because showing the error box does not
                ' leave the method.
                If Len(Me.txt_start2.Text) > 0 Then
                    If IsNumeric(Me.txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        ' Focus returns the caret to this box, but the text stays as typed; the
                        ' user is expected to correct it.
                        Me.txt_start2.Focus()
                    End If
                End If

                '桁数チェック
                Dim bEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                ' The limit counts Shift_JIS bytes, not characters. After narrowing, each
                ' half-width digit is one byte, so "1234567890" counts 10 and takes this branch.
                ' Any remaining full-width character would count two bytes.
                If bEnc1.GetByteCount(Me.txt_start2.Text) > 9 Then
                    Me.txt_start2.Text = _
                    New String(bEnc1.GetChars(bEnc1.GetBytes(Me.txt_start2.Text), 0, 9 + 1))
                    ' Putting the caret at the end keeps the cursor after the last kept character
                    ' once the text has been replaced.
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

            ' The three date fields share one rule. IsDate parses with the current culture, so
            ' which date forms pass depends on the machine's regional settings. The date text is
            ' also held to a 9-byte cap.
            Case "受入日", "除籍日", "不明日"

                If IsHalf(Me.txt_start2.Text) = False Then
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)
                End If

                If Len(Me.txt_start2.Text) > 0 Then
                    If IsDate(Me.txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        Me.txt_start2.Focus()
                    End If
                End If

                '桁数チェック
                Dim bEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If bEnc1.GetByteCount(Me.txt_start2.Text) > 9 Then
                    Me.txt_start2.Text = _
                    New String(bEnc1.GetChars(bEnc1.GetBytes(Me.txt_start2.Text), 0, 9 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

                ' ＮＤＣタイトル取得検索用
                '　タイトル
            Case "書名", "副書名", "叢書名", "著者名"

                '桁数チェック
                Dim dEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                ' Title-like fields are not narrowed, so kanji and full-width kana count two bytes
                ' each. A 128-character kanji title is 256 bytes, which is over 254. Unlike most
                ' cases, the shortening here is handed to MC.Str.CutByBytes.
                If dEnc1.GetByteCount(Me.txt_start2.Text) > 254 Then
                    Me.txt_start2.Text = MC.Str.CutByBytes(Me.txt_start2.Text, 254 + 1)
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

                'フリガナ
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"

                ' Changing the IME mode affects what the user types next in this box. Text already
                ' entered is converted separately just below.
                Me.txt_start2.ImeMode = ImeMode.KatakanaHalf

                ' The order of the two conversions matters. vbKatakana first turns hiragana into
                ' full-width katakana, and only then does vbNarrow make it half-width, for example
                ' "しょめい" to "ショメイ" and then to half-width kana.
                If IsHalf(Me.txt_start2.Text) = False Then

                    'カタカナ変換
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbKatakana)
                    '半角変換
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)

                End If

                '桁数チェック
                Dim eEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If eEnc1.GetByteCount(Me.txt_start2.Text) > 254 Then
                    Me.txt_start2.Text = _
                    New String(eEnc1.GetChars(eEnc1.GetBytes(Me.txt_start2.Text), 0, 254 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

                '各種数字項目
            Case "出版年"

                ' For this field, narrowing is nested inside the empty check. An empty string
                ' stays empty either way, so the result matches the other numeric fields.
                If Len(Me.txt_start2.Text) > 0 Then

                    If IsHalf(Me.txt_start2.Text) = False Then
                        Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)
                    End If

                    If IsNumeric(Me.txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        Me.txt_start2.Focus()
                    End If
                End If

                '桁数チェック
                Dim fEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                ' After narrowing, each digit is one byte, so the byte limit here works as a digit
                ' count.
                If fEnc1.GetByteCount(Me.txt_start2.Text) > 3 Then
                    Me.txt_start2.Text = _
                    New String(fEnc1.GetChars(fEnc1.GetBytes(Me.txt_start2.Text), 0, 3 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If
            Case "頁数"

                ' This field has no narrowing step, so IsNumeric receives the text exactly as
                ' typed.
                If Len(Me.txt_start2.Text) > 0 Then
                    If IsNumeric(Me.txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        Me.txt_start2.Focus()
                    End If
                End If

                '桁数チェック
                Dim gEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If gEnc1.GetByteCount(Me.txt_start2.Text) > 49 Then
                    Me.txt_start2.Text = _
                    New String(gEnc1.GetChars(gEnc1.GetBytes(Me.txt_start2.Text), 0, 49 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

            ' This field is free text: no narrowing and no format check, only the 49-byte cap.
            Case "大きさ"

                '桁数チェック
                Dim hEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If hEnc1.GetByteCount(Me.txt_start2.Text) > 49 Then
                    Me.txt_start2.Text = _
                    New String(hEnc1.GetChars(hEnc1.GetBytes(Me.txt_start2.Text), 0, 49 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

            ' The two money fields share one rule: narrow, require a number, and cap at 6 bytes.
            Case "本体価格", "受入金額"

                If IsHalf(Me.txt_start2.Text) = False Then
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)
                End If

                If Len(Me.txt_start2.Text) > 0 Then
                    If IsNumeric(Me.txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        Me.txt_start2.Focus()
                    End If
                End If

                '桁数チェック
                Dim iEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If iEnc1.GetByteCount(Me.txt_start2.Text) > 6 Then
                    Me.txt_start2.Text = _
                    New String(iEnc1.GetChars(iEnc1.GetBytes(Me.txt_start2.Text), 0, 6 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

                '各種文字項目
                ' ＮＤＣタイトル取得検索用
                '　ISBN

            Case "ISBN"

                '桁数チェック
                Dim jEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                ' ISBN is neither narrowed nor format-checked. Full-width digits or hyphens count
                ' two bytes each toward the 14-byte limit.
                If jEnc1.GetByteCount(Me.txt_start2.Text) > 14 Then
                    Me.txt_start2.Text = _
                    New String(jEnc1.GetChars(jEnc1.GetBytes(Me.txt_start2.Text), 0, 14 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If
            Case "MARC_NO"

                ' MARC_NO is narrowed but not checked for digits, so letters pass as long as they
                ' fit in 254 bytes.
                If IsHalf(Me.txt_start2.Text) = False Then
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)
                End If

                '桁数チェック
                Dim kEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If kEnc1.GetByteCount(Me.txt_start2.Text) > 254 Then
                    Me.txt_start2.Text = _
                    New String(kEnc1.GetChars(kEnc1.GetBytes(Me.txt_start2.Text), 0, 254 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If
            Case "内容", "件名"

                '桁数チェック
                Dim lEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                ' These two fields have the largest limit, 499 bytes. Like the title fields, they
                ' use MC.Str.CutByBytes, which is passed the limit itself here.
                If lEnc1.GetByteCount(Me.txt_start2.Text) > 499 Then
                    Me.txt_start2.Text = MC.Str.CutByBytes(Me.txt_start2.Text, 499)
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

            Case "備考", "付記"

                '桁数チェック
                Dim mEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If mEnc1.GetByteCount(Me.txt_start2.Text) > 49 Then
                    Me.txt_start2.Text = _
                    New String(mEnc1.GetChars(mEnc1.GetBytes(Me.txt_start2.Text), 0, 49 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

                '除籍項目
            Case "除籍番号"

                ' The withdrawal number follows the same narrow-then-IsNumeric pattern as the
                ' registration number, with a 7-byte cap.
                If IsHalf(Me.txt_start2.Text) = False Then
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)
                End If

                If Len(Me.txt_start2.Text) > 0 Then
                    If IsNumeric(Me.txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        Me.txt_start2.Focus()
                    End If
                End If

                '桁数チェック
                Dim nEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If nEnc1.GetByteCount(Me.txt_start2.Text) > 7 Then
                    Me.txt_start2.Text = _
                    New String(nEnc1.GetChars(nEnc1.GetBytes(Me.txt_start2.Text), 0, 7 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If
            ' These four fields are free text with no conversion or format check; only the
            ' 254-byte cap applies.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"

                '桁数チェック
                Dim oEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                If oEnc1.GetByteCount(Me.txt_start2.Text) > 254 Then
                    Me.txt_start2.Text = _
                    New String(oEnc1.GetChars(oEnc1.GetBytes(Me.txt_start2.Text), 0, 254 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If

            ' This count field uses the same numeric rule as the money fields, including the
            ' 6-byte cap.
            Case "未点検回数"

                If IsHalf(Me.txt_start2.Text) = False Then
                    Me.txt_start2.Text = StrConv(Me.txt_start2.Text, vbNarrow)
                End If

                If Len(Me.txt_start2.Text) > 0 Then
                    If IsNumeric(Me.txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        Me.txt_start2.Focus()
                    End If
                End If

                '桁数チェック
                Dim pEnc1 As System.Text.Encoding =
                  System.Text.Encoding.GetEncoding("Shift_Jis")

                ' This is the last case; as in the others, the cap is measured on the text after
                ' narrowing.
                If pEnc1.GetByteCount(Me.txt_start2.Text) > 6 Then
                    Me.txt_start2.Text = _
                    New String(pEnc1.GetChars(pEnc1.GetBytes(Me.txt_start2.Text), 0, 6 + 1))
                    Me.txt_start2.SelectionStart = Len(Me.txt_start2.Text)
                    Exit Sub
                End If
        End Select
    End Sub
End Class
