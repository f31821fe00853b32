Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Collections
Imports VB = Microsoft.VisualBasic

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the WHERE text for the book search from the three SearchKey rows and, when CheckBox1
    ''' to CheckBox3 are ticked, from the matching S_serch entries. Each row yields a bracketed
    ''' fragment (W1, W2, W3) and each ticked extra word yields W1J, W2J or W3J; the end of the
    ''' function joins them with each row's SearchItemJoin. SearchKey entries are rewritten in
    ''' place, with names turned into column names and values quoted or wrapped in %. The extra-word
    ''' blocks match against those rewritten names, so the row blocks must run first.
    ''' </summary>
    Private Function SqlWhere() As String
        ' The result starts empty and stays empty when none of the three rows has a From or To
        ' value.
        SqlWhere = ""
        Dim WSql As String = ""
        Dim W1 As String = ""
        Dim W2 As String = ""
        Dim W3 As String = ""
        Dim W1J As String = ""
        Dim W2J As String = ""
        Dim W3J As String = ""
        Dim strW As String
        Dim Joinarr As New ArrayList
        '検索項目１
        If Not MC.Str.IsNull(SearchKey(0).SearchItemFrom) Or Not MC.Str.IsNull(SearchKey(0).SearchItemTo) Then
            ' Date items are recognised only by a name ending in 日. 除籍日 is renamed 除籍年月日, which
            ' still ends in 日, so the date handling further down still applies to it.
            If SearchKey(0).SearchItemName Like "*日" Then
                If SearchKey(0).SearchItemName = "除籍日" Then SearchKey(0).SearchItemName = "除籍年月日"
                ' Each non-empty bound is wrapped in single quotes before the Select, so a bound X
                ' reaches ConvWhereCondition as 'X'. The date step after the range code reduces
                ' any doubled quotes in the built fragment.
                If SearchKey(0).SearchItemFrom <> "" Then SearchKey(0).SearchItemFrom = "'" & SearchKey(0).SearchItemFrom & "'"
                If SearchKey(0).SearchItemTo <> "" Then SearchKey(0).SearchItemTo = "'" & SearchKey(0).SearchItemTo & "'"
            End If

            ' The name picks the matching style. Title and author words become %word% patterns
            ' tried on several columns, and the free-text columns get one %word% pattern. 分類記号
            ' gets a prefix pattern, and every other item goes through the range and flag handling
            ' under Case Else.
            Select Case SearchKey(0).SearchItemName
                Case "書名", "書名ヨミ", "副書名"
                    ' The display name is rewritten into the form the extra-word block later
                    ' matches. 書名 becomes Ｔ＿図書詳細.書名, 書名ヨミ becomes Ｔ＿図書詳細.書名ヨミ and then
                    ' Ｔ＿図書詳細.書名かな, and 副書名 becomes 副Ｔ＿図書詳細.書名. The fragment below uses fixed
                    ' column names whichever of the three was picked.
                    SearchKey(0).SearchItemName = Replace(Replace(SearchKey(0).SearchItemName, "書名", "Ｔ＿図書詳細.書名"), "ヨミ", "かな")
                    ' The word passes through wordReplace first and is then wrapped as %word%, so
                    ' the same pattern is used for all six columns that follow.
                    SearchKey(0).SearchItemFrom = objSerach.wordReplace(SearchKey(0).SearchItemFrom)
                    SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"
                    ' One pattern is tried on six columns joined by OR: title, subtitle and series
                    ' name, each paired with its reading column. The outer bracket added after the
                    ' Select keeps these ORs together when this row is joined to the others.
                    W1 = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.書名") & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    ' Reading columns get the pattern converted to katakana and then to narrow
                    ' width, so %ほん% is compared as %ﾎﾝ%. The plain columns get the pattern
                    ' unchanged.
                    W1 &= "Or (" & objSerach.SqlReplace("書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    W1 &= "OR (" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    W1 &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    W1 &= "OR (" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    W1 &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                Case "著者名", "著者名ヨミ"
                    ' Only ヨミ is rewritten here, so 著者名ヨミ becomes 著者名かな and 著者名 stays as it is;
                    ' the extra-word block matches on these names. The fragment tests the
                    ' qualified author column and the author reading column, the latter with the
                    ' katakana, narrow form of the pattern.
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "ヨミ", "かな")
                    SearchKey(0).SearchItemFrom = objSerach.wordReplace(SearchKey(0).SearchItemFrom)
                    SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"
                    W1 = " (" & objSerach.SqlReplace("Ｔ＿図書詳細.著者名") & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    W1 &= " OR (" & objSerach.SqlReplace("著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                ' Free-text items, each matched by a single %value% pattern on one column.
                Case "内容", "付記", "ISBN", "TRCMARCNO", "件名", "図書記号", "巻冊記号", "別置記号", "任意項目", "出版社", "受入先", "保管場所", "備考"
                    ' For the listed items, 内容 becomes Ｔ＿図書詳細.内容紹介, 付記 becomes Ｔ＿図書.付記事項 and 出版社
                    ' becomes Ｔ＿図書詳細.出版社. Names such as 件名, 保管場所 or 備考 pass through as they are
                    ' and are used directly as the column.
                    SearchKey(0).SearchItemName = Replace(Replace(SearchKey(0).SearchItemName, "書名", "Ｔ＿図書詳細.書名"), "叢書名", "叢書名等")
                    SearchKey(0).SearchItemName = Replace(Replace(SearchKey(0).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介"), "付記", "Ｔ＿図書.付記事項")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "ヨミ", "かな")
                    SearchKey(0).SearchItemName = Replace(Replace(SearchKey(0).SearchItemName, "MARC_NO", "Ｔ＿図書.ID"), "著者名", "Ｔ＿図書詳細.著者名")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "出版社", "Ｔ＿図書詳細.出版社")
                    ' ISBN input is reduced before the pattern is built. Hyphens are removed
                    ' first, and the remaining length then picks the step.
                    If SearchKey(0).SearchItemName = "ISBN" Then
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "-", "")
                        ' Nine characters go to ISBN_13 directly, and ten keep their first nine
                        ' (123456789X gives 123456789). Twelve go to ISBN_13 whole. Thirteen keep
                        ' the nine characters after the first three, so 1234567890123 gives
                        ' 456789012. Any other length is left as typed.
                        If SearchKey(0).SearchItemFrom.Length = 9 Then
                            SearchKey(0).SearchItemFrom = ISBN_13(SearchKey(0).SearchItemFrom)
                        ElseIf SearchKey(0).SearchItemFrom.Length = 10 Then
                            SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom.Substring(0, 9)
                            SearchKey(0).SearchItemFrom = ISBN_13(SearchKey(0).SearchItemFrom)
                        ElseIf SearchKey(0).SearchItemFrom.Length = 12 Then
                            SearchKey(0).SearchItemFrom = ISBN_13(SearchKey(0).SearchItemFrom)
                        ElseIf SearchKey(0).SearchItemFrom.Length = 13 Then
                            SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom.Substring(3, 9)
                            SearchKey(0).SearchItemFrom = ISBN_13(SearchKey(0).SearchItemFrom)
                        Else
                            SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom
                        End If

                    Else
                        SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom
                    End If
                    ' Every item in this group, ISBN included, then goes through wordReplace and
                    ' is wrapped as %value%.
                    SearchKey(0).SearchItemFrom = objSerach.wordReplace(SearchKey(0).SearchItemFrom)
                    SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"
                    ' Hyphens are also stripped from the column name before it goes to SqlReplace.
                    W1 = " (" & objSerach.SqlReplace(Replace(SearchKey(0).SearchItemName, "-", "")) & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                Case "分類記号"
                    ' Only a trailing % is added, so 分類記号 matches values that start with the
                    ' input: 91 matches 913 but not 291. The name is used as chosen, without
                    ' SqlReplace or renaming.
                    SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom & "%"
                    W1 = SearchKey(0).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom)
                ' Every remaining item is treated as a comparable value: yes/no flags, numbers,
                ' dates and other plain columns, each with an optional lower and upper bound.
                Case Else
                    'W1サーチ
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "除籍本", "除籍フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "不明本", "不明図書フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "持ち出し禁止", "帯出禁止フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "バーコード印刷済", "バーコード印刷済フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "背ラベル印刷済", "背ラベル印刷済フラグ")
                    ' はい and いいえ are turned into 1 and 0 so that a flag row compares against a
                    ' number. The replace touches From only.
                    If SearchKey(0).SearchItemFrom <> "" Then
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "はい", "1")
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "いいえ", "0")
                    End If

                    ' With both bounds, both go to ConvWhereCondition. With only one bound, the
                    ' visibility of cob_start1 decides between the single-value call and a call
                    ' that passes > (From only) or < (To only) as a third argument.
                    If SearchKey(0).SearchItemFrom <> "" And SearchKey(0).SearchItemTo <> "" Then
                        W1 = SearchKey(0).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo)

                    ElseIf SearchKey(0).SearchItemFrom <> "" Then
                        ' With cob_start1 shown, From alone is passed in the single-value form.
                        If cob_start1.Visible = True Then
                            W1 = SearchKey(0).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom)

                        Else
                            W1 = SearchKey(0).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo, ">")

                        End If
                    Else
                        ' Here From is empty, so with cob_start1 shown, the single-value call
                        ' receives the empty From and the To value is not passed at all.
                        If cob_start1.Visible = True Then
                            W1 = SearchKey(0).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom)

                        Else
                            W1 = SearchKey(0).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo, "<")

                        End If

                    End If
                    ' For date items every '' in the fragment is reduced to a single quote,
                    ' pairing with the quotes added to the bounds at the top of this row.
                    If SearchKey(0).SearchItemName Like "*日" Then
                        W1 = Replace(W1, "''", "'")

                    Else
                        Select Case SearchKey(0).SearchItemName
                            ' For numeric and flag columns every single quote is removed from the
                            ' fragment, so the values are written bare. Some names are then
                            ' qualified: 出版年 becomes Ｔ＿図書詳細.版年, 未点検回数 becomes Ｔ＿図書.不明図書回数 and 登録番号
                            ' becomes Ｔ＿図書.登録番号. The replaces act on the whole fragment text,
                            ' values included.
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                W1 = Replace(W1, "'", "")
                                W1 = Replace(W1, "出版年", "Ｔ＿図書詳細.版年")
                                W1 = Replace(W1, "未点検回数", "Ｔ＿図書.不明図書回数")
                                W1 = Replace(W1, "登録番号", "Ｔ＿図書.登録番号")
                            ' 大きさ keeps its quotes; only the column is renamed to Ｔ＿図書詳細.判型.
                            Case "大きさ"
                                W1 = Replace(W1, "大きさ", "Ｔ＿図書詳細.判型")
                            ' 受入金額 is compared unquoted against the Ｔ＿図書.価格 column.
                            Case "受入金額"
                                W1 = Replace(W1, "'", "")
                                W1 = Replace(W1, "受入金額", "Ｔ＿図書.価格")
                            ' The page count is compared through Val([頁数]) with unquoted values,
                            ' so the column is read as a number.
                            Case "頁数"
                                W1 = Replace(W1, "'", "")
                                W1 = Replace(W1, "頁数", "Val([頁数])")
                        End Select
                    End If

            End Select

            ' The whole row condition is bracketed so that any OR inside it stays grouped when
            ' rows are joined. From here on, W1 is non-empty whenever the row had a From or To
            ' value.
            W1 = "(" & W1 & ") "
        End If

        '検索項目2
        If Not MC.Str.IsNull(SearchKey(1).SearchItemFrom) Or Not MC.Str.IsNull(SearchKey(1).SearchItemTo) Then
            ' Second row, same steps as the first, writing W2. Its date bounds are quoted here
            ' before the Select.
            If SearchKey(1).SearchItemName Like "*日" Then
                If SearchKey(1).SearchItemName = "除籍日" Then SearchKey(1).SearchItemName = "除籍年月日"
                If SearchKey(1).SearchItemFrom <> "" Then SearchKey(1).SearchItemFrom = "'" & SearchKey(1).SearchItemFrom & "'"
                If SearchKey(1).SearchItemTo <> "" Then SearchKey(1).SearchItemTo = "'" & SearchKey(1).SearchItemTo & "'"
            End If

            ' The branches mirror the first row; the target is W2 and single-bound ranges consult
            ' cob_start2.
            Select Case SearchKey(1).SearchItemName
                Case "書名", "書名ヨミ", "副書名"
                    ' As in the first row, 書名ヨミ ends up as Ｔ＿図書詳細.書名かな, which the second
                    ' extra-word block matches in its first case.
                    SearchKey(1).SearchItemName = Replace(Replace(SearchKey(1).SearchItemName, "書名", "Ｔ＿図書詳細.書名"), "ヨミ", "かな")
                    SearchKey(1).SearchItemFrom = objSerach.wordReplace(SearchKey(1).SearchItemFrom)
                    SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"

                    ' Six-column OR on the %word% pattern: title, subtitle and series, each with
                    ' its reading column.
                    W2 = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.書名") & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    ' The reading columns get the katakana, narrow form, so %ほん% is compared as
                    ' %ﾎﾝ%.
                    W2 &= "OR (" & objSerach.SqlReplace("書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    W2 &= "OR (" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    W2 &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    W2 &= "OR (" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    W2 &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                Case "著者名", "著者名ヨミ"
                    ' 著者名ヨミ becomes 著者名かな. The fragment covers the qualified author column and its
                    ' reading column.
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "ヨミ", "かな")
                    SearchKey(1).SearchItemFrom = objSerach.wordReplace(SearchKey(1).SearchItemFrom)
                    SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"
                    W2 = " (" & objSerach.SqlReplace("Ｔ＿図書詳細.著者名") & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    W2 &= " OR (" & objSerach.SqlReplace("著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                ' Free-text items for the second row, renamed and matched with one %value% pattern
                ' as in the first row.
                Case "内容", "付記", "ISBN", "TRCMARCNO", "件名", "図書記号", "巻冊記号", "別置記号", "任意項目", "出版社", "受入先", "保管場所", "備考"
                    SearchKey(1).SearchItemName = Replace(Replace(SearchKey(1).SearchItemName, "書名", "Ｔ＿図書詳細.書名"), "叢書名", "叢書名等")
                    SearchKey(1).SearchItemName = Replace(Replace(SearchKey(1).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介"), "付記", "Ｔ＿図書.付記事項")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "ヨミ", "かな")
                    SearchKey(1).SearchItemName = Replace(Replace(SearchKey(1).SearchItemName, "MARC_NO", "Ｔ＿図書.ID"), "著者名", "Ｔ＿図書詳細.著者名")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "出版社", "Ｔ＿図書詳細.出版社")
                    ' Hyphens are removed before the length test. For example, 4-123-45678-9
                    ' becomes 4123456789, which has ten characters, so 412345678 goes to ISBN_13.
                    If SearchKey(1).SearchItemName = "ISBN" Then
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "-", "")
                        If SearchKey(1).SearchItemFrom.Length = 9 Then
                            SearchKey(1).SearchItemFrom = ISBN_13(SearchKey(1).SearchItemFrom)
                        ElseIf SearchKey(1).SearchItemFrom.Length = 10 Then
                            SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom.Substring(0, 9)
                            SearchKey(1).SearchItemFrom = ISBN_13(SearchKey(1).SearchItemFrom)
                        ElseIf SearchKey(1).SearchItemFrom.Length = 12 Then
                            SearchKey(1).SearchItemFrom = ISBN_13(SearchKey(1).SearchItemFrom)
                        ElseIf SearchKey(1).SearchItemFrom.Length = 13 Then
                            SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom.Substring(3, 9)
                            SearchKey(1).SearchItemFrom = ISBN_13(SearchKey(1).SearchItemFrom)
                        Else
                            SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom
                        End If

                    Else
                        SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom
                    End If
                    SearchKey(1).SearchItemFrom = objSerach.wordReplace(SearchKey(1).SearchItemFrom)
                    SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"
                    W2 = " (" & objSerach.SqlReplace(Replace(SearchKey(1).SearchItemName, "-", "")) & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                Case "分類記号"
                    ' Prefix match only: a trailing % is added, and the name is used unchanged.
                    SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom & "%"
                    W2 = SearchKey(1).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                Case Else
                    ' Flag display names are mapped to flag columns, and はい / いいえ in From become 1
                    ' / 0.
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "除籍本", "除籍フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "不明本", "不明図書フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "持ち出し禁止", "帯出禁止フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "バーコード印刷済", "バーコード印刷済フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "背ラベル印刷済", "背ラベル印刷済フラグ")
                    If SearchKey(1).SearchItemFrom <> "" Then
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "はい", "1")
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "いいえ", "0")
                    End If

                    ' Both bounds give a two-value call. One bound uses cob_start2 to choose
                    ' between the single-value form and a call with > or <.
                    If SearchKey(1).SearchItemFrom <> "" And SearchKey(1).SearchItemTo <> "" Then
                        W2 = SearchKey(1).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo)
                    ElseIf SearchKey(1).SearchItemFrom <> "" Then
                        If cob_start2.Visible = True Then
                            W2 = SearchKey(1).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                        Else
                            W2 = SearchKey(1).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo, ">")
                        End If

                    Else
                        If cob_start2.Visible = True Then
                            W2 = SearchKey(1).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                        Else
                            W2 = SearchKey(1).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo, "<")
                        End If

                    End If
                    ' Date fragments have '' reduced to ' to match the quoting done at the start
                    ' of this row.
                    If SearchKey(1).SearchItemName Like "*日" Then
                        W2 = Replace(W2, "''", "'")
                    Else
                        Select Case SearchKey(1).SearchItemName
                            ' Numeric and flag columns lose every single quote, and 出版年, 未点検回数 and
                            ' 登録番号 are qualified as in the first row.
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                W2 = Replace(W2, "'", "")
                                W2 = Replace(W2, "出版年", "Ｔ＿図書詳細.版年")
                                W2 = Replace(W2, "未点検回数", "Ｔ＿図書.不明図書回数")
                                W2 = Replace(W2, "登録番号", "Ｔ＿図書.登録番号")
                            Case "大きさ"
                                W2 = Replace(W2, "大きさ", "Ｔ＿図書詳細.判型")
                            Case "受入金額"
                                W2 = Replace(W2, "'", "")
                                W2 = Replace(W2, "受入金額", "Ｔ＿図書.価格")
                            ' The page count goes through Val([頁数]) with unquoted values.
                            Case "頁数"
                                W2 = Replace(W2, "'", "")
                                W2 = Replace(W2, "頁数", "Val([頁数])")
                        End Select
                    End If

            End Select
            ' The bracket keeps this row's conditions grouped when the rows are joined.
            W2 = "(" & W2 & ") "
        End If

        '検索項目3
        If Not MC.Str.IsNull(SearchKey(2).SearchItemFrom) Or Not MC.Str.IsNull(SearchKey(2).SearchItemTo) Then
            ' Third row, same steps again, writing W3. 除籍日 becomes 除籍年月日 and the bounds are
            ' quoted.
            If SearchKey(2).SearchItemName Like "*日" Then
                If SearchKey(2).SearchItemName = "除籍日" Then SearchKey(2).SearchItemName = "除籍年月日"
                If SearchKey(2).SearchItemFrom <> "" Then SearchKey(2).SearchItemFrom = "'" & SearchKey(2).SearchItemFrom & "'"
                If SearchKey(2).SearchItemTo <> "" Then SearchKey(2).SearchItemTo = "'" & SearchKey(2).SearchItemTo & "'"
            End If

            ' The branches mirror the first row; the target is W3 and single-bound ranges consult
            ' cob_start3.
            Select Case SearchKey(2).SearchItemName
                Case "書名", "書名ヨミ", "副書名"
                    ' The rewritten name feeds the third extra-word block: 副書名 becomes 副Ｔ＿図書詳細.書名,
                    ' which that block matches in its subtitle case.
                    SearchKey(2).SearchItemName = Replace(Replace(SearchKey(2).SearchItemName, "書名", "Ｔ＿図書詳細.書名"), "ヨミ", "かな")
                    SearchKey(2).SearchItemFrom = objSerach.wordReplace(SearchKey(2).SearchItemFrom)
                    SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"
                    ' The title %word% pattern is tried on six columns: plain ones as is, reading
                    ' ones in katakana, narrow form.
                    W3 = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.書名") & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    W3 &= "OR (" & objSerach.SqlReplace("書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    W3 &= "OR (" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    W3 &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    W3 &= "OR (" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    W3 &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                Case "著者名", "著者名ヨミ"
                    ' 著者名ヨミ becomes 著者名かな, and the fragment tests the author column and its
                    ' reading column.
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "ヨミ", "かな")
                    SearchKey(2).SearchItemFrom = objSerach.wordReplace(SearchKey(2).SearchItemFrom)
                    SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"
                    W3 = " (" & objSerach.SqlReplace("Ｔ＿図書詳細.著者名") & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    W3 &= " OR (" & objSerach.SqlReplace("著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                Case "内容", "付記", "ISBN", "TRCMARCNO", "件名", "図書記号", "巻冊記号", "別置記号", "任意項目", "出版社", "受入先", "保管場所", "備考"
                    SearchKey(2).SearchItemName = Replace(Replace(SearchKey(2).SearchItemName, "書名", "Ｔ＿図書詳細.書名"), "叢書名", "叢書名等")
                    SearchKey(2).SearchItemName = Replace(Replace(SearchKey(2).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介"), "付記", "Ｔ＿図書.付記事項")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "ヨミ", "かな")
                    SearchKey(2).SearchItemName = Replace(Replace(SearchKey(2).SearchItemName, "MARC_NO", "Ｔ＿図書.ID"), "著者名", "Ｔ＿図書詳細.著者名")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "出版社", "Ｔ＿図書詳細.出版社")
                    ' The ISBN length steps match the other rows. A 13-character input keeps the
                    ' nine characters from the fourth onward before ISBN_13.
                    If SearchKey(2).SearchItemName = "ISBN" Then
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "-", "")
                        If SearchKey(2).SearchItemFrom.Length = 9 Then
                            SearchKey(2).SearchItemFrom = ISBN_13(SearchKey(2).SearchItemFrom)
                        ElseIf SearchKey(2).SearchItemFrom.Length = 10 Then
                            SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom.Substring(0, 9)
                            SearchKey(2).SearchItemFrom = ISBN_13(SearchKey(2).SearchItemFrom)
                        ElseIf SearchKey(2).SearchItemFrom.Length = 12 Then
                            SearchKey(2).SearchItemFrom = ISBN_13(SearchKey(2).SearchItemFrom)
                        ElseIf SearchKey(2).SearchItemFrom.Length = 13 Then
                            SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom.Substring(3, 9)
                            SearchKey(2).SearchItemFrom = ISBN_13(SearchKey(2).SearchItemFrom)
                        Else
                            SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom
                        End If

                    Else
                        SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom
                    End If
                    SearchKey(2).SearchItemFrom = objSerach.wordReplace(SearchKey(2).SearchItemFrom)
                    SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"
                    W3 = " (" & objSerach.SqlReplace(Replace(SearchKey(2).SearchItemName, "-", "")) & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                Case "分類記号"
                    ' Prefix match: the value gets only a trailing %.
                    SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom & "%"
                    W3 = SearchKey(2).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                Case Else
                    ' This row maps the 除籍本, 不明本 and 持ち出し禁止 display names to their flag columns
                    ' before the はい / いいえ conversion.
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "除籍本", "除籍フラグ")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "不明本", "不明図書フラグ")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "持ち出し禁止", "帯出禁止フラグ")
                    If SearchKey(2).SearchItemFrom <> "" Then
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "はい", "1")
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "いいえ", "0")
                    End If

                    ' Range selection as in the other rows, with cob_start3 deciding the
                    ' single-bound form.
                    If SearchKey(2).SearchItemFrom <> "" And SearchKey(2).SearchItemTo <> "" Then
                        W3 = SearchKey(2).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo)
                    ElseIf SearchKey(2).SearchItemFrom <> "" Then
                        If cob_start3.Visible = True Then
                            W3 = SearchKey(2).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                        Else
                            W3 = SearchKey(2).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo, ">")
                        End If
                    Else
                        If cob_start3.Visible = True Then
                            W3 = SearchKey(2).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                        Else
                            W3 = SearchKey(2).SearchItemName & MC.Str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo, "<")
                        End If

                    End If
                    ' Date fragments have '' reduced to '.
                    If SearchKey(2).SearchItemName Like "*日" Then
                        W3 = Replace(W3, "''", "'")
                    Else
                        ' Numeric and flag columns are written unquoted, and three names are
                        ' qualified as in the other rows.
                        Select Case SearchKey(2).SearchItemName
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                W3 = Replace(W3, "'", "")
                                W3 = Replace(W3, "出版年", "Ｔ＿図書詳細.版年")
                                W3 = Replace(W3, "未点検回数", "Ｔ＿図書.不明図書回数")
                                W3 = Replace(W3, "登録番号", "Ｔ＿図書.登録番号")
                            Case "大きさ"
                                W3 = Replace(W3, "大きさ", "Ｔ＿図書詳細.判型")
                            Case "受入金額"
                                W3 = Replace(W3, "'", "")
                                W3 = Replace(W3, "受入金額", "Ｔ＿図書.価格")
                            ' The page count is compared through Val([頁数]).
                            Case "頁数"
                                W3 = Replace(W3, "'", "")
                                W3 = Replace(W3, "頁数", "Val([頁数])")
                        End Select
                    End If

            End Select
            ' The third row's condition is bracketed like the others.
            W3 = "(" & W3 & ") "
        End If

        ' Extra word for row 1. It runs only when CheckBox1 is ticked and S_serch(0) has a value.
        ' It matches on SearchKey(0).SearchItemName as rewritten above, so if row 1 had no From or
        ' To, the name here is still the display name.
        If CheckBox1.Checked Then
            If Not MC.Str.IsNull(S_serch(0)) Then
                ' The extra word goes through wordReplace but is not wrapped in % here, so it
                ' reaches ConvWhereCondition as entered.
                S_serch(0) = objSerach.wordReplace(S_serch(0))
                W1J = ""
                Select Case SearchKey(0).SearchItemName
                    ' These are the names produced by the title branch. 書名 gives Ｔ＿図書詳細.書名 and
                    ' 書名ヨミ gives Ｔ＿図書詳細.書名かな; both build the same six-column OR as the main
                    ' fragment.
                    Case "Ｔ＿図書詳細.書名", "書名かな", "Ｔ＿図書詳細.書名かな"
                        W1J = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.書名") & MC.Str.ConvWhereCondition(S_serch(0)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(S_serch(0)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(S_serch(0)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    ' 副Ｔ＿図書詳細.書名 is what the title branch makes from 副書名. This case searches only
                    ' the subtitle and its reading.
                    Case "副書名", "副書名かな", "副Ｔ＿図書詳細.書名"
                        W1J = "(" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(S_serch(0)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Case "叢書名等", "叢書名等かな"
                        W1J = "(" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(S_serch(0)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    ' 著者名かな comes from 著者名ヨミ in the author branch, while 著者名 is left unchanged
                    ' there. Both names search the author column and its reading column.
                    Case "著者名", "著者名かな"
                        W1J = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.著者名") & MC.Str.ConvWhereCondition(S_serch(0)) & ") "
                        W1J &= "OR (" & objSerach.SqlReplace("著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    ' Text-column names as left by the free-text branch, for example Ｔ＿図書詳細.内容紹介
                    ' from 内容. The condition uses that column with the extra word S_serch(0).
                    Case "Ｔ＿図書詳細.内容紹介", "Ｔ＿図書.付記事項", "件名", "任意項目", "出版社", "Ｔ＿図書詳細.出版社", "受入先", "保管場所", "備考", "注記"
                        SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "資料名", "書名")
                        SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "叢書名", "叢書名等")
                        SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "カナ", "かな")
                        SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "MARC_NO", "Ｔ＿図書.ID")
                        SearchKey(0).SearchItemFrom = objSerach.wordReplace(SearchKey(0).SearchItemFrom)
                        SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"
                        W1J = " (" & objSerach.SqlReplace(Replace(SearchKey(0).SearchItemName, "-", "")) & MC.Str.ConvWhereCondition(S_serch(0)) & ") "
                End Select

                ' This wrap runs whatever case matched, so once this block is entered W1J is never
                ' empty.
                W1J = "(" & W1J & ") "
            End If
        End If

        ' Extra word for row 2, used only when CheckBox2 is ticked and S_serch(1) has a value. It
        ' matches on the name the second row block left in SearchKey(1).
        If CheckBox2.Checked Then
            If Not MC.Str.IsNull(S_serch(1)) Then
                S_serch(1) = objSerach.wordReplace(S_serch(1))
                W2J = ""
                Select Case SearchKey(1).SearchItemName
                    ' Title names rewritten by the second row's title branch build the six-column
                    ' OR on S_serch(1).
                    Case "Ｔ＿図書詳細.書名", "書名かな", "Ｔ＿図書詳細.書名かな"
                        W2J = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.書名") & MC.Str.ConvWhereCondition(S_serch(1)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(S_serch(1)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(S_serch(1)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Case "副書名", "副書名かな", "副Ｔ＿図書詳細.書名"
                        W2J = "(" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(S_serch(1)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Case "叢書名等", "叢書名等かな"
                        W2J = "(" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(S_serch(1)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Case "著者名", "著者名かな"
                        W2J = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.著者名") & MC.Str.ConvWhereCondition(S_serch(1)) & ") "
                        W2J &= "OR (" & objSerach.SqlReplace("著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    ' The column is taken from the rewritten SearchKey(1) name, with hyphens
                    ' removed, and compared with S_serch(1).
                    Case "Ｔ＿図書詳細.内容紹介", "Ｔ＿図書.付記事項", "件名", "任意項目", "出版社", "Ｔ＿図書詳細.出版社", "受入先", "保管場所", "備考", "注記"
                        SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "資料名", "書名")
                        SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "叢書名", "叢書名等")
                        SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "カナ", "かな")
                        SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "MARC_NO", "Ｔ＿図書.ID")
                        SearchKey(1).SearchItemFrom = objSerach.wordReplace(SearchKey(1).SearchItemFrom)
                        SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"
                        W2J = " (" & objSerach.SqlReplace(Replace(SearchKey(1).SearchItemName, "-", "")) & MC.Str.ConvWhereCondition(S_serch(1)) & ") "
                End Select

                ' The bracket is added whatever case matched, so W2J is non-empty once this block
                ' runs.
                W2J = "(" & W2J & ") "
            End If
        End If

        ' Extra word for row 3, used only when CheckBox3 is ticked and S_serch(2) has a value.
        If CheckBox3.Checked Then
            If Not MC.Str.IsNull(S_serch(2)) Then
                S_serch(2) = objSerach.wordReplace(S_serch(2))
                W3J = ""
                Select Case SearchKey(2).SearchItemName
                    ' Title and title-reading names from the third row build the six-column OR on
                    ' S_serch(2), with reading columns given the katakana, narrow form.
                    Case "Ｔ＿図書詳細.書名", "書名かな", "Ｔ＿図書詳細.書名かな"
                        W3J = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.書名") & MC.Str.ConvWhereCondition(S_serch(2)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(S_serch(2)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(S_serch(2)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Case "副書名", "副書名かな", "副Ｔ＿図書詳細.書名"
                        W3J = "(" & objSerach.SqlReplace("副書名") & MC.Str.ConvWhereCondition(S_serch(2)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("副書名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Case "叢書名等", "叢書名等かな"
                        W3J = "(" & objSerach.SqlReplace("叢書名等") & MC.Str.ConvWhereCondition(S_serch(2)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("叢書名等かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Case "著者名", "著者名かな"
                        W3J = "(" & objSerach.SqlReplace("Ｔ＿図書詳細.著者名") & MC.Str.ConvWhereCondition(S_serch(2)) & ") "
                        W3J &= "OR (" & objSerach.SqlReplace("著者名かな") & MC.Str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    ' Free-text column names from the third row are compared with S_serch(2).
                    Case "Ｔ＿図書詳細.内容紹介", "Ｔ＿図書.付記事項", "件名", "任意項目", "出版社", "Ｔ＿図書詳細.出版社", "受入先", "保管場所", "備考", "注記"
                        SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "資料名", "書名")
                        SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "叢書名", "叢書名等")
                        SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "カナ", "かな")
                        SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "MARC_NO", "Ｔ＿図書.ID")
                        SearchKey(2).SearchItemFrom = objSerach.wordReplace(SearchKey(2).SearchItemFrom)
                        SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"
                        W3J = " (" & objSerach.SqlReplace(Replace(SearchKey(2).SearchItemName, "-", "")) & MC.Str.ConvWhereCondition(S_serch(2)) & ") "
                End Select

                ' As for the other rows, W3J is bracketed even when no case matched.
                W3J = "(" & W3J & ") "
            End If
        End If

        ' An extra-word fragment is used only when its row also has a main fragment. With both
        ' present, they are ORed inside one bracket: W1 (A) and W1J (B) give ((A)  OR (B) ).
        If W1 <> "" Then

            If W1J <> "" Then
                SqlWhere &= "(" & W1 & " OR " & W1J & ") "
                ' The row's join is appended only if a later row follows. If W1 and W3 are set and
                ' W2 is empty, the text is W1, then SearchKey(0).SearchItemJoin, then W3, and
                ' SearchKey(1).SearchItemJoin is not used.
                If W2 <> "" Or W3 <> "" Then SqlWhere &= SearchKey(0).SearchItemJoin
            Else
                If W2 <> "" Or W3 <> "" Then
                    ' SqlWhere is still empty at this point, so assigning here gives the same
                    ' result as appending.
                    SqlWhere = W1 & SearchKey(0).SearchItemJoin
                Else
                    SqlWhere = W1
                End If
            End If
        End If

        ' Row 2 is appended after whatever row 1 produced and adds SearchKey(1).SearchItemJoin
        ' only when row 3 follows.
        If W2 <> "" Then
            If W2J <> "" Then
                SqlWhere &= "(" & W2 & " OR " & W2J & ") "
                If W3 <> "" Then SqlWhere &= SearchKey(1).SearchItemJoin
            Else
                If W3 <> "" Then
                    SqlWhere &= W2 & SearchKey(1).SearchItemJoin
                Else
                    SqlWhere &= W2
                End If
            End If

        End If

        ' Row 3 is last and never adds a join. When only row 3 has a value, the result is W3
        ' alone, or W3 ORed with W3J.
        If W3 <> "" Then
            If W3J <> "" Then
                SqlWhere &= "(" & W3 & " OR " & W3J & ") "
            Else
                SqlWhere &= W3
            End If
        End If
    End Function
End Class
