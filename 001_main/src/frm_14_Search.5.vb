Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Data.SqlClient

Partial Public Class frm_14_Search
	Inherits System.Windows.Forms.Form

	'ISBNを13桁へ変換する
	Private Function ISBN_13(ByVal Moto As String) As String
		' Builds a 13-digit ISBN from Moto. Any input whose length isn't 12 gets "978" put in
		' front, then only the first 12 digits are kept and a check digit is added. Input shorter
		' than 9 characters ends in Substring going out of range, and a non-digit among the first
		' 12 makes CInt throw.
		Dim Chk(12) As Integer
		Dim sSum As String
		
		' A 10-character input becomes 13 characters here. Its own last character sits at index 12
		' and is never read, so it may even be X.
		If Len(Moto) <> 12 Then
			Moto = "978" & Moto
		End If
		
		Chk(0) = CInt(Moto.Substring(0, 1))
		Chk(1) = CInt(Moto.Substring(1, 1))
		Chk(2) = CInt(Moto.Substring(2, 1))
		Chk(3) = CInt(Moto.Substring(3, 1))
		Chk(4) = CInt(Moto.Substring(4, 1))
		Chk(5) = CInt(Moto.Substring(5, 1))
		Chk(6) = CInt(Moto.Substring(6, 1))
		Chk(7) = CInt(Moto.Substring(7, 1))
		Chk(8) = CInt(Moto.Substring(8, 1))
		Chk(9) = CInt(Moto.Substring(9, 1))
		Chk(10) = CInt(Moto.Substring(10, 1))
		Chk(11) = CInt(Moto.Substring(11, 1))
		
		' Chk(0) and Chk(1) are reused to hold the sums: digits at even positions weigh 1 and odd
		' positions weigh 3. With "4061234567", Moto becomes "9784061234567", the even sum is
		' 9+8+0+1+3+5=26, the odd sum is (7+4+6+2+4+6)*3=87, and the total is 113.
		Chk(0) = Chk(0) + Chk(2) + Chk(4) + Chk(6) + Chk(8) + Chk(10)
		Chk(0) = Chk(0) * 1
		Chk(1) = Chk(1) + Chk(3) + Chk(5) + Chk(7) + Chk(9) + Chk(11)
		Chk(1) = Chk(1) * 3
		sSum = ""
		
		' Takes the last decimal digit of the weighted sum, whatever its length. The largest
		' possible sum is 6*9+6*9*3=216, so only the first three cases can occur. For 113 this
		' picks "3".
		Select Case CStr(Chk(0) + Chk(1)).Length
			Case 1
				sSum = CStr(Chk(0) + Chk(1))
			Case 2
				sSum = CStr(Chk(0) + Chk(1)).Substring(1, 1)
			Case 3
				sSum = CStr(Chk(0) + Chk(1)).Substring(2, 1)
			Case 4
				sSum = CStr(Chk(0) + Chk(1)).Substring(3, 1)
			Case 5
				sSum = CStr(Chk(0) + Chk(1)).Substring(4, 1)
		End Select
		
		' The check digit is 10 minus that last digit, and a last digit of 0 gives 0 rather than
		' 10. For 113 this gives 10-3=7.
		If CDbl(sSum) <> 0 Then
			sSum = CStr(10 - CDbl(sSum))
		Else
			sSum = CStr(0)
		End If
		
		Dim sIsbn_13 As String
		' The four Substring pieces join back to exactly Moto's first 12 characters, so the
		' example returns "978406123456" & "7".
		sIsbn_13 = Moto.Substring(0, 3) & Moto.Substring(3, 1) & Moto.Substring(4, 6) & Moto.Substring(10, 2)
		Return sIsbn_13 & sSum
		
	End Function
    '再検索  2012/02/13
	Private Function CreateGrid_editingList(ByVal sWhere As String) As Long
        ' Rebuilds the search grid from a grouped query over the book tables, with the caller's
        ' sWhere condition added. Returns -1 when the query fails, after showing the error.
        ' Otherwise it reaches the end without a Return and yields 0, including when no row
        ' matches.
        Dim sql As String
        Dim Cn As New SqlConnection
        ' Single quotes are doubled so ImagePath can sit inside the SQL string literals built
        ' below.
        Dim sImagePath As String = Replace(ImagePath, "'", "''")
		
        ' Unbound, with no row left selected, while it is refilled: Mono's DataGrid neither shows the
        ' rows Fill adds to a table it already shows nor keeps its current cell when they are cleared,
        ' and a selected row past the end of the new list makes the next click fail.
        For row As Integer = 0 To Me.tblSearch.Rows.Count - 1
            Me.Grid_Search.UnSelect(row)
        Next
        Me.Grid_Search.DataSource = Nothing
		Me.tblSearch.Rows.Clear()
        ' The column layout is only set up while the table has none. After the first successful
        ' call, tblSearch is replaced by dtSet's "検索" table, whose columns come from the query.
        ' Clearing its rows above is needed because Fill adds to an existing table rather than
        ' replacing its rows.
        If Me.tblSearch.Columns.Count = 0 Then
		Me.tblSearch.Clear()
		Me.tblSearch.Columns.Clear()
		Me.tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
		Me.tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
		Me.tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
		Me.tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
		Me.tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
		Me.tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
		Me.tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
		Me.tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))
       End If

        ' SET LOCK_TIMEOUT 30000 makes SQL Server wait at most 30000 ms for a lock before failing
        ' the statement, which then lands in the Catch below.
        sql = "SET LOCK_TIMEOUT 30000 SELECT Ｔ＿図書詳細.書名, " & vbCrLf
        sql = sql & "Ｔ＿図書詳細.著者名, " & vbCrLf
        sql = sql & "Ｔ＿図書詳細.出版社, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.請求番号, " & vbCrLf
        '2018/10/05 再検索指定時に在庫あり最優先 削除・不明のみの場合、在庫あり最優先 Start
        '2017/03/12 変更申請対応 Start
        sql = sql & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)>0 THEN "
        ' The 詳細 value is an image path chosen by eight nested CASE expressions, tried in order,
        ' with the first true condition winning. A positive 貸出可能冊数 minus IsNull(生徒番号,0) gives
        ' Zoom.bmp: for example, 3 and 1 leave 2 and pick it, while 3 and 3 fall through to the
        ' zero-count tests that follow.
        sql = sql & "('" & sImagePath & "Zoom.bmp') ELSE "
        '2017/03/12 変更申請対応 End
        sql = sql & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)=0 And Ｑ＿貸出可能冊数2.帯出禁止カウント>0 And Ｑ＿貸出可能冊数2.除籍カウント>0 THEN " & vbCrLf
        sql = sql & "('" & sImagePath & "Zoom_2.bmp') ELSE " & vbCrLf
        sql = sql & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)=0 AND Ｑ＿貸出可能冊数2.帯出禁止カウント>0 THEN "
        sql = sql & "('" & sImagePath & "Zoom_3.bmp') ELSE "
        sql = sql & "(CASE WHEN Ｑ＿貸出可能冊数2.蔵書数>1 AND Ｑ＿貸出可能冊数2.貸出冊数>0 THEN "
        sql = sql & "('" & sImagePath & "Zoom_4.bmp') ELSE "
        sql = sql & "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN "
        sql = sql & "('" & sImagePath & "Zoom_2.bmp') ELSE "
        sql = sql & "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN "
        sql = sql & "('" & sImagePath & "Zoom_2.bmp') ELSE "
        '2017/03/12 変更申請対応 Start
        sql = sql & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)>0 THEN "
        sql = sql & "('" & sImagePath & "Zoom.bmp') ELSE "
        '2017/03/12 変更申請対応 End
        sql = sql & "(CASE WHEN Ｑ＿貸出可能冊数2.帯出禁止カウント>0 THEN "
        sql = sql & "('" & sImagePath & "Zoom.bmp') ELSE "
        ' The final fallback is Zoom_4.bmp, followed by one end) for each of the eight CASE levels
        ' opened above.
        sql = sql & "('" & sImagePath & "Zoom_4.bmp')end)end)end)end)end)end)end)end) AS 詳細," & vbCrLf
        '2018/10/05 再検索指定時に在庫あり最優先 削除・不明のみの場合、在庫あり最優先  End
        
        '2011/12/02 新着コメント対応 start
        If Flg_Yoyaku = 1 Then
            ' When Flg_Yoyaku is 1, an extra 予約 column is selected between 詳細 and ID. It is not
            ' among the predefined columns, so it only exists in the table that Fill creates.
            sql = sql & "('" & sImagePath & "Zoom.jpg') AS 予約, " & vbCrLf
        End If
        '2011/12/02 新着コメント対応 end

        sql = sql & "Ｔ＿図書詳細.ID, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.帯出禁止カウント "
        ' The LEFT JOINs keep every Ｔ＿図書 row even when it has no matching detail, count or
        ' reading-record row. The reading-record join can yield several rows per book, one per
        ' matching 登録番号 record.
        sql = sql & "FROM ((Ｔ＿図書 " & vbCrLf
        '2012/12/01 図書AR表示対応 start
        sql = sql & "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        '2012/12/01 図書AR表示対応 end
        sql = sql & "LEFT JOIN Ｑ＿貸出可能冊数2 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数2.ID) " & vbCrLf

        '2011/12/02 新着コメント対応 start
        sql = sql & "LEFT JOIN Ｔ＿個人別読書実績 ON Ｔ＿図書.ID = Ｔ＿個人別読書実績.登録番号 " & vbCrLf
        '2011/12/02 新着コメント対応 end

		If sWhere.Trim <> "" Then
            ' sWhere is inserted as raw SQL, and both branches exclude books flagged as removed or
            ' missing.
            sql = sql & "WHERE " & sWhere & " AND T＿図書.不明図書フラグ=0 AND T＿図書.除籍フラグ=0 "
		Else
            sql = sql & "WHERE T＿図書.不明図書フラグ=0 AND T＿図書.除籍フラグ=0 "
		End If
		
        ' Every column that the SELECT list and the CASE chain read must appear here for the
        ' grouped query to run. 書名かな and 著者名かな are listed so the ORDER BY built next can use them.
        ' Rows that differ only in 生徒番号 stay in separate groups.
        sql = sql & "GROUP BY "
        sql = sql & "Ｔ＿図書詳細.書名, " & vbCrLf
        sql = sql & "Ｔ＿図書詳細.著者名, " & vbCrLf
        sql = sql & "Ｔ＿図書詳細.出版社, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.請求番号, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.蔵書数, " & vbCrLf
        sql = sql & "Ｔ＿図書詳細.ID, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.帯出禁止カウント, "
        sql = sql & "Ｑ＿貸出可能冊数2.貸出可能冊数, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.貸出冊数, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.不明カウント, " & vbCrLf
        sql = sql & "Ｑ＿貸出可能冊数2.除籍カウント, " & vbCrLf
        sql = sql & "Ｔ＿個人別読書実績.生徒番号, " & vbCrLf
        sql = sql & "Ｔ＿図書.除籍フラグ," & vbCrLf
        sql = sql & "Ｔ＿図書.不明図書フラグ," & vbCrLf
        sql = sql & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        sql = sql & "Ｔ＿図書詳細.著者名かな " & vbCrLf

        '2011/12/02 著者名検索修正 start
        If System.IO.File.Exists(KensakuFILENAME) = True Then
            Dim chakan As Integer
            chakan = 1
            Dim reader As New System.Xml.XmlTextReader(KensakuFILENAME)
            ' A null XmlResolver keeps the reader from loading external resources that the file
            ' refers to.
            reader.XmlResolver = Nothing
            Dim SEARCHTEXT As String

            While reader.Read()
                Select Case reader.LocalName
                    Case "Personal1"
                        SEARCHTEXT = reader.ReadString()

                        ' chakan only tells the first column, which needs "ORDER BY", apart from
                        ' later ones, which need a comma.
                        If chakan = 1 Then
                            sql = sql & "ORDER BY Ｔ＿図書詳細." & CStr(SEARCHTEXT)
                            chakan = chakan + 1
                        Else
                            sql = sql & ",Ｔ＿図書詳細." & CStr(SEARCHTEXT)
                            chakan = chakan + 1
                        End If

                    Case Else
                End Select


            End While
            reader.Close()
        End If
        '2011/12/02 著者名検索修正 END


        sql = Replace(sql, "・", "%")
        sql = Replace(sql, "･", "%")
		
        Try
            Cn.ConnectionString = Connection
            Dim da As New SqlClient.SqlDataAdapter(sql, Cn)
            ' Fill opens and closes the connection itself and adds rows to dtSet's "検索" table,
            ' creating that table on the first call.
            da.Fill(dtSet, "検索")
            Me.tblSearch = dtSet.Tables("検索")

            ' Rebinding is required because DataSource was cleared before the refill.
            Me.Grid_Search.SetDataBinding(dtSet, "検索")

            If Me.tblSearch.Rows.Count > 0 Then
                ' The caption shows position 1 of the row count with thousands separators; for
                ' example, 1234 rows gives "[ 1 / 1,234 ]". The current row is then highlighted.
                Me.Grid_Search.CaptionText = "蔵書検索　-　[ 1 / " & Format(Me.tblSearch.Rows.Count, "#,###") & " ]"
                Me.Grid_Search.Select(Me.Grid_Search.CurrentCell.RowNumber)
            Else
                Me.Grid_Search.CaptionText = "蔵書検索　-　"
                MsgBox("条件に該当する本は、ありません", MsgBoxStyle.OkOnly, "エラー")
            End If

        Catch myExcept As Exception
            If Not Cn Is Nothing Then Cn.Close()
            MsgBox("検索に失敗しました" & vbCrLf & myExcept.Message, MsgBoxStyle.OkOnly, "エラー")
            ' The Finally block still runs after this Return, so the connection is closed there as
            ' well.
            Return -1
        Finally
            If Not Cn Is Nothing Then Cn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Filters and caps what is typed into txt_start1, according to the field chosen in cob_item1.
    ''' KeyPress runs before the key is inserted, so the Shift_JIS byte counts below measure the
    ''' text without the new character. Where the key is not suppressed, cutting to N bytes leaves
    ''' room for it, giving N+1 characters of single-byte input.
    ''' </summary>
    Private Sub txt_start1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start1.KeyPress

		Select Case cob_item1.Text
			Case "登録番号"
				' Setting e.Handled drops the key, so only 0-9 and backspace get through.
				If (CStr(e.KeyChar) < "0" Or CStr(e.KeyChar) > "9") And CStr(e.KeyChar) <> vbBack Then
					e.Handled = True
				End If
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				' Unlike the other fields, 10 or more bytes here also swallow every key except
				' backspace, so 登録番号 stays at 10 characters.
				If sjisEnc.GetByteCount(txt_start1.Text) > 9 Then
					If e.KeyChar <> vbBack Then e.Handled = True
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 10))
					' The caret moves to the end so that any pending key lands after the cut text.
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "受入日", "除籍日", "不明日"
				' Dates also accept "/". Cutting to 9 bytes and then letting the key in allows ten
				' characters, enough for a slash-separated date with a four-digit year.
				If (CStr(e.KeyChar) < "0" Or CStr(e.KeyChar) > "9") And CStr(e.KeyChar) <> vbBack And CStr(e.KeyChar) <> "/" Then
					e.Handled = True
				End If
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 9 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 9))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "書名", "副書名", "叢書名", "著者名"
				' Switches the input method to hiragana for these title and author fields, capped
				' at 254 bytes through CutByBytes.
				txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 254)
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
				' Reading fields switch to half-width katakana, where each character is one
				' Shift_JIS byte, so the cap is 254 characters plus the pending key.
				txt_start1.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "出版年"
				If (CStr(e.KeyChar) < "0" Or CStr(e.KeyChar) > "9") And CStr(e.KeyChar) <> vbBack Then
					e.Handled = True
				End If
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				' Cutting at 3 bytes and then admitting the key caps the year at four digits.
				If sjisEnc.GetByteCount(txt_start1.Text) > 3 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 3))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "頁数"
				If (CStr(e.KeyChar) < "0" Or CStr(e.KeyChar) > "9") And CStr(e.KeyChar) <> vbBack Then
					e.Handled = True
				End If
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "大きさ"
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "本体価格", "受入金額"
				If (CStr(e.KeyChar) < "0" Or CStr(e.KeyChar) > "9") And CStr(e.KeyChar) <> vbBack Then
					e.Handled = True
				End If
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				' Amounts are capped at six digits plus the pending key, seven in all.
				If sjisEnc.GetByteCount(txt_start1.Text) > 6 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "ISBN"
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				' ISBN has no digit filter, so hyphens or an X are accepted. The cap is 14 bytes
				' plus the pending key.
				If sjisEnc.GetByteCount(txt_start1.Text) > 14 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 14))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "MARC_NO"
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "内容", "件名"
				txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				' 内容 and 件名 allow the longest text, 499 bytes before the pending key.
				If sjisEnc.GetByteCount(txt_start1.Text) > 499 Then
					txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 499)
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "備考", "付記"
				txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
					txt_start1.Text = MC.Str.CutByBytes(txt_start1.Text, 49)
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "除籍番号"
				If (CStr(e.KeyChar) < "0" Or CStr(e.KeyChar) > "9") And CStr(e.KeyChar) <> vbBack Then
					e.Handled = True
				End If
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				' 除籍番号 is digits only, capped at 7 bytes plus the pending key.
				If sjisEnc.GetByteCount(txt_start1.Text) > 7 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 7))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "除籍理由", "不明理由", "任意項目", "キーワード"
				txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
			Case "未点検回数"
				If (CStr(e.KeyChar) < "0" Or CStr(e.KeyChar) > "9") And CStr(e.KeyChar) <> vbBack Then
					e.Handled = True
				End If
				Dim sjisEnc As Encoding = Encoding.GetEncoding("Shift_Jis")
				' Uses the same digit filter and six-byte cap as the amount fields.
				If sjisEnc.GetByteCount(txt_start1.Text) > 6 Then
					txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6))
					txt_start1.SelectionStart = Len(txt_start1.Text)
				End If
				
		End Select
	End Sub
End Class
