' Builds and shows a detail page for one bibliographic ID. Setting txt_BookID reads print and mode
' options from SpJrConfig.xml, queries the book-detail table and the holdings table, and appends
' the results to the shared HTML_WK buffer between a header and a footer. The finished page is
' saved to BookID_Detail.html in Shift_JIS and loaded into WebBrowser1, which the optional print
' button sends to the printer. For each holding, GetRentalCount and then GetRentalCount2 choose
' the loan status and leave the date to show in RENTAL_DATE, so both calls finish before that row
' is written. Each query opens and closes its own connection.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Xml

Public Class frm_Etc_BookID_Detail

    Dim Cn As New SqlConnection
    Dim SQL As SqlCommand
    Private School_Mode As Integer
    Private Strubg As String
    ''' <summary>
    ''' Path of the options file beside the executable. If the file is absent, School_Mode, P_Flg
    ''' and Strubg keep their defaults (0, 0 and Nothing).
    ''' </summary>
    Private School As String = System.Windows.Forms.Application.StartupPath & "\" & "SpJrConfig.xml"
    Dim Cn2 As New SqlConnection
    Dim SQL2 As SqlCommand
    ''' <summary>
    ''' Set from the Flg_Print element. Load shows M_Button1 only when this is 1.
    ''' </summary>
    Private P_Flg As Integer

#Region "印刷"
    ''' <summary>
    ''' Page buffer. SetHTML_HEADER replaces its contents and every later step appends to it. Each
    ''' query method records the buffer length first so it can cut its own output back off after an
    ''' error.
    ''' </summary>
    Private HTML_WK As String = ""          '作成用
    ''' <summary>
    ''' Deleted and rewritten on every lookup, so the file holds only the most recent page.
    ''' </summary>
    Private fileName As String = System.Windows.Forms.Application.StartupPath & "\Database\BookID_Detail.html"
#End Region

#Region "返却準備処理(HTML)"
    ''' <summary>
    ''' Written by GetRentalCount or GetRentalCount2 and read by GetBookInfo2 straight afterwards,
    ''' for the same holding row.
    ''' </summary>
    Private RENTAL_DATE As String = ""       '返却予定日
#End Region

#Region "フォーム外変数"
    Public OwnerFormName As String
#End Region

#Region "フォーム変数"
    Private IN_BOOK_ID As String
#End Region
    'API情報取得
    Private Connection As String
#Region "フォームのインスタンス"
    ''' <summary>
    ''' Stored by Load, so it points at the most recently loaded detail form.
    ''' </summary>
    Private Shared _frm_Etc_BookID_Detail_Instance As frm_Etc_BookID_Detail
    Public Shared Property frm_Etc_BookID_Detail_Instance() As frm_Etc_BookID_Detail
        Set(ByVal value As frm_Etc_BookID_Detail)
            _frm_Etc_BookID_Detail_Instance = value
        End Set
        Get
            Return _frm_Etc_BookID_Detail_Instance
        End Get
    End Property
#End Region

#Region "呼び出し時の値設定(書誌ID【必須】)"
    ''' <summary>
    ''' Setting this runs the whole page build at once. Set it before the form is shown, so that
    ''' P_Flg is already read when Load decides on the print button.
    ''' </summary>
    Public Property txt_BookID() As String
        Get
            Return IN_BOOK_ID
        End Get
        Set(ByVal value As String)
            ' The header must come first because it resets HTML_WK. The connection strings must be
            ' set before GetBookInfo1 and GetBookInfo2, which open connections from the Connection
            ' field. With an empty ID, both query methods return False without appending anything,
            ' so the page holds only the header and footer.
            IN_BOOK_ID = value

            ''ヘッダー配置
            SetHTML_HEADER()

            ' '設定ファイル読み込み
            If System.IO.File.Exists(School) Then

                Dim siyou As Integer = 1
                Dim xmlt As New XmlTextReader(School)
                ' Every node is visited. A match calls ReadString, which returns the element's
                ' text and moves the reader forward.
                While xmlt.Read()
                    Select Case xmlt.LocalName

                        Case "Mode"
                            ' The text is converted implicitly to Integer, so this element must
                            ' contain a number or the setter throws.
                            School_Mode = xmlt.ReadString

                    End Select
                    'キーカラー
                    If xmlt.LocalName = "Flg_Print" Then
                        P_Flg = xmlt.ReadString()
                    End If
                    If xmlt.LocalName = "UseMstDir" Then
                        Strubg = xmlt.ReadString
                    End If
                End While


                ' The reader is closed here; the connection setup follows.
                xmlt.Close()
            End If

            ' 接続開始 
            Cn.ConnectionString = MC.Str.GetServerConnection()

            ' 接続開始 
            Cn2.ConnectionString = MC.Str.GetKanendoConnection()

            'API情報取得
            Connection = Cn.ConnectionString

            'データ出力を行う
            GetBookInfo1(value)

            'データ出力を行う
            GetBookInfo2(value)

            '' フッター配置
            SetHTML_FOOTER()

            ''HTMLファイル保存
            SaveHTML()

            ''ブラウザー配置
            WebBrowser1.Navigate(fileName)
        End Set
    End Property
#End Region

#Region "フォームロード(FormLoad) "
    ''' <summary>
    ''' Records this form as the shared instance, then places it at the top-left corner of the
    ''' screen.
    ''' </summary>
    Private Sub frm_Etc_BookID_Detail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frm_Etc_BookID_Detail_Instance = Me
        ' Lets the form's KeyPress handler see Enter before the focused control does.
        Me.KeyPreview = True

        '初期フォーカス
        Me.WebBrowser1.Focus()

        '画面位置
        Me.Left = 0
        Me.Top = 0
        Me.WindowState = FormWindowState.Normal

        ' P_Flg was filled when txt_BookID was set, so the button stays hidden unless that
        ' happened first and Flg_Print was 1.
        If P_Flg = 1 Then
            Me.M_Button1.Visible = True
        End If

    End Sub
#End Region

    Private Sub frm_Etc_BookID_Detail_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            Case Chr(Keys.Enter) '実際はCR
                ' Enter acts like Tab. Focus moves forward through tab-stop controls only and
                ' wraps from the last control back to the first.
                Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
                e.Handled = True
        End Select
    End Sub

#Region "戻るボタン"
    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub
#End Region

#Region "HTMLヘッダー部編集"
    ''' <summary>
    ''' Starts a new page by overwriting HTML_WK, which discards any earlier page. It adds the
    ''' #detail border style used by the holdings table.
    ''' </summary>
    Private Sub SetHTML_HEADER()
        HTML_WK = "<HTML>" & vbNewLine
        HTML_WK += "<HEAD>" & vbNewLine
        ' This charset matches code page 932, which SaveHTML uses to write the file.
        HTML_WK += "<META http-equiv='Content-Type' content='text/html; charset=Shift_JIS'>" & vbNewLine
        HTML_WK += "<META http-equiv='Content-Style-Type' content='text/css'> " & vbNewLine
        HTML_WK += "<TITLE></TITLE>" & vbNewLine
        HTML_WK += "<style type='text/css'>" & vbNewLine
        HTML_WK += "#detail {border:solid 1px #000000; border-collapse:collapse;}" & vbNewLine
        HTML_WK += "#detail td{border:solid 1px #000000; padding:3px;}" & vbNewLine
        HTML_WK += "</style>" & vbNewLine
        HTML_WK += "</HEAD>" & vbNewLine
        HTML_WK += "<BODY>" & vbNewLine

        HTML_WK += "<HR>" & vbNewLine
        HTML_WK += "<H4>【蔵書詳細】</H4>" & vbNewLine

    End Sub
#End Region

#Region "HTMLフッダー部の編集"
    Private Sub SetHTML_FOOTER()
        HTML_WK += "</BODY>" & vbNewLine
        HTML_WK += "</HTML>" & vbNewLine
    End Sub
#End Region

#Region "書誌情報出力"
    ''' <summary>
    ''' Appends a two-column label/value table of the title record. Returns False for an empty ID,
    ''' for no matching row, or on an error; in the error case the appended HTML is removed and the
    ''' message is shown.
    ''' </summary>
    Private Function GetBookInfo1(ByVal IN_BOOK_ID As String) As Boolean
        Dim SQL_STR As String = ""

        Dim Cn As New SqlConnection
        Dim SQL As New SqlCommand
        Dim drs As SqlDataReader = Nothing

        Dim BOOK_COUNT As Integer = 0
        Dim TOTAL_COUNT As Integer = 0

        ' Buffer length before this method appends, used by the rollback in the Catch block.
        Dim HTML_LEN As Integer = HTML_WK.Length

        '正常:True 異常:False
        GetBookInfo1 = True

        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
            Exit Function
        End If

        '書誌情報取得
        SQL_STR += "SELECT "
        ' Most text columns default to a full-width space, so CStr never receives DBNull and empty
        ' fields still render a cell.
        SQL_STR += "ISNULL(Ｔ＿図書詳細.書名,'　') AS 書名, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.書名かな,'　') AS 書名かな , "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.副書名,'　') AS 副書名 , "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.副書名かな,'　') AS 副書名かな , "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.叢書名等,'　') AS 叢書名等 , "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.叢書名等かな,'　') AS 叢書名等かな , "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.著者名,'　') AS 著者名, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.著者名かな,'　') AS 著者名かな, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.出版社,'　') AS 出版社, "
        ' Defaults to 0, which the loop turns into an empty year cell.
        SQL_STR += "ISNULL(Ｔ＿図書詳細.版年,0) AS 出版年, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.頁数,'　') AS 頁数, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.本体価格,'0') AS 本体価格, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.ISBN,'　') AS ISBN, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.内容紹介,'　') AS 内容紹介, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.件名,'　') AS 件名, "
        SQL_STR += "ISNULL(Ｔ＿図書詳細.判型,'　') AS 判型 "
        SQL_STR += "FROM Ｔ＿図書詳細 "
        SQL_STR += "WHERE Ｔ＿図書詳細.ID=@ID "

        Try
            ''SQL接続
            Cn.ConnectionString = Connection
            SQL.Connection = Cn
            SQL.CommandText = SQL_STR
            SQL.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            Cn.Open()

            drs = SQL.ExecuteReader()

            '件数取得
            If (Not drs.HasRows()) Then
                GetBookInfo1 = False
                Exit Function
            End If


            HTML_WK += "<TABLE border='0' width='100%'>" & vbNewLine
            HTML_WK += "    <TBODY>" & vbNewLine
            ' Writes one block of rows for each record returned. Each title field has a second
            ' unlabeled row below it for the kana reading.
            While (drs.Read())
                HTML_WK += "        <TR><TD width='100'>書名</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("書名"))) & "</TD></TR>" & vbNewLine
                HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(drs("書名かな"))) & "</TD></TR>" & vbNewLine

                HTML_WK += "        <TR><TD width='100'>副書名</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("副書名"))) & "</TD></TR>" & vbNewLine
                HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(drs("副書名かな"))) & "</TD></TR>" & vbNewLine

                HTML_WK += "        <TR><TD width='100'>叢書名等</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("叢書名等"))) & "</TD></TR>" & vbNewLine
                HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(drs("叢書名等かな"))) & "</TD></TR>" & vbNewLine

                HTML_WK += "        <TR><TD width='100'>著者名</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("著者名"))) & "</TD></TR>" & vbNewLine
                HTML_WK += "        <TR><TD width='100'></TD><TD>　</TD><TD>" & MC.Str.HtmlText(CStr(drs("著者名かな"))) & "</TD></TR>" & vbNewLine

                HTML_WK += "        <TR><TD width='100'>出版社</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("出版社"))) & "</TD></TR>" & vbNewLine

                ' For example, 2005 is shown as 2005, while NULL becomes 0 and leaves the cell
                ' blank. This value and the price are added without passing through
                ' MC.Str.HtmlText.
                If CDbl(CStr(drs("出版年"))) = 0 Then
                    HTML_WK += "        <TR><TD width='100'>出版年</TD><TD>：</TD><TD></TD></TR>" & vbNewLine
                Else
                    HTML_WK += "        <TR><TD width='100'>出版年</TD><TD>：</TD><TD>" & CStr(drs("出版年")) & "</TD></TR>" & vbNewLine
                End If

                HTML_WK += "        <TR><TD width='100'>頁数</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("頁数"))) & "</TD></TR>" & vbNewLine

                ' The price is stored as text and defaults to '0'. For example, '1500' is shown as
                ' 1500 and '0' as a blank cell. Text that is not an integer throws, which rolls
                ' back this section.
                If CInt(CStr(drs("本体価格"))) = 0 Then
                    HTML_WK += "        <TR><TD width='100'>本体価格</TD><TD>：</TD><TD> </TD></TR>" & vbNewLine
                Else
                    HTML_WK += "        <TR><TD width='100'>本体価格</TD><TD>：</TD><TD>" & CInt(CStr(drs("本体価格"))) & "</TD></TR>" & vbNewLine
                End If
                HTML_WK += "        <TR><TD width='100'>ISBN</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("ISBN"))) & "</TD></TR>" & vbNewLine
                HTML_WK += "        <TR><TD width='100'>内容紹介</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("内容紹介"))) & "</TD></TR>" & vbNewLine
                HTML_WK += "        <TR><TD width='100'>件名</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("件名"))) & "</TD></TR>" & vbNewLine
                HTML_WK += "        <TR><TD width='100'>大きさ</TD><TD>：</TD><TD>" & MC.Str.HtmlText(CStr(drs("判型"))) & "</TD></TR>" & vbNewLine

            End While
            HTML_WK += "    </TBODY>" & vbNewLine
            HTML_WK += "</TABLE>" & vbNewLine

        Catch ex As Exception
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
            GetBookInfo1 = False
            ' For example, if the buffer held 600 characters on entry, it is cut back to 600, so
            ' no half-written table reaches the page.
            HTML_WK = HTML_WK.Substring(0, HTML_LEN)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Function
        Finally
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try

    End Function
#End Region

#Region "所蔵情報取得処理"
    ''' <summary>
    ''' Appends the holdings table with one row per copy of the book, sorted by registration number.
    ''' Returns False for an empty ID, for no copies, or on an error, with the same rollback and
    ''' message as GetBookInfo1.
    ''' </summary>
    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String)
        Dim SQL_STR As String = ""

        Dim Cn As New SqlConnection
        Dim SQL As New SqlCommand
        Dim drs As SqlDataReader = Nothing

        Dim BOOK_COUNT As Integer = 0
        Dim TOTAL_COUNT As Integer = 0

        Dim RentalFlg As Long       '1:返却処理可 0:不可

        Dim HTML_LEN As Integer = HTML_WK.Length

        '正常:True 異常:False
        GetBookInfo2 = True

        If IN_BOOK_ID = "" Then
            GetBookInfo2 = False
            Exit Function
        End If

        '書誌情報取得
        SQL_STR += "SELECT "
        SQL_STR += "Ｔ＿図書.登録番号, "
        SQL_STR += "Ｔ＿図書.受入日 , "
        SQL_STR += "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号 , "
        SQL_STR += "ISNULL(Ｔ＿図書.保管場所,'') AS 保管場所 , "
        SQL_STR += "ISNULL(Ｔ＿図書.媒体種別CD,'') AS 媒体種別CD, "
        SQL_STR += "ISNULL(Ｔ＿図書.媒体種別,'') AS 媒体種別, "
        SQL_STR += "ISNULL(Ｔ＿図書.別置記号,'') AS 別置記号 , "
        SQL_STR += "Ｔ＿図書.不明図書フラグ , "
        SQL_STR += "Ｔ＿図書.除籍フラグ , "
        SQL_STR += "Ｔ＿図書.帯出禁止フラグ  "
        ' The join and the ID filter give one result row for each holding that carries this ID.
        SQL_STR += "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbNewLine
        SQL_STR += "WHERE Ｔ＿図書.ID=@ID "
        SQL_STR += "ORDER BY Ｔ＿図書.登録番号 ASC"

        Try
            ''SQL接続
            Cn.ConnectionString = Connection
            SQL.Connection = Cn
            SQL.CommandText = SQL_STR
            SQL.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            Cn.Open()

            drs = SQL.ExecuteReader()

            '件数取得
            If (Not drs.HasRows()) Then
                GetBookInfo2 = False
                Exit Function
            End If

            HTML_WK += "<HR>" & vbNewLine
            HTML_WK += "<H4>【所蔵情報】</H4>" & vbNewLine
            HTML_WK += "<TABLE id='detail'>" & vbNewLine
            HTML_WK += "    <TBODY>" & vbNewLine
            HTML_WK += "        <TR>" & vbNewLine
            HTML_WK += "            <TD>登録番号</TD>" & vbNewLine
            HTML_WK += "            <TD>受入日</TD>" & vbNewLine
            HTML_WK += "            <TD>請求記号</TD>" & vbNewLine
            HTML_WK += "            <TD>保管場所</TD>" & vbNewLine
            HTML_WK += "            <TD>媒体種別</TD>" & vbNewLine
            HTML_WK += "            <TD>別置記号</TD>" & vbNewLine
            HTML_WK += "            <TD>状態</TD>" & vbNewLine
            HTML_WK += "            <TD>返却予定日</TD>" & vbNewLine
            HTML_WK += "        </TR>" & vbNewLine

            '行の列数分、ループし値を出力する
            While drs.Read()

                '返却処理可能判定
                RentalFlg = GetRentalCount(CDbl(drs("登録番号")))

                ' Falls back to the loan-history check only when no active loan row was found.
                If RentalFlg = 0 Then
                    RentalFlg = GetRentalCount2(CDbl(drs("登録番号")))
                End If

                ' '所蔵情報
                HTML_WK += "        <TR>" & vbNewLine
                ' Pads the registration number to ten digits; for example, 123 becomes 0000000123.
                HTML_WK += "            <TD>" & Format(drs("登録番号"), "0000000000") & "</TD>"
                HTML_WK += "            <TD>" & CStr(drs("受入日")) & "</TD>"
                HTML_WK += "            <TD>" & MC.Str.HtmlText(CStr(drs("請求番号"))) & "</TD>"
                HTML_WK += "            <TD>" & MC.Str.HtmlText(CStr(drs("保管場所"))) & "</TD>"
                HTML_WK += "            <TD>" & MC.Str.HtmlText(CStr(drs("媒体種別"))) & "</TD>"
                HTML_WK += "            <TD>" & MC.Str.HtmlText(CStr(drs("別置記号"))) & "</TD>"

                Dim FLG_F As Boolean = True

                ' Select Case True picks the first Case that evaluates to True. Both flags set
                ' gives 除籍. Otherwise 帯出禁止 comes before 除籍, which comes before 不明, which comes
                ' before 貸出中. Rows that reach the last Case have 帯出禁止 False, so they are shown as
                ' 貸出可能.
                Select Case FLG_F
                    Case drs("帯出禁止フラグ") And drs("除籍フラグ")
                        HTML_WK += "            <TD>除籍</TD>"
                        HTML_WK += "            <TD>        </TD>"
                    Case drs("帯出禁止フラグ")
                        HTML_WK += "            <TD>帯出禁止</TD>"
                        HTML_WK += "            <TD>        </TD>"
                    Case drs("除籍フラグ")
                        HTML_WK += "            <TD>除籍</TD>"
                        HTML_WK += "            <TD>        </TD>"

                    Case drs("不明図書フラグ")
                        HTML_WK += "            <TD>不明</TD>"
                        HTML_WK += "            <TD>        </TD>"
                    ' Only this branch writes RENTAL_DATE into the date column; every other branch
                    ' writes a blank cell.
                    Case RentalFlg = 1
                        HTML_WK += "            <TD>貸出中</TD>"
                        HTML_WK += "            <TD>" & RENTAL_DATE & "</TD>"
                    Case Not drs("帯出禁止フラグ")
                        HTML_WK += "            <TD>貸出可能</TD>"
                        HTML_WK += "            <TD>        </TD>"
                End Select
                HTML_WK += "        </TR>" & vbNewLine

            End While
            HTML_WK += "    </TBODY>" & vbNewLine
            HTML_WK += "</TABLE>" & vbNewLine

        Catch ex As Exception
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
            GetBookInfo2 = False
            HTML_WK = HTML_WK.Substring(0, HTML_LEN)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Function
        Finally
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try

    End Function
#End Region

#Region "返却処理(登録番号)"
    ''' <summary>
    ''' Looks up active loans (貸出中フラグ = 1) for one registration number.
    ''' </summary>
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long

        Dim Cn As New SqlConnection
        Dim SQL As New SqlCommand
        Dim drs As SqlDataReader = Nothing

        Dim SQL_STR As String

        SQL_STR = "SELECT 登録番号, 返却予定日 "
        SQL_STR += "FROM Ｔ＿貸出 "
        ' The number is inserted as text; for example, 123.0 becomes "123".
        SQL_STR += "WHERE 登録番号=" & CStr(IN_BOOK_NO) & " "
        SQL_STR += "AND 貸出中フラグ= 1 "

        Try

            ''SQL接続
            Cn.ConnectionString = Connection
            SQL.Connection = Cn
            SQL.CommandText = SQL_STR
            Cn.Open()

            drs = SQL.ExecuteReader()

            'RESULTから読み込み
            While drs.Read()
                ' If several rows match, the date from the last row read is kept. With no rows,
                ' RENTAL_DATE is left unchanged.
                RENTAL_DATE = CStr(drs("返却予定日"))
            End While

            '件数取得
            If (Not drs.HasRows()) Then
                ' Returns 1 if at least one active loan row exists and 0 otherwise. An error is
                ' passed on to the caller, so the book is not shown as available.
                GetRentalCount = 0
            Else
                GetRentalCount = 1
            End If

        Catch ex As Exception
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
            ' The error is passed on to GetBookInfo2's Catch block, which removes the whole
            ' holdings section and shows the message.
            Throw
        Finally
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try

    End Function
#End Region

#Region "返却処理(登録番号2)"
    ''' <summary>
    ''' Checks the loan history for the registration number. It clears RENTAL_DATE first, then
    ''' returns 1 and the 返却年月日 of the last row read if any history row exists. On an error it
    ''' returns 0.
    ''' </summary>
    Private Function GetRentalCount2(ByVal IN_BOOK_NO As Double) As Long

        Dim SQL_STR As String = ""

        Dim Cn As New SqlConnection
        Dim SQL As New SqlCommand
        Dim drs As SqlDataReader = Nothing

        ' Clearing the value here keeps an earlier row's date from appearing against this row.
        RENTAL_DATE = ""

        '蔵書取得用SQLを設定
        SQL_STR = "SELECT 登録番号,返却年月日 "
        SQL_STR += "FROM Ｔ＿貸出履歴 "
        ' There is no status filter here, so any history row for the number yields 1.
        SQL_STR += "WHERE 登録番号=" & CStr(IN_BOOK_NO)

        Try

            Cn.ConnectionString = MC.Str.GetServerConnection()
            SQL.Connection = Cn
            SQL.CommandText = SQL_STR
            Cn.Open()
            drs = SQL.ExecuteReader()

            While drs.Read()
                RENTAL_DATE = CStr(drs("返却年月日"))
            End While

            '件数取得
            If (Not drs.HasRows()) Then
                GetRentalCount2 = 0
            Else
                GetRentalCount2 = 1
            End If

        Catch ex As Exception
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
            ' Errors are not reported here; the caller sees 0 and moves on to the later status
            ' cases.
            GetRentalCount2 = 0
            Exit Function
        Finally
            If drs IsNot Nothing Then
                drs.Close()
            End If
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try

    End Function
#End Region

#Region "HTMLファイル保存"
    ''' <summary>
    ''' Writes HTML_WK to fileName, replacing any earlier file.
    ''' </summary>
    Private Sub SaveHTML()
        '既にある場合は削除
        If System.IO.File.Exists(fileName) Then
            System.IO.File.Delete(fileName)
        End If

        'BookID_Detail.htmlに出力
        Dim sw As New System.IO.StreamWriter(fileName, False, System.Text.Encoding.GetEncoding(932))
        ' The writer uses code page 932 (Shift_JIS), which matches the meta charset in the header,
        ' and False overwrites the file.
        sw.Write(HTML_WK)

        'クローズ
        sw.Close()
    End Sub
#End Region
    ''' <summary>
    ''' After a Yes, prints the page shown in WebBrowser1 on the current printer settings; No does
    ''' nothing.
    ''' </summary>
    Private Sub M_Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button1.Click
        Select Case MsgBox("現在のプリンタの設定を使用して印刷します。よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "印刷")
            Case MsgBoxResult.Yes
                '通常印刷
                Me.WebBrowser1.Print() '印刷
            Case MsgBoxResult.No
        End Select
    End Sub
End Class
