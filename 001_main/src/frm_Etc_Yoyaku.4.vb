' Records book reservations for a student and lists one student's reservations on this form.
' YoyakuUserSerch is the entry point. When a book name is shown, it checks the quota and calls
' YoyakuAdd. YoyakuAdd rejects a book/student pair already in tblYoyaku, resolves the book ID
' through BookCODE_ID unless the form was opened from frm_14_Search, and inserts into Ｔ＿予約. When
' no book name is shown, YoyakuUserSerch refills tblYoyaku from the database instead. YoyakuAdd
' and YoyakuRankAdd share the form-level oConn and oCommand, opening and closing the connection on
' each call, while BookCODE_ID uses a connection of its own; School_Mode 0 selects kana-only
' messages and furigana display.
Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region "予約資料"

    ''' <summary>
    ''' The duplicate check sees only rows already loaded into tblYoyaku, so it depends on that
    ''' table having been filled for the current view.
    ''' </summary>
    Private Sub YoyakuAdd(ByVal SeitoNo As Double, ByVal BookNo As Integer)
        Dim sqlCommand As String
        Dim Nao As Date = System.DateTime.Now
        Dim I As Integer
        For I = 0 To tblYoyaku.Rows.Count - 1
            ' Column 2 of a tblYoyaku row holds the book ID and column 5 the student number,
            ' matching the order in which YoyakuUserSerch adds rows; the book side is compared
            ' against the form-level Id.
            If tblYoyaku.Rows(I).ItemArray(2) = Id And tblYoyaku.Rows(I).ItemArray(5) = SeitoNo Then
                If School_Mode = 0 Then
                    MessageBox.Show("この本はすでによやくされています。", "かくにん", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("この本はすでに予約されています。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' On a duplicate, the list is refreshed and every input field is cleared so the
                ' next student code can be typed, and nothing is inserted.
                YoyakuSearch()
                txt_Code.Text = ""
                txt_Name.Text = ""
                txt_Gakka.Text = ""
                txt_Class.Text = ""
                txt_Gakunen.Text = ""
                txt_Bangou.Text = ""
                lbl_BookCode1.Text = ""
                txt_BookName.Text = ""
                txt_Copy.Text = ""
                txt_Series.Text = ""
                txt_Author.Text = ""
                txt_Code.Focus()
                Exit Sub
            End If
        Next

        ' Values are joined into the SQL text rather than passed as parameters; the timestamp goes
        ' in as quoted yyyy/MM/dd HH:mm:ss text.
        sqlCommand = "INSERT INTO Ｔ＿予約 ( 予約日,ID, 生徒番号 ) "
        sqlCommand += "VALUES('" & Format(Nao, "yyyy/MM/dd HH:mm:ss") & "',"
        ' From frm_14_Search the form's Id is used as is; otherwise the ID comes from BookCODE_ID.
        ' A 0 result ends the method without inserting, after BookCODE_ID has already shown its
        ' own message.
        If OwnerFormName = "frm_14_Search" Then
            sqlCommand += Id & ","
        Else
            Dim BookId As Integer = CInt(BookCODE_ID())
            If BookId = 0 Then
                Exit Sub
            End If
            sqlCommand += BookId & ","
        End If
        sqlCommand += SeitoNo & ")"
        ' The shared connection is closed in Finally whether the insert succeeds or fails.
        oConn.ConnectionString = Connection
        oCommand.Connection = oConn
        oConn.Open()
        Try
            oCommand.CommandText = sqlCommand
            oCommand.ExecuteNonQuery()
            ' Clearing parameters leaves the shared oCommand empty for the next method that adds
            ' its own.
            oCommand.Parameters.Clear()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' After an error the fields are kept and the list is not refreshed, so the same
            ' entries remain on screen.
            Exit Sub
        Finally
            If oConn IsNot Nothing Then
                oConn.Close()
            End If
        End Try

        txt_Code.Text = ""
        txt_Name.Text = ""
        txt_Gakka.Text = ""
        txt_Class.Text = ""
        txt_Gakunen.Text = ""
        txt_Bangou.Text = ""
        ' Book fields are cleared only while lbl_BookCode1 is enabled; when it is disabled, the
        ' book details stay on screen for the next entry.
        If lbl_BookCode1.Enabled Then
            lbl_BookCode1.Text = ""
            txt_BookName.Text = ""
            txt_Copy.Text = ""
            txt_Series.Text = ""
            txt_Author.Text = ""
        End If
        YoyakuSearch()

    End Sub

    ''' <summary>
    ''' Returns the ID of the book whose detail ID equals lbl_BookCode1.Text, counting only rows
    ''' with 除籍フラグ and 不明図書フラグ both 0. It returns 0 both when no row matches, because reaching End
    ''' Function without Return yields the Double default, and when the query throws; YoyakuAdd
    ''' treats 0 as no book.
    ''' </summary>
    Private Function BookCODE_ID() As Double
        Dim oCn As New SqlClient.SqlConnection
        Dim oCm As New SqlClient.SqlCommand
        Dim sqlcommand As String
        Dim aoBook As SqlClient.SqlDataReader = Nothing
        sqlcommand = "SELECT Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "
        sqlcommand += "FROM Ｔ＿図書 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        sqlcommand += "WHERE Ｔ＿図書詳細.ID= "
        sqlcommand += "@ID"
        sqlcommand += " AND Ｔ＿図書.除籍フラグ=0 "
        sqlcommand += "AND Ｔ＿図書.不明図書フラグ=0"
        ' GROUP BY collapses the join to one row per 登録番号 and ID, and only the first row read is
        ' used.
        sqlcommand += " GROUP BY Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID"

        Try
            oCn.ConnectionString = Connection
            oCm.Connection = oCn
            oCm.CommandText = sqlcommand
            oCm.Parameters.AddWithValue("@ID", lbl_BookCode1.Text)
            oCn.Open()
            aoBook = oCm.ExecuteReader
            ' With no matching row, a not-found message is shown and focus returns to the student
            ' code box; Finally still closes the reader and connection.
            If Not aoBook.HasRows Then
                If School_Mode = 0 Then
                    MessageBox.Show("がいとうの本がありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("該当する本が存在しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_Code.Focus()
            Else
                aoBook.Read()
                ' Return inside Try still runs Finally, so the reader and connection are closed
                ' after the ID is read.
                Return CInt(aoBook("ID"))
            End If
        Catch ex As Exception
            ' The Catch closes the reader and connection and Finally closes them again; closing an
            ' already closed reader or connection has no effect.
            If aoBook IsNot Nothing Then
                aoBook.Close()
            End If
            If oCn IsNot Nothing Then
                oCn.Close()
            End If
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        Finally
            If aoBook IsNot Nothing Then
                aoBook.Close()
            End If
            If oCn IsNot Nothing Then
                oCn.Close()
            End If
        End Try
    End Function

#Region "予約者追加"

    ''' <summary>
    ''' Inserts a row into Ｔ＿予約ランク for the student and the book in lbl_BookCode1, using typed
    ''' parameters on the shared oCommand rather than concatenated SQL.
    ''' </summary>
    Private Sub YoyakuRankAdd(ByVal SeitoNo As Double, ByVal BookNo As Integer)
        Dim sqlCommand As String
        Dim Nao As Date = System.DateTime.Now
        sqlCommand = "INSERT INTO Ｔ＿予約ランク ( 予約日,ID, 生徒番号 ) VALUES(@予約日,@ID, @生徒番号)"
        oConn.ConnectionString = Connection
        oCommand.Connection = oConn
        oConn.Open()
        Try
            oCommand.CommandText = sqlCommand
            oCommand.Parameters.Add(New SqlClient.SqlParameter("@予約日", SqlDbType.DateTime))
            ' The timestamp is assigned as a string and converted to a date by the DateTime-typed
            ' parameter when the command runs.
            oCommand.Parameters("@予約日").Value = Nao.ToString
            oCommand.Parameters.Add(New SqlClient.SqlParameter("@ID", SqlDbType.SmallInt))
            ' BookCODE_ID opens its own connection, so it can run while oConn is open; its result
            ' goes into a SmallInt parameter, so an ID above 32767 fails at execution and lands in
            ' the Catch.
            oCommand.Parameters("@ID").Value = CInt(BookCODE_ID())
            oCommand.Parameters.Add(New SqlClient.SqlParameter("@生徒番号", SqlDbType.Float))
            oCommand.Parameters("@生徒番号").Value = SeitoNo
            oCommand.ExecuteNonQuery()
            oCommand.Parameters.Clear()
        Catch ex As Exception
            ' Clearing on failure too keeps the three parameters from piling up on the shared
            ' command, where the next call would add the same names again.
            oCommand.Parameters.Clear()
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If oConn IsNot Nothing Then
                oConn.Close()
            End If
        End Try
    End Sub

#End Region

#Region "よやくリスト作成"

    ''' <summary>
    ''' Handles the student-code box. With a book name shown it makes a reservation for that
    ''' student; with none it reloads tblYoyaku with that student's reservations. CDbl on
    ''' txt_Code.Text throws for non-numeric text, and that exception is not caught here.
    ''' </summary>
    Private Sub YoyakuUserSerch()
        Dim sqlCommand As String
        Dim SeitoNum As Double
        Dim BookCode As String
        SeitoNum = CDbl(txt_Code.Text)
        BookCode = lbl_BookCode1.Text
        If txt_BookName.Text <> "" Then
            ' A reservation is attempted only while Sassu() returns less than Seigen(): with both
            ' at 3, 3 < 3 fails and the limit message appears instead.
            If Sassu() < Seigen() Then
                '予約仮登録
                YoyakuAdd(SeitoNum, CInt(BookCode))
                txt_Code.Focus()
            Else
                If School_Mode = 0 Then
                    MessageBox.Show("よやくできる本のかずをこえています", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("予約されている可能冊数を超過しています", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_Code.Focus()
                Exit Sub
            End If
        Else
            ' Rows are cleared first so that after the load the table holds only this student's
            ' reservations.
            tblYoyaku.Rows.Clear()
            ' In masked mode every student column but the number, which no grid column shows and the
            ' cancel needs, is replaced by a literal. The WHERE clause filters on the real 生徒番号,
            ' so the list stays limited to one student.
            If Flg_Yayakumei = "1" Then
                sqlCommand = "SELECT Ｔ＿予約.予約日, "
                sqlCommand += "Ｔ＿予約.ID, "
                sqlCommand += "Ｔ＿生徒.生徒番号, "
                sqlCommand += "('******')AS 生徒氏名, "
                sqlCommand += "('******')AS 学科, "
                sqlCommand += "('')AS 学年, "
                sqlCommand += "('****')AS クラス, "
                sqlCommand += "('')AS 出席番号,"
                sqlCommand += "'' AS 請求番号, "
                sqlCommand += "Ｔ＿図書詳細.書名, "
                sqlCommand += "(@取消) AS 取消, "
                sqlCommand += "('******')AS ふりがな, "
                sqlCommand += "('**')AS 性別 "
                sqlCommand += "FROM (Ｔ＿図書 INNER JOIN "
                sqlCommand += "(Ｔ＿予約 LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
                sqlCommand += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
                sqlCommand += "WHERE Ｔ＿生徒.生徒番号=" & SeitoNum & " "
                ' Grouping on every selected source column collapses duplicates that the join to
                ' Ｔ＿図書 yields when several Ｔ＿図書 rows share an ID; the list runs newest first, then
                ' by ID for equal timestamps.
                sqlCommand += "GROUP BY Ｔ＿予約.予約日, "
                sqlCommand += "Ｔ＿予約.ID, "
                sqlCommand += "Ｔ＿生徒.生徒番号, "
                sqlCommand += "Ｔ＿生徒.生徒氏名, "
                sqlCommand += "Ｔ＿生徒.学科, "
                sqlCommand += "Ｔ＿生徒.学年, "
                sqlCommand += "Ｔ＿生徒.クラス, "
                sqlCommand += "Ｔ＿生徒.出席番号, "
                sqlCommand += "Ｔ＿図書詳細.書名, "
                sqlCommand += "Ｔ＿生徒.ふりがな, "
                sqlCommand += "Ｔ＿生徒.性別 "
                sqlCommand += "ORDER BY Ｔ＿予約.予約日 DESC, "
                sqlCommand += "Ｔ＿予約.ID ASC "
            Else
                ' ISNULL turns missing student and title values into empty strings so the CStr
                ' calls in the loop get text; 性別 is left unwrapped.
                sqlCommand = "SELECT Ｔ＿予約.予約日, "
                sqlCommand += "Ｔ＿予約.ID, "
                sqlCommand += "Ｔ＿生徒.生徒番号, "
                sqlCommand += "ISNULL(Ｔ＿生徒.生徒氏名,'') As 生徒氏名, "
                sqlCommand += "ISNULL(Ｔ＿生徒.学科,'') AS 学科, "
                sqlCommand += "ISNULL(Ｔ＿生徒.学年,'')AS 学年, "
                sqlCommand += "ISNULL(Ｔ＿生徒.クラス,'')AS クラス, "
                sqlCommand += "ISNULL(Ｔ＿生徒.出席番号,'')AS 出席番号, "
                sqlCommand += "'' AS 請求番号, "
                sqlCommand += "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
                sqlCommand += "(@取消) AS 取消, "
                sqlCommand += "ISNULL(Ｔ＿生徒.ふりがな,'')AS ふりがな, "
                sqlCommand += "Ｔ＿生徒.性別 "
                sqlCommand += "FROM (Ｔ＿図書 INNER JOIN "
                sqlCommand += "(Ｔ＿予約 LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
                sqlCommand += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
                ' Filtering on the joined Ｔ＿生徒 column leaves out reservations with no matching
                ' Ｔ＿生徒 row, even though the join is a LEFT JOIN.
                sqlCommand += "WHERE Ｔ＿生徒.生徒番号=" & SeitoNum & " "
                sqlCommand += "GROUP BY Ｔ＿予約.予約日, "
                sqlCommand += "Ｔ＿予約.ID, "
                sqlCommand += "Ｔ＿生徒.生徒番号, "
                sqlCommand += "Ｔ＿生徒.生徒氏名, "
                sqlCommand += "Ｔ＿生徒.学科, "
                sqlCommand += "Ｔ＿生徒.学年, "
                sqlCommand += "Ｔ＿生徒.クラス, "
                sqlCommand += "Ｔ＿生徒.出席番号, "
                sqlCommand += "Ｔ＿図書詳細.書名, "
                sqlCommand += "Ｔ＿生徒.ふりがな, "
                sqlCommand += "Ｔ＿生徒.性別 "
                sqlCommand += "ORDER BY Ｔ＿予約.予約日 DESC, "
                sqlCommand += "Ｔ＿予約.ID ASC "
            End If
            Try
                oConn.ConnectionString = Connection
                oCommand.Connection = oConn
                oCommand.CommandText = sqlCommand
                oCommand.Parameters.Clear()
                ' @取消 fills the cancel column with the Delete.jpg path under ImagePath; the Clear
                ' before it drops anything left on the shared command.
                oCommand.Parameters.AddWithValue("@取消", ImagePath & "Delete.jpg")
                oConn.Open()
                oDataReader = oCommand.ExecuteReader()
                Do Until oDataReader.Read = False
                    Dim furiId As String = ""
                    ' furiId is the display name. In School_Mode 0 the furigana is widened and
                    ' then turned into hiragana, so half-width katakana becomes full-width
                    ' katakana and then hiragana; it falls back to 生徒氏名 when furigana is null or
                    ' empty. Other modes use the plain name.
                    Select Case School_Mode
                        Case 0
                            If oDataReader("ふりがな") Is DBNull.Value Then
                                furiId = CStr(oDataReader("生徒氏名")).ToString
                            Else
                                If oDataReader("ふりがな") = "" Then
                                    furiId = CStr(oDataReader("生徒氏名")).ToString
                                Else
                                    furiId = oDataReader("ふりがな")
                                    '半角を全角にする変換(VbStrConv.Wide)
                                    furiId = StrConv(furiId, VbStrConv.Wide)
                                    'ひらがなに変換(VbStrConv.Hiragana)
                                    furiId = StrConv(furiId, VbStrConv.Hiragana)
                                End If
                            End If
                        Case Else
                            furiId = CStr(oDataReader("生徒氏名")).ToString
                    End Select
                    ' Rows follow the tblYoyaku column order: flag, date, ID, title, call number,
                    ' student number, name, 学科, 学年, クラス, 出席番号, image path, flag, furigana, 性別.
                    If oDataReader("請求番号") Is DBNull.Value Then
                        If oDataReader("ふりがな") Is DBNull.Value Then
                            ' With no furigana, the name column takes furiId and the furigana
                            ' column is empty.
                            tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), "", CStr(oDataReader("生徒番号")), furiId, CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath & "Delete.jpg", False, "", CStr(oDataReader("性別")))
                            ' AcceptChanges marks each added row unchanged, so the table carries
                            ' no pending Added rows after the load.
                            tblYoyaku.AcceptChanges()
                        Else
                            ' Here the name column keeps 生徒氏名 and the furigana column takes
                            ' furiId.
                            tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), "", CStr(oDataReader("生徒番号")), CStr(oDataReader("生徒氏名")), CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath & "Delete.jpg", False, furiId, CStr(oDataReader("性別")))
                            tblYoyaku.AcceptChanges()
                        End If
                    Else
                        If oDataReader("ふりがな") Is DBNull.Value Then
                            tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), CStr(oDataReader("請求番号")), CStr(oDataReader("生徒番号")), furiId, CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath & "Delete.jpg", False, "", CStr(oDataReader("性別")))
                            tblYoyaku.AcceptChanges()
                        Else
                            ' Both the name and furigana columns take furiId, and 性別 goes through
                            ' ToString, which yields an empty string for DBNull.
                            tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), CStr(oDataReader("請求番号")), CStr(oDataReader("生徒番号")), furiId, CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath & "Delete.jpg", False, furiId, oDataReader("性別").ToString())
                            tblYoyaku.AcceptChanges()
                        End If
                    End If
                Loop
            Catch ex As Exception
                ' On a read error the full exception text is shown and the method exits before
                ' moving focus; Finally still runs afterwards.
                MessageBox.Show(ex.ToString)
                If oDataReader IsNot Nothing Then
                    oDataReader.Close()
                End If

                If oConn IsNot Nothing Then
                    oConn.Close()
                End If
                Exit Sub
            Finally
                If oDataReader IsNot Nothing Then
                    oDataReader.Close()
                End If

                If oConn IsNot Nothing Then
                    oConn.Close()
                End If
            End Try
        End If
        ' Focus returns to the student code box after a reservation attempt or a successful load.
        txt_Code.Focus()
    End Sub

#End Region

#End Region

End Class
