' Handles the return and reservation side of the loan counter form. A return first closes the open
' loan row in the database named by m_Connection through M_H. It then removes that book's loan
' rows from the database named by m_Connection_Kanendo and posts the returned banner through
' ShowHenkyaku. Reservation checks walk a user's reservations in date order; for each book whose
' oldest reservation with no on-loan row belongs to that user, they count it in Y_cnt and show the
' held message. Some routines share the form-level Cn, SQL and dr, opening Cn only when it is
' closed and closing it when done, while others open their own connections.
Option Strict Off
Option Explicit On
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks the loan returned through M_H on m_Connection first, then deletes every Ｔ＿貸出 row for
    ''' BookNo in the database named by m_Connection_Kanendo. When the update fails nothing is
    ''' deleted or shown. Returns True only when the delete and the screen updates finish without
    ''' an exception.
    ''' </summary>
    Private Function Kanendo_Henkyaku(ByVal BookNo As Double, Optional NextKasidasi_FLG As Boolean = False) As Boolean
        ' Uses its own connection and command, separate from the form-level Cn and SQL, and opens
        ' it from m_Connection_Kanendo rather than m_Connection.
        Dim cnKanendo As New SqlClient.SqlConnection
        Dim cmdKanendo As New SqlClient.SqlCommand
        Dim SqlKanendo_Delete As String

        ' TC is set to 1 before the update, so it stays 1 even when M_H fails and the function
        ' leaves early.
        TC = 1
        '>>2006.03.02
        If M_H(BookNo, m_Connection) = False Then Exit Function

        '>>2006.01.18y
        Kanendo_Henkyaku = False

        ' The book number is put into the text as a Double's string, so book 1234 gives WHERE
        ' Ｔ＿貸出.登録番号= 1234, and every loan row for that book goes, whatever its 貸出中フラグ.
        SqlKanendo_Delete = "DELETE "
        SqlKanendo_Delete = SqlKanendo_Delete & "FROM Ｔ＿貸出 "
        SqlKanendo_Delete = SqlKanendo_Delete & "WHERE Ｔ＿貸出.登録番号= " & BookNo

        Try
            cnKanendo.ConnectionString = m_Connection_Kanendo
            cmdKanendo.Connection = cnKanendo
            cnKanendo.Open()
            cmdKanendo.CommandText = SqlKanendo_Delete
            cmdKanendo.ExecuteNonQuery()

            ' ShowHenkyaku copies txt_Simei and lbl_BookName into the banner labels, so it must
            ' run before the book labels are cleared below.
            Call ShowHenkyaku()

            ' m_LOCAL_MSG(11) holds the return-mode text set by LOCAL_MSG_Set, so in return mode
            ' the book code box is emptied as well as the labels.
            If lbl_Proc.Text = m_LOCAL_MSG(11) Then
                txt_BooksCode.Text = ""
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
            End If

            ' When NextKasidasi_FLG is True the title and lbl_Seikyu stay filled, unless the
            ' return-mode branch above has already emptied them.
            If NextKasidasi_FLG = False Then
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
            End If

            ' txt_AllCode is emptied only while it is shown.
            If txt_AllCode.Visible = True Then
                txt_AllCode.Text = ""
            End If

            txt_BooksCode.Focus()
            ' The trace line joins user name, book label and action label with hyphens, using the
            ' label text as it stands after the clearing above.
            Call clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-" & lbl_action.Text, Nothing)

            '>>2006.01.18y
            Kanendo_Henkyaku = True
        Catch ex As Exception
            Dim u As String
            ' Errors are appended to SPJr_ERR.txt in the application folder in the system default
            ' encoding; the result stays False because the True assignment is never reached.
            u = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :"
            Dim SR As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(u)
            SR.Close()
            If cnKanendo.State = ConnectionState.Open Then cnKanendo.Close()
        End Try
        ' This close covers the success path; the State test skips it when the Catch has already
        ' closed the connection.
        If cnKanendo.State = ConnectionState.Open Then cnKanendo.Close()
    End Function

    ''' <summary>Shows 「○○さんが ×× を返しました。」 after a return.</summary>
    Private Sub ShowHenkyaku()
        'm_gBaseInfo.Information_Protect=false:プロテクト機能は無効
        '                               =true :プロテクト機能は有効
        '2008.06.19
        If m_gBaseInfo.Information_Protect = False Then
            ' With protection off the user name and title are shown as entered; with it on both
            ' are masked, and Label3 too, so neither reaches the screen.
            lbl_Simei2.Text = txt_Simei.Text
            lbl_siryoumei.Text = lbl_BookName.Text
        Else
            lbl_Simei2.Text = "**************"
            lbl_siryoumei.Text = "**************"
            Label3.Text = "**********"
        End If

        Label2.Text = "さんが"

        ' m_LOCAL_MSG(12) is the returned text, so LOCAL_MSG_Set must have run before any return.
        lbl_action.Text = m_LOCAL_MSG(12)
    End Sub

    '2006.03.02
    Private Function M_H(ByVal IN_BookNo As Double, ByVal IN_Connection As String) As Boolean
        ' Only rows still flagged 1 for this book change, so calling this again for a returned
        ' book updates nothing. Errors go to SPJr_ERR.txt with the suffix ":M_H" and give False.
        Dim cnKanendo As New SqlClient.SqlConnection
        Dim cmdKanendo As New SqlClient.SqlCommand
        Dim SqlKanendo_Update As String

        ' The date is a parameter, but the book number is joined into the text; for book 1234 the
        ' update sets 貸出中フラグ to 0 and writes the return date on the matching rows.
        SqlKanendo_Update = "UPDATE Ｔ＿貸出 " &
                            "SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = @HenkyakuDate " &
                            "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号= " & IN_BookNo
        Try
            cnKanendo.ConnectionString = IN_Connection
            cmdKanendo.Connection = cnKanendo
            cnKanendo.Open()
            cmdKanendo.CommandText = SqlKanendo_Update
            ' The value is a string made of a space followed by Nitiji_K's text, and Nitiji_K is
            ' the midnight value that lbl_Kasidasi_TextChanged takes from the loan-date picker.
            cmdKanendo.Parameters.AddWithValue("@HenkyakuDate", " " & Nitiji_K)
            cmdKanendo.ExecuteNonQuery()

        Catch ex As Exception
            Dim u As String
            u = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :M_H"
            Dim SR As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(u)
            SR.Close()
            If cnKanendo.State = ConnectionState.Open Then cnKanendo.Close()
            Return False
        End Try
        If cnKanendo.State = ConnectionState.Open Then cnKanendo.Close()
        ' True is returned even when no row matched, so a book with no open loan still lets
        ' Kanendo_Henkyaku go on to its delete.
        Return True
    End Function

    Private Sub txt_BooksCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_BooksCode.GotFocus

        ' Each entry box hides both date pickers when it gets focus.
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False

        ' ClearTime is copied straight into the timer's Interval; a value of 0 or less leaves the
        ' timer as it was.
        If m_gBaseInfo.ClearTime > 0 Then  'チェック：フォームクリア時間(秒)が設定されている場合
            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If

        ' While Group_Code is visible the guest box, the book box and the search button are
        ' disabled and focus jumps to txt_AllCode, so codes are typed there.
        If Group_Code.Visible = True Then
            txt_GuestCode.TabStop = False  '利用者を操作してはいけない
            txt_GuestCode.Enabled = False     'All操作ナシの時
            btn_Search.Enabled = False
            txt_BooksCode.TabStop = False  '利用者を操作してはいけない
            txt_BooksCode.Enabled = False     'All操作ナシの時
            txt_AllCode.Focus()
        Else
            ' A read-only guest box leaves the user fixed; only the book box is highlighted Khaki,
            ' and its LostFocus handler turns it White again.
            If txt_GuestCode.ReadOnly = True Then
                txt_GuestCode.TabStop = False  '利用者を操作してはいけない
                txt_GuestCode.Enabled = False
                btn_Search.Enabled = False
                txt_BooksCode.BackColor = System.Drawing.Color.Khaki
            Else
                txt_BooksCode.TabStop = True   '利用者入力を可能にする
                txt_BooksCode.Enabled = True   'All操作ナシの時
                txt_BooksCode.BackColor = System.Drawing.Color.Khaki
            End If
        End If
    End Sub

    Private Sub txt_BooksCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_BooksCode.LostFocus 'VB-Upgrade 865
        txt_BooksCode.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub txt_GuestCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_GuestCode.GotFocus
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False

        If m_gBaseInfo.ClearTime > 0 Then  'チェック：フォームクリア時間(秒)が設定されている場合
            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If

        ' Same locking as the book box handler, followed by a repaint of the history grid.
        If Group_Code.Visible = True Then
            txt_GuestCode.TabStop = False  '利用者を操作してはいけない
            txt_GuestCode.Enabled = False     'All操作ナシの時
            btn_Search.Enabled = False
            txt_BooksCode.TabStop = False  '利用者を操作してはいけない
            txt_BooksCode.Enabled = False     'All操作ナシの時
            txt_AllCode.Focus()
            '2010.10.26
            dgHistory.Refresh()
        Else
            If txt_GuestCode.ReadOnly = True Then
                txt_GuestCode.TabStop = False  '利用者を操作してはいけない
                txt_GuestCode.Enabled = False
                btn_Search.Enabled = False
            Else
                '---------------------------------------------'2011.09.16,2011.09.29
                If txt_GuestCode.Text = "" Then
                    dgHistory.Refresh()
                End If

                '---------------------------------------------
                txt_BooksCode.TabStop = True   '利用者入力を可能にする
                txt_BooksCode.Enabled = True   'All操作ナシの時
                ' The guest box is highlighted only on this editable path; the read-only path
                ' leaves its colour as it is.
                txt_GuestCode.BackColor = System.Drawing.Color.Khaki

            End If
        End If
    End Sub

    Private Sub txt_GuestCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_GuestCode.LostFocus 'VB-Upgrade 865
        txt_GuestCode.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub m_tblRental_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles m_tblRental.ColumnChanged
        ' Any column change in m_tblRental moves focus to the book box while the grid's current
        ' cell is in column 1; the test reads dgHistory, not the changed row.
        If dgHistory.CurrentCell.ColumnNumber = 1 Then
            txt_BooksCode.Focus()
        Else
        End If
    End Sub

    Private Sub dgHistory_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgHistory.MouseUp
        If m_tblRental.Rows.Count = 0 Then
            dgHistory.CaptionText = ""
        Else
            ' Selecting the current row and setting CurrentCell again to the same row and column
            ' makes a click anywhere in the grid highlight that whole row.
            dgHistory.Select(dgHistory.CurrentCell.RowNumber)
            dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, dgHistory.CurrentCell.ColumnNumber)
            ' The caption is shown only while the table has rows and is blanked when it is empty.
            dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
        End If

        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            ' Focus goes to the guest box only while it is enabled and empty, otherwise to the
            ' book box, so a click on the grid returns the cursor to the next field to fill.
            If txt_GuestCode.Enabled = True And txt_GuestCode.Text.Length = 0 Then
                txt_GuestCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If
        End If

        dgHistory.Refresh()

    End Sub

    Private Sub txt_AllCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_AllCode.GotFocus
        dtp_Now.Visible = False
        dtp_HenkouYotei.Visible = False

        ' This box only re-arms the clear timer; unlike the other two it changes no enabled or tab
        ' states.
        If m_gBaseInfo.ClearTime > 0 Then  'チェック：フォームクリア時間(秒)が設定されている場合
            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If
    End Sub

    Private Sub Timer_Clear_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Clear.Tick
        ' After FormInfoClear(True) the rows of m_tblRental are removed too, so the history grid
        ' is emptied along with the fields.
        Call FormInfoClear(True)

        '2015.10.02
        m_tblRental.Rows.Clear()
        dgHistory.Refresh()

        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            ' m_LOCAL_MSG(10) holds the loan-mode text, so in loan mode focus goes back to the
            ' guest box for the next user, otherwise to the book box.
            If lbl_Proc.Text = m_LOCAL_MSG(10) Then
                txt_GuestCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If
        End If

        ' Mssage gets T_LibraryMessage back, replacing any reservation or error text left on it.
        Mssage.Text = T_LibraryMessage

    End Sub

    '2011.09.22
    Private Sub lbl_Kasidasi_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_Kasidasi.TextChanged
        ' Text that is not a date leaves dtp_Now and Nitiji_K unchanged.
        If IsDate(lbl_Kasidasi.Text) Then
            WK_Year = CInt(CDate(lbl_Kasidasi.Text).Year)
            WK_Month = CInt(CDate(lbl_Kasidasi.Text).Month)
            WK_Day = CInt(CDate(lbl_Kasidasi.Text).Day)
            ' Rebuilding from year, month and day drops the time, so a label holding a date at
            ' 15:20 gives that date at 00:00.
            dtp_Now.Value = New DateTime(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            ' With Option Strict Off the Date is turned into its string and used as the format
            ' text, so the picker shows that fixed text.
            dtp_Now.CustomFormat = dtp_Now.Value
            ' Nitiji_K is the value M_H writes as the return date.
            Nitiji_K = dtp_Now.Value
        End If
    End Sub

    Private Sub lbl_Yotei_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_Yotei.TextChanged 'VB-Upgrade 990

        If IsDate(lbl_Yotei.Text) Then
            WK_Year = CInt(CDate(lbl_Yotei.Text).Year)
            WK_Month = CInt(CDate(lbl_Yotei.Text).Month)
            WK_Day = CInt(CDate(lbl_Yotei.Text).Day)
            dtp_HenkouYotei.Value = New DateTime(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            dtp_HenkouYotei.CustomFormat = dtp_HenkouYotei.Value
            ' Nitiji_H takes the picker value as text, and then every 元 in that text is replaced
            ' by 1.
            Nitiji_H = dtp_HenkouYotei.Value
            Nitiji_H = Replace(Nitiji_H, "元", "1")
        End If
    End Sub

    ''' <summary>
    ''' Walks the user's reservations oldest first; for each where CheckYoyakuFirstData says the
    ''' user heads the queue, adds 1 to Y_cnt, shows the count in txt_Torioki and sets Yoyaku_f to
    ''' 1. Y_cnt is not reset here, so the caller decides where counting starts.
    ''' </summary>
    Private Sub GetFirstYoyakuData(ByVal IN_USER_NO As Double)
        Dim SqlFindFirstYoyakuData As String
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim StartTime As Integer

        StartTime = System.Environment.TickCount

        SqlFindFirstYoyakuData = "SELECT Ｔ＿予約.予約日, "
        SqlFindFirstYoyakuData &= "Ｔ＿予約.生徒番号, "
        SqlFindFirstYoyakuData &= "Ｔ＿予約.ID, "
        SqlFindFirstYoyakuData &= "Ｔ＿図書詳細.書名, "
        SqlFindFirstYoyakuData &= "Ｔ＿図書.登録番号 "
        SqlFindFirstYoyakuData &= "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        SqlFindFirstYoyakuData &= "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        ' Here the join to Ｑ＿蔵書_貸出中 is not filtered, so books on loan are listed too; the
        ' not-on-loan test is left to CheckYoyakuFirstData.
        SqlFindFirstYoyakuData &= "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        SqlFindFirstYoyakuData &= "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        ' HAVING keeps only this user's rows whose book has 除籍フラグ, 不明図書フラグ and 帯出禁止フラグ all 0.
        SqlFindFirstYoyakuData &= "HAVING (((Ｔ＿予約.生徒番号)=" & IN_USER_NO & ") AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        SqlFindFirstYoyakuData &= "ORDER BY Ｔ＿予約.予約日"

        Try
            SQL.CommandText = SqlFindFirstYoyakuData
            ' The shared Cn is opened only when closed, and the Finally closes it, so a caller
            ' that had Cn open finds it closed afterwards.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
                System.Diagnostics.Debug.WriteLine("GetFirstYoyakuData_Open：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")
                StartTime = System.Environment.TickCount
            End If
            dr = SQL.ExecuteReader()
            System.Diagnostics.Debug.WriteLine("GetFirstYoyakuData_Read：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")

            While dr.Read = True
                ' CheckYoyakuFirstData opens its own connection, which lets it query while dr is
                ' still reading on Cn.
                If CheckYoyakuFirstData(dr.Item("生徒番号"), dr.Item("ID")) = True Then
                    If m_gBaseInfo.ReserveIndication = 1 Then
                        ' Flag 0 shows only the held text, flag 1 adds title and book number; any
                        ' other value changes no message, and all cases still count the book.
                        Select Case m_gBaseInfo.ReserveIndicationFlag
                            Case (0)
                                Mssage.Text = m_LOCAL_MSG(31)
                                Call Chenge_Color(5, 0)
                            Case (1)
                                Mssage.Text = ""
                                ' Titles over 16 characters are cut to 15: a 20-character title
                                ' shows its first 15, while a 16-character title is shown whole.
                                If Len(CStr(dr.Item("書名"))) > 16 Then
                                    Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(dr.Item("書名")).Substring(0, 15) & " / " & CStr(dr.Item("登録番号"))
                                Else
                                    Mssage.Text = m_LOCAL_MSG(31) & "/ " & CStr(dr.Item("書名")) & " / " & CStr(dr.Item("登録番号"))
                                End If

                                Call Chenge_Color(5, 0)
                        End Select
                        Y_cnt = Y_cnt + 1
                        txt_Torioki.Text = CStr(Y_cnt)
                        Yoyaku_f = 1
                    End If
                End If
            End While

        Catch ex As Exception
            Dim u As String
            u = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :"
            Dim SR As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(u)
            SR.Close()
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when the oldest reservation for IN_BOOK_ID, among those whose book has no
    ''' on-loan row, belongs to IN_USER_NO. Both numbers are compared as Double, so "0012" and "12"
    ''' match.
    ''' </summary>
    Private Function CheckYoyakuFirstData(ByVal IN_USER_NO As String, ByVal IN_BOOK_ID As String) As Boolean
        Dim cnCheck As New SqlClient.SqlConnection
        Dim cmd As New SqlClient.SqlCommand
        Dim SqlCheckYoyakuFirstData As String
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim StartTime As Integer

        StartTime = System.Environment.TickCount

        SqlCheckYoyakuFirstData = "SELECT Ｔ＿予約.予約日, "
        SqlCheckYoyakuFirstData &= "Ｔ＿予約.生徒番号, "
        SqlCheckYoyakuFirstData &= "Ｔ＿予約.ID, "
        SqlCheckYoyakuFirstData &= "Ｔ＿図書詳細.書名, "
        SqlCheckYoyakuFirstData &= "Ｔ＿図書.登録番号 "
        SqlCheckYoyakuFirstData &= "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        SqlCheckYoyakuFirstData &= "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        SqlCheckYoyakuFirstData &= "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        ' The Is Null test keeps only reservations with no matching on-loan row, so a book still
        ' out gives no rows and the result is False.
        SqlCheckYoyakuFirstData &= "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        SqlCheckYoyakuFirstData &= "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        SqlCheckYoyakuFirstData &= "HAVING (((Ｔ＿予約.ID)=@BookId) AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        SqlCheckYoyakuFirstData &= "ORDER BY Ｔ＿予約.予約日"

        Try
            cmd.CommandText = SqlCheckYoyakuFirstData
            cmd.Parameters.AddWithValue("@BookId", IN_BOOK_ID)
            If cnCheck.State = ConnectionState.Closed Then
                cnCheck.ConnectionString = m_Connection
                cmd.Connection = cnCheck
                cnCheck.Open()
                System.Diagnostics.Debug.WriteLine("CheckYoyakuFirstData：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")
                StartTime = System.Environment.TickCount
            End If

            dr = cmd.ExecuteReader()
            ' Only the first row, the oldest reservation, is checked; Exit Function inside the Try
            ' still runs the Finally, which closes the reader and the connection.
            While dr.Read = True
                If CDbl(IN_USER_NO) = CDbl(dr.Item("生徒番号")) Then
                    CheckYoyakuFirstData = True
                Else
                    CheckYoyakuFirstData = False
                End If
                Exit Function
            End While

            ' With no rows at all the result is False.
            If dr.HasRows = False Then
                CheckYoyakuFirstData = False
            Else
                CheckYoyakuFirstData = True
            End If

        Catch ex As Exception
            Dim u As String
            u = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :"
            Dim SR As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(u)
            SR.Close()
            ' An error is logged to SPJr_ERR.txt and counts as the user not being first.
            CheckYoyakuFirstData = False
        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
            If cnCheck.State = ConnectionState.Open Then cnCheck.Close()
        End Try
    End Function

    '利用者・資料のメッセージ配列
    Private Sub LOCAL_MSG_Set()
        ' Mode 0 fills hiragana wording and any other value kanji wording, with the same index
        ' meaning the same thing in both; index 4 is set in neither branch.
        Select Case m_School_Mode
            Case (0)
                m_LOCAL_MSG(0) = "ばんごう"
                m_LOCAL_MSG(1) = "本のなまえ"
                m_LOCAL_MSG(2) = "ぶんるい"
                m_LOCAL_MSG(3) = "かりた日"
                m_LOCAL_MSG(5) = "かえした日"
                m_LOCAL_MSG(6) = ""
                m_LOCAL_MSG(7) = "かえす日"
                m_LOCAL_MSG(8) = ""             '2012.10.25
                m_LOCAL_MSG(9) = ""             '2012.10.25
                ' Entries 10 and 11 are compared with lbl_Proc.Text in this class, so lbl_Proc
                ' must hold exactly these strings for those branches to run.
                m_LOCAL_MSG(10) = "本をかりる"
                m_LOCAL_MSG(11) = "本をかえす"
                m_LOCAL_MSG(12) = "かえしました。"      '2011.04.05
                m_LOCAL_MSG(13) = "かりました。"        '2011.04.05
                m_LOCAL_MSG(14) = "ばんごうのせいとはいません。"
                m_LOCAL_MSG(15) = "りれきひょうじにしっぱいしました。"
                m_LOCAL_MSG(16) = "すうじでにゅうりょくしてください。"
                m_LOCAL_MSG(17) = "ばんごうの本はありません。"
                m_LOCAL_MSG(18) = "この本は、よやくされています。"
                m_LOCAL_MSG(19) = "さんのへんきゃく日をのばしました。"
                m_LOCAL_MSG(20) = "この本は、かしだすことができません。"
                m_LOCAL_MSG(21) = "この本は、かしだされていません。"
                m_LOCAL_MSG(22) = "せいとばんごう・ほんのばんごうがありません。"
                m_LOCAL_MSG(23) = "へんきゃくしょりをおこないます。"          '2011.04.05
                m_LOCAL_MSG(24) = "へんきゃくしょりができていないため、かしだすことができません。"
                m_LOCAL_MSG(25) = "きょうかえした本は、かしだせません。"
                m_LOCAL_MSG(26) = "かりることのできるさっすうをこえています。"
                m_LOCAL_MSG(27) = "かしだせません。"
                m_LOCAL_MSG(28) = "きげんをオーバーしている本があります。"
                m_LOCAL_MSG(29) = "さくねんにかりたままの本があります。"
                m_LOCAL_MSG(30) = "へんきゃく日オーバー"
                m_LOCAL_MSG(31) = "とりおきあり"
                '2010.01.25本が返却されました - 返却処理したときの表示を変更
                m_LOCAL_MSG(32) = "よやくされている本がへんきゃくされました。"
                m_LOCAL_MSG(33) = "さつめ"              '2011.09.22
                '-----------------------------------------------------------------
            Case Else
                m_LOCAL_MSG(0) = "登録番号"
                m_LOCAL_MSG(1) = "書　名"
                m_LOCAL_MSG(2) = "請求番号"
                m_LOCAL_MSG(3) = "貸出日"
                m_LOCAL_MSG(5) = "返却日"
                m_LOCAL_MSG(6) = "状況"
                m_LOCAL_MSG(7) = "返却予定日"
                m_LOCAL_MSG(8) = "延長"         '2012.10.25
                m_LOCAL_MSG(9) = "取消"         '2012.10.25
                m_LOCAL_MSG(10) = "貸出"
                m_LOCAL_MSG(11) = "返却"
                m_LOCAL_MSG(12) = "返しました。"      '2011.04.05
                m_LOCAL_MSG(13) = "借りました。"        '2011.04.05
                m_LOCAL_MSG(14) = "該当する利用者が存在しません。"
                m_LOCAL_MSG(15) = "貸出履歴の表示に失敗しました。"
                m_LOCAL_MSG(16) = "数値を入力してください。"
                m_LOCAL_MSG(17) = "該当する本が存在しません。"
                m_LOCAL_MSG(18) = "この本は、予約されています。"
                m_LOCAL_MSG(19) = "さんの返却期限を延長しました。"
                m_LOCAL_MSG(20) = "この本は貸し出せない本です。"
                m_LOCAL_MSG(21) = "この本は貸し出されていません。"
                m_LOCAL_MSG(22) = "該当する番号は、利用者・本にありません。"
                m_LOCAL_MSG(23) = "返却処理をおこないます。"          '2011.04.05
                m_LOCAL_MSG(24) = "返却処理ができていないため、貸出すことができません。"
                m_LOCAL_MSG(25) = "今日返した本は、貸出せません。"
                m_LOCAL_MSG(26) = "貸出冊数の制限をこえています。"
                m_LOCAL_MSG(27) = "貸し出せません。"
                m_LOCAL_MSG(28) = "返却期限をオーバーしている本があります。"
                m_LOCAL_MSG(29) = "前年度の貸出本があります。"
                m_LOCAL_MSG(30) = "返却予定日オーバー"
                m_LOCAL_MSG(31) = "取り置きあり"
                m_LOCAL_MSG(32) = "予約されている本が返却されました。"
                m_LOCAL_MSG(33) = "冊目"              '2011.09.22
        End Select

    End Sub

    Private Sub dtp_HenkouYotei_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_HenkouYotei.GotFocus
        ' Sends Alt+Down, which opens the picker's drop-down calendar as soon as the picker gets
        ' focus.
        SendKeys.Send("%{DOWN}")
    End Sub

    ''' <summary>
    ''' Counts every Ｔ＿予約 row for the student number on the shared Cn, reading through the
    ''' form-level dr. COUNT(*) gives one row, whose text becomes an Integer through Option Strict
    ''' Off; an error shows a message box and gives 0.
    ''' </summary>
    Private Function GetYoyakuCount(ByVal IN_STUDENT_NO As Double) As Integer
        Dim SqlGetYoyakuCount As String
        Dim StartTime As Integer
        StartTime = System.Environment.TickCount
        SqlGetYoyakuCount = "SELECT COUNT(*) "
        SqlGetYoyakuCount &= "FROM Ｔ＿予約 "
        SqlGetYoyakuCount &= "WHERE 生徒番号=" & IN_STUDENT_NO
        Try
            SQL.CommandText = SqlGetYoyakuCount
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                GetYoyakuCount = 0
                ' Exit Function inside the Try still runs the Finally, so dr and Cn are closed
                ' here too.
                Exit Function
            Else
                dr.Read()

                System.Diagnostics.Debug.WriteLine("GetYoyakuCountXXXXXX：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")

                GetYoyakuCount = dr.Item(0).ToString
            End If

        Catch ex As Exception
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            MessageBox.Show(ex.ToString & " :frm21_Rental_GetYoyakuCount")
            GetYoyakuCount = 0
        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    '今日の貸出件数を取得する
    Private Function GetRentalCntToday() As Integer
        Dim SqlGetYoyakuCount As String
        Dim StartTime As Integer
        StartTime = System.Environment.TickCount


        ' Counts today's Ｔ＿貸出 rows on the shared Cn, comparing 貸出年月日 with today written as a
        ' yyyy/MM/dd string literal; an error shows a message box and gives 0.
        SqlGetYoyakuCount = "SELECT COUNT(*) "
        SqlGetYoyakuCount &= "FROM Ｔ＿貸出 "
        SqlGetYoyakuCount &= "WHERE 貸出年月日='" & Format(Now, "yyyy/MM/dd") & "' "
        Try
            SQL.CommandText = SqlGetYoyakuCount
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            System.Diagnostics.Debug.WriteLine("GetRentalCntTodayXXXXXX_Open：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")

            dr = SQL.ExecuteReader()
            If dr.HasRows = False Then
                GetRentalCntToday = 0
                Exit Function
            Else
                dr.Read()

                System.Diagnostics.Debug.WriteLine("GetRentalCntTodayXXXXXX_Read：" & (System.Environment.TickCount - StartTime).ToString & "ミリ秒")
                GetRentalCntToday = dr.Item(0).ToString
            End If

        Catch ex As Exception
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            MessageBox.Show(ex.ToString & " :frm21_Rental_GetRentalCntToday")
            GetRentalCntToday = 0
        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Moves dtNow one day ahead and hands it back at midnight: an afternoon time becomes 00:00 on
    ''' the next day, and STR_DATES_RETURN gets that day as yyyy/MM/dd. Both parameters are ByRef,
    ''' so the caller's variables change.
    ''' </summary>
    Private Sub GetWeek(ByRef STR_DATES_RETURN As String, ByRef dtNow As Date)
        '2015.10.02
        STR_DATES_RETURN = Format(Microsoft.VisualBasic.DateAndTime.DateAdd(DateInterval.Day, 1, dtNow), "yyyy/MM/dd")
        dtNow = CDate(STR_DATES_RETURN)
    End Sub

    '2018.03.15
    '予約日変更のために実行
    Private Function YoyakuBook2(ByVal BookNo As Double) As String
        Dim cnYoyaku As New SqlClient.SqlConnection
        Dim cmdYoyaku As New SqlClient.SqlCommand
        Dim SqlCheckYoyakuData As String
        Dim drYoyaku As SqlClient.SqlDataReader = Nothing

        ' Reads the reservations for the book number oldest first and compares the first row's
        ' 生徒番号 with Riyousya_Ck as text; the result is the string "True" or "False", not a
        ' Boolean.
        SqlCheckYoyakuData = "SELECT Ｔ＿予約.予約日, Ｔ＿予約.生徒番号  "
        SqlCheckYoyakuData &= "FROM Ｔ＿予約 LEFT JOIN Ｔ＿図書 ON Ｔ＿予約.ID = Ｔ＿図書.ID "
        SqlCheckYoyakuData &= "WHERE Ｔ＿図書.登録番号 = "
        SqlCheckYoyakuData &= BookNo & " "
        SqlCheckYoyakuData &= " ORDER BY Ｔ＿予約.予約日 ASC"

        Try
            cnYoyaku.ConnectionString = m_Connection
            cmdYoyaku.Connection = cnYoyaku
            cmdYoyaku.CommandText = SqlCheckYoyakuData

            cnYoyaku.Open()

            drYoyaku = cmdYoyaku.ExecuteReader


            ' With no reservation Read returns False and the Item read raises, so the Catch shows
            ' a message box and returns "False".
            drYoyaku.Read()
            If Riyousya_Ck = CStr(drYoyaku.Item("生徒番号")) Then
                YoyakuBook2 = CStr(True)
            Else
                YoyakuBook2 = CStr(False)
            End If

        Catch ex As Exception
            If drYoyaku IsNot Nothing Then drYoyaku.Close()
            If cnYoyaku.State = ConnectionState.Open Then cnYoyaku.Close()
            MessageBox.Show(ex.ToString & " :CheckYoyakuFirstData")
            YoyakuBook2 = CStr(False)
        Finally
            If drYoyaku IsNot Nothing Then drYoyaku.Close()
            If cnYoyaku.State = ConnectionState.Open Then cnYoyaku.Close()
        End Try

    End Function 'これは予約日変更に必要

End Class
