' Checks, before lending, how many items a borrower has on loan and whether one more would pass
' the configured limit. It builds a count query in one of three shapes, chosen by the per-medium
' setting and by whether a medium name is given. It binds guest type, guest code and medium names
' as parameters and runs the query through the form's shared connection, command and reader. It
' then compares the count with the limit chosen for the borrower type or the medium, and a limit
' flag decides what happens past the limit: 0 allows silently, 1 warns and allows, 2 shows a
' refusal and refuses. The Boolean outcome comes back as the String "True" or "False", and the
' shared objects are closed and cleared in Finally on every path.
Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '////////// Start Add 2011.08.29 /////////////begin_add3
    '////////// En Add 2011.08.29 /////////////end_add3
    '///////////////// Start Add 2011/07/26 ////////////////begin_add2
    '///////////////// End Add 2011/07/26 ////////////////end_add2

    '/************************************************************/
    '*処 理 名 :  個人の貸出状況をチェックするサブルーチン       */
    '************************************************************/
    Private Function SerchKasidasiSassuu(Optional ByVal bName As String = "", Optional ByVal opCnn As SqlConnection = Nothing) As String

        ' i holds the per-medium limit found for bName in the first loop below. As a Short with no
        ' assignment it stays 0 when no matching entry has a nonzero limit.
        Dim i As Short
        Dim KikanFrom, KikanTo As String
        ' Loop index reused by every medium loop and by the parameter loop. Each loop runs from 0
        ' to m_iMediumCount inclusive, so the medium arrays are read up to and including index
        ' m_iMediumCount.
        Dim myMediumCount As Integer   '媒体種別用カウンター
        ' SQL1 gets its text either from the query-builder calls on m_clsResql or from one of the
        ' literal SELECTs below, and becomes the shared command's text.
        Dim SQL1 As String = ""
        Dim Cnt As Integer = 0                 '媒体カウンタ

        ' fMessage is reset to 0 on every call, and only the per-medium refusal further down sets
        ' it to 1. After the call it therefore tells whether that medium-specific refusal message
        ' was shown.
        fMessage = 0                           '個別に貸出可能冊数を表示しているか否か。

        ' Runs only when m_iMediumCount is nonzero, and always before any query text is built.
        If m_iMediumCount <> 0 Then
            Call Return_Rental(-1)
        End If

        ' The only branch is Case Else, so every borrower type builds its query the same way. The
        ' type matters only as the @GuestType value and when the limit is picked after the read.
        Select Case m_strGuestType
            Case Else                             '一般(0)を含むすべての利用者
                ' Mediumcheck chooses between limits per medium and a single limit per borrower
                ' type. Only the per-medium path joins the book table, because only it needs the
                ' medium column.
                If m_gBaseInfo.Mediumcheck = True Then   '媒体種別ごとの設定かどうか
                    If bName <> "" Then
                        ' For a named medium, an entry with limit 0 hands query building to
                        ' GetRentalFlagCountBai and leaves the Select, while a nonzero limit is
                        ' copied to i. The loop does not stop at a match, so with duplicate names
                        ' the last nonzero limit wins.
                        For myMediumCount = 0 To m_iMediumCount  '登録されている媒体種別数ループ
                            If m_strMedium(myMediumCount) = bName Then
                                '具体的な媒体種別を指定して検索する場合
                                If m_isMedium(myMediumCount) = 0 Then '媒体種別数適用の場合
                                    '個別の媒体の場合
                                    m_clsResql.GetRentalFlagCountBai(SQL1, m_strGuestType, txt_GuestCode.Text, bName)
                                    ' Exit Select skips the literal query text below, so SQL1
                                    ' keeps whatever the builder produced.
                                    Exit Select
                                Else
                                    i = m_isMedium(myMediumCount) '媒体種別数が設定されている場合
                                End If
                            End If
                        Next
                    End If

                    If bName = "" Then
                        ' With no medium named, an entry whose name equals the empty bName and
                        ' whose limit is 0 selects one limit for all books. GetRentalflagCount
                        ' then supplies SQL1, and the exclusion query is skipped.
                        For myMediumCount = 0 To m_iMediumCount  '登録されている媒体種別数ループ
                            If m_strMedium(myMediumCount) = bName Then
                                'すべての図書で適用となるための条件
                                If m_isMedium(myMediumCount) = 0 Then
                                    bName = ""
                                    m_clsResql.GetRentalflagCount(SQL1, m_strGuestType, txt_GuestCode.Text)
                                    Exit Select
                                End If
                            End If
                        Next

                        ' Otherwise the query counts the borrower's active loans (flag 1) whose
                        ' book medium is none of the registered names.
                        SQL1 = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント " & _
                               "FROM (Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) " & _
                               "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 " & _
                               "WHERE (((Ｔ＿生徒.利用者)=@GuestType) " & _
                               "AND ((Ｔ＿貸出.生徒番号)=@GuestCode) " & _
                               "AND ((Ｔ＿貸出.貸出中フラグ)=1)) "

                        ' Appends one exclusion per index. For example, m_iMediumCount = 2 adds
                        ' <>@Medium0, <>@Medium1 and <>@Medium2, which the binding loop further
                        ' down fills from m_strMedium.
                        For myMediumCount = 0 To m_iMediumCount  '登録されている媒体種別数ループ
                            SQL1 = SQL1 & "AND ((Ｔ＿図書.媒体種別)<>@Medium" & myMediumCount & ")"
                        Next

                    Else
                        '具体的に媒体種別を指定して検索する場合

                        SQL1 = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント " & _
                               "FROM (Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) " & _
                               "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 " & _
                               "WHERE (((Ｔ＿生徒.利用者)=@GuestType) " & _
                               "AND ((Ｔ＿貸出.生徒番号)=@GuestCode) " & _
                               "AND ((Ｔ＿貸出.貸出中フラグ)=1)) " & _
                               "AND ((Ｔ＿図書.媒体種別)=@Medium) "

                    End If
                ElseIf m_gBaseInfo.Mediumcheck = False Then

                    ' Without per-medium limits no book join is needed, and the query counts every
                    ' active loan of this borrower.
                    SQL1 = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント " & _
                           "FROM Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号 " & _
                           "WHERE (((Ｔ＿生徒.利用者)=@GuestType) " & _
                           "AND ((Ｔ＿貸出.生徒番号)=@GuestCode) " & _
                           "AND ((Ｔ＿貸出.貸出中フラグ)=1)) "

                End If
        End Select

        KikanFrom = ""
        Select Case Month(Now)
            Case 1 To 3         '1月-3月
                KikanFrom = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                KikanTo = "'" & Year(Now) & "/03/31'"
            Case 4 To 12         '4月以降
                KikanFrom = "'" & Year(Now) & "/04/01'"
                KikanTo = "'" & (Year(Now) + 1) & "/03/31'"
        End Select

        ' Cn, SQL and dr are form-level objects shared with other methods, so they are reset here
        ' and cleaned up in Finally. A Return inside Try still runs Finally.
        Try
            '接続文字列の設定ー＞接続オープン
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = SQL1
            ' Removes parameters left on the shared command by any earlier use before the new ones
            ' are bound.
            SQL.Parameters.Clear()
            ' Concatenating "" turns a Nothing guest type into an empty string, so the parameter
            ' value is never Nothing.
            SQL.Parameters.AddWithValue("@GuestType", m_strGuestType & "")
            SQL.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            ' @Medium is bound on every call with the requested name; only the single-medium
            ' literal query refers to it.
            SQL.Parameters.AddWithValue("@Medium", bName & "")
            ' Binds @Medium0 up to @MediumN for the exclusion query. The guard skips indexes when
            ' the array is Nothing or when the index is past its upper bound.
            For myMediumCount = 0 To m_iMediumCount
                If m_strMedium IsNot Nothing AndAlso myMediumCount <= UBound(m_strMedium) Then
                    SQL.Parameters.AddWithValue("@Medium" & myMediumCount, m_strMedium(myMediumCount) & "")
                End If
            Next
            Cn.Open()

            ' The query yields a count column named 貸出中フラグのカウント, which the checks below read by
            ' name.
            dr = SQL.ExecuteReader()

            ' With no rows there is nothing to compare, and the borrower is allowed.
            If dr.HasRows = False Then
                Return True
            Else
                dr.Read()                                       '１レコード目にカーソルを合わせる

                ' Picks the limit and the flag for the borrower type: types 0 and 1 both use the
                ' S01 settings, and types 2 to 10 each use their own. Any other value leaves
                ' MaxRental_S and MaxRentalCountFlag_S as they were before this call.
                Select Case m_strGuestType
                    Case 0                                      '一般
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S01
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S01
                    Case 1                                      '生徒１
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S01
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S01
                    Case 2                                      '生徒２
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S02
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S02
                    Case 3                                      '生徒３
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S03
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S03
                    Case 4                                      '生徒４
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S04
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S04
                    Case 5                                      '生徒５
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S05
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S05
                    Case 6                                      '生徒6
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S06
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S06
                    Case 7                                      '生徒7
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S07
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S07
                    Case 8                                      '生徒8
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S08
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S08
                    Case 9                                      '生徒9
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S09
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S09
                    Case 10                                     '生徒10
                        MaxRental_S = m_gBaseInfo.gMaxRentalCount.MaxRental_S10
                        MaxRentalCountFlag_S = m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_S10
                End Select

                If m_gBaseInfo.Mediumcheck = True Then

                    '媒体ごとの場合

                    If bName = "" Then
                        ' A limit of 0 means no limit for this borrower type, so the count is not
                        ' checked.
                        If MaxRental_S = 0 Then
                            Return True
                        End If

                        '******************************************************************************
                        '個人の利用者が媒体種別ごとの設定の場合                                       *
                        '登録されている媒体の貸出冊数がSQL1で検索した冊数と同じかそれ以上の場合にら   *
                        'ワーニングを表示                                                           *
                        '******************************************************************************

                        If dr.Item("貸出中フラグのカウント") >= MaxRental_S Then
                            ' Reached when the count already equals or passes the limit. With
                            ' limit 5 and 5 books on loan, 5 >= 5 is over the limit. The message
                            ' then reads 6冊目, because + binds tighter than &, so count + 1 is the
                            ' book about to be lent. A nonzero Yoyaku_f skips this block.
                            If Yoyaku_f = 0 Then
                                ' Flag 0 allows with no message. Flag 1 shows a warning, changes
                                ' the colour, plays WAV1, logs, moves focus to the book field and
                                ' still allows. Flag 2 shows the refusal, logs, selects the guest
                                ' code for re-entry and refuses. Any other flag value falls
                                ' through.
                                Select Case MaxRentalCountFlag_S
                                    '貸出制限設定
                                    Case 0
                                        Return True
                                    Case 1
                                        '警告     
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(3, 1)
                                        '//////////  Start Add 2011.10.05 //////////////////////
                                        Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                        ' SND_ASYNC lets the sound play while the method carries
                                        ' on, so the focus change and the return are not held up.
                                        PlaySound(wavPath, 0, SND_ASYNC)
                                        Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                        '//////////  En Add 2011.10.05 //////////////////////
                                        If Me.txt_AllCode.Visible Then
                                            ' Focus goes to the combined code field when it is
                                            ' shown, and otherwise to the book code field, ready
                                            ' for the next scan.
                                            txt_AllCode.Focus()
                                        Else
                                            txt_BooksCode.Focus()
                                        End If

                                        Return True

                                    Case 2
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(2, 1)
                                        '//////////  Start Add 2011.10.05 //////////////////////
                                        Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                        PlaySound(wavPath, 0, SND_ASYNC)
                                        Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                        '//////////  En Add 2011.10.05 //////////////////////
                                        If Me.txt_AllCode.Visible Then
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                            ' SelectAll lets the next guest code typed or scanned
                                            ' replace the refused one.
                                            txt_GuestCode.SelectAll()
                                        End If

                                        Return False
                                End Select
                            End If
                        End If


                        ' For whole-number counts this test holds exactly when the one above does.
                        ' An over-limit count therefore reaches it only when Yoyaku_f is nonzero
                        ' or the flag is outside 0 to 2. With limit 5 and count 4, 5 > 5 is false
                        ' and the call allows.
                        If dr.Item("貸出中フラグのカウント") + 1 > MaxRental_S Then
                            If Yoyaku_f = 0 Then
                                Select Case MaxRentalCountFlag_S
                                    '貸出制限設定
                                    Case 0
                                        Return True
                                    Case 1
                                        '警告     
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(3, 1)
                                        '//////////  Start Add 2011.10.05 //////////////////////
                                        Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                        PlaySound(wavPath, 0, SND_ASYNC)
                                        Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                        '//////////  En Add 2011.10.05 //////////////////////
                                        If Me.txt_AllCode.Visible Then
                                            txt_AllCode.Focus()
                                        Else
                                            txt_BooksCode.Focus()
                                        End If

                                        Return True

                                    Case 2
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(2, 1)
                                        '//////////  Start Add 2011.10.05 //////////////////////
                                        Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                        PlaySound(wavPath, 0, SND_ASYNC)
                                        Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                        '//////////  En Add 2011.10.05 //////////////////////
                                        If Me.txt_AllCode.Visible Then
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                            txt_GuestCode.SelectAll()
                                        End If

                                        Return False
                                End Select
                            Else
                                ' With Yoyaku_f nonzero, an over-limit count is refused here with
                                ' no message.
                                Return False
                            End If
                        Else
                            Return True
                        End If

                    Else

                        'bNameがあると時

                        For myMediumCount = 0 To m_iMediumCount   '媒体種別数ループ

                            ' Only the entry named bName is checked. If no name matches, the loop
                            ' ends and the final Return True allows.
                            If bName = m_strMedium(myMediumCount) Then

                                ' A limit of 0 for this medium means it has no limit of its own,
                                ' and the call allows.
                                If m_isMedium(myMediumCount) = 0 Then   '媒体貸出数がすべての媒体と同じ値の場合
                                    Return True
                                End If

                                ' Compares the count with i, the limit copied in the first loop
                                ' for this name. With limit 2 and 2 items of this medium on loan,
                                ' 2 >= 2 is over the limit and the message shows 3冊目.
                                If dr.Item("貸出中フラグのカウント") >= i Then
                                    If Yoyaku_f = 0 Then
                                        Select Case MaxRentalCountFlag_S
                                            '貸出制限設定
                                            Case 0
                                                Return True
                                            Case 1
                                                '警告
                                                Mssage.Text = ""
                                                Mssage.Text = bName & "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(3, 1)

                                                '//////////  Start Add 2011.10.05 //////////////////////
                                                Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                                PlaySound(wavPath, 0, SND_ASYNC)
                                                Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                                '//////////  En Add 2011.10.05 /////////////////////
                                                If Me.txt_AllCode.Visible Then
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_BooksCode.Focus()
                                                End If

                                                Return True

                                            Case 2
                                                Mssage.Text = ""
                                                Mssage.Text = bName & "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(2, 1)
                                                '//////////  Start Add 2011.10.05 //////////////////////
                                                Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                                PlaySound(wavPath, 0, SND_ASYNC)
                                                Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                                '//////////  En Add 2011.10.05 //////////////////////
                                                If Me.txt_AllCode.Visible Then
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_GuestCode.Focus()
                                                    txt_GuestCode.SelectAll()
                                                End If

                                                Return False
                                        End Select
                                    Else
                                        ' With Yoyaku_f nonzero, an over-limit count for this
                                        ' medium is refused with no message.
                                        Return False
                                    End If
                                End If

                                ' Tests against the entry's own limit. It is reached when the
                                ' count was below i, or when the flag is outside 0 to 2. Below the
                                ' limit, the Else branch allows.
                                If dr.Item("貸出中フラグのカウント") + 1 > m_isMedium(myMediumCount) Then
                                    If Yoyaku_f = 0 Then
                                        Select Case MaxRentalCountFlag_S
                                            '貸出制限設定
                                            Case 0
                                                Return True
                                            Case 1
                                                '警告     
                                                Mssage.Text = ""
                                                Mssage.Text = m_strMedium(myMediumCount) & "が貸出数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(3, 1)

                                                '//////////  Start Add 2011.10.05 //////////////////////
                                                Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                                PlaySound(wavPath, 0, SND_ASYNC)
                                                ' Logs the text just shown, so the trace log and the
                                                ' screen carry the same message.
                                                Call clsCommon2.WriteTraceLog(Mssage.Text)
                                                '//////////  En Add 2011.10.05 //////////////////////
                                                If Me.txt_AllCode.Visible Then
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_BooksCode.Focus()
                                                End If

                                                Return True
                                            Case 2
                                                Mssage.Text = ""
                                                Mssage.Text = m_strMedium(myMediumCount) & "が貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(2, 1)
                                                '//////////  Start Add 2011.10.05 //////////////////////
                                                Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                                PlaySound(wavPath, 0, SND_ASYNC)
                                                Call clsCommon2.WriteTraceLog(m_strMedium(myMediumCount) & "が貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                                '//////////  En Add 2011.10.05 //////////////////////
                                                If Me.txt_AllCode.Visible Then
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_GuestCode.Focus()
                                                    txt_GuestCode.SelectAll()
                                                End If

                                                ' Marks that the medium-specific refusal was shown.
                                                ' This is the only place that sets fMessage.
                                                fMessage = 1
                                                Return False
                                        End Select
                                    End If
                                Else
                                    Return True
                                End If
                            End If
                        Next myMediumCount
                        '**************************************************************************
                        '*　処理　名：個人の利用者が媒体種別ごとの設定の場合
                        '　　　　　　登録されていない媒体種別が存在する場合すべてOKだったので通過
                        '               　　　                                      Add 2011/07/31
                        '**************************************************************************
                    End If
                ElseIf m_gBaseInfo.Mediumcheck = False Then

                    '設定なしの場合

                    If MaxRental_S = 0 Then
                        Return True          '借りられる
                    End If

                    ' With limit 3 and 3 on loan, 4 > 3 is over the limit and the message shows
                    ' 4冊目. With Yoyaku_f nonzero nothing in this block runs, and the final Return
                    ' True allows. The per-medium paths refuse in that case instead.
                    If dr.Item("貸出中フラグのカウント") + 1 > MaxRental_S Then

                        If Yoyaku_f = 0 Then
                            Select Case MaxRentalCountFlag_S
                                '貸出制限設定
                                Case 0
                                    Return True          '借りられる
                                Case 1
                                    '警告     
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(3, 1)

                                    '//////////  Start Add 2011.10.05 //////////////////////
                                    Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                    PlaySound(wavPath, 0, SND_ASYNC)
                                    ' Only this non-medium branch sets ERR_F to 1, in both the
                                    ' warning and the refusal case. The per-medium branches leave
                                    ' ERR_F unchanged.
                                    ERR_F = 1                                       'Add リストボックスへスルーフラグ

                                    Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                    '//////////  En Add 2011.10.05 //////////////////////
                                    If Me.txt_AllCode.Visible Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_BooksCode.Focus()
                                    End If

                                    Return True          '借りられる

                                Case 2
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(2, 1)

                                    '//////////  Start Add 2011.10.05 //////////////////////
                                    Dim wavPath As String = Application.StartupPath + "\Wave\" + WAV1
                                    PlaySound(wavPath, 0, SND_ASYNC)
                                    ERR_F = 1                                       'Add リストボックスへスルーフラグ

                                    Call clsCommon2.WriteTraceLog("貸出冊数の制限をこえています。貸し出せません。" & dr.Item("貸出中フラグのカウント") + 1 & "冊目")
                                    '//////////  En Add 2011.10.05 ///////////////////////
                                    If Me.txt_AllCode.Visible Then
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                        txt_GuestCode.SelectAll()
                                    End If

                                    Return False         '借りられない
                            End Select

                        End If
                    Else
                        Return True          '借りられる
                    End If

                End If
                ' Reached when a per-medium loop finds no matching name, or when a flag outside 0
                ' to 2 falls through the checks. In both cases the borrower is allowed.
                Return True          '借りられる
            End If


        Catch ex As Exception
            ' Any failure while binding, opening, running or reading shows the full exception text
            ' tagged with the method name, and the call refuses.
            MessageBox.Show(ex.ToString & " :SerchKasidasiSassuu")
            Return False
        Finally
            If Not dr Is Nothing Then
                ' The reader is closed before the connection it reads from.
                dr.Close()
            End If
            ' Each early Return passes through here, so the shared connection ends up closed
            ' whichever path the checks took.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            If SQL IsNot Nothing Then
                ' Clears the parameters so the next user of the shared command starts without this
                ' call's values.
                SQL.Parameters.Clear()
            End If
        End Try

    End Function

End Class
