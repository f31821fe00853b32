' Loads and edits book reservations for one form through SQL Server queries. SearchUserInfo fills
' the user boxes for one student number. SearchBookInfo fills the book boxes, stores the book's ID
' in the Id field, and then calls YoyakuBookSerch, which either adds a reservation for the user
' shown in txt_Name or, with no user shown, lists every reservation on that book in tblYoyaku, the
' table Grid_Yoyaku displays. YoyakuSearch refills the same table with all reservations, narrowed
' to one book when Id is nonzero. When Flg_Yayakumei is "1", every query returns fixed placeholder
' text in place of student details, while the student-number joins and filters stay in force.
' YoyakuSearch and YoyakuBookSerch use the oConn, oCommand and oDataReader declared outside these
' methods, whereas SearchUserInfo and SearchBookInfo declare locals that hide them, since Visual
' Basic names ignore case.
Imports System.Data.SqlClient
Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds tblYoyaku from the reservations that have a matching student row, ordered by
    ''' reservation date and then book ID. The grid is rebound in Finally, so it is reattached even
    ''' when the query fails, and it then shows whatever rows were added before the error.
    ''' </summary>
    Private Sub YoyakuSearch()
        ' Unbound while it is refilled: Mono's DataGrid loses its current cell when the rows of a
        ' table it shows are cleared and added one by one.
        Grid_Yoyaku.DataSource = Nothing
        Me.tblYoyaku.Rows.Clear()

        Dim StrSQL As String
        ' Masked variant: student name, department, class, furigana and gender come back as fixed
        ' asterisk strings, and grade and attendance number come back as empty strings. The
        ' student number itself is still returned, so joins and filters behave as in the unmasked
        ' query.
        If Flg_Yayakumei = "1" Then
            StrSQL = "SELECT Ｔ＿予約.予約日, "
            StrSQL = StrSQL & "Ｔ＿予約.ID, "
            StrSQL = StrSQL & "Ｔ＿生徒.生徒番号, "
            StrSQL = StrSQL & "('******')AS 生徒氏名, "
            StrSQL = StrSQL & "('******')AS 学科, "
            StrSQL = StrSQL & "('')AS 学年, "
            StrSQL = StrSQL & "('****')AS クラス, "
            StrSQL = StrSQL & "('')AS 出席番号, "
            StrSQL = StrSQL & "'' AS 請求番号, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
            StrSQL = StrSQL & "(@ImagePath + 'Delete.jpg') AS 取消, "
            StrSQL = StrSQL & "('******')AS ふりがな, "
            StrSQL = StrSQL & "('**')AS 性別 "
            StrSQL = StrSQL & "FROM (Ｔ＿図書 INNER JOIN "
            StrSQL = StrSQL & "(Ｔ＿予約 LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
            StrSQL = StrSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
            ' Testing the joined student's number makes the LEFT JOIN act like an inner join, so a
            ' reservation whose student number has no row in Ｔ＿生徒 is dropped.
            StrSQL = StrSQL & "WHERE Ｔ＿生徒.生徒番号 Is Not Null "

            ' Id is the book ID stored by SearchBookInfo. Zero lists all reservations; otherwise,
            ' for example, Id 57 appends "AND Ｔ＿予約.ID = 57".
            If Not Id = 0 Then
                StrSQL = StrSQL & "AND Ｔ＿予約.ID = " & Id & " "
            End If

            ' Grouping on every selected column collapses identical rows that the joins may
            ' produce into one line per reservation date, book and student.
            StrSQL = StrSQL & "GROUP BY Ｔ＿予約.予約日, "
            StrSQL = StrSQL & "Ｔ＿予約.ID, "
            StrSQL = StrSQL & "Ｔ＿生徒.生徒番号, "
            StrSQL = StrSQL & "生徒氏名, "
            StrSQL = StrSQL & "学科, "
            StrSQL = StrSQL & "学年, "
            StrSQL = StrSQL & "クラス, "
            StrSQL = StrSQL & "出席番号, "
            StrSQL = StrSQL & "Ｔ＿図書詳細.書名, "
            StrSQL = StrSQL & "ふりがな, "
            StrSQL = StrSQL & "性別 "
            StrSQL = StrSQL & "ORDER BY Ｔ＿予約.予約日 ASC, "
            StrSQL = StrSQL & "Ｔ＿予約.ID ASC "
        Else
            ' Unmasked variant: each nullable student column is wrapped in ISNULL, so the CStr
            ' calls below receive '' instead of DBNull. 性別 is left unwrapped and is read with
            ' ToString in the furigana branch.
            StrSQL = "SELECT Ｔ＿予約.予約日, "
            StrSQL = StrSQL & "Ｔ＿予約.ID, "
            StrSQL = StrSQL & "Ｔ＿生徒.生徒番号, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.生徒氏名,'') AS 生徒氏名, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.学科,'') AS 学科, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.学年,'') AS 学年, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.クラス,'')AS クラス, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.出席番号,'')AS 出席番号, "
            StrSQL = StrSQL & "'' AS 請求番号, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
            StrSQL = StrSQL & "(@ImagePath + 'Delete.jpg') AS 取消, "
            StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.ふりがな,'')AS ふりがな, "
            StrSQL = StrSQL & "Ｔ＿生徒.性別 "
            StrSQL = StrSQL & "FROM (Ｔ＿図書 INNER JOIN "
            StrSQL = StrSQL & "(Ｔ＿予約 LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) ON Ｔ＿図書.ID = Ｔ＿予約.ID) "
            StrSQL = StrSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID "
            StrSQL = StrSQL & "WHERE Ｔ＿生徒.生徒番号 Is Not Null "

            If Not Id = 0 Then
                StrSQL = StrSQL & "AND Ｔ＿予約.ID = " & Id & " "
            End If

            StrSQL = StrSQL & "GROUP BY Ｔ＿予約.予約日, "
            StrSQL = StrSQL & "Ｔ＿予約.ID, "
            StrSQL = StrSQL & "Ｔ＿生徒.生徒番号, "
            StrSQL = StrSQL & "Ｔ＿生徒.生徒氏名, "
            StrSQL = StrSQL & "Ｔ＿生徒.学科, "
            StrSQL = StrSQL & "Ｔ＿生徒.学年, "
            StrSQL = StrSQL & "Ｔ＿生徒.クラス, "
            StrSQL = StrSQL & "Ｔ＿生徒.出席番号, "
            StrSQL = StrSQL & "Ｔ＿図書詳細.書名, "
            StrSQL = StrSQL & "Ｔ＿生徒.ふりがな, "
            StrSQL = StrSQL & "Ｔ＿生徒.性別 "
            StrSQL = StrSQL & "ORDER BY Ｔ＿予約.予約日 ASC, "
            StrSQL = StrSQL & "Ｔ＿予約.ID ASC "
        End If

        Try

            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = StrSQL
            ' The command object is shared with YoyakuBookSerch, so parameters are cleared first
            ' to drop a leftover @BookCode before @ImagePath is added.
            oCommand.Parameters.Clear()
            ' ImagePath may be Nothing; If(ImagePath, "") sends an empty string in its place, and
            ' the 取消 column then becomes just 'Delete.jpg'.
            oCommand.Parameters.AddWithValue("@ImagePath", If(ImagePath, ""))
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()

            ' Each reader row becomes one 15-value table row in this order: an unchecked flag,
            ' reservation date, book ID, title, call number, student number, name, department,
            ' grade, class, attendance number, delete-icon path, a second False flag, furigana and
            ' gender. The four branches differ in how call number, name, grade, furigana and
            ' gender are filled.
            Do While oDataReader.Read()
                ' A DBNull call number or furigana is stored as "" in its column, and the branch
                ' is chosen by testing both for DBNull.
                If oDataReader.Item("請求番号") Is DBNull.Value Then

                    If oDataReader.Item("ふりがな") Is DBNull.Value Then
                        ' This is the only branch that converts grade with CInt; the other three
                        ' store it as text with CStr.
                        Me.tblYoyaku.Rows.Add(New Object() {
                                                            False,
                                                            CDate(oDataReader.Item("予約日")),
                                                            CInt(oDataReader.Item("ID")),
                                                            CStr(oDataReader.Item("書名")),
                                                            "",
                                                            CStr(oDataReader.Item("生徒番号")),
                                                            CStr(oDataReader.Item("生徒氏名")),
                                                            CStr(oDataReader.Item("学科")),
                                                            CInt(oDataReader.Item("学年")),
                                                             CStr(oDataReader.Item("クラス")),
                                                             CStr(oDataReader.Item("出席番号")),
                                                             ImagePath & "Delete.jpg",
                                                             False,
                                                             "",
                                                             CStr(oDataReader.Item("性別"))}
                                                    )
                        ' AcceptChanges after each Add leaves every loaded row Unchanged, so the
                        ' table's change tracking only reflects edits made later in the grid.
                        Me.tblYoyaku.AcceptChanges()
                    Else
                        Me.tblYoyaku.Rows.Add(New Object() {
                                                            False,
                                                            CDate(oDataReader.Item("予約日")),
                                                            CInt(oDataReader.Item("ID")),
                                                            CStr(oDataReader.Item("書名")),
                                                            "",
                                                            CStr(oDataReader.Item("生徒番号")),
                                                            CStr(oDataReader.Item("生徒氏名")),
                                                            CStr(oDataReader.Item("学科")),
                                                            CStr(oDataReader.Item("学年")),
                                                             CStr(oDataReader.Item("クラス")),
                                                             CStr(oDataReader.Item("出席番号")),
                                                             ImagePath & "Delete.jpg",
                                                             False,
                                                             CStr(oDataReader.Item("ふりがな")),
                                                             CStr(oDataReader.Item("性別"))}
                                                    )
                        Me.tblYoyaku.AcceptChanges()
                    End If
                Else

                    If oDataReader.Item("ふりがな") Is DBNull.Value Then
                        Me.tblYoyaku.Rows.Add(New Object() {
                                                            False,
                                                            CDate(oDataReader.Item("予約日")),
                                                            CInt(oDataReader.Item("ID")),
                                                            CStr(oDataReader.Item("書名")),
                                                            CStr(oDataReader.Item("請求番号")),
                                                            CStr(oDataReader.Item("生徒番号")),
                                                            CStr(oDataReader.Item("生徒氏名")),
                                                            CStr(oDataReader.Item("学科")),
                                                            CStr(oDataReader.Item("学年")),
                                                             CStr(oDataReader.Item("クラス")),
                                                             CStr(oDataReader.Item("出席番号")),
                                                             ImagePath & "Delete.jpg",
                                                             False,
                                                             "",
                                                             CStr(oDataReader.Item("性別"))}
                                                    )
                        Me.tblYoyaku.AcceptChanges()
                    Else


                        ' Only this branch replaces the displayed name. In School_Mode 0 a
                        ' non-empty furigana is shown in place of 生徒氏名: it is converted to
                        ' full-width and then to hiragana, so half-width 'ｶﾅ' becomes 'カナ' and
                        ' then 'かな'. An empty furigana, or any other mode, keeps 生徒氏名.
                        Dim strFuriName As String = ""
                        Select Case School_Mode
                            Case 0
                                If oDataReader("ふりがな") Is DBNull.Value Then
                                    strFuriName = CStr(oDataReader("生徒氏名")).ToString
                                ElseIf oDataReader("ふりがな") = "" Then
                                    strFuriName = CStr(oDataReader("生徒氏名")).ToString
                                Else
                                    strFuriName = CStr(oDataReader.Item("ふりがな"))

                                    ' In masked mode the furigana is '******', which Wide turns
                                    ' into six full-width asterisks, so the masked name still
                                    ' shows only asterisks.
                                    strFuriName = StrConv(strFuriName, VbStrConv.Wide)
                                    strFuriName = StrConv(strFuriName, VbStrConv.Hiragana)
                                End If

                            Case Else
                                strFuriName = CStr(oDataReader("生徒氏名")).ToString
                        End Select

                        ' Gender is read with ToString rather than CStr because the unmasked query
                        ' leaves 性別 unwrapped; a DBNull gender becomes an empty string here
                        ' instead of raising an exception.
                        Me.tblYoyaku.Rows.Add(New Object() {
                                                            False,
                                                            CDate(oDataReader.Item("予約日")),
                                                            CInt(oDataReader.Item("ID")),
                                                            CStr(oDataReader.Item("書名")),
                                                            CStr(oDataReader.Item("請求番号")),
                                                            CStr(oDataReader.Item("生徒番号")),
                                                            strFuriName,
                                                            CStr(oDataReader.Item("学科")),
                                                            CStr(oDataReader.Item("学年")),
                                                             CStr(oDataReader.Item("クラス")),
                                                             CStr(oDataReader.Item("出席番号")),
                                                             ImagePath & "Delete.jpg",
                                                             False,
                                                             CStr(oDataReader.Item("ふりがな")),
                                                             oDataReader.Item("性別").ToString()}
                                                    )
                        Me.tblYoyaku.AcceptChanges()
                    End If

                End If
            Loop
        Catch ex As Exception
            ' The full exception text is shown. Exit Sub still runs Finally, which closes the
            ' reader and connection and rebinds the grid to the partly filled table.
            MessageBox.Show(ex.ToString)
            If Not oDataReader Is Nothing Then oDataReader.Close() '追加
            If Not oConn Is Nothing Then oConn.Close() '追加
            Exit Sub
        Finally
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            ' Rebinding after the reader is closed hands the grid the finished table in one step,
            ' matching the unbinding at the top.
            Grid_Yoyaku.DataSource = tblYoyaku
        End Try
    End Sub

    'とじるボタン押下時
    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
        Me.Close()
    End Sub

    'けんさくボタン押下時
    Private Sub but_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Search.Click
        ' The user-search dialog receives this form's Name through OwnerFormName and is shown
        ' modally; this handler does nothing after it closes.
        Dim frmOBJ As New main.frm_Etc_UserSearch
        frmOBJ.OwnerFormName = Me.Name
        frmOBJ.ShowDialog()
    End Sub

    'けんさくボタン押下時
    Private Sub but_BookSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_BookSearch.Click
    End Sub

    '利用者サーチのため追加 20090312
    Public Sub SearchUserInfo(ByVal IN_U_CODE As Double)
        ' Looks up one student by number, fills the user text boxes from the row and then calls
        ' YoyakuUserSerch. When no student matches, it clears the boxes, reports the error in the
        ' wording chosen by School_Mode, returns focus to txt_Code and skips YoyakuUserSerch.
        Dim StrSQL As String

        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        ' Because Visual Basic names ignore case, this odatareader is the variable that every
        ' oDataReader below refers to. The connection and command are also local to this call.
        Dim odatareader As SqlDataReader = Nothing

        ' Masked mode returns placeholders for every column, yet the WHERE clause still requires a
        ' real student row, so an unknown number is still reported as missing.
        If Flg_Yayakumei = "1" Then
            StrSQL = "SELECT "
            StrSQL = StrSQL & "('******')AS 生徒番号, "
            StrSQL = StrSQL & "('******')AS 学科, "
            StrSQL = StrSQL & "('**')AS 学年, "
            StrSQL = StrSQL & "('****')AS クラス, "
            StrSQL = StrSQL & "('**')AS 出席番号,"
            StrSQL = StrSQL & "('**')AS 性別_男女,"
            StrSQL = StrSQL & "('******')AS 生徒氏名, "
            StrSQL = StrSQL & "('******')AS ふりがな "
            StrSQL = StrSQL & "FROM Ｔ＿生徒 "
            ' IN_U_CODE is a Double written into the SQL text; a whole number such as 1234 is
            ' written as '1234'.
            StrSQL = StrSQL & "WHERE Ｔ＿生徒.生徒番号=" & IN_U_CODE & " "
            StrSQL = StrSQL & "ORDER BY Ｔ＿生徒.学科 ASC,Ｔ＿生徒.学年 ASC,Ｔ＿生徒.クラス ASC,Ｔ＿生徒.性別 ASC, 出席番号 ASC "
        Else
            StrSQL = "SELECT "
            StrSQL = StrSQL & "生徒番号, "
            StrSQL = StrSQL & "学科, "
            StrSQL = StrSQL & "学年, "
            StrSQL = StrSQL & "クラス, "
            StrSQL = StrSQL & "出席番号, "
            ' The gender code maps to 男 for '1', 女 for '2' and '' otherwise. The expression has no
            ' alias, and the loop below does not read it.
            StrSQL = StrSQL & "CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END,"
            StrSQL = StrSQL & "生徒氏名, "
            StrSQL = StrSQL & "ふりがな "
            StrSQL = StrSQL & "FROM Ｔ＿生徒 "
            StrSQL = StrSQL & "WHERE Ｔ＿生徒.生徒番号=" & IN_U_CODE & " "
            StrSQL = StrSQL & "ORDER BY Ｔ＿生徒.学科 ASC,Ｔ＿生徒.学年 ASC,Ｔ＿生徒.クラス ASC,Ｔ＿生徒.性別 ASC, 出席番号 ASC "
        End If


        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = StrSQL
            oConn.Open()

            oDataReader = oCommand.ExecuteReader

            ' HasRows is checked before Read so the empty case can clear the boxes and leave by
            ' Exit Sub. That still runs Finally, but not the YoyakuUserSerch call after the Try.
            If oDataReader.HasRows = False Then
                Me.txt_Name.Text = ""
                Me.txt_Gakka.Text = ""
                Me.txt_Gakunen.Text = ""
                Me.txt_Class.Text = ""
                Me.txt_Bangou.Text = ""
                Me.txt_Code.Text = ""
                If School_Mode = 0 Then
                    MessageBox.Show("ばんごうの人は、いません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("該当する利用者が存在しません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Me.txt_Code.Focus()
                Exit Sub
            End If

            ' If several rows came back, each overwrites the text boxes, so the last row in ORDER
            ' BY order stays displayed.
            Do While oDataReader.Read = True

                'Stringは、Null値は、easurText=Stringで、受け取れない
                Dim strFuriName As String = ""
                ' This is the same name choice as in YoyakuSearch: hiragana furigana in
                ' School_Mode 0 when present, otherwise 生徒氏名.
                Select Case School_Mode
                    Case 0
                        If oDataReader("ふりがな") Is DBNull.Value Then
                            strFuriName = CStr(oDataReader("生徒氏名")).ToString
                        ElseIf oDataReader("ふりがな") = "" Then
                            strFuriName = CStr(oDataReader("生徒氏名")).ToString
                        Else
                            strFuriName = CStr(oDataReader.Item("ふりがな"))

                            strFuriName = StrConv(strFuriName, VbStrConv.Wide)
                            strFuriName = StrConv(strFuriName, VbStrConv.Hiragana)
                        End If

                    Case Else
                        strFuriName = CStr(oDataReader("生徒氏名")).ToString
                End Select

                Me.txt_Name.Text = strFuriName
                ' The code box is rewritten from the argument, so the Double 1234 shows as '1234',
                ' the number actually searched.
                Me.txt_Code.Text = CStr(IN_U_CODE)
                ' Convert.ToString turns a null into an empty string.
                Me.txt_Gakka.Text = Convert.ToString(oDataReader.Item("学科"))
                Me.txt_Gakunen.Text = Convert.ToString(oDataReader.Item("学年"))
                Me.txt_Class.Text = Convert.ToString(oDataReader.Item("クラス"))
                Me.txt_Bangou.Text = Convert.ToString(oDataReader.Item("出席番号"))
            Loop

        Catch ex As Exception
            ' The exception is shown but not rethrown, and execution continues past the Try to
            ' YoyakuUserSerch.
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            MessageBox.Show(ex.ToString)
        Finally
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
        End Try
        ' This runs after the reader and connection are closed, both on success and after a caught
        ' exception, but not when no student was found.
        Call YoyakuUserSerch()
    End Sub

    '図書サーチのため追加 20090312
    Public Function SearchBookInfo(ByVal IN_B_CODE As Double, Optional ByVal BookID As Double = 0) As Boolean
        ' Looks up a book and fills four truncated book boxes. It returns True by default through
        ' the function-name variable. Each failure path below returns False instead: an empty
        ' registration label, no matching book, an exception, or a True result from Kintai, Joseki
        ' or Fumei.
        SearchBookInfo = True
        Dim StrSQL As String = ""

        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim odatareader As SqlDataReader = Nothing

        ' The label is only tested for emptiness; the lookup itself uses IN_B_CODE or BookID,
        ' never the label text.
        If Me.lbl_BookCode1.Text = "" Then   '登録番号が空かどうかのチェック
            Return False
        End If

        StrSQL = StrSQL & "SELECT "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名,'') AS 書名, "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名かな,'') AS 書名かな , "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.副書名,'') AS 副書名 , "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.副書名かな,'') AS 副書名かな , "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.叢書名等,'') AS 叢書名等 , "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.叢書名等かな,'') AS 叢書名等かな , "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.著者名,'') AS 著者名, "
        StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.著者名かな,'') AS 著者名かな, "
        StrSQL = StrSQL & "Ｔ＿図書詳細.ID "
        StrSQL = StrSQL & "FROM Ｔ＿図書 "
        StrSQL = StrSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' With the default BookID of 0, the book is found by 登録番号 = IN_B_CODE. Otherwise it is
        ' found by detail ID, so BookID 57 gives 'WHERE Ｔ＿図書詳細.ID=57'.
        If BookID = 0 Then
            StrSQL = StrSQL & "WHERE 登録番号=" & IN_B_CODE & " "
        Else
            StrSQL = StrSQL & "WHERE Ｔ＿図書詳細.ID=" & BookID & " "
        End If

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = StrSQL
            oConn.Open()

            oDataReader = oCommand.ExecuteReader

            ' No matching book: the four book boxes are cleared but lbl_BookCode1 keeps its text,
            ' and Return still runs Finally before leaving.
            If oDataReader.HasRows = False Then
                Me.txt_BookName.Text = ""
                Me.txt_Copy.Text = ""
                Me.txt_Series.Text = ""
                Me.txt_Author.Text = ""
                Return False
            End If

            Do While oDataReader.Read = True
                ' Each of the four fields is cut to at most 20 characters. A 25-character title
                ' shows its first 20, and one of exactly 20 goes through Substring(0, 20) and is
                ' shown whole. ISNULL in the query ensures CStr sees a string.
                If Len(CStr(oDataReader("書名"))) < 20 Then
                    Me.txt_BookName.Text = CStr(oDataReader("書名"))
                Else
                    Me.txt_BookName.Text = CStr(oDataReader("書名")).Substring(0, 20)
                End If
                If Len(CStr(oDataReader("副書名"))) < 20 Then
                    Me.txt_Copy.Text = CStr(oDataReader("副書名"))
                Else
                    Me.txt_Copy.Text = CStr(oDataReader("副書名")).Substring(0, 20)
                End If
                If Len(CStr(oDataReader("叢書名等"))) < 20 Then
                    Me.txt_Series.Text = CStr(oDataReader("叢書名等"))
                Else
                    Me.txt_Series.Text = CStr(oDataReader("叢書名等")).Substring(0, 20)
                End If
                If Len(CStr(oDataReader("著者名"))) < 20 Then
                    Me.txt_Author.Text = CStr(oDataReader("著者名"))
                Else
                    Me.txt_Author.Text = CStr(oDataReader("著者名")).Substring(0, 20)
                End If
                ' The book's ID goes into the shared Id field, where YoyakuSearch uses it as a
                ' filter and YoyakuBookSerch as its fallback book ID. With several rows, the last
                ' one wins.
                Me.Id = CInt(oDataReader.Item("ID"))
            Loop
        Catch ex As Exception
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
            ' Return inside Catch still runs Finally. The error text is shown before False is
            ' returned.
            MessageBox.Show(ex.ToString)
            Return False
        Finally
            If Not oDataReader Is Nothing Then oDataReader.Close()
            If Not oConn Is Nothing Then oConn.Close()
        End Try
        ' The Kintai, Joseki and Fumei checks run only for lookups by registration number. They
        ' stop at the first that returns True, which clears the label and all four book boxes and
        ' returns False.
        If BookID = 0 Then
            If Kintai(IN_B_CODE) = True Then
                Me.lbl_BookCode1.Text = ""
                Me.txt_BookName.Text = ""
                Me.txt_Copy.Text = ""
                Me.txt_Series.Text = ""
                Me.txt_Author.Text = ""
                Return False
            End If
            If Joseki(IN_B_CODE) = True Then
                Me.lbl_BookCode1.Text = ""
                Me.txt_BookName.Text = ""
                Me.txt_Copy.Text = ""
                Me.txt_Series.Text = ""
                Me.txt_Author.Text = ""
                Return False
            End If
            If Fumei(IN_B_CODE) = True Then '追加()
                Me.lbl_BookCode1.Text = ""
                Me.txt_BookName.Text = ""
                Me.txt_Copy.Text = ""
                Me.txt_Series.Text = ""
                Me.txt_Author.Text = ""
                Return False
            End If
            ' This is reached only when all three checks return False. Whether it adds a
            ' reservation or lists existing ones depends on whether txt_Name holds a name.
            YoyakuBookSerch()
        End If

        ' This test does not depend on BookID. So with owner frm_12_Ukeire and BookID 0, both the
        ' parameterless YoyakuBookSerch above and the overload taking BookID run.
        If OwnerFormName = "frm_12_Ukeire" Then
            YoyakuBookSerch(BookID)
        End If

    End Function

    ''' <summary>
    ''' With a user shown in txt_Name, adds a reservation for that user and book, provided the
    ''' user's count is below the limit. With no user shown, lists every reservation on the book
    ''' whose registration number is in lbl_BookCode1. Focus ends on txt_Code, except after a limit
    ''' error or a failed query.
    ''' </summary>
    Private Sub YoyakuBookSerch()
        Dim userNo As String = Me.txt_Code.Text
        ' IIf evaluates both arguments and returns Object, which is converted to Integer here. A
        ' blank or whitespace-only label falls back to Id, while a label of '123' gives 123.
        Dim BookID As Integer = IIf(Me.lbl_BookCode1.Text.Trim = "", Id, Me.lbl_BookCode1.Text)

        If Me.txt_Name.Text <> "" Then
            ' Sassu and Seigen are compared with >=, so a user already at the limit, such as 3 of
            ' 3, is refused and nothing is added.
            If Sassu() >= Seigen() Then
                If School_Mode = 0 Then
                    MessageBox.Show("よやくできる本のかずをこえています", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("予約されている可能冊数を超過しています", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            Else
                ' After YoyakuAdd, the book label and boxes are cleared for the next book, and
                ' focus returns to the user code box.
                YoyakuAdd(CDbl(userNo), BookID)
                Me.lbl_BookCode1.Text = ""
                Me.txt_BookName.Text = ""
                Me.txt_Copy.Text = ""
                Me.txt_Series.Text = ""
                Me.txt_Author.Text = ""
                Me.txt_Code.Focus()
            End If
        Else

            Dim StrSQL As String

            ' The table is emptied before the query runs, so a failed query leaves the grid with
            ' no rows.
            Me.tblYoyaku.Rows.Clear()

            If Flg_Yayakumei = "1" Then
                StrSQL = "SELECT Ｔ＿予約.予約日, "
                StrSQL = StrSQL & "Ｔ＿図書詳細.ID, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名,'') AS 書名, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号, "
                StrSQL = StrSQL & "('******')AS 生徒氏名, "
                StrSQL = StrSQL & "Ｔ＿生徒.生徒番号, "
                StrSQL = StrSQL & "('******')AS 学科, "
                StrSQL = StrSQL & "('')AS 学年, "
                StrSQL = StrSQL & "('****')AS クラス, "
                StrSQL = StrSQL & "('')AS 出席番号 "
                ' Both joins here are inner joins, so only reservations with an existing student
                ' row and book detail row are listed.
                StrSQL = StrSQL & "FROM ((Ｔ＿予約 INNER JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) "
                StrSQL = StrSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
                StrSQL = StrSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID "
                ' The registration number is passed as the @BookCode parameter rather than written
                ' into the SQL text.
                StrSQL = StrSQL & "WHERE Ｔ＿図書.登録番号 = @BookCode "
                StrSQL = StrSQL & "GROUP BY "
                StrSQL = StrSQL & "Ｔ＿予約.予約日, "
                StrSQL = StrSQL & "Ｔ＿図書詳細.ID, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名,''), "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書.請求番号,''), "
                StrSQL = StrSQL & "Ｔ＿生徒.生徒氏名, "
                StrSQL = StrSQL & "Ｔ＿生徒.生徒番号, "
                StrSQL = StrSQL & "Ｔ＿生徒.学科, "
                StrSQL = StrSQL & "Ｔ＿生徒.学年, "
                StrSQL = StrSQL & "Ｔ＿生徒.クラス, "
                StrSQL = StrSQL & "Ｔ＿生徒.出席番号 "
                ' Newest reservations come first here, whereas YoyakuSearch lists them oldest
                ' first.
                StrSQL = StrSQL & "ORDER BY Ｔ＿予約.予約日 DESC,"
                StrSQL = StrSQL & "Ｔ＿予約.ID ASC"
            Else
                StrSQL = "SELECT Ｔ＿予約.予約日, "
                StrSQL = StrSQL & "Ｔ＿図書詳細.ID, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名,'') AS 書名, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.生徒氏名,'') As 生徒氏名, "
                StrSQL = StrSQL & "Ｔ＿生徒.生徒番号,"
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.学科,'')AS 学科, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.学年,'')AS 学年, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.クラス,'')AS クラス, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.出席番号,'')AS 出席番号 "
                StrSQL = StrSQL & "FROM ((Ｔ＿予約 INNER JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) "
                StrSQL = StrSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
                StrSQL = StrSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID "
                StrSQL = StrSQL & "WHERE Ｔ＿図書.登録番号 = @BookCode "
                ' Grouping on the same ISNULL expressions as the SELECT collapses identical joined
                ' rows into one line per reservation.
                StrSQL = StrSQL & "GROUP BY "
                StrSQL = StrSQL & "Ｔ＿予約.予約日, "
                StrSQL = StrSQL & "Ｔ＿図書詳細.ID, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書詳細.書名,''), "
                StrSQL = StrSQL & "ISNULL(Ｔ＿図書.請求番号,''), "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.生徒氏名,''), "
                StrSQL = StrSQL & "Ｔ＿生徒.生徒番号, "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.学科,''), "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.学年,''), "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.クラス,''), "
                StrSQL = StrSQL & "ISNULL(Ｔ＿生徒.出席番号,'') "
                StrSQL = StrSQL & "ORDER BY Ｔ＿予約.予約日 DESC,"
                StrSQL = StrSQL & "Ｔ＿予約.ID ASC"
            End If

            Try
                ' This branch uses the shared connection, command and reader, and Parameters.Clear
                ' removes an @ImagePath left by YoyakuSearch.
                oConn.ConnectionString = Connection
                oCommand.Connection = oConn
                oCommand.CommandText = StrSQL
                oCommand.Parameters.Clear()
                ' A blank or non-numeric label makes CDbl throw here. The Catch then leaves the
                ' table empty and shows the exception text.
                oCommand.Parameters.AddWithValue("@BookCode", CDbl(Me.lbl_BookCode1.Text))
                oConn.Open()

                oDataReader = oCommand.ExecuteReader()

                Do While oDataReader.Read()
                    ' Only 13 values: no furigana or gender, and an empty image path. The student
                    ' number goes in as String, as in YoyakuSearch.
                    Me.tblYoyaku.Rows.Add(New Object() {
                                                        False,
                                                        CDate(oDataReader.Item("予約日")),
                                                        CInt(oDataReader.Item("ID")),
                                                        CStr(oDataReader.Item("書名")),
                                                        CStr(oDataReader.Item("請求番号")),
                                                        CStr(oDataReader.Item("生徒番号")),
                                                        CStr(oDataReader.Item("生徒氏名")),
                                                        CStr(oDataReader.Item("学科")),
                                                        CStr(oDataReader.Item("学年")),
                                                         CStr(oDataReader.Item("クラス")),
                                                         CStr(oDataReader.Item("出席番号")),
                                                         "",
                                                         False}
                                                )
                    Me.tblYoyaku.AcceptChanges()
                Loop
            Catch ex As Exception
                ' Exit Sub still runs Finally, so the reader and connection are closed, but the
                ' focus call at the end is skipped.
                MessageBox.Show(ex.ToString)
                Exit Sub
            Finally
                If Not oDataReader Is Nothing Then oDataReader.Close()
                If Not oConn Is Nothing Then oConn.Close()
            End Try
        End If

        Me.txt_Code.Focus()

    End Sub
End Class
