Imports System.Data.SqlClient
Imports System.Xml
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
#End Region

    '/***************************************************
    '機能：「単語の全文検索」
    '作成：2011/05/18
    '***************************************************/

    '/*----------------------------------------------------------------------------
    '/　機能：モジュール間共用メンバー変数
    '/----------------------------------------------------------------------------

    '/*----------------------------------------------------------------------------
    '/　機能：モジュール内共用メンバー変数
    '/----------------------------------------------------------------------------

    '/*───────────────────────────────────────────────────────
    '/　機能：文字列整形
    '/　作成：平成１８年（2006年）９月４日
    '/───────────────────────────────────────────────────────*/
    Private Function MojiIem_Select(ByVal psTosyoTBL As String, ByVal psSyosaiTBL As String, _
                                                                         ByVal psSearchVal As String) As String

        ' Builds one condition joined by OR over the detail table's text columns, so a row matches
        ' when the search word hits any of them. psSyosaiTBL is glued straight onto each column
        ' name, so it has to carry its own trailing separator. The result has no WHERE keyword and
        ' no outer parentheses, so a caller that adds further conditions with AND must wrap it.
        Dim sSQL As String
        '/*---[ 書名 ]--------------------------------------------------------------------------------------------------

        sSQL = _
            "(" & objSerach.SqlReplace(psSyosaiTBL & "著者名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing) & ")"
        sSQL = sSQL & " OR "
        ' Kana columns are compared against the search word turned into katakana and then into
        ' half-width form, so "ほん" becomes "ﾎﾝ". The plain columns get the word as typed.
        sSQL = sSQL & _
                "(" & objSerach.SqlReplace(psSyosaiTBL & "著者名かな") & MC.Str.ConvWhereCondition(StrConv((StrConv(psSearchVal, VbStrConv.Katakana)), VbStrConv.Narrow), Nothing, Nothing) & ") "
        sSQL = sSQL & " OR "
        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "書名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing) & ")"
        sSQL = sSQL & " OR "

        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(psSearchVal, VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing) & ") "

        sSQL = sSQL & " OR "

        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "副書名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing) & ")"
        sSQL = sSQL & " OR "

        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(psSearchVal, VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing) & ") "

        sSQL = sSQL & " OR "

        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "叢書名等") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing) & ")"
        sSQL = sSQL & " OR "

        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(psSearchVal, VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing) & ")"
        sSQL = sSQL & " OR "
        sSQL = sSQL & _
              "(" & objSerach.SqlReplace(psSyosaiTBL & "内容紹介") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing) & ")"
        sSQL = sSQL & " OR "
        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "件名") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing) & ")"
        sSQL = sSQL & " OR "

        Dim strISBN As String
        '-と'は削除
        strISBN = Replace(psSearchVal, "'", "")
        ' Quotes and hyphens are removed first, so "4-06-123456-7" is tested as digits only.
        ' IsNumeric sees the half-width form, while the length test and ISBN_13 get strISBN
        ' itself.
        strISBN = Replace(strISBN, "-", "")
        If IsNumeric(StrConv(strISBN, VbStrConv.Narrow)) = True Then
            ' The length decides how the ISBN is rebuilt. Nine digits (a body without its check
            ' digit) and twelve digits go straight to ISBN_13. Ten digits drop their last digit,
            ' and thirteen digits drop their first three and their last. The check digit is then
            ' recomputed, so "4061234567" and "9784061234567" both become '%978-4-061234-56-7%'.
            Select Case strISBN.Length
                Case 9, 12
                    strISBN = "'%" & ISBN_13(strISBN) & "%'"
                Case 10
                    strISBN = strISBN.Substring(0, 9)
                    strISBN = "'%" & ISBN_13(strISBN) & "%'"
                Case 13
                    strISBN = strISBN.Substring(3, 9)
                    strISBN = "'%" & ISBN_13(strISBN) & "%'"
                Case Else
                    ' Any other digit count is matched as the bare digits, with no hyphens
                    ' inserted.
                    strISBN = "'%" & strISBN & "%'"
            End Select
            ' The ISBN clause is added only for numeric input, so a text search never compares
            ' against the ISBN column.
            sSQL = sSQL & _
            "(" & objSerach.SqlReplace(psSyosaiTBL & "ISBN") & MC.Str.ConvWhereCondition(strISBN, Nothing, Nothing) & ")"
            sSQL = sSQL & " OR "

        End If

        ' Every earlier clause ends in " OR ", and this last one carries none, which keeps the
        ' chain from ending in a dangling OR whether or not the ISBN clause was added.
        sSQL = sSQL & _
        "(" & objSerach.SqlReplace(psSyosaiTBL & "キーワード") & MC.Str.ConvWhereCondition(psSearchVal, Nothing, Nothing) & ") "

        Return sSQL
    End Function
    ''' <summary>
    ''' Turns an ISBN body into a hyphenated ISBN-13 with a computed check digit. Any input whose
    ''' length is not 12 gets "978" put in front. Exactly twelve digits are then read, so a 9-digit
    ''' body becomes 978 plus those nine, and a non-digit character fails in CType.
    ''' </summary>
    Private Function ISBN_13(ByVal Moto As String) As String
        '--------------------------------------------------
        '処理区分：ISBN-10
        '--------------------------------------------------
        '"978"を頭に付加
        If Not (Len(Moto) = 12) Then Moto = "978" & Moto
        ' Holds positions 0 to 11 of the 12-digit string, one digit per slot.
        Dim num(11) As Integer
        num(0) = CType(Moto.Substring(0, 1), Integer)
        num(1) = CType(Moto.Substring(1, 1), Integer)
        num(2) = CType(Moto.Substring(2, 1), Integer)
        num(3) = CType(Moto.Substring(3, 1), Integer)
        num(4) = CType(Moto.Substring(4, 1), Integer)
        num(5) = CType(Moto.Substring(5, 1), Integer)
        num(6) = CType(Moto.Substring(6, 1), Integer)
        num(7) = CType(Moto.Substring(7, 1), Integer)
        num(8) = CType(Moto.Substring(8, 1), Integer)
        num(9) = CType(Moto.Substring(9, 1), Integer)
        num(10) = CType(Moto.Substring(10, 1), Integer)
        num(11) = CType(Moto.Substring(11, 1), Integer)

        '総和1に各位の重み(偶数位1,奇数位3)を乗じた和
        Dim sum1 As Integer
        ' For "978406123456" the digits at even positions are 9, 8, 0, 1, 3 and 5, which sum to
        ' 26.
        sum1 = num(0) + num(2) + num(4) + num(6) + num(8) + num(10)
        sum1 = sum1 * 1

        '総和2に各位の重み(偶数位3,奇数位1)を乗じた和
        Dim sum2 As Integer
        sum2 = num(1) + num(3) + num(5) + num(7) + num(9) + num(11)
        ' For the same input the odd positions hold 7, 4, 6, 2, 4 and 6, which sum to 29, and
        ' times 3 that gives 87.
        sum2 = sum2 * 3

        '総和3を求める
        Dim sum3 As String = ""
        ' The total is kept as text so its last character can be taken, which equals the total mod
        ' 10; 26 + 87 = 113 gives "3". The largest possible total is 6×9 + 6×27 = 216.
        Dim sum As String = sum1 + sum2
        Select Case sum.Length
            Case 1
                sum3 = sum
            Case 2
                sum3 = sum.Substring(1, 1)
            Case 3
                sum3 = sum.Substring(2, 1)
            Case 4
                sum3 = sum.Substring(3, 1)
            Case 5
                sum3 = sum.Substring(4, 1)
        End Select

        ' The check digit is 10 minus that last digit, or 0 when the last digit is 0, so the
        ' result stays one digit; 3 gives 7. The comparison and subtraction rely on VB converting
        ' between the string and the number.
        If sum3 <> 0 Then
            sum3 = 10 - sum3
        Else
            sum3 = 0
        End If

        '最後に、ハイフンを入れて返る
        Dim ISBN_13_p1, ISBN_13_p2, ISBN_13_p3 As String
        ' The hyphen groups are fixed at 3-1-6-2 plus the check digit, so "978406123456" returns
        ' "978-4-061234-56-7". Stored ISBN values must use this same layout for the pattern built
        ' around it to match.
        ISBN_13_p1 = Moto.Substring(0, 3)
        ISBN_13_p2 = Moto.Substring(3, 1)
        ISBN_13_p3 = Moto.Substring(4, 6)
        Dim ISBN_13_p4 As String
        ISBN_13_p4 = Moto.Substring(10, 2)
        Return ISBN_13_p1 & "-" & ISBN_13_p2 & "-" & ISBN_13_p3 & "-" & ISBN_13_p4 & "-" & sum3
    End Function

    ''' <summary>
    ''' Wraps a name as a bracketed SQL Server identifier and doubles any closing bracket inside it,
    ''' so "a]b" becomes "[a]]b]". This way a name read from the settings file cannot end the
    ''' bracket early.
    ''' </summary>
    Private Function QuoteIdentifier(ByVal name As String) As String
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Unbinds the list, with no row left selected, before its rows are cleared for a new search.
    ''' Mono's DataGrid otherwise moves its current cell while Fill refills the table it shows, and
    ''' keeps the old list's selection: either way the list takes no click after.
    ''' </summary>
    Private Sub UnbindGrid_Search()
        ' The loop bound is read from tblSearch while it still holds the previous result, so this
        ' must run before that table's rows are cleared.
        For row As Integer = 0 To tblSearch.Rows.Count - 1
            Grid_Search.UnSelect(row)
        Next
        Grid_Search.DataSource = Nothing
    End Sub

    '/*----------------------------------------------------------------------------
    '/　機能：編集データ一覧をDataGridにセットする
    '/　引数：cm 検索条件        
    '/----------------------------------------------------------------------------
    Private Function CreateGrid_editingList(ByVal cm As String) As Long

        ' Fills the search grid in four steps. It reads the sort columns from the settings file,
        ' runs one grouped query into dtSet's "検索" table, and rebinds the grid. It then switches
        ' the form either to the result list or back to an empty search entry.
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim adp As System.Data.SqlClient.SqlDataAdapter
        Dim sSQL, cnnStr As String

        ' Counts the sort keys read so far. At 1 the next key opens the ORDER BY clause, and at 2
        ' or 3 the key also fills the second or third sort combo box.
        Dim iOrderBy_POINT As Integer = 1
        Try


            ' After the first search tblSearch is the very table dtSet holds, so clearing its rows
            ' here keeps Fill from adding new rows under old ones.
            UnbindGrid_Search()
            tblSearch.Rows.Clear()

            ' Columnsの数が0ならColumnsを作る
            If tblSearch.Columns.Count = 0 Then
                tblSearch.Clear()
                tblSearch.Columns.Clear()
                tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
                tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
                tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))
            End If


            Dim xtr As XmlTextReader
            Dim Str As String
            Dim Str_Table As String
            Dim sOrderBy As String = ""
            GroupBox1.Visible = True
            cob_Narabi1.Visible = True
            cob_Narabi2.Visible = True
            cob_Narabi3.Visible = True
            ' Without the settings file the query has no ORDER BY, and the combo boxes keep their
            ' current text.
            If System.IO.File.Exists(KensakuFILENAME) Then


                xtr = New XmlTextReader(KensakuFILENAME)
                With xtr

                    ' Every node whose local name is Personal1 is read as one sort column, in file
                    ' order; all other nodes are passed over.
                    Do While .Read()
                        Select Case .LocalName

                            Case "Personal1"
                                Str = .ReadString '並び順文字取得
                                ' 請求番号 is taken from Ｔ＿図書 and every other sort name from Ｔ＿図書詳細.
                                ' Any name used must also appear in the GROUP BY list below, or
                                ' SQL Server rejects the ORDER BY.
                                If Str = "請求番号" Then
                                    Str_Table = "Ｔ＿図書."
                                Else
                                    Str_Table = "Ｔ＿図書詳細."
                                End If

                                If iOrderBy_POINT = 1 Then
                                    ' The first key opens the clause, so 書名 gives "ORDER BY
                                    ' Ｔ＿図書詳細.[書名]".
                                    sOrderBy = sOrderBy & "ORDER BY " & Str_Table & QuoteIdentifier(Str)
                                    ' The combo boxes show a friendlier label for the three known
                                    ' names; any other name is shown unchanged.
                                    Select Case Str
                                        Case "書名"
                                            Str = "本のなまえ"
                                        Case "著者名"
                                            Str = "かいたひと"
                                        Case "請求番号"
                                            Str = "ぶんるい"
                                    End Select
                                    cob_Narabi1.Text = Str
                                    iOrderBy_POINT = iOrderBy_POINT + 1
                                Else
                                    ' A repeated key is left out of the clause but still counted.
                                    ' The settings 書名, 著者名, 書名 give "ORDER BY Ｔ＿図書詳細.[書名],
                                    ' Ｔ＿図書詳細.[著者名]", while the third box still shows 本のなまえ.
                                    If sOrderBy.IndexOf(Str_Table & QuoteIdentifier(Str)) = -1 Then
                                        sOrderBy = sOrderBy & ", " & Str_Table & QuoteIdentifier(Str)
                                    End If
                                    Select Case Str
                                        Case "書名"
                                            Str = "本のなまえ"
                                        Case "著者名"
                                            Str = "かいたひと"
                                        Case "請求番号"
                                            Str = "ぶんるい"
                                    End Select


                                    ' Keys after the third still extend the ORDER BY but have no
                                    ' combo box to show them.
                                    Select Case iOrderBy_POINT
                                        Case 2 ' 1つめより大きい場合実行
                                            cob_Narabi2.Text = Str
                                        Case 3
                                            cob_Narabi3.Text = Str
                                    End Select
                                    iOrderBy_POINT = iOrderBy_POINT + 1


                                End If

                        End Select
                    Loop
                    .Close()
                End With
            End If

            cnnStr = Connection
            ' SET LOCK_TIMEOUT makes a blocked statement fail after 60000 ms instead of waiting
            ' indefinitely. Together with the 180-second command timeout set below, this bounds
            ' how long a search can hang.
            sSQL = "SET LOCK_TIMEOUT 60000 SELECT Ｔ＿図書詳細.書名, " & vbCrLf
            sSQL = sSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf
            sSQL = sSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf
            ' When Flg_Yoyaku is 1, an extra 予約 column carries the Zoom.bmp path for every row,
            ' placed before 詳細.
            If Flg_Yoyaku = 1 Then
                sSQL = sSQL & "'" & ImagePath & "Zoom.bmp' AS 予約, "
            End If
            ' The nested CASE picks the image path for the 詳細 column, and the first WHEN that
            ' holds wins. A title with 2 copies available gets Zoom.bmp. One with none available,
            ' no loan-prohibited copies, 蔵書数 3 and 1 lent fails the first three tests and gets
            ' Zoom_4.bmp at the fourth.
            sSQL = sSQL & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数=0 And Ｑ＿貸出可能冊数.帯出禁止カウント>0 And Ｔ＿図書.除籍フラグ=1 THEN " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom_2.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom_3.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "(CASE WHEN Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0 THEN " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom_4.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom_2.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN  " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom_1.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "(CASE WHEN Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom.bmp') ELSE " & vbCrLf

            sSQL = sSQL & "('" & ImagePath & "Zoom_4.bmp')" & vbCrLf

            ' There is one "end)" for each CASE opened above, eight in all, so adding or removing
            ' a branch means changing this count.
            sSQL = sSQL & "end)end)end)end)end)end)end)end) AS 詳細," & vbCrLf

            sSQL = sSQL & "Ｔ＿図書詳細.ID, " & vbCrLf

            sSQL = sSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
            sSQL = sSQL & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf

            sSQL = sSQL & "Ｔ＿図書.請求番号 " & vbCrLf

            sSQL = sSQL & "FROM (Ｔ＿図書 " & vbCrLf

            sSQL = sSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf

            sSQL = sSQL & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf

            ' cm is placed after WHERE exactly as given, so it must be a complete condition with
            ' its own table prefixes. An empty string leaves only the HAVING flags filtering.
            If cm <> "" Then
                sSQL = sSQL & "WHERE " & cm & " "
            End If

            ' Every selected column that is not aggregated and every column the CASE reads is
            ' listed here. The kana columns are included too, which lets them serve as sort keys.
            sSQL = sSQL & "GROUP BY "
            sSQL = sSQL & "Ｔ＿図書詳細.書名, " & vbCrLf

            sSQL = sSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf

            sSQL = sSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf

            sSQL = sSQL & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf

            sSQL = sSQL & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbCrLf

            sSQL = sSQL & "Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf

            sSQL = sSQL & "Ｔ＿図書詳細.ID, " & vbCrLf

            sSQL = sSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
            sSQL = sSQL & "Ｔ＿図書.除籍フラグ," & vbCrLf

            sSQL = sSQL & "Ｔ＿図書.不明図書フラグ," & vbCrLf

            sSQL = sSQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf

            sSQL = sSQL & "Ｔ＿図書詳細.著者名かな, " & vbCrLf

            sSQL = sSQL & "Ｔ＿図書.請求番号 " & vbCrLf

            ' Withdrawn and missing items are dropped after grouping. HAVING can test these flags
            ' because they are part of the GROUP BY.
            sSQL = sSQL & "HAVING "
            sSQL = sSQL & "Ｔ＿図書.除籍フラグ = 0"
            sSQL = sSQL & " AND "
            sSQL = sSQL & "Ｔ＿図書.不明図書フラグ = 0"
            sSQL = sSQL & sOrderBy

            ' Fill opens and closes its own connection from the string. Rows go into existing
            ' columns by name, and any result column the table lacks is added.
            adp = New System.Data.SqlClient.SqlDataAdapter(sSQL, cnnStr)
            adp.SelectCommand.CommandTimeout = 180
            adp.Fill(dtSet, "検索")

            ' tblSearch now points at dtSet's table, which later calls clear and refill in place.
            tblSearch = dtSet.Tables("検索")
        Catch objException As Exception
            ' On an error the message names this method, and the jump skips binding, so the grid
            ' stays unbound with the previous rows already cleared. Finally still runs before the
            ' jump lands.
            MessageBox.Show(objException.Message & " CreateGrid_editingList")
            If cnn.State <> ConnectionState.Closed Then cnn.Close()
            cnn.Dispose()
            GoTo prt_Exit
        Finally
            If cnn.State <> ConnectionState.Closed Then cnn.Close()
            cnn.Dispose()
        End Try

        ' Rebinds the grid that was unbound at the start of the search.
        Grid_Search.SetDataBinding(dtSet, "検索")
        Label7.Visible = True
        Label9.Visible = True
        ' The count is formatted with thousands separators, so 1234 rows show "1,234さつ".
        Label9.Text = Format(tblSearch.Rows.Count, "#,###") & "さつ"
        If tblSearch.Rows.Count > 0 Then
            ' The caption shows the current position out of the total, starting at 1.
            Grid_Search.CaptionText = "本のかず　-　[ 1 / " & Format(tblSearch.Rows.Count, "#,###") & " ]"
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
        Else
            ' With no hits the result panel is hidden and the search-entry panels and buttons
            ' return. The title box is cleared and focused for a new word.
            Grid_Search.CaptionText = "本のかず　-　[なし]"
            MsgBox("じょうけんにあう本は、ありません", MsgBoxStyle.OkOnly, "エラー")
            Panel5.Visible = False
            Panel1.Visible = True
            Panel2.Visible = True
            Panel3.Visible = True
            Panel6.Visible = True
            Panel4.Visible = True
            M_Bre.Visible = True
            M_Bdel.Visible = True
            M_Bsp.Visible = True
            Label4.Visible = False
            Label5.Visible = False
            Label8.Visible = False
            PictureBox4.Visible = False
            PictureBox3.Visible = False
            PictureBox1.Visible = False
            txt_Syomei.Text = ""
            txt_Syomei.Focus()
        End If
prt_Exit:
    End Function

    '/*----------------------------------------------------------------------------
    '/　機能：編集データ一覧をDataGridにセットする
    '/　引数：sWhere @where句
    '/----------------------------------------------------------------------------
    Private Function CreateGrid_editingList_xxx(ByVal sWhere As String) As Long

        ' Fills the same grid by a different route. The grouped query returns only stock counts
        ' and empty placeholders. Then, for each row, count queries on one open connection derive
        ' an availability figure, and the 詳細 image is chosen in code rather than in SQL.
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim rs As SqlDataReader = Nothing
        Dim adp As System.Data.SqlClient.SqlDataAdapter
        Dim sSQL, cnnStr As String

        Dim i As Integer = 1
        Try

            ' Clearing the rows keeps Fill from appending under a previous result, since tblSearch
            ' may already be dtSet's table.
            tblSearch.Rows.Clear()

            ' Columnsの数が0ならColumnsを作る
            If tblSearch.Columns.Count = 0 Then
                tblSearch.Clear()
                tblSearch.Columns.Clear()
                tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
                tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
                tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
                tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))
            End If

            cnnStr = Connection
            Dim sOrderBy As String = ""

            '検索するSQLの作成
            sSQL = "SELECT"
            sSQL = sSQL & " Ｔ＿図書詳細.書名,"
            sSQL = sSQL & " Ｔ＿図書詳細.著者名,"
            sSQL = sSQL & " Ｔ＿図書詳細.出版社,"
            '「現在、蔵書が一冊もない」場合に「予約登録」OKの判定画像を表示
            If Flg_Yoyaku = 1 Then
                ' 予約 and 詳細 start as empty text and 帯出禁止数 as 0, and the loop below writes their
                ' values. The loop can write 予約 only because this column is selected when
                ' Flg_Yoyaku is 1.
                sSQL = sSQL & " '' AS 予約,"
            End If
            sSQL = sSQL & " '' AS 詳細,"
            sSQL = sSQL & " Ｔ＿図書.ID,"
            sSQL = sSQL & " 0 AS 帯出禁止数,"
            ' 蔵書数 counts registration numbers per ID. Because of the LEFT OUTER JOIN, a book with
            ' no detail row still appears, with empty title fields.
            sSQL = sSQL & " COUNT(Ｔ＿図書.登録番号) AS 蔵書数"
            sSQL = sSQL & " FROM Ｔ＿図書"
            sSQL = sSQL & " LEFT OUTER JOIN Ｔ＿図書詳細"
            sSQL = sSQL & " ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID"
            sSQL = sSQL & " WHERE"
            ' sWhere comes before the flag tests and is joined with AND, so it must be a complete
            ' condition; an empty one leaves only the flag filters.
            If sWhere <> "" Then
                sSQL = sSQL & " " & sWhere
                sSQL = sSQL & " AND"
            End If
            sSQL = sSQL & " Ｔ＿図書.除籍フラグ = 0"
            sSQL = sSQL & " AND"
            sSQL = sSQL & " Ｔ＿図書.不明図書フラグ = 0"
            ' Grouping by ID together with the three detail columns yields one row per book ID.
            sSQL = sSQL & " GROUP BY Ｔ＿図書.ID, Ｔ＿図書詳細.書名, Ｔ＿図書詳細.著者名, Ｔ＿図書詳細.出版社"
            sSQL = sSQL & sOrderBy
            adp = New System.Data.SqlClient.SqlDataAdapter(sSQL, cnnStr)
            adp.Fill(dtSet, "検索")
            tblSearch = dtSet.Tables("検索")

            '/*---[ 各本の帯出禁止数、蔵書数、予約数を調べる ]-----------------------------------------------------
            Try
                cnn.ConnectionString = Connection
                ' One connection serves every per-row query. Each reader is closed before the next
                ' ExecuteReader, because a connection without multiple active result sets allows
                ' only one open reader.
                cnn.Open()

                Dim rowSearch As DataRow

                Dim iKasidasiSuu As Long  '貸出数
                Dim iJyoseki As Long  ' 除籍
                Dim iFumei As Long  '不明
                Dim iTaisyutu As Long  '帯出禁止数
                Dim iHuyouSuu As Long ' 不明除籍

                Dim iTotalSuu As Long
                For i = 0 To tblSearch.Rows.Count - 1
                    rowSearch = tblSearch.Rows(i)
                    ' The counters are reset for each row so values from the previous book never
                    ' carry over.
                    iKasidasiSuu = 0
                    iJyoseki = 0
                    iFumei = 0
                    iTaisyutu = 0
                    iHuyouSuu = 0

                    Try
                        '/*---[ 貸出数 ]---
                        sSQL = "SELECT COUNT(Ｔ＿貸出.登録番号) AS 貸出冊数 FROM Ｔ＿貸出"
                        sSQL = sSQL & " LEFT OUTER JOIN Ｔ＿図書"
                        sSQL = sSQL & " ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号"
                        sSQL = sSQL & " WHERE"
                        sSQL = sSQL & " Ｔ＿貸出.貸出中フラグ = 1"
                        sSQL = sSQL & " AND"
                        ' The ID value is concatenated straight into the statement text, so it
                        ' relies on ID being numeric.
                        sSQL = sSQL & " Ｔ＿図書.ID = " & rowSearch.Item("ID") 'ID

                        With cmd
                            .Connection = cnn
                            .CommandType = CommandType.Text
                            .CommandText = sSQL
                            ' A COUNT without GROUP BY always returns one row, so Read succeeds
                            ' and yields 0 when no copies match.
                            rs = .ExecuteReader
                        End With

                        If rs.Read() Then
                            iKasidasiSuu = rs.Item("貸出冊数")

                        End If

                        rs.Close()
                        '/*---[ 除籍冊数 ]-------------------------------------------------------------------------------------------
                        sSQL = "SELECT COUNT(Ｔ＿図書.登録番号) AS 除籍冊数 FROM Ｔ＿図書"

                        sSQL = sSQL & " WHERE"

                        sSQL = sSQL & " Ｔ＿図書.除籍フラグ = 1"

                        sSQL = sSQL & " AND"

                        sSQL = sSQL & " Ｔ＿図書.ID = " & rowSearch.Item("ID") 'ID

                        With cmd

                            .Connection = cnn

                            .CommandType = CommandType.Text

                            .CommandText = sSQL

                            rs = .ExecuteReader

                        End With

                        If rs.Read() Then

                            iJyoseki = rs.Item("除籍冊数")

                        End If

                        rs.Close()

                        '/*---[ 不明冊数 ]-------------------------------------------------------------------------------------------

                        sSQL = "SELECT COUNT(Ｔ＿図書.登録番号) AS 不明冊数 FROM Ｔ＿図書"

                        sSQL = sSQL & " WHERE"

                        sSQL = sSQL & " Ｔ＿図書.不明図書フラグ = 1"

                        sSQL = sSQL & " AND"

                        sSQL = sSQL & " Ｔ＿図書.ID = " & rowSearch.Item("ID") 'ID

                        With cmd

                            .Connection = cnn

                            .CommandType = CommandType.Text

                            .CommandText = sSQL

                            rs = .ExecuteReader

                        End With

                        If rs.Read() Then

                            iJyoseki = rs.Item("不明冊数")

                        End If

                        rs.Close()

                        '/*---[ 除籍不明冊数 ]-------------------------------------------------------------------------------------------

                        sSQL = "SELECT COUNT(Ｔ＿図書.登録番号) AS 除籍不明冊数 FROM Ｔ＿図書"

                        sSQL = sSQL & " WHERE"

                        sSQL = sSQL & " Ｔ＿図書.除籍フラグ = 1"

                        sSQL = sSQL & " AND"

                        sSQL = sSQL & " Ｔ＿図書.不明図書フラグ = 1"

                        sSQL = sSQL & " AND"

                        sSQL = sSQL & " Ｔ＿図書.ID = " & rowSearch.Item("ID") 'ID

                        With cmd

                            .Connection = cnn

                            .CommandType = CommandType.Text

                            .CommandText = sSQL

                            rs = .ExecuteReader

                        End With

                        If rs.Read() Then

                            iTaisyutu = rs.Item("除籍不明冊数")

                        End If

                        rs.Close()

                        '/*---[ 帯出冊数 ]-------------------------------------------------------------------------------------------

                        sSQL = "SELECT COUNT(Ｔ＿図書.登録番号) AS 帯出冊数 FROM Ｔ＿図書"

                        sSQL = sSQL & " WHERE"

                        sSQL = sSQL & " Ｔ＿図書.帯出禁止フラグ = 1"

                        sSQL = sSQL & " AND"

                        sSQL = sSQL & " Ｔ＿図書.ID = " & rowSearch.Item("ID") 'ID

                        With cmd

                            .Connection = cnn

                            .CommandType = CommandType.Text

                            .CommandText = sSQL

                            rs = .ExecuteReader

                        End With

                        If rs.Read() Then

                            iTaisyutu = rs.Item("帯出冊数")

                            rowSearch.Item("帯出禁止数") = rs.Item("帯出冊数")

                        End If

                        ' The available figure is the stock count minus the counters, clamped at 0
                        ' below. 蔵書数 3 with 1 lent and the rest 0 gives 2.
                        iTotalSuu = rowSearch.Item("蔵書数") - iKasidasiSuu - iJyoseki - iFumei - iTaisyutu - iHuyouSuu

                        If iTotalSuu < 0 Then iTotalSuu = 0

                        If Flg_Yoyaku = 1 Then rowSearch.Item("予約") = ImagePath & "Zoom.bmp"

                        ' Select Case True takes the first case whose expression is true. 2
                        ' available gives Zoom.bmp. 蔵書数 2 with both copies lent gives 0 available,
                        ' fails the first two cases and takes Zoom_4.bmp through the third.
                        Select Case True

                            Case iTotalSuu > 0

                                rowSearch.Item("詳細") = ImagePath & "Zoom.bmp"

                            Case iTotalSuu = 0 And iHuyouSuu > 0

                                rowSearch.Item("詳細") = ImagePath & "Zoom_3.bmp"

                            Case rowSearch.Item("蔵書数") > 1 And iKasidasiSuu > 0

                                rowSearch.Item("詳細") = ImagePath & "Zoom_4.bmp"

                            Case iJyoseki > 0 Or iFumei > 0

                                rowSearch.Item("詳細") = ImagePath & "Zoom_2.bmp"

                            Case iHuyouSuu > 0

                                rowSearch.Item("詳細") = ImagePath & "Zoom.bmp"

                            Case Else

                                rowSearch.Item("詳細") = ImagePath & "Zoom_4.bmp"

                        End Select

                    Catch objException As Exception
                        ' On a failure the message names the step, the connection is closed and
                        ' the jump leaves the loop. Rows after the failing one keep their empty 詳細
                        ' paths, and each enclosing Finally runs on the way out.
                        MessageBox.Show(objException.Message & " CreateGrid_editingList SQL実行")
                        If Not rs Is Nothing Then
                            rs.Close()
                        End If
                        cmd.Dispose()
                        If cnn.State <> ConnectionState.Closed Then cnn.Close()
                        cnn.Dispose()

                        GoTo prt_Exit
                    Finally
                        ' The reader is closed again here so that one left open by an exception
                        ' does not block the shared connection.
                        If Not rs Is Nothing Then
                            rs.Close()
                        End If
                        cmd.Dispose()
                    End Try

                Next
            Catch objException As Exception
                ' Reached when opening the connection fails or something outside the per-row block
                ' throws; the grid is then left unbound.
                MessageBox.Show(objException.Message & " CreateGrid_editingList SQL SERVER 接続")
                If cnn.State <> ConnectionState.Closed Then cnn.Close()
                cnn.Dispose()

                GoTo prt_Exit
            Finally
                If cnn.State <> ConnectionState.Closed Then cnn.Close()
                cnn.Dispose()
            End Try

        Catch objException As Exception
            MessageBox.Show(objException.Message & " CreateGrid_editingList")
            If cnn.State <> ConnectionState.Closed Then cnn.Close()
            cnn.Dispose()
            GoTo prt_Exit
        Finally
            If cnn.State <> ConnectionState.Closed Then cnn.Close()
            cnn.Dispose()
        End Try

        ' Binding happens only on success, since every error path jumps past it.
        Grid_Search.SetDataBinding(dtSet, "検索")
        ' No count label is set here, but the caption and the empty-result reset match the other
        ' fill.
        If tblSearch.Rows.Count > 0 Then
            Grid_Search.CaptionText = "本のかず　-　[ 1 / " & Format(tblSearch.Rows.Count, "#,###") & " ]"
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
        Else
            Grid_Search.CaptionText = "本のかず　-　[なし]"
            MsgBox("じょうけんにあう本は、ありません", MsgBoxStyle.OkOnly, "エラー")
            Panel5.Visible = False
            Panel1.Visible = True
            Panel2.Visible = True
            Panel3.Visible = True
            Panel6.Visible = True
            Panel4.Visible = True
            M_Bre.Visible = True
            M_Bdel.Visible = True
            M_Bsp.Visible = True
            Label4.Visible = False
            Label5.Visible = False
            Label8.Visible = False
            PictureBox4.Visible = False
            PictureBox3.Visible = False
            PictureBox1.Visible = False
            txt_Syomei.Text = ""
            txt_Syomei.Focus()
        End If
prt_Exit:

    End Function

End Class
