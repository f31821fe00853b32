Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------
    '　機能：グリッド初期設定
    '---------------------------------------------------------------------

    Private Function CreateGrid_editingList(ByVal sWhere As String) As Long

        '----------------------------------------------------------------------
        'SQL分の生成
        '----------------------------------------------------------------------

        Dim strSQL As String
        Dim Cn As SqlClient.SqlConnection = New SqlClient.SqlConnection()


        ' Emptying the rows first keeps Fill from adding a second copy of the results. After the
        ' first call, tblSearch refers to the dataset's "検索" table, and Fill appends to a table
        ' that has no primary key.
        tblSearch.Rows.Clear()


        ' The columns are defined only while the table has none. Later calls skip this block
        ' because tblSearch by then is the dataset table whose columns came from the query.
        If tblSearch.Columns.Count = 0 Then


            tblSearch.Clear()
            tblSearch.Columns.Clear()

            '列を追加
            tblSearch.Columns.Add(New DataColumn("書名", Type.GetType("System.String")))            '項目１
            tblSearch.Columns.Add(New DataColumn("著者名", Type.GetType("System.String")))
            tblSearch.Columns.Add(New DataColumn("出版社", Type.GetType("System.String")))          '項目２
            tblSearch.Columns.Add(New DataColumn("蔵書数", Type.GetType("System.Int64")))          '項目２
            tblSearch.Columns.Add(New DataColumn("詳細", Type.GetType("System.String")))            '不明
            tblSearch.Columns.Add(New DataColumn("ID", Type.GetType("System.Int64")))              '項目２
            tblSearch.Columns.Add(New DataColumn("帯出禁止数", Type.GetType("System.Int64")))      '項目２
        End If

        '検索

        strSQL = "SELECT Ｔ＿図書詳細.書名, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書詳細.著者名, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書詳細.出版社, " & vbNewLine
        ' The nested IIFs pick one icon path per book, and the first true condition wins. With
        ' 貸出可能冊数 0 and 帯出禁止カウント 2 the result is Zoom_2.bmp. With 貸出可能冊数 0, 帯出禁止カウント 0, 蔵書数 2 and
        ' 貸出冊数 2 the result is Zoom_4.bmp. Any positive 貸出可能冊数 gives Zoom.bmp.
        strSQL = strSQL & "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & ImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ= 1 AND Ｔ＿図書.不明図書フラグ= 0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 1,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & ImagePath & "Zoom.bmp','" & ImagePath & "Zoom_4.bmp')))))))) AS 詳細, " & vbNewLine
        ' The reservation icon column is added only when Flg_Yoyaku is 1, so the result set can
        ' have an extra column.
        If Flg_Yoyaku = 1 Then
            strSQL = strSQL & "('" & ImagePath & "Zoom.jpg') AS 予約, " & vbNewLine
        End If
        strSQL = strSQL & "Ｔ＿図書詳細.ID, " & vbNewLine
        strSQL = strSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント "
        strSQL = strSQL & "FROM (Ｔ＿図書 " & vbNewLine
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbNewLine
        strSQL = strSQL & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbNewLine

        ' A blank or whitespace-only sWhere means no caller filter. Otherwise sWhere is inserted
        ' unchanged, so the caller must pass a complete SQL condition that uses these table names.
        If sWhere.Trim() = "" Then
            strSQL = strSQL & "WHERE T＿図書.除籍フラグ= 0 "
        Else
            strSQL = strSQL & "WHERE " & sWhere & " AND T＿図書.除籍フラグ= 0 "
        End If

        ' The list groups by every non-aggregated column the SELECT and its IIF conditions read,
        ' plus the two かな columns. The database requires this grouping for the query to run.
        strSQL = strSQL & "GROUP BY "
        strSQL = strSQL & "Ｔ＿図書詳細.書名, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書詳細.著者名, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書詳細.出版社, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書詳細.ID, " & vbNewLine
        strSQL = strSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
        strSQL = strSQL & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbNewLine
        strSQL = strSQL & "Ｑ＿貸出可能冊数.蔵書数, " & vbNewLine
        strSQL = strSQL & "Ｑ＿貸出可能冊数.貸出冊数, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書.除籍フラグ, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書.不明図書フラグ, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書詳細.書名かな, " & vbNewLine
        strSQL = strSQL & "Ｔ＿図書詳細.著者名かな " & vbNewLine

        'DB接続文字列作成

        Try
            ' SQLコマンドオブジェクト作成

            Cn.ConnectionString = Connection

            '----------------------------------------------------------------------------
            'データベースセット処理
            '----------------------------------------------------------------------------

            'DB接続オブジェクト作成
            Dim da1 As System.Data.SqlClient.SqlDataAdapter
            ' The adapter opens the closed connection for Fill and closes it again afterwards, so
            ' the code never calls Open.
            da1 = New System.Data.SqlClient.SqlDataAdapter(strSQL, Cn)
            da1.Fill(dtSet, "検索")                                             'データセット
            tblSearch = dtSet.Tables("検索")
            ' Binding to the dataset and table name lets the grid show the table just filled.
            Grid_Search.SetDataBinding(dtSet, "検索")

            ' The caption shows the first row against the total, formatted with "#,###", so 1234
            ' rows appear as "[ 1 / 1,234 ]".
            If tblSearch.Rows.Count > 0 Then
                Grid_Search.CaptionText = "本のかず　-　[ 1 / " & Format(tblSearch.Rows.Count, "#,###") & " ]"
                ' This highlights the grid's current row so that the first result appears
                ' selected.
                Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Else
                ' When nothing matches, the caption and a message box both report it, and the
                ' function still returns 0.
                Grid_Search.CaptionText = "本のかず　-　[なし]"
                MsgBox("じょうけんにあう本は、ありません", MsgBoxStyle.OkOnly, "エラー")
            End If

        Catch ex As Exception
            ' Close is harmless on a connection that is already closed, and Finally calls it
            ' again, even after Exit Function.
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
            ' On failure the function returns Err.Number, and on success it returns the default 0.
            ' Callers can therefore test for a non-zero result.
            CreateGrid_editingList = Err.Number
            Exit Function

        Finally
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Input rules depend on the item chosen in cob_item1. e.Handled rejects a key, and the length
    ''' check measures the text before the pressed key is added.
    ''' </summary>
    Private Sub txt_start1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start1.KeyPress
        '入力規制

        Select Case cob_item1.Text
            Case "登録番号"
                ' Only the digits 0 to 9 and Backspace get through. Backspace must stay allowed so
                ' the user can still delete.
                If e.KeyChar < "0" Or e.KeyChar > "9" Then
                    If e.KeyChar <> vbBack Then
                        e.Handled = True
                    End If
                End If
                '文字バイト数制限
                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Once the text exceeds 9 Shift_JIS bytes, every key except Backspace is rejected,
                ' and the text is cut to the first 10 bytes.
                If 9 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    If e.KeyChar <> vbBack Then e.Handled = True
                    ' Moving the caret to the end after the text is replaced keeps typing going
                    ' onto the tail instead of position 0.
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 10))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                ' Date fields accept digits, Backspace and the "/" separator.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                        e.Handled = True
                End If

                ' ASCII characters count as one Shift_JIS byte and full-width characters as two.
                ' For these digit-only fields, the byte limit therefore equals the character
                ' limit.
                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 9 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 9))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' Title and author fields switch the IME to Hiragana and cap the text at 254 bytes.
            ' The cut goes through MC.Str.CutByBytes, not a raw byte decode.
            Case "書名", "副書名", "叢書名", "著者名"
                'キー制限
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 254 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 254)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Reading fields switch to half-width katakana, which is one byte per character in
            ' Shift_JIS. That makes a straight cut at byte 254 line up with character boundaries.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                'キー制限
                txt_start1.ImeMode = Windows.Forms.ImeMode.KatakanaHalf

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 254 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' The publication year allows digits only and is capped at 3 bytes. With "2024"
            ' already typed (4 bytes), the next key press cuts the text to "202".
            Case "出版年"
                '入力規制
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                        e.Handled = True
                    End If

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 3 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 3))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' The page count allows digits only and is capped at 49 bytes.
            Case "頁数"
                '入力規制
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                        e.Handled = True
                    End If

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 49 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' The size field has no character filter, only the 49-byte cap.
            Case "大きさ"
                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 49 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Price fields allow digits only, up to 6 bytes, so at most 6 digits are kept.
            Case "本体価格", "受入金額"
                '入力規制
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                        e.Handled = True
                    End If

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 6 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' ISBN has no character filter, which leaves hyphens allowed, and the text is capped
            ' at 14 bytes.
            Case "ISBN"
                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 14 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 14))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            Case "MARC_NO"
                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 254 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Content and subject fields use Hiragana input and the largest cap, 499 bytes.
            Case "内容", "件名"
                'キー制限
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 499 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 499)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Note fields use Hiragana input and are capped at 49 bytes through MC.Str.CutByBytes.
            Case "備考", "付記"
                'キー制限
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana
                Dim sjisEnc As System.Text.Encoding = _
                               System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 49 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 49)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' The removal number allows digits only and is capped at 7 bytes.
            Case "除籍番号"
                '入力規制
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                        e.Handled = True
                    End If

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 7 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 7))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

            ' Reason, free-item and keyword fields use Hiragana input, and a raw decode of the
            ' first 254 bytes trims them.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                'キー制限
                txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 254 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' The unchecked count allows digits only and is capped at 6 bytes. Any item not listed
            ' here gets no filtering or limit.
            Case "未点検回数"
                '入力規制
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                        e.Handled = True
                    End If

                Dim sjisEnc As System.Text.Encoding = _
                              System.Text.Encoding.GetEncoding("Shift_Jis")
                '文字バイト数制限
                If 6 < sjisEnc.GetByteCount(txt_start1.Text) Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If

        End Select

    End Sub

End Class
