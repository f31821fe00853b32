' Switches the input controls of three search-condition rows according to the field name chosen in
' each row's item combo box. Each of the three SelectedIndexChanged handlers first clears its
' row's text box, then matches the selected text against fixed lists: numeric fields, date fields,
' filter-only fields, reading and code fields, ISBN, and anything else as free text. The match
' decides which of the row's text box, date box or value combo box is visible, the text box width
' and the IME mode. Filter-only fields fill the row's value combo box through CreateComboItem. All
' rows write the same lbl_start, so its visibility follows whichever row changed last.
Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region " Function "
    'コンボボックス1に選択されてる項目によってコントロールの入力文字を決める
    Private Sub cob_item1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_item1.SelectedIndexChanged
        '入力フォームクリア
        txt_start1.Clear()

        'テキストフォームサイズを固定
        'テキストフォーム入力が数字、日付or絞込のみの場合狭くする
            Select Case Me.cob_item1.Text
                '未入力の時
                Case ""
                    ' An empty selection hides every row 1 input, Panel1 and the shared lbl_start,
                    ' and switches the text box IME off.
                    txt_Date1.Visible = False
                    cob_start1.Visible = False
                    Me.Panel1.Visible = False
                    cob_start1.Visible = False
                    Me.lbl_3.Visible = False
                    txt_start1.Visible = False
                    Me.lbl_start.Visible = False
                    txt_start1.ImeMode = System.Windows.Forms.ImeMode.Off
                    'テキストフォーム入力が数字のみの場合
                Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                    ' Numeric fields use the plain text box with lbl_3 shown; for example,
                    ' choosing 出版年 shows txt_start1 at width 144 with the IME off and hides the
                    ' date and value boxes.
                    txt_Date1.Visible = False
                    txt_start1.Visible = True
                    Me.lbl_3.Visible = True
                    Me.Panel1.Visible = True
                    cob_start1.Visible = False
                    txt_start1.Width = 144
                    Me.lbl_start.Visible = True
                    'IME固定
                    txt_start1.ImeMode = System.Windows.Forms.ImeMode.Off
                    '日付のみ
                Case "受入日", "除籍日", "不明日"
                    ' Date fields swap the text box for txt_Date1, and the IME setting goes on the
                    ' date box, so txt_start1 keeps whatever mode the previous selection gave it
                    ' while hidden.
                    txt_Date1.Visible = True
                    Me.lbl_3.Visible = True
                    Me.Panel1.Visible = True
                    cob_start1.Visible = False
                    txt_start1.Width = 144
                    Me.lbl_start.Visible = True
                    txt_start1.Visible = False
                    'IME固定
                    txt_Date1.ImeMode = System.Windows.Forms.ImeMode.Off
                    '絞込のみ
                Case "媒体種別", "財源", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                    ' Filter-only fields hide both typed inputs and show the value combo box at
                    ' width 200; lbl_3 keeps the visibility set by the previous selection.
                    txt_Date1.Visible = False
                    txt_start1.Visible = False
                    Me.Panel1.Visible = True
                    cob_start1.Visible = True
                    cob_start1.Width = 200
                    Me.lbl_start.Visible = True
                    ' The selected field name and this row's combo box go to CreateComboItem,
                    ' which runs again on every selection change of this kind, not only the first.
                    CreateComboItem(Me.cob_item1.Text, Me.cob_start1)
                    '英字のみ
                Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                    ' Reading and code fields take typed text at the wider width 234 with lbl_3
                    ' hidden, and the IME is fixed to half-width katakana.
                    txt_Date1.Visible = False
                    txt_start1.Width = 234
                    txt_start1.Visible = True
                    Me.Panel1.Visible = True
                    Me.lbl_3.Visible = False
                    cob_start1.Visible = False
                    cob_start1.Width = 200
                    Me.lbl_start.Visible = True
                    'IME固定
                    txt_start1.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
                    'ISBNのみ
                Case "ISBN"
                    ' ISBN has the same layout as the reading fields, but the IME is switched off.
                    txt_Date1.Visible = False
                    txt_start1.Width = 234
                    txt_start1.Visible = True
                    Me.Panel1.Visible = True
                    Me.lbl_3.Visible = False
                    cob_start1.Visible = False
                    cob_start1.Width = 200
                    Me.lbl_start.Visible = True
                    'IME固定
                    txt_start1.ImeMode = System.Windows.Forms.ImeMode.Off
                Case Else
                    ' Any field name not in the lists above, such as 書名, falls here and gets the
                    ' wide text box with the hiragana IME.
                    txt_Date1.Visible = False
                    txt_start1.Width = 234
                    txt_start1.Visible = True
                    Me.Panel1.Visible = True
                    Me.lbl_3.Visible = False
                    cob_start1.Visible = False
                    cob_start1.Width = 200
                    Me.lbl_start.Visible = True
                    'IME固定
                    txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
            End Select
    End Sub
    ''' <summary>
    ''' Mirrors row 1 with txt_start2, txt_Date3, cob_start2, Panel2 and lbl_4, but writes the same
    ''' lbl_start, so clearing row 2 hides that label even while row 1 still has an item selected.
    ''' </summary>
    Private Sub cob_item2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_item2.SelectedIndexChanged
        '入力フォームクリア
        txt_start2.Clear()

        'テキストフォームサイズを固定
        'テキストフォーム入力が数字、日付or絞込のみの場合狭くする
        Select Case Me.cob_item2.Text
            '未入力の時
            Case ""
                ' Unlike row 1, the empty case leaves txt_start2's IME mode as it was.
                txt_Date3.Visible = False
                cob_start2.Visible = False
                Me.Panel2.Visible = False
                cob_start2.Visible = False
                Me.lbl_4.Visible = False
                txt_start2.Visible = False
                Me.lbl_start.Visible = False
                'テキストフォーム入力が数字のみの場合
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                txt_Date3.Visible = False
                txt_start2.Visible = True
                Me.lbl_4.Visible = True
                Me.Panel2.Visible = True
                cob_start2.Visible = False
                txt_start2.Width = 144
                Me.lbl_start.Visible = True
                'IME固定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Off
                '日付のみ
            Case "受入日", "除籍日", "不明日"
                ' Date input moves to txt_Date3, and the hidden text box was already cleared
                ' above, so no earlier text is left in it.
                txt_Date3.Visible = True
                txt_start2.Visible = False
                Me.lbl_4.Visible = True
                Me.Panel2.Visible = True
                cob_start2.Visible = False
                txt_start2.Width = 144
                Me.lbl_start.Visible = True
                'IME固定
                txt_Date3.ImeMode = System.Windows.Forms.ImeMode.Off
                '絞込のみ
            Case "媒体種別", "財源", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                ' The choice list for row 2 is rebuilt from row 2's own field name, independent of
                ' what rows 1 and 3 show.
                txt_Date3.Visible = False
                txt_start2.Visible = False
                Me.Panel2.Visible = True
                cob_start2.Visible = True
                cob_start2.Width = 200
                Me.lbl_start.Visible = True
                CreateComboItem(Me.cob_item2.Text, Me.cob_start2)
                '英字のみ
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                ' The IME mode is assigned here and again below with the same value, so the result
                ' is half-width katakana either way.
                txt_Date3.Visible = False
                txt_start2.Width = 234
                txt_start2.Visible = True
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                cob_start2.Visible = False
                cob_start2.Width = 200
                Me.lbl_start.Visible = True
                'IME固定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
                'ISBNのみ
            Case "ISBN"
                txt_Date3.Visible = False
                txt_start2.Width = 234
                txt_start2.Visible = True
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                cob_start2.Visible = False
                cob_start2.Width = 200
                Me.lbl_start.Visible = True
                'IME固定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Off
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Off
            ' Only txt_start2's mode is set here. Row 1 keeps its own mode.
            Case Else
                ' Fallback for row 2: any unlisted field name gets the wide text box with the
                ' hiragana IME, as in row 1.
                txt_Date3.Visible = False
                txt_start2.Width = 234
                txt_start2.Visible = True
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                cob_start2.Visible = False
                cob_start2.Width = 200
                Me.lbl_start.Visible = True
                'IME固定
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        End Select
    End Sub

    ''' <summary>
    ''' Row 3 uses txt_start3, txt_Date5, cob_start3 and lbl_6, and sets no panel visibility in any
    ''' case, so only the individual controls change.
    ''' </summary>
    Private Sub cob_item3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_item3.SelectedIndexChanged
        '入力フォームクリア
        txt_start3.Clear()

        'テキストフォームサイズを固定
        'テキストフォーム入力が数字、日付or絞込のみの場合狭くする
        Select Case Me.cob_item3.Text
            '未入力の時
            Case ""
                ' An empty selection hides row 3's inputs, lbl_6 and the shared lbl_start, and
                ' leaves the IME mode unchanged.
                txt_Date5.Visible = False
                txt_start3.Visible = False
                cob_start3.Visible = False
                Me.lbl_6.Visible = False
                Me.lbl_start.Visible = False
                'テキストフォーム入力が数字のみの場合
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                ' Numeric fields show the text box at width 144 with lbl_6 visible and the IME
                ' off.
                txt_Date5.Visible = False
                txt_start3.Visible = True
                Me.lbl_6.Visible = True
                cob_start3.Visible = False
                txt_start3.Width = 144
                Me.lbl_start.Visible = True
                'IME固定
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Off
                '日付のみ
            Case "受入日", "除籍日", "不明日"
                ' Date fields show txt_Date5 instead of the text box, and the IME setting applies
                ' to the date box only.
                txt_Date5.Visible = True
                txt_start3.Visible = False
                Me.lbl_6.Visible = True
                cob_start3.Visible = False
                txt_start3.Width = 144
                Me.lbl_start.Visible = True
                'IME固定
                txt_Date5.ImeMode = System.Windows.Forms.ImeMode.Off
                '絞込のみ
            Case "媒体種別", "財源", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", "不明理由", "除籍理由"
                ' Filter-only fields show cob_start3 filled by CreateComboItem; lbl_6 keeps the
                ' visibility set by the previous selection.
                txt_Date5.Visible = False
                txt_start3.Visible = False
                cob_start3.Visible = True
                cob_start3.Width = 200
                Me.lbl_start.Visible = True
                CreateComboItem(Me.cob_item3.Text, Me.cob_start3)
                '英字のみ
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                ' Reading and code fields get the wide text box, lbl_6 hidden and half-width
                ' katakana input.
                txt_Date5.Visible = False
                txt_start3.Width = 234
                txt_start3.Visible = True
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
                Me.lbl_6.Visible = False
                cob_start3.Visible = False
                Me.lbl_start.Visible = True
                cob_start3.Width = 200
                'IME固定
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
            ' Row 3 has no separate ISBN case, so choosing ISBN lands here with the hiragana IME,
            ' unlike rows 1 and 2 where it is switched off.
            Case Else
                txt_Date5.Visible = False
                txt_start3.Width = 234
                txt_start3.Visible = True
                Me.lbl_6.Visible = False
                cob_start3.Visible = False
                Me.lbl_start.Visible = True
                cob_start3.Width = 200
                'IME固定
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        End Select
    End Sub
#End Region

End Class
