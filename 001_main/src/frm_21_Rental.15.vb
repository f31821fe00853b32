' Handles the reservation and undo work of the rental form. It announces the earliest reservation
' waiting on a returned book, resolves a book's detail ID, shows a borrower's stored message,
' cancels a reservation, and reverts the last loan or return. GetYoyakuData saves a reservation
' into Yoyaku_Before before delYoyaku deletes it, and RestorYoyakuData reinserts that saved copy
' when Delbefore cancels a loan; the sentinel date in Yoyaku_Before means nothing is held. Several
' methods share the form-level command SQL, connection Cn and reader dr, opening Cn only when it
' is closed and closing it in Finally, so a called method can hand the connection back closed.
' Errors are appended to SPJr_ERR.txt and not rethrown, and the date picker handlers derive the
' due date and choose which box gets focus.
Imports System.Data.SqlClient
Imports clsCommon2

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    'ログ用

    Private Function YoyakuBook(ByVal BookNo As Double) As Object

        '貸出中の本が存在するかのチェック
        Dim SQL As String
        ' Local connection and command, separate from the form-level Cn and SQL used by
        ' CreateMessage and the reservation methods.
        Dim Cn As New SqlConnection
        Dim Cm As New SqlCommand

        ' Lists reservations for the book's title, reached through the detail ID, whose loan row
        ' for this registration number is not on loan; the student join is LEFT so a reservation
        ' without a matching student still appears, and ISNULL turns four of its missing fields
        ' into empty strings.
        SQL = "SELECT Ｔ＿貸出.登録番号"
        SQL = SQL & ", Ｔ＿予約.ID"
        SQL = SQL & ", Ｔ＿貸出.貸出中フラグ"
        SQL = SQL & ", ISNULL(Ｔ＿生徒.学科,'') AS 学科 "
        SQL = SQL & ", ISNULL(Ｔ＿生徒.学年,'')AS 学年"
        SQL = SQL & ", ISNULL(Ｔ＿生徒.クラス,'')AS クラス"
        SQL = SQL & ", ISNULL(Ｔ＿生徒.生徒氏名,'')AS 生徒氏名"
        SQL = SQL & ", Ｔ＿生徒.ふりがな"
        SQL = SQL & ", Ｔ＿予約.予約日 "
        SQL = SQL & "FROM ((Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) INNER JOIN (Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号) ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号 "


        SQL = SQL & "WHERE Ｔ＿図書.登録番号 = @登録番号 "
        SQL = SQL & "And Ｔ＿貸出.貸出中フラグ = 0 "

        ' Grouping on every selected column collapses the duplicate rows that arise when the book
        ' has several loan rows with the flag at 0.
        SQL = SQL & "GROUP BY Ｔ＿貸出.登録番号"
        SQL = SQL & ", Ｔ＿予約.ID"
        SQL = SQL & ", Ｔ＿貸出.貸出中フラグ"
        SQL = SQL & ", Ｔ＿図書.登録番号"
        SQL = SQL & ", Ｔ＿生徒.学科"
        SQL = SQL & ", Ｔ＿生徒.学年"
        SQL = SQL & ", Ｔ＿生徒.クラス"
        SQL = SQL & ", Ｔ＿生徒.生徒氏名"
        SQL = SQL & ", Ｔ＿生徒.ふりがな"
        SQL = SQL & ", Ｔ＿予約.予約日"
        ' Oldest reservation first, so the single row read below is the earliest reserver.
        SQL = SQL & " ORDER BY Ｔ＿予約.予約日 ASC"

        Try
            Cn.ConnectionString = m_Connection
            Cm.Connection = Cn
            Cm.CommandText = SQL
            ' Registration numbers travel as Float to match the Double argument.
            Cm.Parameters.Add(New SqlParameter("@登録番号", SqlDbType.Float))
            Cm.Parameters.Item("@登録番号").Value = BookNo

            Cn.Open()

            ' dr is the form-level reader shared with the other methods, not a local.
            dr = Cm.ExecuteReader

            ' No reservation waits on this book: return at once without touching the message.
            If dr.HasRows = False Then
                Return True
            End If

            dr.Read()
            '予約データの表示
            If m_gBaseInfo.ReserveIndication_Name = False Then
                ' With name display turned off, the reserver is masked with asterisks and only the
                ' reservation date is real.
                Mssage.Text = "予約資料が返却されました。 予約日 " & _
                Format(dr("予約日"), "yyyy/MM/dd") & _
                " 予約者 ＊＊年 ＊＊＊組 ＊＊＊＊＊＊"

            Else

                ' Grade empty or zero and class empty gives the name alone; the later branches add
                ' the class, the grade, or both, depending on which of the two is present.
                If (((CStr(dr("学年")) = 0) Or IsNull(CStr(dr("学年"))))) And IsNull(CStr((dr("クラス")))) Then
                    Mssage.Text = "予約資料が返却されました。 予約日 " & _
                    Format(dr("予約日"), "yyyy/MM/dd") & _
                    " 予約者 " & CStr(dr("生徒氏名"))
                ElseIf CStr((dr("学年"))) = 0 Or IsNull((CStr((dr("学年"))))) Then
                    ' Grade missing but class present: class and name.
                    Mssage.Text = "予約資料が返却されました。 予約日 " & _
                    Format(dr("予約日"), "yyyy/MM/dd") & _
                    " 予約者 " & CStr(dr("クラス")) & "組 " & CStr(dr("生徒氏名"))
                ElseIf IsNull(CStr((dr("クラス")))) Then
                    ' Class missing but grade present: grade and name.
                    Mssage.Text = "予約資料が返却されました。 予約日 " & _
                    Format(dr("予約日"), "yyyy/MM/dd") & _
                    " 予約者 " & CStr(dr("学年")) & "年 " & CStr(dr("生徒氏名"))
                Else
                    ' Both present, e.g. grade 2 and class 3 give "2年 3組 " before the name.
                    Mssage.Text = "予約資料が返却されました。 予約日 " & _
                    Format(dr("予約日"), "yyyy/MM/dd") & _
                    " 予約者 " & CStr(dr("学年")) & "年 " & CStr(dr("クラス")) & "組 " & CStr(dr("生徒氏名"))
                End If
            End If

            '一括貸し出しON
            If Group_Code.Visible = True Then
                ' In bulk lending mode the cursor goes to the bulk code box, otherwise back to the
                ' book code box for the next scan.
                txt_AllCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If


        Catch oExcept As Exception
            ' The error, with a timestamp and the method name, is appended to SPJr_ERR.txt in the
            ' startup folder using the system default encoding; nothing is shown to the user.
            Dim strErr As String = vbCrLf & vbCrLf & Now() & ":" & oExcept.ToString & " :YoyakuBook"
            Dim w As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            w.Write(strErr)
            w.Close()
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            ' Finally still runs after Exit Function, so its guarded closes run on this path too.
            Exit Function
        Finally

            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try
    End Function


    ''' <summary>
    ''' Resolves a registration number to its book detail ID through the book table.
    ''' </summary>
    Private Function YoyakuID(ByVal BookNo As Double) As Double

        '登録番号からIDを取ってくる
        Dim SQL As String
        Dim Cn As New SqlConnection
        Dim Cm As New SqlCommand

        SQL = "SELECT Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "
        SQL = SQL & "FROM Ｔ＿図書 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        SQL = SQL & "WHERE Ｔ＿図書.登録番号 = @登録番号 " & vbCrLf
        ' Grouping removes duplicate number/ID pairs so the single row read is representative.
        SQL = SQL & "GROUP BY Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "

        Try
            Cn.ConnectionString = m_Connection
            Cm.Connection = Cn
            Cm.CommandText = SQL
            Cm.Parameters.Add(New SqlParameter("@登録番号", SqlDbType.Float))
            Cm.Parameters.Item("@登録番号").Value = BookNo

            Cn.Open()

            dr = Cm.ExecuteReader

            If dr.HasRows = False Then
                Return -1
            End If

            dr.Read()
            ' The ID is stored in BOOKID, not returned; the return value is -1 when no row
            ' matches or the lookup fails.
            BOOKID = CDbl(CInt(dr("ID")).ToString())

        Catch oExcept As Exception
            Dim strErr As String = vbCrLf & vbCrLf & Now() & ":" & oExcept.ToString & " :YoyakuID"
            Dim w As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            w.Write(strErr)
            w.Close()
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Return -1
        Finally

            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Shows the stored message for the previous borrower in m_strBeforeGuest, using the form-level
    ''' command and connection; during class lending the current message is left as it is.
    ''' </summary>
    Private Function CreateMessage() As String

        Dim strSql As String

        If m_strBeforeGuest <> "" Then
            ' Borrower number 0 outside class lending clears the message and stops, while an empty
            ' m_strBeforeGuest stops without touching it.
            If CDbl(m_strBeforeGuest) = 0 And lbl_Simei2.Text <> "*クラス貸出*" Then
                Mssage.Text = "" : Exit Function
            End If

            strSql = "SELECT Ｔ＿メッセージ.メッセージ "
            strSql = strSql & "FROM Ｔ＿メッセージ "
            ' Only the message row with ID 1 is read for the borrower.
            strSql = strSql & "WHERE ID=1 AND Ｔ＿メッセージ.生徒番号 = "
            strSql = strSql & "@生徒番号 "
            strSql = strSql & "GROUP BY Ｔ＿メッセージ.メッセージ"
        Else
            Exit Function
        End If

        Try
            SQL.CommandText = strSql
            ' The shared command may still hold parameters from an earlier call, so they are
            ' cleared before this one is added.
            SQL.Parameters.Clear()
            SQL.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            SQL.Parameters.Item("@生徒番号").Value = CDbl(m_strBeforeGuest)
            ' The connection is attached to the command only when it was closed; an already open
            ' Cn is reused as is.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader

            ' No stored message: the current text stays unchanged.
            If dr.HasRows = False Then
                Return True
            End If
            dr.Read()

            ' Both branches do the same thing, so any borrower outside class lending gets the
            ' stored message in black whether or not a message was already showing.
            If Mssage.Text <> "" And lbl_Simei2.Text <> "*クラス貸出*" Then

                Mssage.Text = ""
                Mssage.Text = dr("メッセージ")
                Chenge_Color(4, 0) '黒:フォントカラー変更

            ElseIf lbl_Simei2.Text <> "*クラス貸出*" Then

                Mssage.Text = ""
                Mssage.Text = dr("メッセージ")
                Chenge_Color(4, 0) '黒:フォントカラー変更

            End If

        Catch oExcept As Exception
            Dim strErr As String = vbCrLf & vbCrLf & Now() & ":" & oExcept.ToString & " :CreateMessage"
            Dim w As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            w.Write(strErr)
            w.Close()
            ' Unlike the other methods here, this failure is also shown in a message box.
            MessageBox.Show(oExcept.ToString & ":CreateMessage")
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Exit Function
        Finally

            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            ' Clearing in Finally leaves the shared command without parameters for its next user.
            SQL.Parameters.Clear()

        End Try
    End Function


    '予約台帳の予約を解除（削除）する
    Private Sub delYoyaku()

        ' Works on the fields delId and delRiyousya, which must be set before the call; the
        ' reservation is saved first so a later undo can put it back.
        Dim strSql As String

        strSql = "DELETE "
        strSql = strSql & "FROM Ｔ＿予約 "
        strSql = strSql & "WHERE Ｔ＿予約.ID=@ID AND Ｔ＿予約.生徒番号=@生徒番号"

        'Connection および　Command オブジェクトの設定
        SQL.CommandText = strSql
        If Cn.State = ConnectionState.Closed Then
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            Cn.Open()
        End If

        Try

            '削除前のデータを保持
            GetYoyakuData(CStr(delRiyousya), CStr(delId))
            ' GetYoyakuData closes Cn in its Finally and clears the parameters, so the connection
            ' is reopened and the delete text set again before the parameters are added.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            SQL.CommandText = strSql

            SQL.Parameters.Add(New SqlParameter("@ID", SqlDbType.Int))
            SQL.Parameters.Item("@ID").Value = delId

            SQL.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            SQL.Parameters.Item("@生徒番号").Value = delRiyousya

            'データベース更新を実行
            SQL.ExecuteNonQuery()
            SQL.Parameters.Clear()

        Catch ex As Exception
            Dim strErr As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :delYoyaku"
            Dim w As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            w.Write(strErr)
            w.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()

        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

        ' Runs after the Try even when the delete failed, refreshing the guest's first
        ' reservation; CreateMessage then fills the message only if that left it empty.
        GetFirstYoyakuData(txt_GuestCode.Text)
        '表示されている利用者のメッセージを持ってくる
        If Mssage.Text = "" Then CreateMessage()

    End Sub

    ''' <summary>
    ''' Saves one reservation of a borrower for a book into Yoyaku_Before so RestorYoyakuData can
    ''' reinsert it later.
    ''' </summary>
    Private Function GetYoyakuData(ByVal IN_STUDENT_NO As Double, _
                                   ByVal IN_BOOK_ID As Double) As String

        Dim strSql As String = ""

        strSql = "SELECT 予約日, "
        strSql = strSql & "ID, "
        strSql = strSql & "生徒番号 "
        strSql = strSql & "FROM Ｔ＿予約 "
        strSql = strSql & "WHERE 生徒番号= "
        strSql = strSql & "@生徒番号 "
        strSql = strSql & "AND ID= "
        strSql = strSql & "@ID "
        strSql = strSql & "ORDER BY 予約日 ASC "

        ' The saved copy is reset to the sentinel date and zeros before the query, so no match or
        ' a failure leaves "nothing saved" rather than stale data.
        Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
        Yoyaku_Before.Yoyaku_ID = 0
        Yoyaku_Before.Yoyaku_UserNo = 0
        Try

            SQL.CommandText = strSql
            SQL.Parameters.Clear()
            SQL.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            SQL.Parameters.Item("@生徒番号").Value = IN_STUDENT_NO
            SQL.Parameters.Add(New SqlParameter("@ID", SqlDbType.Float))
            SQL.Parameters.Item("@ID").Value = IN_BOOK_ID
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader

            '取得できなかった場合は抜ける
            If dr.HasRows = False Then
                Return False
            End If

            ' With several matches the earliest reservation date wins because of the ascending
            ' order.
            dr.Read()
            Yoyaku_Before.Yoyaku_Date = dr("予約日")
            ' ID and borrower are taken from the arguments, not from the row.
            Yoyaku_Before.Yoyaku_ID = CInt(IN_BOOK_ID)
            Yoyaku_Before.Yoyaku_UserNo = IN_STUDENT_NO
        Catch ex As Exception
            Dim strErr As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :"
            Dim w As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            w.Write(strErr)
            w.Close()
            Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
            Yoyaku_Before.Yoyaku_ID = 0
            Yoyaku_Before.Yoyaku_UserNo = 0
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Exit Function
        Finally
            If dr IsNot Nothing Then dr.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            SQL.Parameters.Clear()
        End Try
    End Function


    ''' <summary>
    ''' Reinserts the reservation saved by GetYoyakuData.
    ''' </summary>
    Private Sub RestorYoyakuData()

        ' The sentinel date means GetYoyakuData found no row, or nothing has been saved since the
        ' last reset.
        If DateTime.Compare(Yoyaku_Before.Yoyaku_Date, DateValue("1900/01/01 0:00:00")) = 0 Then Exit Sub

        Dim strSql As String

        strSql = "INSERT INTO Ｔ＿予約 ("
        strSql = strSql & "予約日,"
        strSql = strSql & "ID, "
        strSql = strSql & "生徒番号) "

        strSql = strSql & "VALUES("
        strSql = strSql & "@予約日, "

        strSql = strSql & "@ID,"
        strSql = strSql & "@生徒番号"
        strSql = strSql & ")"

        Try

            'Connection および　Command オブジェクトの設定
            SQL.CommandText = strSql
            SQL.Parameters.Clear()
            SQL.Parameters.Add(New SqlParameter("@予約日", SqlDbType.NVarChar))
            ' The date is sent as the text of DateTime.ToString, so its format follows the current
            ' culture and the database must accept that text for the date column.
            SQL.Parameters.Item("@予約日").Value = Yoyaku_Before.Yoyaku_Date.ToString
            SQL.Parameters.Add(New SqlParameter("@ID", SqlDbType.Float))
            SQL.Parameters.Item("@ID").Value = Yoyaku_Before.Yoyaku_ID
            SQL.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            SQL.Parameters.Item("@生徒番号").Value = Yoyaku_Before.Yoyaku_UserNo
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            'データベース更新を実行
            SQL.ExecuteNonQuery()

        Catch ex As Exception
            Dim strErr As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :RestorYoyakuData"
            Dim w As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            w.Write(strErr)
            w.Close()
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Exit Sub
        Finally
            ' Finally runs even after Exit Sub in the Catch, so the saved copy is cleared whether
            ' or not the insert worked and is restored at most once.
            Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
            Yoyaku_Before.Yoyaku_ID = 0
            Yoyaku_Before.Yoyaku_UserNo = 0
            If Cn.State = ConnectionState.Open Then Cn.Close()
            SQL.Parameters.Clear()
        End Try
    End Sub

    '更新済データを事前取得データに更新
    Private Sub Delbefore()

        ' These locals named SQL and Cn hide the form-level command and connection inside this
        ' method, so RestorYoyakuData below runs on the form-level connection, not this one.
        Dim SQL As String = ""
        Dim Cn As New SqlConnection
        Dim Cm As New SqlCommand

        ' No previous operation recorded means nothing to undo.
        If m_strBeforeGuest = "" Then Exit Sub

        ' The label of the previous action picks the statement, and either of two labels is
        ' accepted for each action.
        Select Case m_strBeforeSyori

            ' Undoing a loan deletes the loan row for that borrower and book made on the recorded
            ' processing date.
            Case "貸出", "本をかりる"
                SQL = "DELETE "
                SQL = SQL & "FROM Ｔ＿貸出 "
                SQL = SQL & "WHERE Ｔ＿貸出.生徒番号="
                SQL = SQL & "@生徒番号 "
                SQL = SQL & "AND Ｔ＿貸出.登録番号="
                SQL = SQL & "@登録番号 "
                SQL = SQL & "AND Ｔ＿貸出.貸出年月日="
                SQL = SQL & "@処理日"

            ' The row is matched by the recorded return date, book and borrower.
            Case "返却", "本をかえす" '返却前に戻す
                SQL = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 1, Ｔ＿貸出.返却年月日 = Null "
                SQL = SQL & "WHERE Ｔ＿貸出.返却年月日="
                SQL = SQL & "@処理日 "
                SQL = SQL & "AND Ｔ＿貸出.登録番号="
                SQL = SQL & "@登録番号 "
                SQL = SQL & "AND Ｔ＿貸出.生徒番号="
                SQL = SQL & "@生徒番号"
        End Select

        ' Any other label leaves the command text empty, so execution fails and the Catch reports
        ' that the undo could not be done.
        Try

            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                Cm.Connection = Cn
                Cn.Open()
            End If
            Cm.CommandText = SQL
            Cm.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
            Cm.Parameters.Item("@生徒番号").Value = CDbl(m_strBeforeGuest)
            Cm.Parameters.Add(New SqlParameter("@登録番号", SqlDbType.Float))
            Cm.Parameters.Item("@登録番号").Value = CDbl(m_strBeforeBookNo)
            Cm.Parameters.Add(New SqlParameter("@処理日", SqlDbType.NVarChar))
            ' The processing date goes as the text in m_strBeforeSyoribi and is compared with the
            ' date column by the database.
            Cm.Parameters.Item("@処理日").Value = m_strBeforeSyoribi

            Cm.ExecuteNonQuery()
            If m_strBeforeSyori = "貸出" Or m_strBeforeSyori = "本をかりる" Then
                '削除した貸出に予約が掛かっていれば戻す
                If DateTime.Compare(Yoyaku_Before.Yoyaku_Date, DateValue("1900/01/01")) <> 0 Then
                    RestorYoyakuData()
                End If
                Mssage.Text = m_strBeforeSimei & "さんの貸出を取り消しました。"
            Else
                Mssage.Text = m_strBeforeSimei & "さんの返却を取り消しました。"
            End If
            WriteTraceLog(Mssage.Text, Nothing)

        Catch oExcept As Exception

            Dim strErr As String = vbCrLf & vbCrLf & Now() & ":" & oExcept.ToString & " :Delbefore"
            Dim w As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            w.Write(strErr)
            w.Close()
            Mssage.Text = m_strBeforeSimei & "さんの取り消しができませんでした。"
            If Cn.State = ConnectionState.Open Then Cn.Close()

        Finally
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Reacts to a new due date: stores it, updates the label, hides the picker and moves focus.
    ''' </summary>
    Private Sub dtp_HenkouYotei_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_HenkouYotei.ValueChanged

        ' Henkyakubi(0) runs before the new date is stored in STR_DATEW_RENTAL.
        Henkyakubi(0)

        ' Stored as yyyy/MM/dd text, then parsed back so the label shows the date followed by the
        ' abbreviated weekday in parentheses.
        STR_DATEW_RENTAL = Format(dtp_HenkouYotei.Value, "yyyy/MM/dd")
        lbl_Yotei.Text = CDate(STR_DATEW_RENTAL) & Format(dtp_HenkouYotei.Value, "(ddd)")

        dtp_HenkouYotei.Visible = False

        '一括貸し出しON
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            If txt_GuestCode.Text = "" Then
                ' With no guest entered, the rental grid is emptied and rebound before asking for
                ' a guest code.
                m_tblRental.Rows.Clear()
                dgHistory.DataSource = m_tblRental
                txt_GuestCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enter closes the picker and keeps the current date.
    ''' </summary>
    Private Sub dtp_HenkouYotei_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtp_HenkouYotei.KeyPress
        If e.KeyChar = Chr(13) Then

            dtp_HenkouYotei.Visible = False

            '一括貸し出しON
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                ' Unlike ValueChanged, Enter always returns to the guest code box outside bulk
                ' lending.
                txt_GuestCode.Focus()
            End If
        End If

    End Sub

    Private Sub txt_Simei_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub txt_Simei_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Simei.TextChanged

        ' Due date is today plus the class loan period, or plus the individual period otherwise;
        ' with a period of 14 it is 14 days after today. Setting Value raises ValueChanged when the
        ' date changes, which updates lbl_Yotei.
        If txt_Simei.Text = "*クラス貸出*" Then
            ' Format followed by CDate drops the time of day, so the picker holds midnight of the
            ' due day; both periods come from the base settings.
            dtp_HenkouYotei.Value = _
            CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.ClassRentalPeriod, Now), "yyyy/MM/dd"))
        Else
            dtp_HenkouYotei.Value = _
            CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01, Now), "yyyy/MM/dd"))
        End If
        Color_Chenge()

    End Sub

End Class
