' Builds a read-only detail page for one book and shows it in an embedded browser. Setting
' txt_BookID drives the whole path: it starts the HTML in the HTML_WK field, reads the mode from
' the XML settings file and sets connection strings. It then appends a bibliographic table from
' Ｔ＿図書詳細 and a per-copy status table from Ｔ＿図書, closes the HTML, writes it to a Shift_JIS file
' under the startup folder and navigates the browser to that file. For each copy, two loan lookups
' share the RENTAL_DATE field to carry a return date into the row. A database failure in either
' table is shown in a message box, and that partial table is cut back off HTML_WK.
Imports System.Data.SqlClient
Imports System.Text

Public Class frm_Etc_BookID_Detail3

    Dim Cn As New SqlConnection                         '接続文字列
    Dim SQL As SqlCommand                               'SQLステートメント
    Dim Cn2 As New SqlConnection                        '接続文字列(Yougo)
    Dim SQL2 As SqlCommand                              'SQLステートメント(Yougo)
    Dim School_Mode As Integer
    Dim Strubg As String
    ''' <summary>
    ''' Path of the XML settings file read by the txt_BookID setter; when the file is absent,
    ''' School_Mode keeps its default of 0.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml" '設定ファイル
    Public OwnerFormName As String                           '呼び出し元Form名
    Private IN_BOOK_ID           As String
    ''' <summary>
    ''' Accumulated page markup: SetHTML_HEADER replaces it, the GetBookInfo methods and
    ''' SetHTML_FOOTER append to it, and SaveHTML writes it out.
    ''' </summary>
    Private HTML_WK As String = ""
    ''' <summary>
    ''' Fixed output file that is replaced on every build and then loaded into WebBrowser1 by
    ''' navigation.
    ''' </summary>
    Private fileName As String = Application.StartupPath & "\Database\BookID_Detail.html"
    ''' <summary>
    ''' Return date handed from GetRentalCount or GetRentalCount2 to GetBookInfo2 for the on-loan
    ''' row; it is a field because those lookups return only a 0/1 count.
    ''' </summary>
    Private RENTAL_DATE As String = ""
    ''' <summary>
    ''' Copied from Cn.ConnectionString in the txt_BookID setter; GetBookInfo1, GetBookInfo2 and
    ''' GetRentalCount open their own connections with it, so it must be set before they run.
    ''' </summary>
    Private Connection As String
    ''' <summary>
    ''' Holds 14 slots (indices 0 to 13); Local_Msg_Set fills indices 0 to 10.
    ''' </summary>
    Private LOCAL_MSG(13) As String

    ''' <summary>
    ''' Shared reference to the open form, assigned in the Load handler, so other code can reach it
    ''' through the property below.
    ''' </summary>
    Private Shared _frm_Etc_BookID_Detail3_Instance As frm_Etc_BookID_Detail3
    Public Shared Property frm_Etc_BookID_Detail3_Instance() As frm_Etc_BookID_Detail3
        Get
            Return _frm_Etc_BookID_Detail3_Instance
        End Get
        Set(ByVal Value As frm_Etc_BookID_Detail3)
            _frm_Etc_BookID_Detail3_Instance = Value
        End Set
    End Property

    '******************************************************************
    Public Property txt_BookID() As String
        Get
            Return IN_BOOK_ID
        End Get
        Set(ByVal Value As String)

            IN_BOOK_ID = Value

            ' Must run first: it assigns HTML_WK rather than appending, so setting the property
            ' again starts a fresh page instead of stacking on the old one.
            Call SetHTML_HEADER()

            If System.IO.File.Exists(School) = True Then
                Dim Mode As Integer = 1
                Dim CfgReader = New System.Xml.XmlTextReader(School)
                Dim item As String
                ' Walks every node; when an element named Mode or UseMstDir is met, ReadString
                ' takes its text content. The Mode text is converted to Integer on assignment, so
                ' non-numeric text raises an error here.
                Do While CfgReader.Read
                    item = CfgReader.LocalName
                    If item = "Mode" Then
                        School_Mode = CfgReader.ReadString
                    End If
                    If CfgReader.LocalName = "UseMstDir" Then
                        Strubg = CfgReader.ReadString
                    End If
                Loop
                CfgReader.Close()
            Else
            End If

            'SQL文の設定
            Cn.ConnectionString() = MC.Str.GetServerConnection()
            Cn2.ConnectionString() = MC.Str.GetKanendoConnection()
            Connection = Cn.ConnectionString

            ' Order matters: the bibliographic table precedes the copy table, and the footer, file
            ' write and navigation come after both have appended. Their results are not checked,
            ' so an ID with no rows still produces a page with just the header and footer.
            Call GetBookInfo1(Value)
            Call GetBookInfo2(Value)
            Call SetHTML_FOOTER()
            Call SaveHTML()
            ' The browser reads the bytes SaveHTML wrote with code page 932, which matches the
            ' Shift_JIS meta tag in the header.
            Me.WebBrowser1.Navigate(fileName)

        End Set
    End Property
    Private Sub frm_Etc_BookID_Detail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Publishes this form through the shared property as soon as it loads.
        _frm_Etc_BookID_Detail3_Instance = Me
        ' KeyPreview lets the form's KeyPress handler see Enter before the focused control does.
        Me.KeyPreview = True
        Me.WebBrowser1.Focus()
        Me.Left = 0 'フォーム左端
        Me.Top = 0  'フォーム上端

        Me.WindowState = FormWindowState.Normal

    End Sub

    Private Sub frm_Etc_BookID_Detail3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = Chr(13) Then
            ' EnterキーをTabキーとして振る舞わせる
            Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
            ' Marking the key handled stops the focused control from also processing Enter.
            e.Handled = True
        End If
    End Sub

    '=========================================================================================================================================
    'もどる 
    '=========================================================================================================================================
    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click

        ' Closing the form leaves the generated HTML file on disk; the next build replaces it.
        Me.Close()

    End Sub

    '*******************************************************************
    ' ヘッダ部分
    '*******************************************************************
    Private Sub SetHTML_HEADER()
        ' Plain assignment, not &=, discards any markup from a previous build.
        HTML_WK = "<HTML>" & ControlChars.CrLf
        HTML_WK &= "<HEAD>" & ControlChars.CrLf
        ' Declares Shift_JIS so the browser decodes the file the way SaveHTML encodes it.
        HTML_WK &= "<META http-equiv='Content-Type' content='text/html; charset=Shift_JIS'>" & ControlChars.CrLf
        HTML_WK &= "<META http-equiv='Content-Style-Type' content='text/css'> " & ControlChars.CrLf
        HTML_WK &= "<TITLE></TITLE>" & ControlChars.CrLf
        HTML_WK &= "</HEAD>" & ControlChars.CrLf
        HTML_WK &= "<BODY>" & ControlChars.CrLf
        HTML_WK &= "<HR>" & ControlChars.CrLf
        HTML_WK &= "<H4>" & "【" & "本のしょうさい" & "】" & "</H4>" & ControlChars.CrLf
    End Sub

    '*******************************************************************
    '動的にコメントを挿入(フッター)
    '*******************************************************************
    Private Sub SetHTML_FOOTER()
        ' Closes the BODY and HTML opened in SetHTML_HEADER; it runs after both GetBookInfo calls
        ' so the tables fall inside BODY.
        HTML_WK &= "</BODY>" & ControlChars.CrLf
        HTML_WK &= "</HTML>" & ControlChars.CrLf
    End Sub

    '*******************************************************************
    'ID in 図書詳細 
    '*******************************************************************
    Private Function GetBookInfo1(ByVal IN_BOOK_ID As String) As Boolean

        Dim SQL As String
        Dim Cn As New SqlClient.SqlConnection
        Dim Cmd As New SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader = Nothing
        ' Length before this method appends anything; the Catch block truncates back to it so a
        ' failure leaves no half-built table.
        Dim HTML_LEN As Integer = HTML_WK.Length
        GetBookInfo1 = True

        ' An empty ID returns False without querying or touching HTML_WK.
        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
            Exit Function
        End If

        SQL = ""
        SQL = SQL & "SELECT "
        ' ISNULL supplies a full-width space for text columns so CStr below never sees DBNull; the
        ' year and price default to 0, which the row code renders as an empty cell.
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.書名,'　') AS 書名, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.書名かな,'　') AS 書名かな , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.副書名,'　') AS 副書名 , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.副書名かな,'　') AS 副書名かな , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.叢書名等,'　') AS 叢書名等 , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.叢書名等かな,'　') AS 叢書名等かな , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.著者名,'　') AS 著者名, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.著者名かな,'　') AS 著者名かな, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.出版社,'　') AS 出版社, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.版年,0) AS 出版年, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.頁数,'　') AS 頁数, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.本体価格,'0') AS 本体価格, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.ISBN,'　') AS ISBN, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.内容紹介,'　') AS 内容紹介, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.件名,'　') AS 件名 "
        SQL = SQL & "FROM Ｔ＿図書詳細 "
        SQL = SQL & "WHERE Ｔ＿図書詳細.ID=@ID "

        Try

            Cn.ConnectionString = Connection
            Cmd.Connection = Cn
            Cmd.CommandText = SQL
            ' Parameterised, so the ID is sent as a value rather than spliced into the SQL text.
            Cmd.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            Cn.Open()

            ' コマンドの実行・レコードの取得 
            DR = Cmd.ExecuteReader()

            ' データが無ければエラー
            If DR.HasRows = False Then
                ' Exiting here still runs the Finally block, which closes the reader and
                ' connection; nothing has been appended yet.
                GetBookInfo1 = False
                Exit Function
            Else
                HTML_WK &= "<TABLE border='0' width='100%'>" & ControlChars.CrLf
                HTML_WK &= "    <TBODY>" & ControlChars.CrLf
                ' Each matching detail row appends 15 table rows to the same table, labelled rows
                ' followed by unlabelled rows for their kana readings.
                Do Until DR.Read() = False
                    '本のなまえ
                    HTML_WK &= "        <TR><TD width='100'>" & "本のなまえ" & "</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("書名"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'></TD><TD></TD><TD>" & MC.Str.HtmlText(CStr(DR("副書名"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(DR("書名かな"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(DR("副書名かな"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'>シリーズ</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("叢書名等"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(DR("叢書名等かな"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'>かいたひと</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("著者名"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(DR("著者名かな"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'>しゅっぱんしゃ</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("出版社"))) & "</TD></TR>" & ControlChars.CrLf
                    ' A stored 0 or a NULL year (ISNULL maps it to 0) yields an empty cell; any
                    ' other value is written as it is, so 2005 appears as 2005.
                    If CDbl(CStr(DR("出版年"))) = 0 Then
                        HTML_WK &= "        <TR><TD width='100'>しゅっぱん年</TD><TD>：</TD><TD>" & "</TD></TR>" & ControlChars.CrLf
                    Else
                        HTML_WK &= "        <TR><TD width='100'>しゅっぱん年</TD><TD>：</TD><TD>" & CStr(DR("出版年")) & "</TD></TR>" & ControlChars.CrLf
                    End If
                    HTML_WK &= "        <TR><TD width='100'>ページすう</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("頁数"))) & "</TD></TR>" & ControlChars.CrLf
                    ' The price goes from string to Integer: '1500' becomes 1500 and is printed as
                    ' 1500, while NULL (ISNULL gives '0') or 0 prints a single space. A
                    ' non-integer string throws and is handled by the Catch below.
                    If CInt(CStr(DR("本体価格"))) = 0 Then
                        HTML_WK &= "        <TR><TD width='100'>本のかかく</TD><TD>：</TD><TD>" & " " & "</TD></TR>" & ControlChars.CrLf
                    Else
                        HTML_WK &= "        <TR><TD width='100'>本のかかく</TD><TD>：</TD><TD>" & CStr(CInt(CStr(DR("本体価格")))) & "</TD></TR>" & ControlChars.CrLf
                    End If
                    HTML_WK &= "        <TR><TD width='100'>ISBN</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("ISBN"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'>ないよう</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("内容紹介"))) & "</TD></TR>" & ControlChars.CrLf
                    HTML_WK &= "        <TR><TD width='100'>けんめい</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(DR("件名"))) & "</TD></TR>" & ControlChars.CrLf
                Loop
                HTML_WK &= "    </TBODY>" & ControlChars.CrLf
                HTML_WK &= "</TABLE>" & ControlChars.CrLf

            End If
        Catch ex As Exception
            ' Any failure in the table build closes the reader and connection, returns False and
            ' cuts HTML_WK back to HTML_LEN, so the page continues without this section; the
            ' message box shows the exception text.
            If DR IsNot Nothing Then
                DR.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
            GetBookInfo1 = False
            HTML_WK = HTML_WK.Substring(0, HTML_LEN)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Function
        Finally
            '保険です。
            If DR IsNot Nothing Then
                DR.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try

    End Function

    '*******************************************************************
    ' ID in 図書
    '*******************************************************************
    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String) As String

        Dim SQL As String
        Dim Cn As New SqlClient.SqlConnection
        Dim Cmd As New SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim HTML_LEN As Integer = HTML_WK.Length
        ' Returns the text of a Boolean ('True' or 'False') rather than a Boolean; the caller does
        ' not use it.
        GetBookInfo2 = CStr(True)

        If IN_BOOK_ID = "" Then
            GetBookInfo2 = CStr(False)
            Exit Function
        End If

        ' Holds 0 or 1 from the two loan lookups for the current copy.
        Dim LENDABLE As Long        ' 貸出中の有無状態確認用

        SQL = ""
        SQL = SQL & "SELECT "
        SQL = SQL & "Ｔ＿図書.登録番号, "
        SQL = SQL & "Ｔ＿図書.受入日 , "
        SQL = SQL & "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号 , "
        SQL = SQL & "ISNULL(Ｔ＿図書.保管場所,'') AS 保管場所 , "
        SQL = SQL & "ISNULL(Ｔ＿図書.媒体種別CD,'') AS 媒体種別CD, "
        SQL = SQL & "ISNULL(Ｔ＿図書.媒体種別,'') AS 媒体種別, "
        SQL = SQL & "ISNULL(Ｔ＿図書.別置記号,'') AS 別置記号 , "
        SQL = SQL & "Ｔ＿図書.不明図書フラグ , "
        SQL = SQL & "Ｔ＿図書.除籍フラグ , "
        SQL = SQL & "Ｔ＿図書.帯出禁止フラグ  "
        ' The joined detail table adds no selected columns; rows come from Ｔ＿図書 filtered by ID and
        ' sorted by registration number.
        SQL = SQL & "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        SQL = SQL & "WHERE Ｔ＿図書.ID=@ID "
        SQL = SQL & "ORDER BY Ｔ＿図書.登録番号 ASC"

        Try

            Cn.ConnectionString = Connection
            Cmd.Connection = Cn
            Cmd.CommandText = SQL
            Cmd.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            Cn.Open()

            ' コマンドの実行・レコードの取得 
            DR = Cmd.ExecuteReader()

            ' データが無ければエラー
            If DR.HasRows = False Then
                ' No copies: returns 'False' with no section heading added; Finally closes the
                ' reader and connection.
                GetBookInfo2 = CStr(False)
                Exit Function
            Else

                ' The heading row defines five columns: number, classification, location, status
                ' and return date.
                HTML_WK &= "<HR>" & ControlChars.CrLf
                HTML_WK &= "<H4>" & "【" & "本のじょうほう" & "】" & "</H4>" & ControlChars.CrLf
                HTML_WK &= "<TABLE border='3'>" & ControlChars.CrLf
                HTML_WK &= "    <TBODY>" & ControlChars.CrLf
                HTML_WK &= "        <TR>" & ControlChars.CrLf
                HTML_WK &= "            <TD>" & "本のばんごう" & "</TD>" & ControlChars.CrLf
                HTML_WK &= "            <TD>" & "ぶんるい" & "</TD>" & ControlChars.CrLf
                HTML_WK &= "            <TD>" & "本のばしょ" & "</TD>" & ControlChars.CrLf
                HTML_WK &= "            <TD>" & "本のようす" & "</TD>" & ControlChars.CrLf
                HTML_WK &= "            <TD>" & "へんきゃくよていび" & "</TD>" & ControlChars.CrLf
                HTML_WK &= "        </TR>" & ControlChars.CrLf
                Do Until DR.Read() = False

                    ' 貸出中かどうか確認 (貸出中フラグは"貸出中の場合"が "1"です)
                    LENDABLE = GetRentalCount(CDbl(DR("登録番号")))
                    If LENDABLE = 0 Then
                        LENDABLE = GetRentalCount2(CDbl(DR("登録番号")))
                    End If
                    HTML_WK &= "        <TR>" & ControlChars.CrLf

                    ' 登録番号前ゼロ付き1
                    HTML_WK &= "            <TD>" & Format(DR("登録番号"), "0000000000") & "</TD>"

                    ' 請求項目 
                    HTML_WK &= "            <TD>" & MC.Str.HtmlText(CStr(DR("請求番号"))) & "</TD>"

                    ' 保管場所
                    HTML_WK &= "            <TD>" & MC.Str.HtmlText(CStr(DR("保管場所"))) & "</TD>"

                    ' TorF is always True, so each test below asks whether the flag expression is
                    ' True; the first matching branch wins.
                    Dim TorF As Boolean
                    TorF = True

                    ' 状態 帯出禁止
                    If (TorF = (DR("帯出禁止フラグ") And DR("除籍フラグ"))) Then
                        HTML_WK &= "            <TD>" & "×　かりれない本です。" & "</TD>"

                    ElseIf (TorF = DR("帯出禁止フラグ")) Then
                        HTML_WK &= "            <TD>" & "△　としょかんでりようしてください。" & "</TD>"

                    ElseIf (TorF = DR("除籍フラグ")) Then
                        HTML_WK &= "            <TD>" & "×　かりれない本です。" & "</TD>"

                    ElseIf (TorF = DR("不明図書フラグ")) Then
                        HTML_WK &= "            <TD>" & "×　この本は、ふめいになっています。" & "</TD>"

                    ElseIf (TorF = (LENDABLE = 1)) Then
                        ' Only this branch writes a fifth cell, filling the return-date column
                        ' from RENTAL_DATE; the other rows stop after the status cell.
                        HTML_WK &= "            <TD>" & "×　かしだしちゅうのため、かしだしできません。" & "</TD>"
                        HTML_WK &= "            <TD>" & RENTAL_DATE & "</TD>"


                    ElseIf (TorF = Not DR("帯出禁止フラグ")) Then
                        ' With Boolean flags this branch catches everything left over, because a
                        ' set ban flag was already taken by an earlier branch, so each row gets a
                        ' status cell.
                        HTML_WK &= "            <TD>" & "○　かしだしできます。" & "</TD>"

                    End If

                    HTML_WK &= "        </TR>" & ControlChars.CrLf

                Loop
                HTML_WK &= "    </TBODY>" & ControlChars.CrLf
                HTML_WK &= "</TABLE>" & ControlChars.CrLf
            End If

        Catch ex As Exception
            If DR IsNot Nothing Then
                DR.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
            GetBookInfo2 = CStr(False)
            ' Cuts HTML_WK back to its length on entry, removing the rule, heading and any rows
            ' already added, so the page keeps only the detail section.
            HTML_WK = HTML_WK.Substring(0, HTML_LEN)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Function
        Finally
            '保険です。
            If DR IsNot Nothing Then
                DR.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try
    End Function
    '***************************************************************************
    '貸出中の有無状態確認  貸出中=1,その他=0
    '貸出中であれば返却予定日をRENTAL_DATEに格納 
    '***************************************************************************
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long
        ' Returns 1 when Ｔ＿貸出 has any row for this registration number with 貸出中フラグ = 1, otherwise
        ' 0. RENTAL_DATE ends up holding the 返却予定日 of the last row read, and is left unchanged
        ' when there is none.
        Dim lc As New SqlClient.SqlConnection
        Dim lcm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim S As String


        'SQL文の設定
        S = "SELECT 登録番号, 返却予定日 "
        S = S & "FROM Ｔ＿貸出 "
        S = S & "WHERE 登録番号=@BOOK_NO "
        S = S & "AND 貸出中フラグ= 1 "

        Try

            '接続設定
            lc.ConnectionString = Connection
            lcm.Connection = lc
            lcm.CommandText = S
            lcm.Parameters.AddWithValue("@BOOK_NO", IN_BOOK_NO)

            '登録番号の取得
            lc.Open()
            dr = lcm.ExecuteReader()
            Do While dr.Read
                RENTAL_DATE = CStr(dr("返却予定日"))
            Loop

            ' HasRows still reports whether the result had rows after Read has consumed them all.
            If dr.HasRows = False Then
                Return 0
            End If
            ' Returning from inside Try still runs Finally, which closes the reader and the
            ' connection.
            Return 1

        Catch myex As Exception

            If dr IsNot Nothing Then
                dr.Close()
            End If
            If lc IsNot Nothing Then
                lc.Close()
            End If
            ' A failed loan lookup is passed on to the caller, so the book is not shown as available.
            Throw

        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
            If lc IsNot Nothing Then
                lc.Close()
            End If
        End Try

    End Function

    '***************************************************************************
    '貸出中の有無状態確認  貸出中=1,その他=0
    '貸出中であれば返却年月日をRENTAL_DATEに格納 
    '***************************************************************************
    Private Function GetRentalCount2(ByVal IN_BOOK_NO As Double) As Long
        ' Same 0/1 contract as GetRentalCount, but against Ｔ＿貸出履歴 with no loan-flag filter: any
        ' history row for the number gives 1, and RENTAL_DATE gets the 返却年月日 of the last row,
        ' passed through MC.Str.GetWareki.
        Dim lc As New SqlClient.SqlConnection
        Dim lcm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim S As String

        ' Cleared before the lookup so no value from an earlier copy survives this call.
        RENTAL_DATE = ""
        'SQL文の設定
        S = "SELECT 登録番号,返却年月日 "
        S = S & "FROM Ｔ＿貸出履歴 "
        S = S & "WHERE 登録番号=@BOOK_NO"

        Try

            '接続設定
            lc.ConnectionString = MC.Str.GetServerConnection()
            lcm.Connection = lc
            lcm.CommandText = S
            lcm.Parameters.AddWithValue("@BOOK_NO", IN_BOOK_NO)

            '登録番号の取得
            lc.Open()
            dr = lcm.ExecuteReader()
            Do While dr.Read
                ' A NULL 返却年月日 makes CDate throw, and the Catch below turns that into 0.
                RENTAL_DATE = MC.Str.GetWareki(CDate(dr("返却年月日")))
            Loop


            If dr.HasRows = False Then
                Return 0
            End If

            '貸出中です
            Return 1

        Catch myex As Exception

            If dr IsNot Nothing Then
                dr.Close()
            End If
            If lc IsNot Nothing Then
                lc.Close()
            End If
            ' Unlike GetRentalCount, errors here are swallowed and reported as 0, which means not
            ' on loan; Finally still closes the reader and connection.
            Return 0

        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
            If lc IsNot Nothing Then
                lc.Close()
            End If
        End Try

    End Function

    '***************************************************************************
    '終了処理
    '***************************************************************************
    Private Sub SaveHTML()

        If System.IO.File.Exists(fileName) Then
            System.IO.File.Delete(fileName)
        End If
        ' Code page 932 is Shift_JIS, matching the header's meta charset; append False writes the
        ' file from scratch.
        Dim sw As New System.IO.StreamWriter(fileName, False, System.Text.Encoding.GetEncoding(932))
        '書き込み
        sw.Write(HTML_WK)
        ' Close flushes the buffered text, so the file is complete before the setter navigates to
        ' it.
        sw.Close()
    End Sub

    '***************************************************************************
    '可変長メッセージ設定
    '***************************************************************************
    Private Sub Local_Msg_Set()

        ' School_Mode 0, which is also the value when the settings file is missing, picks the
        ' hiragana texts; any other mode picks the kanji texts.
        If School_Mode = 0 Then

            Me.LOCAL_MSG(0) = "どくしょかんそうぶん"
            Me.LOCAL_MSG(1) = "ほかの、パソコンでにゅうりょくちゅうです。"
            Me.LOCAL_MSG(2) = "とうろくばんごうエラー"
            Me.LOCAL_MSG(3) = "この本は、とうろくされてません。"
            Me.LOCAL_MSG(4) = "とうろくばんごうエラー"
            Me.LOCAL_MSG(5) = "この本は、ふめいになっています。"
            Me.LOCAL_MSG(6) = "かしだしできます。"
            Me.LOCAL_MSG(7) = "としょかんでりようしてください。"
            Me.LOCAL_MSG(8) = "かりれない本です。"
            Me.LOCAL_MSG(9) = "かしだしちゅうのため、かしだしできません。"
            Me.LOCAL_MSG(10) = ""

        Else

            Me.LOCAL_MSG(0) = "読書感想文"
            Me.LOCAL_MSG(1) = "現在、他のパソコンで入力中です。"
            Me.LOCAL_MSG(2) = "登録番号入力時エラー"
            Me.LOCAL_MSG(3) = "該当する図書情報が存在しません。"
            Me.LOCAL_MSG(4) = "登録番号入力時エラー"
            Me.LOCAL_MSG(5) = "指定した図書は不明図書になっています。"
            Me.LOCAL_MSG(6) = "貸出できます。"
            Me.LOCAL_MSG(7) = "館内で利用してください。"
            Me.LOCAL_MSG(8) = "除籍図書となっています。"
            Me.LOCAL_MSG(9) = "貸出中のため、貸出できません。"
            Me.LOCAL_MSG(10) = ""

        End If

    End Sub

End Class
