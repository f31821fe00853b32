' Shows a student's reservations as an HTML page in WebBrowser1, with the form placed at the
' bottom-right of the screen. Setting txt_BookID clears the shared HTML_WK buffer, has
' GetBookInfo1 append a reservation table, appends the closing tags, writes the buffer to
' Yoyaku.html and navigates to it, so these steps must run in that order. GetBookInfo1 reads the
' display mode from SpJrConfig.xml first, which picks hiragana labels (mode 0) or kanji labels.
' For each row it asks CheckYoyakuFirstData whether the student holds the earliest open
' reservation for that book. GetBookInfo2 builds a per-copy holdings table with GetRentalCount and
' GetRentalCount2, which pass a date back through the RENTAL_DATE field.
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text

Public Class Form2

    ''' <summary>
    ''' Page file rewritten by SaveHTML on each set of txt_BookID and then loaded by WebBrowser1;
    ''' the Database folder under the startup path has to exist for the StreamWriter to create it.
    ''' </summary>
    Private fileName As String = Application.StartupPath & "\Database\Yoyaku.html"

    ' 貸出メインフォームから受け取る値
    Private _OwnerFormName As String
    ' 呼び出し元のフォーム上のテキストフィールドの名称
    Public Property OwnerFormName() As String
        Get
            Return _OwnerFormName
        End Get
        Set(ByVal value As String)
            _OwnerFormName = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the value last given to txt_BookID; GetBookInfo1 checks it for empty, while the same
    ''' value is passed to its query as the student number.
    ''' </summary>
    Private IN_BOOK_ID As String
    ''' <summary>
    ''' Page text built up across calls. Each set of txt_BookID clears it before the page is
    ''' rebuilt.
    ''' </summary>
    Private HTML_WK As String = ""

    Public Property txt_BookID() As String
        Get
            Return IN_BOOK_ID
        End Get

        Set(ByVal value As String)
            IN_BOOK_ID = value
            ' Clearing first keeps a second set from appending a new table after the previous
            ' page's text.
            HTML_WK = ""

            ' If GetBookInfo1 returns False the page is still written and shown, holding only the
            ' closing tags.
            GetBookInfo1(value)
            SetHTML_FOOTER()
            SaveHTML()
            WebBrowser1.Navigate(fileName)
        End Set
    End Property

    ''' <summary>
    ''' Places the form at the bottom-right corner of the screen's working area, which excludes the
    ''' taskbar; a working area with Right 1920 and Bottom 1040 and a 300 by 200 form gives a
    ''' location of (1620, 840).
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intY As Integer

        '作業エリアの寸法を返す
        intY = Screen.GetWorkingArea(Me).Bottom

        Dim x As Integer
        x = Screen.GetWorkingArea(Me).Right

        'ウインドウ寸法を返す
        Dim FormHeight As Integer = Me.Size.Height
        Dim FormWidth As Integer = Me.Size.Width

        ' タスクバーの上で右下に表示する
        Me.Location = New Point(x - FormWidth, intY - FormHeight)

    End Sub

    ''' <summary>
    ''' Ends the document; it must follow the tables so the tags close everything appended before.
    ''' </summary>
    Private Sub SetHTML_FOOTER()
        HTML_WK &= "</BODY>" + vbCrLf
        HTML_WK &= "</HTML>" + vbCrLf
    End Sub

    ''' <summary>
    ''' Set to the hold label by GetFirstYoyakuData when a hold is found; otherwise it keeps its
    ''' earlier value.
    ''' </summary>
    Dim WK_Torioki As String = ""
    ''' <summary>
    ''' Filled by ReadXml; any value other than 0 picks the kanji labels in GetBookInfo1, and it
    ''' stays 0 when the config file or its Mode element is absent.
    ''' </summary>
    Dim School_Mode As Integer ' 0:Jr 1:School
    Dim Strubg As String
    Dim P_Flg As Integer
    ''' <summary>
    ''' Appends the reservation table for student number SeitoNo to HTML_WK and returns True, or
    ''' False when the stored ID is empty, no rows match or the query fails. It reuses the form-wide
    ''' m_oConn and m_oCommand, which is why the parameters are cleared before the new one is added.
    ''' </summary>
    Private Function GetBookInfo1(ByVal SeitoNo As String) As Boolean
        Dim SQL As String
        Dim MyDataReader As SqlDataReader = Nothing

        m_Connection = MC.Str.GetServerConnection()

        ' The mode must be known before the branch below picks the label set.
        ReadXml()

        GetBookInfo1 = True

        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
        Else

            ' One row per reservation and copy: the RIGHT JOIN keeps every reservation, the WHERE
            ' on 除籍フラグ=0 drops withdrawn copies and rows with no copy (their flag is null), HAVING
            ' drops rows lacking a registration number, and MAX gives the latest loan date in each
            ' group.
            SQL = "SELECT"
            SQL &= " [Ｔ＿予約].ID,"
            SQL &= " [Ｔ＿予約].予約日,"
            SQL &= " [Ｔ＿図書].登録番号,"
            SQL &= " MAX([Ｔ＿貸出].貸出年月日) AS Expr1,"
            SQL &= " [Ｔ＿図書詳細].書名 "
            SQL &= " FROM [Ｔ＿図書] LEFT OUTER JOIN "
            SQL &= " [Ｔ＿図書詳細] ON [Ｔ＿図書].ID = [Ｔ＿図書詳細].ID RIGHT OUTER JOIN "
            SQL &= " [Ｔ＿予約] ON [Ｔ＿図書].ID = [Ｔ＿予約].ID LEFT OUTER JOIN "
            SQL &= " [Ｔ＿貸出] ON [Ｔ＿図書].登録番号 = [Ｔ＿貸出].登録番号 "
            SQL &= " WHERE ([Ｔ＿予約].生徒番号 = @SeitoNo) And Ｔ＿図書.除籍フラグ=0  "
            SQL &= " GROUP BY [Ｔ＿予約].ID, [Ｔ＿予約].予約日, [Ｔ＿図書].登録番号, [Ｔ＿図書詳細].書名 "
            SQL &= " HAVING ([Ｔ＿図書].登録番号 IS NOT NULL) "
            SQL &= " ORDER BY [Ｔ＿図書].登録番号 "

            Try
                m_oConn.ConnectionString = m_Connection
                m_oCommand.Connection = m_oConn
                m_oCommand.CommandText = SQL
                m_oCommand.Parameters.Clear()
                m_oCommand.Parameters.AddWithValue("@SeitoNo", SeitoNo)
                m_oConn.Open()

                MyDataReader = m_oCommand.ExecuteReader()

                ' 該当データなしならば関数を抜ける
                If MyDataReader.HasRows = False Then
                    ' HasRows is checked before any HTML is written, so an empty result leaves
                    ' HTML_WK untouched; Exit Function inside the Try still runs the Finally block
                    ' that closes the reader and connection.
                    GetBookInfo1 = False
                    Exit Function
                End If

                ' Both branches emit the same four columns; only the window title, caption and
                ' header wording differ.
                If School_Mode = 0 Then
                    'Jr用
                    Me.Text = "よやく"
                    HTML_WK &= "<HR>" & vbCrLf
                    HTML_WK &= "<H4>【じょうほう】</H4>" & vbCrLf
                    HTML_WK &= "<TABLE border='3'>" & vbCrLf
                    HTML_WK &= "    <TBODY>" & vbCrLf
                    HTML_WK &= "        <TR>" & vbCrLf
                    HTML_WK &= "            <TD>本のばんごう</TD>" & vbCrLf
                    HTML_WK &= "            <TD>よやくの日</TD>" & vbCrLf
                    HTML_WK &= "            <TD>本のなまえ</TD>" & vbCrLf
                    HTML_WK &= "            <TD>本のようす</TD>" & vbCrLf
                    HTML_WK &= "        </TR>" & vbCrLf

                    Do While MyDataReader.Read()

                        HTML_WK &= "        <TR>" & vbCrLf
                        ' Pads the registration number to ten digits, for example 123 becomes
                        ' 0000000123.
                        HTML_WK &= "            <TD>" & Format(MyDataReader("登録番号"), "0000000000") & "</TD>"
                        ' Takes five characters from position 6 of the reservation date's string
                        ' form; for a yyyy/MM/dd form that is the MM/dd part.
                        HTML_WK &= "            <TD>" & Mid(MyDataReader("予約日"), 6, 5) & "</TD>"
                        HTML_WK &= "            <TD>" & MC.Str.HtmlText(MyDataReader("書名").ToString()) & "</TD>"

                        ' Runs a separate query on its own new connection for each row while this
                        ' reader stays open on the shared one, and marks the row as held when this
                        ' student has the earliest open reservation for the book ID.
                        If CheckYoyakuFirstData(SeitoNo, MyDataReader("ID")) = True Then
                            HTML_WK &= "            <TD>とりおきあり</TD>"
                        Else
                            HTML_WK &= "            <TD></TD>"
                        End If

                    Loop

                    HTML_WK &= "    </TBODY>" & vbCrLf
                    HTML_WK &= "</TABLE>" & vbCrLf

                Else

                    'School用

                    Me.Text = "予約"
                    HTML_WK &= "<HR>" & vbCrLf
                    HTML_WK &= "<H4>【予約情報】</H4>" & vbCrLf
                    HTML_WK &= "<TABLE border='3'>" & vbCrLf
                    HTML_WK &= "    <TBODY>" & vbCrLf
                    HTML_WK &= "        <TR>" & vbCrLf
                    HTML_WK &= "            <TD>登録番号</TD>" & vbCrLf
                    HTML_WK &= "            <TD>予約日</TD>" & vbCrLf
                    HTML_WK &= "            <TD>書名</TD>" & vbCrLf
                    HTML_WK &= "            <TD>状態</TD>" & vbCrLf
                    HTML_WK &= "        </TR>" & vbCrLf

                    Do While MyDataReader.Read()

                        HTML_WK &= "        <TR>" & vbCrLf
                        HTML_WK &= "            <TD>" & Format(MyDataReader("登録番号"), "0000000000") & "</TD>"
                        HTML_WK &= "            <TD>" & Mid(MyDataReader("予約日"), 6, 5) & "</TD>"
                        HTML_WK &= "            <TD>" & MC.Str.HtmlText(MyDataReader("書名").ToString()) & "</TD>"

                        If CheckYoyakuFirstData(SeitoNo, MyDataReader("ID")) = True Then
                            HTML_WK &= "            <TD>取り置きあり</TD>"
                        Else
                            HTML_WK &= "            <TD></TD>"
                        End If

                    Loop

                    HTML_WK &= "    </TBODY>" & vbCrLf
                    HTML_WK &= "</TABLE>" & vbCrLf

                End If

            Catch ex As Exception
                ' Closing here and again in Finally does no harm, since Close on an already closed
                ' reader or connection does nothing.
                If MyDataReader IsNot Nothing Then MyDataReader.Close()
                If m_oConn IsNot Nothing Then m_oConn.Close()
                MessageBox.Show(ex.ToString + " :GetBookInfo1")
                Return False
            Finally
                If MyDataReader IsNot Nothing Then MyDataReader.Close()
                If m_oConn IsNot Nothing Then m_oConn.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Appends a holdings table for the given book ID, one row per result row ordered by
    ''' registration number. It uses its own connection and command, so the shared m_oConn is not
    ''' touched.
    ''' </summary>
    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String) As String
        Dim sSQL As String = ""
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim i As Integer

        GetBookInfo2 = True

        If IN_BOOK_ID = "" Then
            GetBookInfo2 = False
            Exit Function
        End If

        sSQL &= "SELECT "
        sSQL &= "Ｔ＿図書.登録番号, "
        sSQL &= "Ｔ＿図書.受入日 ,"
        ' ISNULL swaps missing text for a full-width space so those cells are never empty.
        sSQL &= "ISNULL(Ｔ＿図書.請求番号,'　') AS 請求番号 , "
        sSQL &= "ISNULL(Ｔ＿図書.保管場所,'　') AS 保管場所 , "
        sSQL &= "ISNULL(Ｔ＿図書.媒体種別,'　') AS 媒体種別, "
        sSQL &= "ISNULL(Ｔ＿図書.別置記号,'　') AS 別置記号 , "
        sSQL &= "Ｔ＿図書.不明図書フラグ , "
        sSQL &= "Ｔ＿図書.除籍フラグ , "
        sSQL &= "Ｔ＿図書.帯出禁止フラグ  "
        sSQL &= "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        sSQL &= "WHERE Ｔ＿図書.ID=@BookID "
        sSQL &= "ORDER BY Ｔ＿図書.登録番号 ASC"

        Dim lngRentCnt As Long
        Try

            oConn.ConnectionString = m_Connection
            oCommand.Connection = oConn
            oCommand.CommandText = sSQL
            oCommand.Parameters.AddWithValue("@BookID", IN_BOOK_ID)
            oConn.Open()

            MyDataReader = oCommand.ExecuteReader()

            ' 該当データなしならば関数を抜ける
            If MyDataReader.HasRows = False Then
                GetBookInfo2 = False
                Exit Function
            End If

            HTML_WK &= "<HR>" & vbCrLf
            HTML_WK &= "<H4>【所蔵情報】</H4>" & vbCrLf
            HTML_WK &= "<TABLE border='3'>" & vbCrLf
            HTML_WK &= "    <TBODY>" & vbCrLf
            HTML_WK &= "        <TR>" & vbCrLf
            HTML_WK &= "            <TD>登録番号</TD>" & vbCrLf
            HTML_WK &= "            <TD>受入日</TD>" & vbCrLf
            HTML_WK &= "            <TD>請求記号</TD>" & vbCrLf
            HTML_WK &= "            <TD>保管場所</TD>" & vbCrLf
            HTML_WK &= "            <TD>媒体種別</TD>" & vbCrLf
            HTML_WK &= "            <TD>別置記号</TD>" & vbCrLf
            HTML_WK &= "            <TD>状態</TD>" & vbCrLf
            HTML_WK &= "            <TD>返却予定日</TD>" & vbCrLf
            HTML_WK &= "        </TR>" & vbCrLf

            Do While MyDataReader.Read()

                ' An active loan is checked first; only when none is found does the loan history
                ' get queried, which resets RENTAL_DATE and also returns 1 when any history row
                ' exists for the copy.
                lngRentCnt = GetRentalCount(MyDataReader("登録番号"))

                If lngRentCnt = 0 Then
                    lngRentCnt = GetRentalCount2(MyDataReader("登録番号"))
                End If

                HTML_WK &= "        <TR>" & vbCrLf
                HTML_WK &= "            <TD>" & Format(MyDataReader("登録番号"), "0000000000") & "</TD>"
                HTML_WK &= "            <TD>" & MyDataReader("受入日") & "</TD>"
                HTML_WK &= "            <TD>" & MC.Str.HtmlText(MyDataReader("請求番号").ToString()) & "</TD>"
                HTML_WK &= "            <TD>" & MC.Str.HtmlText(MyDataReader("保管場所").ToString()) & "</TD>"
                HTML_WK &= "            <TD>" & MC.Str.HtmlText(MyDataReader("媒体種別").ToString()) & "</TD>"
                HTML_WK &= "            <TD>" & MC.Str.HtmlText(MyDataReader("別置記号").ToString()) & "</TD>"

                Dim MyVal1 As Boolean : MyVal1 = True
                ' Each test compares True with a value, so a branch runs when that value is True.
                ' The order sets precedence: a copy both withdrawn and barred from loan shows 除籍,
                ' barred alone shows 帯出禁止, then withdrawn, missing, on loan, and finally
                ' available.
                If MyVal1 = (MyDataReader("帯出禁止フラグ") And MyDataReader("除籍フラグ")) Then
                    HTML_WK &= "            <TD>除籍</TD>"
                ElseIf MyVal1 = MyDataReader("帯出禁止フラグ") Then
                    HTML_WK &= "            <TD>帯出禁止</TD>"
                ElseIf MyVal1 = MyDataReader("除籍フラグ") Then
                    HTML_WK &= "            <TD>除籍</TD>"
                ElseIf MyVal1 = MyDataReader("不明図書フラグ") Then
                    HTML_WK &= "            <TD>不明</TD>"
                ElseIf MyVal1 = (lngRentCnt = 1) Then
                    HTML_WK &= "            <TD>貸出中</TD>"
                    ' Only this branch writes the eighth cell, taken from RENTAL_DATE as set by
                    ' the rental checks made for this row.
                    HTML_WK &= "            <TD>" & RENTAL_DATE & "</TD>"
                ElseIf MyVal1 = Not MyDataReader("帯出禁止フラグ") Then
                    HTML_WK &= "            <TD>貸出可能</TD>"
                End If

                HTML_WK &= "        </TR>" & vbCrLf

            Loop

            HTML_WK &= "    </TBODY>" & vbCrLf
            HTML_WK &= "</TABLE>" & vbCrLf


        Catch ex As Exception
            ' Errors are shown and swallowed; Finally still closes the reader and connection, and
            ' any partial table stays in HTML_WK.
            MsgBox(ex.Message)
        Finally
            If MyDataReader IsNot Nothing Then MyDataReader.Close()
            If oConn IsNot Nothing Then oConn.Close()
        End Try


    End Function

    ''' <summary>
    ''' Carries a date from GetRentalCount or GetRentalCount2 back to GetBookInfo2; GetRentalCount
    ''' does not clear it, so it keeps its last value when that returns 0 until GetRentalCount2
    ''' resets it.
    ''' </summary>
    Dim RENTAL_DATE As String = ""
    ' *********************************************************************
    '　機能：貸出中チェック(FUNCTION)
    '　引数：I   IN_BOOK_NO  : 登録番号
    '　戻値：0   : 貸出なし
    '　　　：1   : 貸出中          (貸出中フラグ=1)
    '　備考：
    ' *********************************************************************
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long
        ' Every active-loan row for the copy is read, so RENTAL_DATE ends with the last row's due
        ' date. The number goes into the SQL text as its string form, e.g. 123 gives WHERE
        ' 登録番号=123. HasRows still reports correctly after the loop; a query error returns 0, the
        ' same as no loan.
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim sSQL As String

        sSQL = "SELECT 登録番号, 返却予定日 "
        sSQL &= "FROM Ｔ＿貸出 "
        sSQL &= "WHERE 登録番号=" & IN_BOOK_NO & " "
        sSQL &= "AND 貸出中フラグ= 1 "

        Try
            oConn.ConnectionString = m_Connection
            oCommand.Connection = oConn
            oCommand.CommandText = sSQL
            oConn.Open()

            MyDataReader = oCommand.ExecuteReader()
            Do While MyDataReader.Read()
                RENTAL_DATE = MyDataReader("返却予定日")
            Loop

            ' 該当データなしならば関数を抜ける
            If MyDataReader.HasRows = False Then
                Return 0
            End If

            Return 1

        Catch ex As Exception
            If MyDataReader IsNot Nothing Then MyDataReader.Close()
            If oConn IsNot Nothing Then oConn.Close()
            Return 0
        Finally
            If MyDataReader IsNot Nothing Then MyDataReader.Close()
            If oConn IsNot Nothing Then oConn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Same pattern over the loan history table: RENTAL_DATE is cleared first, then ends with the
    ''' last history row's return date, and the result is 1 when any history row exists, 0 when none
    ''' or on error.
    ''' </summary>
    Private Function GetRentalCount2(ByVal IN_BOOK_NO As Double) As Long

        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim sSQL As String

        RENTAL_DATE = ""

        sSQL = "SELECT 登録番号,返却年月日 "
        sSQL &= "FROM Ｔ＿貸出履歴 "
        sSQL &= "WHERE 登録番号=" & IN_BOOK_NO

        Try
            oConn.ConnectionString = m_Connection
            oCommand.Connection = oConn
            oCommand.CommandText = sSQL
            oConn.Open()

            MyDataReader = oCommand.ExecuteReader()
            Do While MyDataReader.Read()
                RENTAL_DATE = MyDataReader("返却年月日")
            Loop
            ' 該当データなしならば関数を抜ける
            If MyDataReader.HasRows = False Then
                Return 0
            End If
            Return 1

        Catch ex As Exception
            If MyDataReader IsNot Nothing Then MyDataReader.Close()
            If oConn IsNot Nothing Then oConn.Close()
            Return 0
        Finally
            If MyDataReader IsNot Nothing Then MyDataReader.Close()
            If oConn IsNot Nothing Then oConn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Recreates the page file from HTML_WK using code page 932 encoding. An I/O error here is not
    ''' caught, so it leaves the txt_BookID setter before Navigate runs.
    ''' </summary>
    Private Sub SaveHTML()
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If
        ' Create the new file:
        Dim sw As New StreamWriter(fileName, False, System.Text.Encoding.GetEncoding(932))
        sw.Write(HTML_WK)
        sw.Close()

    End Sub


    ''' <summary>
    ''' Connection string, connection and command shared by GetBookInfo1 and GetFirstYoyakuData;
    ''' m_Connection is filled at the start of GetBookInfo1 and read by every other query method, so
    ''' those must run after it.
    ''' </summary>
    Dim m_Connection As String
    Dim m_oConn As New SqlConnection
    Dim m_oCommand As New SqlCommand
    ''' <summary>
    ''' Read only for its ReserveIndication setting in GetFirstYoyakuData.
    ''' </summary>
    Dim m_gBaseInfo As BaseInfo

    ''' <summary>
    ''' Sets WK_Torioki to the hold label when one of the user's open reservations is the earliest
    ''' for its book and ReserveIndication is 1, stopping at the first match. The query lists that
    ''' user's reservations for copies not on loan, withdrawn, missing or barred, oldest first.
    ''' </summary>
    Private Sub GetFirstYoyakuData(ByVal IN_USER_NO As Double, ByVal oConn As SqlConnection, ByVal oCommand As SqlCommand)
        Dim sSQL As String
        Dim MyDataReader As SqlDataReader = Nothing

        sSQL = "SELECT Ｔ＿予約.予約日, "
        sSQL &= "Ｔ＿予約.生徒番号, "
        sSQL &= "Ｔ＿予約.ID, "
        sSQL &= "Ｔ＿図書詳細.書名, "
        sSQL &= "Ｔ＿図書.登録番号 "
        sSQL &= "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        sSQL &= "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        sSQL &= "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "

        sSQL &= "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        sSQL &= "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        sSQL &= "HAVING (((Ｔ＿予約.生徒番号)=" & IN_USER_NO & ") AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        sSQL &= "ORDER BY Ｔ＿予約.予約日"

        Try
            oCommand.CommandText = sSQL
            ' Opens the shared connection when it is closed; the reader, though, runs on the
            ' oCommand passed in, so that command needs an open connection of its own unless it is
            ' m_oCommand.
            If m_oConn.State = ConnectionState.Closed Then
                m_oConn.ConnectionString = m_Connection
                m_oCommand.Connection = m_oConn
                m_oConn.Open()
            End If

            MyDataReader = oCommand.ExecuteReader()

            Do While MyDataReader.Read()
                If CheckYoyakuFirstData(MyDataReader("生徒番号"), MyDataReader("ID")) = True Then
                    If m_gBaseInfo.ReserveIndication = 1 Then
                        WK_Torioki = "取り置きあり"
                        Exit Do
                    End If
                End If
            Loop

        Catch ex As Exception
            ' Failures are appended with a timestamp to SP_ERR.txt under the startup path rather
            ' than shown, and the shared connection is left as it was for the caller.
            Dim stCnt As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :"
            Dim sw As New StreamWriter(Application.StartupPath & "\SP_ERR.txt", True, Encoding.Default)
            sw.Write(stCnt)
            sw.Close()
            If MyDataReader IsNot Nothing Then
                MyDataReader.Close()
            End If

        Finally
            If MyDataReader IsNot Nothing Then
                MyDataReader.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when IN_USER_NO holds the earliest reservation for book ID IN_BOOK_ID among
    ''' copies not on loan, withdrawn, missing or barred from loan. Rows are ordered by reservation
    ''' date, so only the first row decides.
    ''' </summary>
    Private Function CheckYoyakuFirstData(ByVal IN_USER_NO As String, ByVal IN_BOOK_ID As String) As Boolean
        Dim sSQL As String
        Dim MyDataReader As SqlDataReader = Nothing
        Dim oConn As New SqlConnection
        Dim oCommand As New SqlCommand

        sSQL = "SELECT Ｔ＿予約.予約日, "
        sSQL &= "Ｔ＿予約.生徒番号, "
        sSQL &= "Ｔ＿予約.ID, "
        sSQL &= "Ｔ＿図書詳細.書名, "
        sSQL &= "Ｔ＿図書.登録番号 "
        sSQL &= "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        sSQL &= "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        sSQL &= "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        sSQL &= "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        sSQL &= "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        sSQL = sSQL & "HAVING (((Ｔ＿予約.ID)=@BookID) AND ((Ｔ＿図書.除籍フラグ)=0) AND ((Ｔ＿図書.不明図書フラグ)=0) AND ((Ｔ＿図書.帯出禁止フラグ)=0))"
        sSQL &= "ORDER BY Ｔ＿予約.予約日"

        Try
            oCommand.CommandText = sSQL
            oCommand.Parameters.AddWithValue("@BookID", IN_BOOK_ID)

            ' The connection is new on each call, so this block always runs and wires the command
            ' to it.
            If oConn.State = ConnectionState.Closed Then
                oConn.ConnectionString = m_Connection
                oCommand.Connection = oConn
                oConn.Open()
            End If

            MyDataReader = oCommand.ExecuteReader()

            Do While MyDataReader.Read()
                ' Both sides are compared as numbers, so "0012" and 12 match; a non-numeric value
                ' throws and ends in the Catch, returning False.
                If CDbl(IN_USER_NO) = CDbl(MyDataReader("生徒番号")) Then
                    Return True
                Else
                    Return False
                End If
            Loop

            ' 該当データなしならば関数を抜ける
            If MyDataReader.HasRows = False Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            If MyDataReader IsNot Nothing Then
                MyDataReader.Close()
            End If
            If oConn.State = ConnectionState.Open Then oConn.Close()
            MessageBox.Show(ex.ToString + " :CheckYoyakuFirstData")
            Return False
        Finally
            If MyDataReader IsNot Nothing Then
                MyDataReader.Close()
            End If
            If oConn.State = ConnectionState.Open Then oConn.Close()
        End Try

    End Function

    ''' <summary>
    ''' For each name in Qry, looks the name up as a view in INFORMATION_SCHEMA.TABLES and, when
    ''' found, drops it qualified by its schema; a name with no such view is skipped.
    ''' </summary>
    Private Sub Delete_View()

        Dim Conn As New SqlConnection
        Dim Command As New SqlCommand
        Dim DReader As SqlDataReader = Nothing
        Dim Strsql As String

        Dim Qry As New ArrayList
        Dim View As String = "VIEW"

        Dim i As Integer

        Qry.Clear()
        Qry.Add("View_1")

        Try
            Conn.ConnectionString = m_Connection
            Conn.Open()

            Try
                With Command
                    .Connection = Conn
                    .CommandType = CommandType.Text
                End With

                For i = 0 To Qry.Count - 1
                    Strsql = "SELECT * FROM INFORMATION_SCHEMA.TABLES"
                    Strsql = Strsql & " WHERE"
                    Strsql = Strsql & " TABLE_TYPE = '" & View & "'"
                    Strsql = Strsql & " AND"
                    Strsql += " TABLE_NAME = '" & Qry.Item(i) & "'"
                    With Command
                        .CommandText = Strsql
                        DReader = .ExecuteReader
                    End With
                    If DReader.HasRows = True Then
                        With DReader
                            .Read()
                            Strsql = "DROP VIEW " & DReader.Item("TABLE_SCHEMA") & "." & Qry.Item(i)
                            ' The reader is closed before ExecuteNonQuery because, by default, a
                            ' connection cannot run another command while a reader is open on it.
                            .Close()
                        End With
                        With Command
                            .CommandText = Strsql
                            .ExecuteNonQuery()
                        End With
                    Else
                        DReader.Close()
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message + Me.Name + ":Delete_View")
                If DReader IsNot Nothing Then
                    DReader.Close()
                End If
                Command.Dispose()
                ' State 0 is ConnectionState.Closed, so this closes only a connection that is not
                ' already closed.
                If Conn.State <> 0 Then
                    Conn.Close()
                End If
                Conn.Dispose()
            Finally
                If DReader IsNot Nothing Then
                    DReader.Close()
                End If
                Command.Dispose()
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message + Me.Name + ":Delete_View")
            If Conn.State <> 0 Then
                Conn.Close()
            End If
            Conn.Dispose()
        Finally
            If Conn.State <> 0 Then
                Conn.Close()
            End If
            Conn.Dispose()
        End Try

    End Sub
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' Scans every node of SpJrConfig.xml and sets School_Mode from the text of each Mode element,
    ''' so a later Mode overrides an earlier one. When the file is absent School_Mode keeps its
    ''' value; non-numeric text makes CInt throw, and since GetBookInfo1 calls this before its Try,
    ''' the error leaves the txt_BookID setter.
    ''' </summary>
    Private Sub ReadXml()

        Dim bolcon As Boolean = False
        Dim currentTag As String

        If System.IO.File.Exists(School) Then
            Dim Cnt As Integer = 1
            Dim r As New Xml.XmlTextReader(School)

            Do While r.Read
                currentTag = r.LocalName
                Select Case currentTag
                    Case "Mode"
                        School_Mode = CInt(r.ReadString()) : Exit Select
                    Case Else
                End Select
            Loop


            r.Close()
        End If

    End Sub


End Class
