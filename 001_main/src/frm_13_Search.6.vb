Option Strict Off
Option Explicit On

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------
    '　検索用のWHERE条件を返す
    '-----------------------------------------------
    Private Function SqlWhere() As String

        ' Each of the three per-key fragments stays empty unless its key has a From or To value.
        ' The joining code at the end tests them against "" to decide which ones to chain
        ' together.
        Dim wWhere1 As String = ""
        Dim wWhere2 As String = ""
        Dim wWhere3 As String = ""
        Dim wWhere As String = ""
        ' Scratch text reused by all three keys. Every branch of each Select assigns it before it
        ' is wrapped into wWhere1, wWhere2 or wWhere3, so no key picks up another key's leftover
        ' text.
        Dim wWhere_str As String
        Dim wArBetween As New ArrayList


        '----------------------------
        '検索条件１
        '----------------------------
        If MC.str.IsNull(SearchKey(0).SearchItemFrom) = False Or _
            MC.str.IsNull(SearchKey(0).SearchItemTo) = False Then

            ' The branch is chosen by the item name shown to the user. SearchItemName and
            ' SearchItemFrom are then overwritten in place below, so the SearchKey entries must be
            ' refilled before this function is called again. Otherwise a text value would be
            ' wrapped in % a second time, and a rewritten name would no longer match these cases.
            Select Case SearchKey(0).SearchItemName
                '書名,書名ヨミ
                Case "書名", "書名ヨミ", "副書名"
                    ' These name rewrites do not affect the condition built in this branch,
                    ' because the six column names here are written out in full. Whichever of the
                    ' three title choices is picked, the same OR group over the title, subtitle
                    ' and series columns results.
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "書名", "書名", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "ヨミ", "かな", , , CompareMethod.Binary)
                    ' Surrounds the value with % so that, used as a LIKE pattern, it matches the
                    ' text anywhere in the column; for example 猫 becomes %猫%.
                    SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"

                    wWhere_str = "(書名" & _
                                    MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    ' Kana columns are compared against a converted copy of the value. StrConv to
                    ' Katakana turns hiragana into katakana, then Narrow turns full-width
                    ' characters into half-width, so %ねこ% becomes %ﾈｺ% before being passed on.
                    wWhere_str = wWhere_str & "OR (書名かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    wWhere_str = wWhere_str & "OR (副書名" & _
                                    MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (副書名かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    wWhere_str = wWhere_str & "OR (叢書名等" & _
                                    MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (叢書名等かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                ' Free-text and code items take a single partial-match condition on one column.
                ' The display name is first turned into the column name: 内容 becomes Ｔ＿図書詳細.内容紹介,
                ' 付記 becomes Ｔ＿図書.付記事項, MARC_NO becomes Ｔ＿図書.ID, and 著者名ヨミ becomes 著者名かな.
                Case "著者名", "著者名ヨミ", "内容", "付記", "ISBN", "MARC_NO", "件名", "分類記号", "図書記号", "巻冊記号", "別置記号"
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "書名", "書名", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "叢書名", "叢書名等", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "付記", "Ｔ＿図書.付記事項", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "ヨミ", "かな", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "MARC_NO", "Ｔ＿図書.ID", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"

                    ' The column name and the condition text from ConvWhereCondition are simply
                    ' concatenated, so the name rewrites above must yield a usable column
                    ' reference. Names that no Replace touches, such as ISBN or 件名, are used as
                    ' they stand.
                    wWhere_str = _
                                    SearchKey(0).SearchItemName & _
                                    MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom)

                ' All remaining items, such as flags, numbers, dates and sizes, come here. They
                ' may use a From/To range instead of a partial match.
                Case Else

                    '除籍本,不明本,持ち出し禁止
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "除籍本", "除籍フラグ", , , CompareMethod.Binary)
                    ' Maps the three yes/no item labels to their flag columns. Later checks in
                    ' this branch compare against the rewritten name, which is why the flag column
                    ' names, not the labels, appear in the list further down.
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "不明本", "不明図書フラグ", , , CompareMethod.Binary)
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "持ち出し禁止", "帯出禁止フラグ", , , CompareMethod.Binary)
                    ' Yes/no answers are turned into TRUE and FALSE so the flag columns can be
                    ' compared with boolean literals. The Replace runs only on a non-empty value.
                    If SearchKey(0).SearchItemFrom <> "" Then
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "はい", "TRUE", , , CompareMethod.Binary)
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "いいえ", "FALSE", , , CompareMethod.Binary)
                    End If
                    ' When both ends are filled, the two-argument ConvWhereCondition builds a
                    ' range condition. When only one end is filled, control falls through to the
                    ' branches below.
                    If SearchKey(0).SearchItemFrom <> "" And _
                        SearchKey(0).SearchItemTo <> "" Then

                        wWhere_str = _
                            SearchKey(0).SearchItemName & _
                            MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo)

                    ElseIf SearchKey(0).SearchItemFrom <> "" Then

                        ' When cob_start1 is visible, the item is taken as single-valued and only
                        ' From is passed. Otherwise From alone acts as a lower bound and is passed
                        ' with ">" together with the empty To.
                        If cob_start1.Visible = True Then
                            wWhere_str = _
                                SearchKey(0).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom)
                        Else
                            wWhere_str = _
                                SearchKey(0).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo, ">")
                        End If

                    Else

                        ' Reached when From is empty, so To alone acts as the bound and "<" is
                        ' passed. If cob_start1 is visible, the empty From is still what gets
                        ' passed.
                        If cob_start1.Visible = True Then
                            wWhere_str = _
                                SearchKey(0).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom)
                        Else
                            wWhere_str = _
                                SearchKey(0).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo, "<")
                        End If

                    End If

                    ' VB Like with "*日" matches any item name ending in 日. For these names a
                    ' doubled quote in the built text is collapsed into a single one, and no other
                    ' rewriting is done.
                    If SearchKey(0).SearchItemName Like "*日" Then
                        wWhere_str = Replace(wWhere_str, "''", "'", , , CompareMethod.Binary)
                    Else

                        ' Non-date items are matched on the already rewritten name. Items not
                        ' listed here keep their condition text unchanged.
                        Select Case SearchKey(0).SearchItemName
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", _
                                 "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                ' Stripping every single quote leaves the value bare, so numeric
                                ' and flag columns are compared against numbers or TRUE/FALSE
                                ' instead of string literals; for example '123' becomes 123. The
                                ' column-name Replaces that follow act on the whole condition
                                ' text.
                                wWhere_str = Replace(wWhere_str, "'", "", , , CompareMethod.Binary)   'クオーテーションの除去
                                wWhere_str = Replace(wWhere_str, "出版年", "Ｔ＿図書詳細.版年", , , CompareMethod.Binary)
                                wWhere_str = Replace(wWhere_str, "未点検回数", "Ｔ＿図書.不明図書回数", , , CompareMethod.Binary)
                                wWhere_str = Replace(wWhere_str, "登録番号", "Ｔ＿図書.登録番号", , , CompareMethod.Binary)
                            ' Size keeps its quotes, so 判型 is compared as text. Only the column
                            ' name is qualified.
                            Case "大きさ"
                                wWhere_str = Replace(wWhere_str, "大きさ", "Ｔ＿図書詳細.判型", , , CompareMethod.Binary)
                            ' The acceptance amount loses its quotes and is compared against
                            ' Ｔ＿図書.価格.
                            Case "受入金額"
                                wWhere_str = Replace(wWhere_str, "'", "", , , CompareMethod.Binary)   'クオーテーションの除去
                                wWhere_str = Replace(wWhere_str, "受入金額", "Ｔ＿図書.価格", , , CompareMethod.Binary)
                            ' For the first key only, page count has its own case. After the
                            ' quotes are removed, the column is wrapped as Val([頁数]) so the stored
                            ' value is compared as a number.
                            Case "頁数"
                                wWhere_str = Replace(wWhere_str, "'", "", , , CompareMethod.Binary)   'クオーテーションの除去
                                wWhere_str = Replace(wWhere_str, "頁数", "Val([頁数])", , , CompareMethod.Binary)

                        End Select

                    End If

            End Select


            ' The finished condition for key one is wrapped in parentheses so its inner ORs stay
            ' grouped when it is chained to the others, giving for example "(c1) ".
            wWhere1 = "(" & wWhere_str & ") "

        End If

        '----------------------------
        '検索条件２
        '----------------------------
        If MC.str.IsNull(SearchKey(1).SearchItemFrom) = False Or _
            MC.str.IsNull(SearchKey(1).SearchItemTo) = False Then

            ' Key two repeats the key one logic using SearchKey(1) and cob_start2. The one
            ' difference is that 頁数 is handled in the numeric list rather than with Val.
            Select Case SearchKey(1).SearchItemName
                '書名,書名ヨミ
                Case "書名", "書名ヨミ", "副書名"
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "書名", "書名", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "ヨミ", "かな", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"

                    wWhere_str = "(書名" & _
                                    MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (書名かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    wWhere_str = wWhere_str & "OR (副書名" & _
                                    MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (副書名かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    wWhere_str = wWhere_str & "OR (叢書名等" & _
                                    MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (叢書名等かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                Case "著者名", "著者名ヨミ", "内容", "付記", "ISBN", "MARC_NO", "件名", "分類記号", "図書記号", "巻冊記号", "別置記号"
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "書名", "書名", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "叢書名", "叢書名等", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "付記", "Ｔ＿図書.付記事項", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "ヨミ", "かな", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "MARC_NO", "Ｔ＿図書.ID", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"

                    wWhere_str = _
                                    SearchKey(1).SearchItemName & _
                                    MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom)

                ' Same label mapping, yes/no conversion and range handling as key one, with
                ' cob_start2 deciding between a single value and a bound.
                Case Else

                    '除籍本,不明本,持ち出し禁止
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "除籍本", "除籍フラグ", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "不明本", "不明図書フラグ", , , CompareMethod.Binary)
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "持ち出し禁止", "帯出禁止フラグ", , , CompareMethod.Binary)
                    If SearchKey(1).SearchItemFrom <> "" Then
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "はい", "TRUE", , , CompareMethod.Binary)
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "いいえ", "FALSE", , , CompareMethod.Binary)
                    End If
                    If SearchKey(1).SearchItemFrom <> "" And _
                        SearchKey(1).SearchItemTo <> "" Then

                        wWhere_str = _
                            SearchKey(1).SearchItemName & _
                            MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo)

                    ElseIf SearchKey(1).SearchItemFrom <> "" Then

                        If cob_start2.Visible = True Then
                            wWhere_str = _
                                SearchKey(1).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                        Else
                            wWhere_str = _
                                SearchKey(1).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo, ">")
                        End If

                    Else

                        If cob_start2.Visible = True Then
                            wWhere_str = _
                                SearchKey(1).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                        Else
                            wWhere_str = _
                                SearchKey(1).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo, "<")
                        End If

                    End If

                    ' As for key one, a name ending in 日 only has its doubled quotes collapsed;
                    ' all other names go through the Select below.
                    If SearchKey(1).SearchItemName Like "*日" Then
                        wWhere_str = Replace(wWhere_str, "''", "'", , , CompareMethod.Binary)
                    Else

                        ' Here 頁数 is in the quote-stripping list, so its value is compared with
                        ' the bare 頁数 column rather than with Val([頁数]).
                        Select Case SearchKey(1).SearchItemName
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "頁数", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", _
                                 "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                wWhere_str = Replace(wWhere_str, "'", "", , , CompareMethod.Binary)   'クオーテーションの除去
                                wWhere_str = Replace(wWhere_str, "出版年", "Ｔ＿図書詳細.版年", , , CompareMethod.Binary)
                                wWhere_str = Replace(wWhere_str, "未点検回数", "Ｔ＿図書.不明図書回数", , , CompareMethod.Binary)
                                wWhere_str = Replace(wWhere_str, "登録番号", "Ｔ＿図書.登録番号", , , CompareMethod.Binary)
                            Case "大きさ"
                                wWhere_str = Replace(wWhere_str, "大きさ", "Ｔ＿図書詳細.判型", , , CompareMethod.Binary)
                            Case "受入金額"
                                wWhere_str = Replace(wWhere_str, "'", "", , , CompareMethod.Binary)   'クオーテーションの除去
                                wWhere_str = Replace(wWhere_str, "受入金額", "Ｔ＿図書.価格", , , CompareMethod.Binary)

                        End Select

                    End If

            End Select

            ' Non-empty only when key two had a From or To value.
            wWhere2 = "(" & wWhere_str & ") "

        End If

        '----------------------------
        '検索条件３
        '----------------------------
        If MC.str.IsNull(SearchKey(2).SearchItemFrom) = False Or _
            MC.str.IsNull(SearchKey(2).SearchItemTo) = False Then

            ' Key three repeats the same logic with SearchKey(2) and cob_start3, including 頁数 in
            ' the numeric list.
            Select Case SearchKey(2).SearchItemName
                '書名,書名ヨミ
                Case "書名", "書名ヨミ", "副書名"
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "書名", "書名", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "ヨミ", "かな", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"

                    wWhere_str = "(書名" & _
                                    MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (書名かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    wWhere_str = wWhere_str & "OR (副書名" & _
                                    MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (副書名かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    wWhere_str = wWhere_str & "OR (叢書名等" & _
                                    MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    wWhere_str = wWhere_str & "OR (叢書名等かな" & _
                                    MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                Case "著者名", "著者名ヨミ", "内容", "付記", "ISBN", "MARC_NO", "件名", "分類記号", "図書記号", "巻冊記号", "別置記号"
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "書名", "書名", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "叢書名", "叢書名等", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "付記", "Ｔ＿図書.付記事項", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "ヨミ", "かな", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "MARC_NO", "Ｔ＿図書.ID", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"

                    wWhere_str = _
                                    SearchKey(2).SearchItemName & _
                                    MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom)

                Case Else

                    '除籍本,不明本,持ち出し禁止
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "除籍本", "除籍フラグ", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "不明本", "不明図書フラグ", , , CompareMethod.Binary)
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "持ち出し禁止", "帯出禁止フラグ", , , CompareMethod.Binary)
                    If SearchKey(2).SearchItemFrom <> "" Then
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "はい", "TRUE", , , CompareMethod.Binary)
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "いいえ", "FALSE", , , CompareMethod.Binary)
                    End If
                    If SearchKey(2).SearchItemFrom <> "" And _
                        SearchKey(2).SearchItemTo <> "" Then

                        wWhere_str = _
                            SearchKey(2).SearchItemName & _
                            MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo)

                    ElseIf SearchKey(2).SearchItemFrom <> "" Then

                        If cob_start3.Visible = True Then
                            wWhere_str = _
                                SearchKey(2).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                        Else
                            wWhere_str = _
                                SearchKey(2).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo, ">")
                        End If

                    Else

                        If cob_start3.Visible = True Then
                            wWhere_str = _
                                SearchKey(2).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                        Else
                            wWhere_str = _
                                SearchKey(2).SearchItemName & _
                                MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo, "<")
                        End If

                    End If

                    If SearchKey(2).SearchItemName Like "*日" Then
                        wWhere_str = Replace(wWhere_str, "''", "'", , , CompareMethod.Binary)
                    Else

                        Select Case SearchKey(2).SearchItemName
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "頁数", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", _
                                 "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                wWhere_str = Replace(wWhere_str, "'", "", , , CompareMethod.Binary)   'クオーテーションの除去
                                wWhere_str = Replace(wWhere_str, "出版年", "Ｔ＿図書詳細.版年", , , CompareMethod.Binary)
                                wWhere_str = Replace(wWhere_str, "未点検回数", "Ｔ＿図書.不明図書回数", , , CompareMethod.Binary)
                                wWhere_str = Replace(wWhere_str, "登録番号", "Ｔ＿図書.登録番号", , , CompareMethod.Binary)
                            Case "大きさ"
                                wWhere_str = Replace(wWhere_str, "大きさ", "Ｔ＿図書詳細.判型", , , CompareMethod.Binary)
                            Case "受入金額"
                                wWhere_str = Replace(wWhere_str, "'", "", , , CompareMethod.Binary)   'クオーテーションの除去
                                wWhere_str = Replace(wWhere_str, "受入金額", "Ｔ＿図書.価格", , , CompareMethod.Binary)

                        End Select

                    End If

            End Select

            wWhere3 = "(" & wWhere_str & ") "

        End If



        '条件読み込み
        If wWhere1 <> "" Then

            ' A filled fragment is followed by " OR " and its key's SearchItemJoin text only when
            ' a later fragment is also filled, so no join text trails the last part.
            If (wWhere2 <> "") Or _
                (wWhere3 <> "") Then
                ' Example with keys one and three filled: "(c1) " becomes "(c1)  OR " followed by
                ' SearchKey(0).SearchItemJoin. Key two is skipped, and "(c3) " is appended at the
                ' end.
                wWhere = wWhere1 & " OR " & SearchKey(0).SearchItemJoin
            Else
                wWhere = wWhere1
            End If

        End If

        ' Key two is appended after whatever key one produced, or starts the text if key one was
        ' empty.
        If wWhere2 <> "" Then

            If (wWhere3 <> "") Then
                ' Key two's own SearchItemJoin goes before key three, so the text between two
                ' parts always comes from the earlier key.
                wWhere = wWhere & wWhere2 & " OR " & SearchKey(1).SearchItemJoin
            Else
                wWhere = wWhere & wWhere2
            End If

        End If

        ' Key three is always last and never gets join text after it.
        If wWhere3 <> "" Then
            wWhere = wWhere & wWhere3
        End If


        ' Returns "" when no key had a value, so callers must handle an empty WHERE condition.
        SqlWhere = wWhere

    End Function



End Class
