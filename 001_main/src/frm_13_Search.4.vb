' Reconfigures the search-condition inputs whenever one of two field-selection combo boxes
' changes, so each of two condition rows shows the editor that suits the chosen field. Each
' handler clears its row's text box, then a Select Case on the field's display text picks a
' layout: everything hidden, a short text box with IME off, a date box, a value combo filled by
' CreateComboItem, or a wide text box whose IME mode depends on the field. Both rows share
' lbl_start, so whichever handler ran last decides its visibility.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row 1 handler. The layout depends only on cob_item1.Text, so a field name that is not in one
    ''' of the Case lists falls into Case Else.
    ''' </summary>
    Private Sub cob_item1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item1.SelectedIndexChanged
        ' Clearing first discards a value typed for the previous field, such as a number left over
        ' when switching to a reading field.
        Me.txt_start1.Clear()
        Select Case cob_item1.Text
            ' An empty selection hides the whole row, including Panel1, so no condition editor
            ' stays visible.
            Case ""
                Me.txt_Date1.Visible = False
                Me.cob_start1.Visible = False
                Me.Panel1.Visible = False
                Me.cob_start1.Visible = False
                Me.lbl_3.Visible = False
                Me.txt_start1.Visible = False
                Me.lbl_start.Visible = False
                Me.txt_start1.ImeMode = ImeMode.Off
            ' These fields get a 144-pixel text box plus lbl_3, with the IME off so typed
            ' characters go in directly without composition.
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", _
            "受入金額", "除籍番号", "未点検回数"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Visible = True
                Me.lbl_3.Visible = True
                Me.Panel1.Visible = True
                Me.cob_start1.Visible = False
                Me.txt_start1.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode = ImeMode.Off
            ' Date fields show txt_Date1 instead of txt_start1. The width set on txt_start1 here
            ' only takes effect when a later choice shows that box again.
            Case "受入日", "除籍日", "不明日"
                Me.txt_Date1.Visible = True
                Me.lbl_3.Visible = True
                Me.Panel1.Visible = True
                Me.cob_start1.Visible = False
                Me.txt_start1.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_start1.Visible = False
                Me.txt_Date1.ImeMode = ImeMode.Off
            ' Fields with a fixed set of values are entered through cob_start1 instead of free
            ' text.
            Case "媒体種別", "出版社", "財源", "受入先", "保管場所", _
             "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", _
             "不明理由", "除籍理由"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Visible = False
                Me.Panel1.Visible = True
                Me.cob_start1.Visible = True
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                ' CreateComboItem receives both the field name and the target combo, so one
                ' routine fills the value list for either row.
                CreateComboItem(cob_item1.Text, cob_start1)
            ' Reading and code fields use a wide 234-pixel box with lbl_3 hidden, and switch the
            ' IME to half-width katakana.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", _
            "分類記号", "図書記号", "巻冊記号", "別置記号"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Width = 234
                Me.txt_start1.Visible = True
                Me.Panel1.Visible = True
                Me.lbl_3.Visible = False
                Me.cob_start1.Visible = False
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode() = ImeMode.KatakanaHalf
            ' ISBN uses the same wide layout, but with the IME off.
            Case "ISBN"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Width = 234
                Me.txt_start1.Visible = True
                Me.Panel1.Visible = True
                Me.lbl_3.Visible = False
                Me.cob_start1.Visible = False
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode() = ImeMode.Off
            ' Any field not named above gets the wide box with the IME set to hiragana input.
            Case Else
                Me.txt_Date1.Visible = False
                Me.txt_start1.Width = 234
                Me.txt_start1.Visible = True
                Me.Panel1.Visible = True
                Me.lbl_3.Visible = False
                Me.cob_start1.Visible = False
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode() = ImeMode.Hiragana
        End Select

    End Sub

    ''' <summary>
    ''' Row 2 handler. It mirrors row 1 using txt_start2, txt_Date3, cob_start2, Panel2 and lbl_4,
    ''' so a change to a field list has to be made in both handlers to keep the rows consistent.
    ''' </summary>
    Private Sub cob_item2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item2.SelectedIndexChanged
        Me.txt_start2.Clear()
        Select Case cob_item2.Text
            Case ""
                Me.txt_Date3.Visible = False
                Me.cob_start2.Visible = False
                Me.Panel2.Visible = False
                Me.cob_start2.Visible = False
                Me.lbl_4.Visible = False
                Me.txt_start2.Visible = False
                ' lbl_start is shared with row 1, so clearing row 2 hides it even while row 1
                ' still has a field selected.
                Me.lbl_start.Visible = False
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", _
                 "受入金額", "除籍番号", "未点検回数"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Visible = True
                Me.lbl_4.Visible = True
                Me.Panel2.Visible = True
                Me.cob_start2.Visible = False
                Me.txt_start2.Width = 144

                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode = ImeMode.Off
            Case "受入日", "除籍日", "不明日"
                Me.txt_Date3.Visible = True
                Me.txt_start2.Visible = False
                Me.lbl_4.Visible = True
                Me.Panel2.Visible = True
                Me.cob_start2.Visible = False
                Me.txt_start2.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_Date3.ImeMode = ImeMode.Off
            Case "媒体種別", "出版社", "財源", "受入先", "保管場所", _
            "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ", _
             "不明理由", "除籍理由"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Visible = False
                Me.Panel2.Visible = True
                Me.cob_start2.Visible = True
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                ' This is the same routine row 1 uses, here filling cob_start2 for the selected
                ' field.
                CreateComboItem(cob_item2.Text, cob_start2)
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", _
            "分類記号", "図書記号", "巻冊記号", "別置記号"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Width = 234
                Me.txt_start2.Visible = True
                Me.txt_start2.ImeMode() = ImeMode.KatakanaHalf
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                Me.cob_start2.Visible = False
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode() = ImeMode.KatakanaHalf
            Case "ISBN"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Width = 234
                Me.txt_start2.Visible = True
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                Me.cob_start2.Visible = False
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode() = ImeMode.Off
                Me.txt_start2.ImeMode() = ImeMode.Off
            Case Else
                Me.txt_Date3.Visible = False
                Me.txt_start2.Width = 234
                Me.txt_start2.Visible = True
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                Me.cob_start2.Visible = False
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode() = ImeMode.Hiragana
        End Select
    End Sub


End Class
