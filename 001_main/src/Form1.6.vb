Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "左側ボタン"
#Region "半濁点"

    '------------------------------------------------------------------------------------------------
    'プロシージャ名：半濁点
    '機能    　   　：画面下部でフォーカスがあたっているテキストボックスの最後の文字を半濁音に変換する
    '戻り値          :なし
    '------------------------------------------------------------------------------------------------
    Private Sub M_B012_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B012.Click


        ' The value of forcurs picks the target field: 1 is txt_Syomei, 2 is txt_Tyosyameir, 3 is
        ' txt_Naiyou and 4 is txt_KeyWord. Any other value, including the 0 that M_Serach_Click
        ' sets, matches no Case, so the click does nothing and focus is not moved.
        Select Case forcurs
            '書名
            Case 1
                ' An empty box is skipped, because Substring(Length - 1, 1) would be Substring(-1,
                ' 1) and would throw.
                If txt_Syomei.Text.Length > 0 Then
                    ' Only the final character is checked, so the button affects the character
                    ' just typed and nothing earlier in the text.
                    Dim strLast As String = txt_Syomei.Text.Substring(txt_Syomei.Text.Length - 1, 1)
                    ' Only the five hiragana of the は row are handled. Any other final character,
                    ' such as ん or a katakana ハ, is left as it was.
                    Select Case strLast
                        Case "は"
                            ' Mid(text, 1, Length - 1) keeps every character except the last one,
                            ' and the mapped character is then added. For example, "ちは" keeps "ち"
                            ' and becomes "ちぱ".
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぽ"
                    End Select
                End If
                ' Clicking the on-screen button takes focus away from the box, so focus is handed
                ' back to the box being edited.
                Me.ActiveControl = txt_Syomei
                ' Setting Text moves the caret, so it is placed after the last character again and
                ' the next button press appends at the end.
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            ' The same は-row conversion, focus and caret steps as Case 1, applied to
            ' txt_Tyosyameir.
            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    Dim strLast As String = txt_Tyosyameir.Text.Substring(txt_Tyosyameir.Text.Length - 1, 1)
                    Select Case strLast
                        Case "は"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぽ"
                    End Select
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            ' The same conversion applied to txt_Naiyou.
            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    Dim strLast As String = txt_Naiyou.Text.Substring(txt_Naiyou.Text.Length - 1, 1)
                    Select Case strLast
                        Case "は"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぽ"
                    End Select
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            ' The same conversion applied to txt_KeyWord.
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    Dim strLast As String = txt_KeyWord.Text.Substring(txt_KeyWord.Text.Length - 1, 1)
                    Select Case strLast
                        Case "は"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぱ"
                        Case "ひ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぴ"
                        Case "ふ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぷ"
                        Case "へ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぺ"
                        Case "ほ"
                            txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぽ"
                    End Select
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub


#End Region

#Region "英数ボタン"

    ''' <summary>
    ''' Every key handler in this group calls M_Btm_Click with no arguments, and the sender is not
    ''' passed along to it.
    ''' </summary>
    Private Sub M_B013_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B013.Click
        M_Btm_Click()
    End Sub

    ''' <summary>
    ''' The digit keys 0 to 9 follow the same pattern, so the shared routine does all of the text
    ''' insertion.
    ''' </summary>
    Private Sub M_B0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B0.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B1.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B2.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B3.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B4.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B5.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B6.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B7.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B8.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B9.Click
        M_Btm_Click()
    End Sub

#End Region

#Region "英数・漢字等テキスト削除"

    '------------------------------------------------------------------------------------------------
    'プロシージャ名：英数・漢字等テキスト削除
    '機能    　   　：画面下部でフォーカスがあたっているテキストボックスの文字を一文字削除する
    '戻り値          :なし
    '------------------------------------------------------------------------------------------------
    Private Sub M_Bdel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bdel.Click


        ' Backspace for the on-screen keyboard. It uses the same forcurs-to-field mapping as the
        ' は-row button.
        Select Case forcurs
            '書名
            Case 1
                ' This guard stops Substring(0, -1) from being called on an empty box. An empty
                ' box keeps its empty text but still gets focus.
                If txt_Syomei.Text.Length > 0 Then
                    ' Substring(0, Length - 1) drops only the last character, so "ABC" becomes
                    ' "AB" and "A" becomes "".
                    txt_Syomei.Text = txt_Syomei.Text.Substring(0, txt_Syomei.Text.Length - 1)
                End If
                Me.ActiveControl = txt_Syomei
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    txt_Tyosyameir.Text = txt_Tyosyameir.Text.Substring(0, txt_Tyosyameir.Text.Length - 1)
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    txt_Naiyou.Text = txt_Naiyou.Text.Substring(0, txt_Naiyou.Text.Length - 1)
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    txt_KeyWord.Text = txt_KeyWord.Text.Substring(0, txt_KeyWord.Text.Length - 1)
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub


#End Region

#Region "英数・漢字等テキスト入力"

    '------------------------------------------------------------------------------------------------
    'プロシージャ名："英数・漢字等テキスト入力"
    '機能    　   　：画面下部でフォーカスがあたっているテキストボックスにスペースを入力する
    '戻り値          :なし
    '------------------------------------------------------------------------------------------------
    Private Sub M_Bsp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bsp.Click


        ' The space button appends one full-width space (U+3000), not an ASCII space.
        Select Case forcurs


            Case 1
                ' A space is only added after existing text, so an empty field stays empty and can
                ' never begin with a space. Repeated presses add one space each time.
                If txt_Syomei.Text.Length > 0 Then
                    txt_Syomei.Text = txt_Syomei.Text + "　"
                End If
                Me.ActiveControl = txt_Syomei
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    txt_Tyosyameir.Text = txt_Tyosyameir.Text + "　"
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    txt_Naiyou.Text = txt_Naiyou.Text + "　"
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    txt_KeyWord.Text = txt_KeyWord.Text + "　"
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub


#End Region

#Region "英数・漢字等テキスト入力"

    '------------------------------------------------------------------------------------------------
    'プロシージャ名："英数・漢字等テキスト入力"
    '機能    　   　：画面下部でフォーカスがあたっているテキストボックスの文字を全て削除する
    '戻り値          :なし
    '------------------------------------------------------------------------------------------------
    Private Sub M_Bre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bre.Click


        ' Clears the whole field that forcurs selects and then moves the caret to position 0.
        Select Case forcurs


            Case 1
                ' The assignment happens only when the box has text. The focus and caret steps
                ' after it run either way.
                If txt_Syomei.Text.Length > 0 Then
                    txt_Syomei.Text = ""
                End If
                Me.ActiveControl = txt_Syomei
                ' After the text is cleared, TextLength is 0, so the caret goes to the start.
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            Case 2
                If txt_Tyosyameir.Text.Length > 0 Then
                    txt_Tyosyameir.Text = ""
                End If
                Me.ActiveControl = txt_Tyosyameir
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
            Case 3
                If txt_Naiyou.Text.Length > 0 Then
                    txt_Naiyou.Text = ""
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
            Case 4
                If txt_KeyWord.Text.Length > 0 Then
                    txt_KeyWord.Text = ""
                End If
                Me.ActiveControl = txt_KeyWord
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select
    End Sub


#End Region

#Region "英字ボタン"

    ''' <summary>
    ''' The letter keys a to z all call the same M_Btm_Click as the digit keys.
    ''' </summary>
    Private Sub M_Ba_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Ba.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bb.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bc.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bd.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Be_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Be.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bf.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bg.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bh.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bi.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bj.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bk.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bl.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bm.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bn.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bo.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bp.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bq.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Br_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Br.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bs.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bt.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bu.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bv.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bw.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bx.Click
        M_Btm_Click()
    End Sub

    Private Sub M_By_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_By.Click
        M_Btm_Click()
    End Sub

    Private Sub M_Bz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bz.Click
        M_Btm_Click()
    End Sub

#End Region
#End Region

#Region "横にスワイプ右の一つのタブ(検索)"
#Region "検索"

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' "検索"
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''----------------------------------------------------------------------
    Private Sub M_Serach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_search.Click
        'レコード数
        Dim Rec_Count As Integer = 0


        ' The grid style is mapped to the "検索" name, so it must match the table name of the data
        ' that CreateGrid_editingList binds later.
        tblStyle.MappingName = "検索"
        ' Setting forcurs to 0 disconnects the on-screen keyboard. The は-row, delete, space and
        ' clear buttons do nothing until forcurs is set to 1 to 4 again.
        forcurs = 0
        ' Panel5, the result view, is shown, and the other panels and the three editing buttons
        ' are hidden.
        Panel5.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel6.Visible = False
        Panel4.Visible = False
        ' The clear, delete and space buttons are hidden while results are shown, because they
        ' have no target field while forcurs is 0.
        M_Bre.Visible = False
        M_Bdel.Visible = False
        M_Bsp.Visible = False
        Label4.Visible = True
        Label5.Visible = True
        Label8.Visible = True

        PictureBox4.Visible = True
        PictureBox3.Visible = True
        PictureBox1.Visible = True
        ' The grid is unbound before tblSearch.Rows.Clear so the grid does not react to rows
        ' vanishing under it. The table is then empty before the new query fills it.
        UnbindGrid_Search()
        tblSearch.Rows.Clear()
        Dim i As Integer
        ' All four SearchKey slots (0 to 3) are reset, so values from a previous search cannot
        ' leak into SqlWhere when a field is now blank.
        For i = 0 To 3
            SearchKey(i).SearchItemName = ""
            SearchKey(i).SearchItemFrom = ""
            SearchKey(i).SearchItemTo = ""
        Next i

        ' Only slots 0 to 2 of S_serch are cleared here.
        S_serch(0) = ""
        S_serch(1) = ""
        S_serch(2) = ""

        Dim _where As String

        Dim SuuchiVal As String = ""
        Dim MozijouVal As String = ""
        Dim SearchVal As String = ""
        ' Every character in Label17's text is treated as a wildcard character in the four loops
        ' below.
        Dim Hira As String = Label17.Text

        ' Slot 0 is keyword, 1 is title, 2 is author and 3 is content. SqlWhere reads the slots by
        ' these fixed positions.
        SearchKey(0).SearchItemName = "キーワード"
        If Not MC.Str.IsNull(txt_KeyWord.Text) Then
            ' The trimmed value is written back to the text box, so the user sees the same text
            ' that was searched.
            txt_KeyWord.Text = txt_KeyWord.Text.Trim
            SearchVal = txt_KeyWord.Text
            ' Each occurrence of any Label17 character becomes "%". If Label17 held "x", the input
            ' "axb" would become "a%b" and match any run of characters in that position.
            For Each Wood As Char In Hira
                SearchVal = SearchVal.Replace(Wood.ToString, "%")
            Next
            SearchKey(0).SearchItemFrom = SearchVal
        Else
            ' A blank field leaves SearchItemFrom empty, and SqlWhere then adds no condition for
            ' it.
            SearchKey(0).SearchItemFrom = ""
        End If

        ' Title input, handled the same way as the keyword.
        SearchKey(1).SearchItemName = "書名"
        If Not MC.Str.IsNull(txt_Syomei.Text) Then
            txt_Syomei.Text = txt_Syomei.Text.Trim
            SearchVal = txt_Syomei.Text
            For Each Wood As Char In Hira
                SearchVal = SearchVal.Replace(Wood.ToString, "%")
            Next
            SearchKey(1).SearchItemFrom = SearchVal
        Else
            SearchKey(1).SearchItemFrom = ""
        End If

        ' Author input, handled the same way.
        SearchKey(2).SearchItemName = "著者名"
        If Not MC.Str.IsNull(txt_Tyosyameir.Text) Then
            txt_Tyosyameir.Text = txt_Tyosyameir.Text.Trim
            SearchVal = txt_Tyosyameir.Text
            For Each Wood As Char In Hira
                SearchVal = SearchVal.Replace(Wood.ToString, "%")
            Next
            SearchKey(2).SearchItemFrom = SearchVal
        Else
            SearchKey(2).SearchItemFrom = ""
        End If

        ' Content input, handled the same way.
        SearchKey(3).SearchItemName = "内容"
        If Not MC.Str.IsNull(txt_Naiyou.Text) Then
            txt_Naiyou.Text = txt_Naiyou.Text.Trim
            SearchVal = txt_Naiyou.Text
            For Each Wood As Char In Hira
                SearchVal = SearchVal.Replace(Wood.ToString, "%")
            Next
            SearchKey(3).SearchItemFrom = SearchVal
        Else
            SearchKey(3).SearchItemFrom = ""
        End If
        ' SqlWhere joins the non-empty slots with AND. If all four fields are blank, it returns
        ' "".
        _where = SqlWhere()
        Rec_Count = getDataCount(_where)
        ' The local count is also stored in the form's Rec_Count field so other code in Form1 can
        ' read it.
        Me.Rec_Count = Rec_Count

        ' With no matches, the grid is still rebuilt with the same condition, so the earlier
        ' results are replaced by an empty list.
        If Rec_Count = 0 Then
            Dim End_msgBox As New frm_Ex_Msgbox
            Dim fltMsg As String
            fltMsg = "該当する図書はありません。"

            CreateGrid_editingList(_where)
        Else
            ' The wait cursor is shown only for 1000 or more records. Smaller result sets load
            ' without changing the cursor.
            If Rec_Count < 1000 Then
            Else
                Me.Cursor = Cursors.WaitCursor
            End If
            Call CreateGrid_editingList(_where)
        End If
        ' The cursor is reset on every path, including the zero-record path that never changed it.
        Me.Cursor = Cursors.Arrow
    End Sub

#End Region

#End Region

    '''-----------------------------------------------------------------------------------
    ''' 関数名: Chk_Hiragana
    ''' 概要:　引数に入力した文字がひらがな化するチェックする
    ''' 引数:　PistrStr ひらがなにチェック文字
    ''' 戻り値: True : ひらがな   False : ひらがない
    ''' </summary>
    ''' <param name="PistrStr"></param>
    ''' <returns></returns>
    ''' <history>
    ''' </history>
    '''-----------------------------------------------------------------------------------
    Public Function Chk_Hiragana(ByVal PistrStr As String) As Boolean
        ' The * lets zero characters match, so an empty string returns True. "あい" returns True,
        ' while "あA" or a katakana "ア" returns False.
        Return System.Text.RegularExpressions.Regex.IsMatch(PistrStr, "^\p{IsHiragana}*$")
    End Function



    '''======================================================================
    ''' <summary>
    ''' 検索のWHERE文作成
    ''' </summary>
    ''' <returns>検索のWHERE文文字列</returns>
    ''' <remarks></remarks>
    '''======================================================================
    Private Function SqlWhere() As String
        ' strWhere collects one parenthesised group per non-empty slot. strAddWhere is reused to
        ' build each group's OR list.
        Dim strWhere As String = ""
        Dim strAddWhere As String = ""
        Dim strBangou As String
        Dim strSyousai As String


        ' The table prefixes include the dot, so callers can just append a column name, for
        ' example "Ｔ＿図書." & "受入日".
        strBangou = "Ｔ＿図書."
        strSyousai = "Ｔ＿図書詳細."
        With SearchKey(0)
            'キーワード入力チェック
            If Not (MC.Str.IsNull(.SearchItemFrom)) Then 'キーワード値 判定
                strAddWhere = ""
                ' The numeric test uses the half-width form, so full-width "１２３" counts as
                ' numeric. The pattern that is built, however, keeps the original characters.
                If IsNumeric(StrConv(.SearchItemFrom, VbStrConv.Narrow)) = True Then
                    ' The value is wrapped in quotes and percent signs, because the three helpers
                    ' below paste it straight after LIKE. For example, 12 becomes '%12%'.
                    .SearchItemFrom = "'%" + .SearchItemFrom + "%'"
                    ' Numeric, date and flag columns are searched only for numeric keywords. A
                    ' keyword such as "2010/04" is not numeric, so the date columns are skipped
                    ' for it.
                    strAddWhere = strAddWhere & SuutiItem_Select(strBangou, strSyousai, .SearchItemFrom)
                    If strAddWhere <> "" Then
                        strAddWhere = strAddWhere + " OR "
                    End If
                    ' Each helper returns its own OR chain with no trailing OR, so the separator
                    ' is added here before the next chain is appended.
                    strAddWhere = strAddWhere & HidukeItem_Select(strBangou, .SearchItemFrom)
                    If strAddWhere <> "" Then
                        strAddWhere = strAddWhere + " OR "
                    End If
                    strAddWhere = strAddWhere & BitItem_Select(strBangou, .SearchItemFrom)
                Else

                End If
                'Where分　作成
                If strAddWhere = "" Then
                    ' Non-numeric keywords get percent signs but no quotes. This form is then
                    ' passed to MojiIem_Select, unlike the quoted form used for numbers.
                    .SearchItemFrom = "%" + .SearchItemFrom + "%"
                End If

                ' A numeric keyword already has the flag chain in strAddWhere, so a separator is
                ' needed before the text-column conditions are added.
                If strAddWhere <> "" Then
                    strAddWhere = strAddWhere + " OR "
                End If
                ' The text-column conditions are always included, so a numeric keyword matches
                ' both number and text columns.
                strAddWhere = strAddWhere & MojiIem_Select(strBangou, strSyousai, .SearchItemFrom)

                ' The whole keyword OR chain is bracketed, so it combines correctly with the AND
                ' groups added for the other slots.
                strWhere = "(" + strAddWhere + ")"
            End If
        End With
        With SearchKey(1)
            If Not (MC.Str.IsNull(.SearchItemFrom)) Then '書名値 判定
                .SearchItemName = Replace(.SearchItemName, "書名", "書名")
                .SearchItemName = Replace(.SearchItemName, "ヨミ", "かな")
                ' The title passes through objSerach.wordReplace before the percent signs are
                ' added, so its rewriting is applied to the user text and not to the wildcards.
                .SearchItemFrom = objSerach.wordReplace(SearchKey(1).SearchItemFrom)
                .SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"

                ' Title matches if any of six columns match. These are 書名, 副書名 and 叢書名等, each
                ' checked both as entered and in the かな form.
                strAddWhere = String.Format("({0}{1}) ", _
                                         objSerach.SqlReplace("書名"), _
                                         MC.Str.ConvWhereCondition(.SearchItemFrom))
                ' Kana columns are compared with the value converted to katakana and then to
                ' half-width. For example, %ほん% becomes %ﾎﾝ%, and the percent signs are unchanged.
                strAddWhere += String.Format("OR ({0}{1}) ", _
                                            objSerach.SqlReplace("書名かな"), _
                                            MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)))

                strAddWhere += String.Format("OR ({0}{1}) ", _
                                         objSerach.SqlReplace("副書名"), _
                                         MC.Str.ConvWhereCondition(.SearchItemFrom))
                strAddWhere += String.Format("OR ({0}{1}) ", _
                                            objSerach.SqlReplace("副書名かな"), _
                                            MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)))


                strAddWhere += String.Format(" OR ({0}{1}) ", _
                                        objSerach.SqlReplace("叢書名等"), _
                                        MC.Str.ConvWhereCondition(.SearchItemFrom))
                strAddWhere += String.Format(" OR ({0}{1}) ", _
                                            objSerach.SqlReplace("叢書名等かな"), _
                                            MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)))
                ' An AND is added only when a keyword group already exists, so the string never
                ' starts with AND.
                If strWhere <> "" Then
                    strWhere = strWhere + " AND "
                End If
                strWhere = strWhere + "(" + strAddWhere + ")"
            End If
        End With
        With SearchKey(2)
            If Not (MC.Str.IsNull(.SearchItemFrom)) Then '著者名値 判定
                ' Author search uses two OR'd columns: 著者名 as entered and 著者名かな in half-width
                ' katakana.
                .SearchItemFrom = objSerach.wordReplace(.SearchItemFrom)
                .SearchItemFrom = "%" & .SearchItemFrom & "%"

                strAddWhere = String.Format(" ({0}{1}) ", _
                                            objSerach.SqlReplace("著者名"), _
                                            MC.Str.ConvWhereCondition(.SearchItemFrom))

                strAddWhere += String.Format(" OR ({0}{1}) ", _
                                            objSerach.SqlReplace("著者名かな"), _
                                            MC.Str.ConvWhereCondition(StrConv(StrConv(.SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)))

                ' The author group is ANDed after any keyword and title groups, so every filled
                ' field must match.
                If strWhere <> "" Then
                    strWhere = strWhere + " AND "
                End If
                strWhere = strWhere + "(" + strAddWhere + ")"
            End If
        End With

        With SearchKey(3)
            If Not (MC.Str.IsNull(.SearchItemFrom)) Then '内容値 判定
                ' The item name becomes the qualified column "Ｔ＿図書詳細.内容紹介", and the
                ' hyphen-stripped name is given to SqlReplace. Content therefore searches a single
                ' column, with no kana variant.
                .SearchItemName = Replace(.SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介")
                .SearchItemFrom = objSerach.wordReplace(.SearchItemFrom)
                .SearchItemFrom = "%" & .SearchItemFrom & "%"
                strAddWhere = String.Format(" ({0}{1}) ", _
                                            objSerach.SqlReplace(Replace(.SearchItemName, "-", "")), _
                                            MC.Str.ConvWhereCondition(.SearchItemFrom))
                If strWhere <> "" Then
                    strWhere = strWhere + " AND "
                End If
                strWhere = strWhere + "(" + strAddWhere + ")"
            End If
        End With
        ' The result is the bare condition with no WHERE keyword. If every slot is blank, it is
        ' "".
        Return strWhere
    End Function


#Region "数値WHERE作成"

    '''***********************************************************************************
    '''*　機能: 数値WHERE作成
    '''*　返り値: WHERE文用文字列
    '''*　機能説明: 
    '''*　備考:
    '''*  ：
    '''*  : 
    '''*  
    '''*  作成：2010/  / 
    '''***********************************************************************************
    Private Function SuutiItem_Select(ByVal psTosyoTBL As String, ByVal psSyosaiTBL As String, ByVal psSearchVal As String) As String
        Dim strTmp As String = ""
        Dim strWhere As String = ""

        ' psSearchVal must already be a complete SQL literal such as '%12%', because it is
        ' concatenated after LIKE without any quoting.
        strTmp = "CAST(" + psTosyoTBL + "登録番号 AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "分類 AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "価格 AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "不明図書回数 AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "除籍番号 AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "ID AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        ' Both tables have an ID column, so each one is named with its own table prefix to keep
        ' the column reference unambiguous.
        strTmp = "CAST(" + psSyosaiTBL + "ID AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psSyosaiTBL + "版年 AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psSyosaiTBL + "本体価格 AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        ' Nine CAST comparisons joined by OR, with no leading or trailing OR. The result begins
        ' "CAST(Ｔ＿図書.登録番号 AS CHAR) LIKE '%12%' OR …".
        Return strWhere
    End Function

#End Region
#Region "日付けWHERE作成"

    '''***********************************************************************************
    '''*　機能: 日付けWHERE作成
    '''*　返り値: WHERE文用文字列
    '''*　機能説明: 
    '''*　備考:
    '''*  ：
    '''*  : 
    '''*  
    '''*  作成：2010/  / 
    '''***********************************************************************************
    Private Function HidukeItem_Select(ByVal psTosyoTBL As String, ByVal psSearchVal As String) As String
        ' Each date is converted with SQL Server style 111 (yyyy/mm/dd), so the pattern '%04%'
        ' matches any date whose text contains 04, such as 2010/04/01.
        Dim strTmp As String = ""
        Dim strWhere As String = ""
        '日付
        strTmp = "CONVERT(VARCHAR, " + psTosyoTBL + "受入日 ,111) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CONVERT(VARCHAR, " + psTosyoTBL + "不明日 ,111) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CONVERT(VARCHAR, " + psTosyoTBL + "除籍年月日 ,111) LIKE " + psSearchVal
        ' Three date columns joined by OR. The caller adds the separator that joins this chain to
        ' the numeric one.
        strWhere = strWhere & strTmp
        Return strWhere
    End Function

#End Region

#Region "BITWHERE作成"

    '''***********************************************************************************
    '''*　機能: BITWHERE作成
    '''*　返り値: WHERE文用文字列
    '''*　機能説明: 
    '''*　備考:
    '''*  ：
    '''*  : 
    '''*  
    '''*  作成：2010/  / 
    '''***********************************************************************************
    Private Function BitItem_Select(ByVal psTosyoTBL As String, ByVal psSearchVal As String) As String
        ' Flags are cast to text, so only keywords containing 0 or 1 can match. For example, '%1%'
        ' selects any book with one of the four flags set.
        Dim strTmp As String = ""
        Dim strWhere As String = ""
        'フラグ
        strTmp = "CAST(" + psTosyoTBL + "除籍フラグ AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "バーコード印刷済フラグ AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "背ラベル印刷済フラグ AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        strWhere = strWhere + " OR "
        strTmp = "CAST(" + psTosyoTBL + "帯出禁止フラグ AS CHAR) LIKE " + psSearchVal
        strWhere = strWhere & strTmp
        ' Four flag comparisons joined by OR. This is the last chain before the caller adds the
        ' text-column conditions.
        Return strWhere
    End Function

#End Region

End Class
