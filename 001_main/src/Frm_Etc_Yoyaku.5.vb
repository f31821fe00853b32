' Loads the reservations for one book into tblYoyaku, lets the user cancel a reservation from
' Grid_Yoyaku, and cleans up a code typed into txt_Code before a student lookup. YoyakuBookSerch
' builds the table's columns once and refills its rows on each call.
' Grid_Yoyaku_CurrentCellChanged reads the date, book ID and student number out of the selected
' row by column offsets and hands them to YoyakuDelet and YoyakuRankDelet. Every query routine
' shares the form's oConn, oCommand and oDataReader, so each one clears the command parameters and
' closes the connection when it finishes. The form's Enter handler and the txt_Code
' Validating/Validated handlers apply the same trimming, width and numeric rules, and
' m_sEnterCutCode links them so the last-character cut is done once.
Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

    ' Code text left in txt_Code after Enter has already cut it.
    Private m_sEnterCutCode As String = Nothing

    '予約一覧データセット読込
    Private Sub YoyakuBookSerch(ByVal IN_BOOK_ID As String)

        ' The schema is built only while the table has no columns, so later calls keep the same
        ' columns and only replace rows. Rows.Add below passes values by position and the grid
        ' handlers count offsets back from Columns.Count, so this column order is fixed: column 0
        ' is the selection flag, 1 the reservation date, 2 the book ID, 5 the student number.
        If (tblYoyaku.Columns.Count = 0) Then

            tblYoyaku.Clear()
            tblYoyaku.Columns.Clear()

            tblYoyaku.Columns.Add(New DataColumn("選択", GetType(Boolean)))
            tblYoyaku.Columns.Add(New DataColumn("予約日", GetType(Date)))
            tblYoyaku.Columns.Add(New DataColumn("ID", GetType(Long)))
            tblYoyaku.Columns.Add(New DataColumn("書名", GetType(String)))

            tblYoyaku.Columns.Add(New DataColumn("請求番号", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("生徒番号", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("生徒氏名", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("学科", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("学年", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("クラス", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("出席番号", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("取消", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("印刷済フラグ", GetType(Boolean)))
            tblYoyaku.Columns.Add(New DataColumn("ふりがな", GetType(String)))
            tblYoyaku.Columns.Add(New DataColumn("性別", GetType(String)))

        End If

        ' Old rows are removed before reading, so the table ends up holding only the reservations
        ' of the book passed in, or stays empty when none match.
        tblYoyaku.Rows.Clear()

        ' The path ends with a backslash so that appending "Delete.jpg" gives a file inside the
        ' Images folder under the startup folder. The query returns the same text through
        ' @ImagePath, but each row's 取消 value is built here from ImagePath.
        ImagePath = Application.StartupPath + "\Images\"

        Dim sqlSyoki As String

        ' When the flag is "1", student details come back as asterisks or empty strings, all but
        ' the number, which no grid column shows and the cancel needs. The GROUP BY still lists
        ' the real student columns, so each reserving student still gets one row.
        If (Flg_Yayakumei = "1") Then

            sqlSyoki = "SELECT Ｔ＿予約.予約日, "
            sqlSyoki += "Ｔ＿予約.ID, "
            sqlSyoki += "Ｔ＿生徒.生徒番号, "
            sqlSyoki += "('******')AS 生徒氏名, "
            sqlSyoki += "('******')AS 学科, "
            sqlSyoki += "('')AS 学年, "
            sqlSyoki += "('****')AS クラス, "
            sqlSyoki += "('')AS 出席番号,"
            sqlSyoki += "'' AS 請求番号, "
            sqlSyoki += "Ｔ＿図書詳細.書名, "
            sqlSyoki += "(@ImagePath + 'Delete.jpg') AS 取消, "
            sqlSyoki += "('******')AS ふりがな, "
            sqlSyoki += "('****')AS 性別 "
            sqlSyoki += "FROM (Ｔ＿図書 INNER JOIN "
            ' Reservations are left-joined to students, but the WHERE clause then requires a
            ' student number, so a reservation whose number matches no student row is dropped. The
            ' inner joins also drop reservations whose book is missing from Ｔ＿図書 or Ｔ＿図書詳細. Rows
            ' come out newest reservation date first.
            sqlSyoki += "(Ｔ＿予約 LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
            sqlSyoki += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
            sqlSyoki += "WHERE Ｔ＿生徒.生徒番号 Is Not Null AND Ｔ＿予約.ID=@BookID "
            sqlSyoki += "GROUP BY Ｔ＿予約.予約日, "
            sqlSyoki += "Ｔ＿予約.ID, "
            sqlSyoki += "Ｔ＿生徒.生徒番号, "
            sqlSyoki += "Ｔ＿生徒.生徒氏名, "
            sqlSyoki += "Ｔ＿生徒.学科, "
            sqlSyoki += "Ｔ＿生徒.学年, "
            sqlSyoki += "Ｔ＿生徒.クラス, "
            sqlSyoki += "Ｔ＿生徒.出席番号, "
            ' The GROUP BY repeats the literal '' and the exact select expressions so that every
            ' non-aggregated select item is grouped and identical reservation rows collapse into
            ' one.
            sqlSyoki += "'', "
            sqlSyoki += "Ｔ＿図書詳細.書名, "
            sqlSyoki += "Ｔ＿生徒.ふりがな, "
            sqlSyoki += "Ｔ＿生徒.性別 "
            sqlSyoki += "ORDER BY Ｔ＿予約.予約日 DESC, "
            sqlSyoki += "Ｔ＿予約.ID ASC "
        Else
            ' ISNULL turns a missing student or title field into an empty string, so the CStr
            ' calls in the read loop receive text rather than DBNull. 性別 is returned without
            ' ISNULL and can stay null.
            sqlSyoki = "SELECT Ｔ＿予約.予約日, "
            sqlSyoki += "Ｔ＿予約.ID, "
            sqlSyoki += "Ｔ＿生徒.生徒番号, "
            sqlSyoki += "ISNULL(Ｔ＿生徒.生徒氏名,'') As 生徒氏名, "
            sqlSyoki += "ISNULL(Ｔ＿生徒.学科,'') AS 学科, "
            sqlSyoki += "ISNULL(Ｔ＿生徒.学年,'')AS 学年, "
            sqlSyoki += "ISNULL(Ｔ＿生徒.クラス,'')AS クラス, "
            sqlSyoki += "ISNULL(Ｔ＿生徒.出席番号,'')AS 出席番号, "
            ' Both queries return '' for 請求番号, which is not DBNull, so the read loop takes its
            ' outer Else branch and the grid column holds an empty string.
            sqlSyoki += "'' AS 請求番号, "
            sqlSyoki += "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
            sqlSyoki += "(@ImagePath + 'Delete.jpg') AS 取消, "
            sqlSyoki += "ISNULL(Ｔ＿生徒.ふりがな,'')AS ふりがな, "
            sqlSyoki += "Ｔ＿生徒.性別 "
            sqlSyoki += "FROM (Ｔ＿図書 INNER JOIN "
            sqlSyoki += "(Ｔ＿予約 LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
            sqlSyoki += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
            sqlSyoki += "WHERE Ｔ＿生徒.生徒番号 Is Not Null AND Ｔ＿予約.ID=@BookID "
            sqlSyoki += "GROUP BY Ｔ＿予約.予約日, "
            sqlSyoki += "Ｔ＿予約.ID, "
            sqlSyoki += "Ｔ＿生徒.生徒番号, "
            sqlSyoki += "ISNULL(Ｔ＿生徒.生徒氏名,''), "
            sqlSyoki += "ISNull(Ｔ＿生徒.学科,''), "
            sqlSyoki += "ISNULL(Ｔ＿生徒.学年,''), "
            sqlSyoki += "ISNULL(Ｔ＿生徒.クラス,''), "
            sqlSyoki += "ISNULL(Ｔ＿生徒.出席番号,''), "
            sqlSyoki += "'', "
            sqlSyoki += "ISNULL(Ｔ＿図書詳細.書名,''), "
            sqlSyoki += "ISNULL(Ｔ＿生徒.ふりがな,''), "
            sqlSyoki += "Ｔ＿生徒.性別 "
            sqlSyoki += "ORDER BY Ｔ＿予約.予約日 DESC, "
            sqlSyoki += "Ｔ＿予約.ID ASC "
        End If

        Try
            'データ抽出をする
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn

            oCommand.CommandText = sqlSyoki
            ' Parameters are cleared before adding, since the shared command may still hold
            ' parameters from another routine.
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@ImagePath", ImagePath)
            ' The book ID is sent as a string and compared by SQL Server against Ｔ＿予約.ID.
            oCommand.Parameters.AddWithValue("@BookID", IN_BOOK_ID)
            oConn.Open()
            oDataReader = oCommand.ExecuteReader()

            ' Each branch below passes the 15 values in table column order: selection False, date,
            ' ID, title, call number, student number, name, department, grade, class, seat number,
            ' image path, printed flag False, furigana, gender. The branches differ only in
            ' whether a DBNull call number or furigana is replaced with "".
            While oDataReader.Read

                If (oDataReader("請求番号") Is System.DBNull.Value) Then
                    If (oDataReader("ふりがな") Is System.DBNull.Value) Then
                        ' CInt reads the book ID as an Integer before it is stored in the Long ID
                        ' column.
                        tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), "", CStr(oDataReader("生徒番号")), CStr(oDataReader("生徒氏名")), CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath + "Delete.jpg", False, "", CStr(oDataReader("性別")))
                        ' AcceptChanges after each add leaves every loaded row Unchanged, so later
                        ' edits such as the selection flag are the only pending changes.
                        tblYoyaku.AcceptChanges()
                    Else
                        tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), "", CStr(oDataReader("生徒番号")), CStr(oDataReader("生徒氏名")), CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath + "Delete.jpg", False, CStr(oDataReader("ふりがな")), CStr(oDataReader("性別")))
                        tblYoyaku.AcceptChanges()
                    End If
                Else
                    If (oDataReader("ふりがな") Is System.DBNull.Value) Then
                        tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), CStr(oDataReader("請求番号")), CStr(oDataReader("生徒番号")), CStr(oDataReader("生徒氏名")), CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath + "Delete.jpg", False, "", CStr(oDataReader("性別")))
                        tblYoyaku.AcceptChanges()
                    Else
                        ' In this branch 性別 is read with ToString, so a null gender becomes an
                        ' empty string.
                        tblYoyaku.Rows.Add(False, CDate(oDataReader("予約日")), CInt(oDataReader("ID")), CStr(oDataReader("書名")), CStr(oDataReader("請求番号")), CStr(oDataReader("生徒番号")), CStr(oDataReader("生徒氏名")), CStr(oDataReader("学科")), CStr(oDataReader("学年")), CStr(oDataReader("クラス")), CStr(oDataReader("出席番号")), ImagePath + "Delete.jpg", False, CStr(oDataReader("ふりがな")), oDataReader("性別").ToString())
                        tblYoyaku.AcceptChanges()
                    End If
                End If
            End While
        Catch ex As Exception
            ' Rows read before a failure stay in the table and a message is shown. The Finally
            ' block runs after this Return and closes the reader and connection a second time.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MsgBox("予約一覧の読込に失敗しました", , "エラー")
            Return
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            oCommand.Parameters.Clear()
        End Try

    End Sub

    'DataGrid選択
    Private Sub Grid_Yoyaku_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.CurrentCellChanged
        ' DataGrid選択された時

        Dim Cnt As Integer
        Dim Value As Double
        Dim msgVal As String
        Dim YoyakuDay1 As Date

        ' While Ukeire_Syousai is 1 the focus is forced back to column 0 of the same row and the
        ' row is selected, so the cancel branch below cannot be reached.
        If (Ukeire_Syousai = 1) Then
            Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
            Return
        End If

        ' The 取消 cell is the eighth grid column (CreateStyle); with the 15 columns built in
        ' YoyakuBookSerch that is Count-8. Every offset in this handler counts back from
        ' Columns.Count, so adding, removing or reordering a column there moves all of them.
        If Grid_Yoyaku.CurrentCell.ColumnNumber = (tblYoyaku.Columns.Count - 8) Then

            ' With 15 columns the offsets work out as follows: 15-13 = 2 is the book ID, 15-10 = 5
            ' is the student number (converted to Double to match the Float parameter), and 15-14
            ' = 1 is the reservation date. These index tblYoyaku, not the grid.
            Cnt = tblYoyaku.Rows(Grid_Yoyaku.CurrentRowIndex)(tblYoyaku.Columns.Count - 13)
            Value = tblYoyaku.Rows(Grid_Yoyaku.CurrentRowIndex)(tblYoyaku.Columns.Count - 10)
            YoyakuDay1 = tblYoyaku.Rows(Grid_Yoyaku.CurrentRowIndex)(tblYoyaku.Columns.Count - 14)

            'メッセージボックス表示
            msgVal = MessageBox.Show("取り消してよろしいですか？", "確認", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)

            ' The dialog result is held in a String and compared back against the DialogResult
            ' values.
            Select Case msgVal

                Case DialogResult.Yes
                    ' The reservation row is deleted first, and YoyakuDelet then calls
                    ' YoyakuSearch. After that the rank row with the same date, book ID and
                    ' student number is deleted. Focus goes back to txt_Code for the next entry.
                    YoyakuDelet(Cnt, Value, YoyakuDay1)
                    YoyakuRankDelet(Cnt, Value, YoyakuDay1)
                    txt_Code.Focus()
                Case DialogResult.No
                    Exit Sub
            End Select

        Else
            ' Clicking any column other than the cancel column only highlights the whole row.
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)

        End If

    End Sub

    '予約一覧削除
    Private Sub YoyakuDelet(ByVal BookID As Integer, ByVal SeitoNo As Double, ByVal Day As Date)
        Dim sqlSyoki As String

        ' Only rows matching all three keys are deleted. The date is compared as a DateTime, so
        ' its time part must equal the stored value for a row to match.
        sqlSyoki = "DELETE "
        sqlSyoki += "FROM Ｔ＿予約 "
        sqlSyoki += "WHERE Ｔ＿予約.予約日=@予約日 AND Ｔ＿予約.ID=@ID "
        sqlSyoki += "And Ｔ＿予約.生徒番号=@生徒番号"
        oCommand.Connection = oConn
        ' The connection is opened before the Try, so the Catch and Finally below cover only the
        ' command itself.
        oConn.Open()

        Try
            oCommand.CommandText = sqlSyoki
            oCommand.Parameters.Add(New SqlParameter("@予約日", SqlDbType.DateTime))
            oCommand.Parameters("@予約日").Value = Day
            ' SmallInt holds -32768 to 32767, so the book ID must fit that range to be sent.
            oCommand.Parameters.Add(New SqlParameter("@ID", SqlDbType.SmallInt))
            oCommand.Parameters("@ID").Value = BookID
            oCommand.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            oCommand.Parameters("@生徒番号").Value = CType(SeitoNo, Double)
            oCommand.ExecuteNonQuery()
            ' Parameters are cleared on the success path here and on the failure path in Catch,
            ' because the shared command would otherwise carry these names into the next call.
            oCommand.Parameters.Clear()

        Catch ex As Exception
            oCommand.Parameters.Clear()
            ' The error is only shown and not rethrown, so the caller goes on to the rank delete
            ' even when this delete fails.
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        Finally
            '接続を閉じる
            If Not oConn Is Nothing Then
                ' Finally closes the connection again after Catch has closed it, so oConn is
                ' closed on every path out of the Try.
                oConn.Close()
            End If
        End Try

        '一覧再表示
        YoyakuSearch()

    End Sub

    '予約ランク削除
    Private Sub YoyakuRankDelet(ByVal BookID As Integer, ByVal SeitoNo As Double, ByVal Day As Date)
        Dim sqlSyoki As String

        sqlSyoki = "DELETE "

        ' Ｔ＿予約ランク is matched on the same date, book ID and student number as Ｔ＿予約 in YoyakuDelet.
        ' Unlike that routine, this one does not call YoyakuSearch afterwards.
        sqlSyoki += "FROM Ｔ＿予約ランク "

        sqlSyoki += "WHERE Ｔ＿予約ランク.予約日=@予約日 AND Ｔ＿予約ランク.ID=@ID "
        sqlSyoki += "And Ｔ＿予約ランク.生徒番号=@生徒番号"
        oCommand.Connection = oConn
        oConn.Open()

        Try
            oCommand.CommandText = sqlSyoki
            oCommand.Parameters.Add(New SqlParameter("@予約日", SqlDbType.DateTime))
            oCommand.Parameters("@予約日").Value = Day
            oCommand.Parameters.Add(New SqlParameter("@ID", SqlDbType.SmallInt))
            oCommand.Parameters("@ID").Value = BookID
            oCommand.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            oCommand.Parameters("@生徒番号").Value = CType(SeitoNo, Double)
            oCommand.ExecuteNonQuery()
            oCommand.Parameters.Clear()

        Catch ex As Exception
            oCommand.Parameters.Clear()
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        Finally
            '接続を閉じる
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Sub

    '検索終了
    Private Sub but_SearchEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Ranking rows are dropped and the visibility is swapped back, so only Grid_Yoyaku is
        ' shown and usable.
        tblRank.Rows.Clear()
        Grid_Yoyaku.Visible = True
        Grid_Yoyaku.Enabled = True

        DG_Ranking.Visible = False
        DG_Ranking.Enabled = False


    End Sub

    '解除
    Private Sub but_Release_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Release.Click

        Dim Cnt As Integer
        Dim vColNo As Integer
        ' The current column number read here is overwritten by the loop, where vColNo serves as
        ' the row index.
        vColNo = Me.Grid_Yoyaku.CurrentCell.ColumnNumber

        For Cnt = 0 To tblYoyaku.Rows.Count - 1
            vColNo = Cnt
            ' Column 0 is the selection flag, so every row is unselected. An empty table leaves
            ' the loop without running it.
            tblYoyaku.Rows(vColNo)(0) = False
        Next

    End Sub

    '生徒のクロスチェック
    Private Sub txt_Code_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_Code.Validating
        Dim newCode As String = ""
        Dim encoding1 As System.Text.Encoding
        ' Text equal to what the Enter handler last left means the last-character cut has already
        ' been applied to it.
        Dim bEnterCut As Boolean = (txt_Code.Text = m_sEnterCutCode)
        If m_bOthersGuestNo1 = True Then
            ' SerchGuestNo may return a replacement code. An empty result keeps the typed text.
            newCode = m_ClsSerchCute.SerchGuestNo(txt_Code.Text)
            If newCode <> "" Then txt_Code.Text = newCode

            encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")
            ' The text is limited to 20 Shift_JIS bytes. For example, 25 half-width characters
            ' take 25 bytes and are cut to their first 20 characters.
            If encoding1.GetByteCount(txt_Code.Text) > 19 Then
                txt_Code.Text = New String(encoding1.GetChars(encoding1.GetBytes(txt_Code.Text), 0, 20))
                txt_Code.SelectionStart = Len(txt_Code.Text)
            End If

        Else
            encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If

        If CD_FLG = True Then
            ' With CD_FLG set, the code is limited to its first 10 characters.
            txt_Code.Text = Mid$(txt_Code.Text, 1, 10)
        End If

        If Len(txt_Code.Text) > 0 Then
            ' With CD_FLG2 set, the last character is dropped, so "123456" becomes "12345". The
            ' cut is skipped when the Enter handler has already made it, which keeps a code from
            ' losing two characters.
            If CD_FLG2 = True AndAlso Not bEnterCut Then
                Cute_Len = Len(txt_Code.Text)
                txt_Code.Text = Mid$(txt_Code.Text, 1, Cute_Len - 1)
            End If
        End If

        ' A blank or whitespace-only code clears every student field.
        If txt_Code.Text.Trim.Length = 0 Then
            txt_Name.Text = ""
            txt_Gakka.Text = ""
            txt_Gakunen.Text = ""
            txt_Class.Text = ""
            txt_Bangou.Text = ""
        Else
            ' A lookup runs only while txt_Name is empty and the code is numeric, so changing the
            ' code after a name is shown does not load a new student here.
            If txt_Name.Text = "" AndAlso IsNumeric(txt_Code.Text) Then
                SearchUserInfo(CType(txt_Code.Text, Double))
            End If
        End If

    End Sub

    '図書コードのクロスチェック
    Private Sub txt_BookCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If lbl_BookCode1.Text.Trim.Length = 0 Then
            txt_BookName.Text = ""
            txt_Copy.Text = ""
            txt_Series.Text = ""
            txt_Author.Text = ""
        Else
            ' The book is looked up from the text of lbl_BookCode1, converted to Double. A blank
            ' label clears the book fields instead.
            SearchBookInfo(CType(lbl_BookCode1.Text, Double), 0)
        End If

    End Sub

    Private Sub frm_Etc_Yoyaku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        '画面でEnterキーが押された時の処理
        Dim encoding1 As System.Text.Encoding
        encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")
        ' On every key press the form sees, txt_Code is cut to its first 10 Shift_JIS bytes,
        ' whichever control has focus. For example, 12 digits become 10.
        If encoding1.GetByteCount(txt_Code.Text) > 9 Then
            txt_Code.Text = New String(encoding1.GetChars(encoding1.GetBytes(txt_Code.Text), 0, 10))
            txt_Code.SelectionStart = Len(txt_Code.Text)
        End If

        '入力されたキーがEnterかどうか調べ、フォーカスのある
        'コントロールのNameプロパティがtxt_Codeかどうか。
        If e.KeyChar = ChrW(13) Then
            If Me.ActiveControl.Name = "txt_Code" Then
                Select Case txt_Code.Text
                    ' These two fixed codes close the form and then send an F1 or F2 keystroke to
                    ' whatever window receives focus next.
                    Case "F000000001"
                        Me.Close()
                        SendKeys.Send("{F1}")
                        Exit Sub
                    Case "F000000002"
                        Me.Close()
                        SendKeys.Send("{F2}")
                        Exit Sub
                    Case Else
                        If Me.ActiveControl.Name = "txt_Code" Then

                            ' Enter on an empty code moves focus to txt_Name without a lookup.
                            If txt_Code.Text.Length = 0 Then
                                txt_Name.Focus()
                                e.Handled = False
                                Exit Sub
                            End If

                            '生徒番号変換
                            If IsHalf(txt_Code.Text) = False Then
                                ' Full-width text is narrowed, so full-width digits become ASCII
                                ' digits before the numeric check.
                                txt_Code.Text = StrConv(txt_Code.Text, VbStrConv.Narrow)
                            End If

                            If CD_FLG = True Then
                                txt_Code.Text = Mid$(txt_Code.Text, 1, 10)
                            End If

                            If Len(txt_Code.Text) > 0 Then
                                ' Here the last-character cut is always applied. The result is
                                ' stored in m_sEnterCutCode below so Validating does not cut
                                ' again.
                                If CD_FLG2 = True Then
                                    Cute_Len = Len(txt_Code.Text)
                                    txt_Code.Text = Mid$(txt_Code.Text, 1, Cute_Len - 1)
                                End If
                            End If

                            Dim newCode As String = ""
                            ' The book-number lookup is tried first. The guest-number lookup runs
                            ' only when the book lookup is off or returns nothing.
                            If m_bOthersBookNo1 = True Then
                                newCode = m_ClsSerchCute.SerchBookNo(txt_Code.Text)
                            End If
                            If newCode <> "" Then
                                txt_Code.Text = newCode

                            ElseIf m_bOthersGuestNo1 = True Then
                                newCode = m_ClsSerchCute.SerchGuestNo(txt_Code.Text)
                                If newCode <> "" Then txt_Code.Text = newCode
                            End If

                            If m_bOthersBookNo1 = True OrElse m_bOthersGuestNo1 = True Then
                                encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")
                                ' The 20-byte limit applies only when either lookup is enabled.
                                If encoding1.GetByteCount(txt_Code.Text) > 19 Then
                                    txt_Code.Text = New String(encoding1.GetChars(encoding1.GetBytes(txt_Code.Text), 0, 20))
                                    txt_Code.SelectionStart = Len(txt_Code.Text)
                                End If
                            Else
                                encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")
                            End If

                            If Len(txt_Code.Text) > 0 Then
                                ' Non-numeric text stops here with a message and focus left in
                                ' txt_Code, so no lookup runs and m_sEnterCutCode is not updated.
                                If Not IsNumeric(txt_Code.Text) Then
                                    MsgBox("入力形式が違います", , "入力エラー")
                                    txt_Code.Focus()
                                    Exit Sub
                                End If
                            End If

                            '生徒情報取得
                            SearchUserInfo(CType(txt_Code.Text, Double))
                            ' Recording the text after the cut lets txt_Code_Validating recognise
                            ' it and skip its own CD_FLG2 cut.
                            m_sEnterCutCode = txt_Code.Text

                            e.Handled = False

                        End If
                        Exit Sub
                End Select
            ElseIf Me.ActiveControl.Name <> "LB_User" Then
                If LV_User.Items.Count > 0 Then
                    LV_User.Items(0).Selected = True
                    LV_User.Focus()
                End If
                e.Handled = False
            Else
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                '他のイベントを起こさないようにする
                e.Handled = True
            End If
        Else
            '※フォームのキープレビュープロパティをTrueにする事
        End If

    End Sub

    'DataGrid選択
    Private Sub Grid_Yoyaku_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.Click

        ' Same lock as in CurrentCellChanged: with Ukeire_Syousai equal to 1, clicks only
        ' re-select the row at column 0.
        If (Ukeire_Syousai = 1) Then
            Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
            Return
        End If

        If tblYoyaku.Rows.Count > 0 Then
            Select Case Grid_Yoyaku.CurrentCell.ColumnNumber
                Case 0
                    ' A null check cell in column 0 becomes True. A non-null value is left as it
                    ' is.
                    If Grid_Yoyaku(Grid_Yoyaku.CurrentCell.RowNumber, 0) Is System.DBNull.Value Then
                        Grid_Yoyaku(Grid_Yoyaku.CurrentCell.RowNumber, 0) = True
                    End If
                    Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
                Case 11
                    ' Grid column 11 is toggled: a null cell becomes True and any other value is
                    ' negated.
                    If Grid_Yoyaku(Grid_Yoyaku.CurrentCell.RowNumber, 11) Is System.DBNull.Value Then
                        Grid_Yoyaku(Grid_Yoyaku.CurrentCell.RowNumber, 11) = True
                    Else
                        Grid_Yoyaku(Grid_Yoyaku.CurrentCell.RowNumber, 11) = Not Grid_Yoyaku(Grid_Yoyaku.CurrentCell.RowNumber, 11)
                    End If
                    Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 11)
            End Select
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
        End If

    End Sub

    'DataGrid選択
    Private Sub DG_Ranking_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_Ranking.Click
        ' DataGrid選択された時
        If tblRank.Rows.Count > 0 Then
            ' Clicking anywhere in a ranking row highlights the whole row. An empty ranking table
            ' is ignored.
            DG_Ranking.Select(DG_Ranking.CurrentCell.RowNumber)
        End If

    End Sub

    '一覧表示
    Private Sub but_Ichiran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but_Ichiran.Click
        ' The list is produced only when Ranking_Print is False.
        If Ranking_Print = False Then
            Ichiran()
        End If

    End Sub

    Private Sub Ichiran()

    End Sub

    '罫線(一覧)
    Private Sub keisen_Ichiran(ByVal CNT As Long)

    End Sub

    '罫線(ランク付)
    Private Sub keisen_Rank(ByVal CNT As Long)


    End Sub

    Private Sub txt_Code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Code.KeyPress
        ' Only digits, Backspace and Latin letters of either case are let through. Any other key
        ' is marked handled and never reaches the box. Letters are allowed here, but the later
        ' numeric checks reject them unless the text is one of the two fixed F-codes.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) _
         And e.KeyChar <> vbBack _
         And (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then
            e.Handled = True
        End If
        Dim encoding1 As System.Text.Encoding
        If Len(txt_Code.Text) > 0 Then
            encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If

    End Sub

    Private Sub txt_Code_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Code.Validated
        ' Validated runs after Validating. It narrows full-width text and then reports non-numeric
        ' text, putting focus back on the box.
        If IsHalf(txt_Code.Text) = False Then
            txt_Code.Text = StrConv(txt_Code.Text, VbStrConv.Narrow)
        End If

        If Len(txt_Code.Text) > 0 Then
            If Not IsNumeric(txt_Code.Text) Then
                MsgBox("入力形式が違います", , "入力エラー")
                txt_Code.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only for non-empty text in which every character encodes to one Shift_JIS byte.
    ''' For example, "123" gives True, while "12３" gives False because ３ takes two bytes. An empty
    ''' string gives False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean

        Dim L As Long
        Dim sjEncode As System.Text.Encoding

        sjEncode = System.Text.Encoding.GetEncoding("Shift_Jis")

        'サイズチェック
        If Len(Value) = 0 Then
            Return False
        End If

        '文字数分ループ
        For L = 1 To Len(Value)
            If sjEncode.GetByteCount(Mid(Value, L, 1)) = 2 Then
                Return False
            End If
        Next

        Return True

    End Function


    ''' <summary>
    ''' The mirror of IsHalf: returns True only when every character takes two Shift_JIS bytes. "ＡＢ"
    ''' gives True, "Ａ1" gives False, and an empty string gives False.
    ''' </summary>
    Private Function IsFull(ByVal Value As String) As Boolean
        Dim L As Long
        Dim sjEncode As System.Text.Encoding

        sjEncode = System.Text.Encoding.GetEncoding("Shift_Jis")

        'サイズチェック
        If Len(Value) = 0 Then
            Return False
        End If

        '文字数分ループ
        For L = 1 To Len(Value)
            If sjEncode.GetByteCount(Mid(Value, L, 1)) = 1 Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Sub but_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Print.Click

    End Sub

    Private Sub Insatu_3()

    End Sub

    Private Sub Insatu_3_T()

    End Sub

    '罫線(個人レシート)
    Private Sub keisen(ByVal CNT As Long)

    End Sub

    Private Sub Insatu_1()

        Dim encoding1 As System.Text.Encoding
        encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")

        Dim KigenDate As Date
        Dim KigenWareki As String

        ' Text that parses as a date is passed to MC.Str.GetWareki. Any other text gives an empty
        ' KigenWareki.
        If (IsDate(txt_Kigen.Text)) Then
            KigenDate = DateValue(txt_Kigen.Text)
            KigenWareki = MC.Str.GetWareki(KigenDate)
        Else
            KigenWareki = ""
        End If

    End Sub

    Private Sub Insatu_1_T()

        Dim encoding1 As System.Text.Encoding
        encoding1 = System.Text.Encoding.GetEncoding("Shift_Jis")

        Dim KigenDate As Date
        Dim KigenWareki As String

        ' Same date handling as Insatu_1: parsable text goes to MC.Str.GetWareki and anything else
        ' gives an empty string.
        If (IsDate(txt_Kigen.Text)) Then
            KigenDate = DateValue(txt_Kigen.Text)
            KigenWareki = MC.Str.GetWareki(KigenDate)
        Else
            KigenWareki = ""
        End If

        Dim vColNo As Integer
        vColNo = 1

    End Sub

    'DataGrid選択
    Private Sub but_Choice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles but_Choice.Click
        Dim Cnt As Integer
        ' For each row, Henkyaku is called once on its own and once more for the comparison, so it
        ' runs twice per row. Rows whose book ID in column 2 equals the returned value get their
        ' selection flag set. Rows already selected are not cleared.
        If tblYoyaku.Rows.Count > 0 Then


            For Cnt = 0 To tblYoyaku.Rows.Count - 1

                Henkyaku()

                If tblYoyaku.Rows(Cnt)(2) = Henkyaku() Then
                    tblYoyaku.Rows(Cnt)(0) = True
                End If
            Next

        End If

    End Sub


End Class
