' Shows the details and lending status of one book in read-only text boxes. Assigning txt_BookID
' drives everything: it reads the display mode from an XML file beside the program, fills the
' message table to match, takes the server connection string, and then runs two queries in turn.
' GetBookInfo1 fills the title, author, publisher and summary, and GetBookInfo2 fills the call
' number, location and a lending mark with its message. The first two queries share the
' class-level connection, command and reader, each opening and closing them in turn, while the
' loan check opens its own connection.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Data.SqlClient


Public Class frm_Etc_BookID_Detail2
    Inherits System.Windows.Forms.Form

    '******************
    ' 変数定義
    '******************
    Private oConn As New SqlConnection  'Connection オブジェクトへの参照変数
    Private oCommand As New SqlCommand
    Private oDataReader As SqlDataReader

    '2008/04/19 から追加　START
    'MODE系追加
    Private School_Mode As Integer
    Private Strubg As String
    '2008/04/19 から追加　END

    Private School As String = Application.StartupPath & "\SpJrConfig.xml"

    Public OwnerFormName As String           'MDIフォームの参照用
    Private IN_BOOK_ID As String           '図書ID格納用変数
    Private Connection As String
    ''' <summary>
    ''' Declared with upper bound 13, so it has slots 0 to 13; Local_Msg_Set fills 0 to 10, and
    ''' GetBookInfo2 reads 5 to 9.
    ''' </summary>
    Private LOCAL_MSG(13) As String ' ローカルメッセージ用配列

    ''' <summary>
    ''' Set to the form itself in the Load handler, so other code can reach the open form through
    ''' the shared property.
    ''' </summary>
    Private Shared _frm_Etc_BookID_Detail2_Instance As frm_Etc_BookID_Detail2

    Public Shared Property frm_Etc_BookID_Detail2_Instance() As frm_Etc_BookID_Detail2
        Get
            Return _frm_Etc_BookID_Detail2_Instance
        End Get

        Set(ByVal value As frm_Etc_BookID_Detail2)
            _frm_Etc_BookID_Detail2_Instance = value
        End Set
    End Property


    ''' <summary>
    ''' The getter only returns the stored ID; the setter does all the loading, so assigning the
    ''' same ID again reruns every query.
    ''' </summary>
    Public Property txt_BookID() As String
        Get
            Return IN_BOOK_ID
        End Get

        Set(ByVal value As String)
            Dim flg As Integer = 1

            IN_BOOK_ID = value

            ' When the file is missing, School_Mode and Strubg keep whatever values they already
            ' had.
            If System.IO.File.Exists(School) Then

                Dim reader As New XmlTextReader(School)

                Do While reader.Read

                    Select Case reader.LocalName

                        Case "Mode"
                            ' ReadString returns the element's text; CInt throws on non-numeric
                            ' text, and nothing in this setter catches that.
                            School_Mode = CInt(reader.ReadString)

                    End Select

                    If reader.LocalName = "UseMstDir" Then
                        Strubg = reader.ReadString
                    End If

                Loop
                reader.Close()

            End If

            ' Must follow the XML read because the message set depends on School_Mode, and must
            ' precede GetBookInfo2, which copies LOCAL_MSG entries into the status box.
            Call Local_Msg_Set()

            ' Both queries build their connection from this string, so it has to be set before
            ' they run.
            Connection = MC.Str.GetServerConnection()
            ' Each query catches its own errors and fills its own boxes, so a failure in the first
            ' still lets the second run.
            Call GetBookInfo1(value)
            Call GetBookInfo2(value)

        End Set
    End Property

    Private Sub frm_Etc_BookID_Detail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frm_Etc_BookID_Detail2_Instance = Me
        ' Lets the form's KeyPress handler see Enter before the focused control does.
        Me.KeyPreview = True

        Me.Left = 0
        Me.Top = 0
    End Sub

    Private Sub frm_Etc_BookID_Detail_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ControlChars.Cr Then

            ' Moves forward to the next tab-stop control, including nested ones, and wraps from
            ' the last back to the first.
            Me.SelectNextControl(Me.ActiveControl,
               True, True, False, True)

            e.Handled = True
        End If
    End Sub

    Private Sub Btn_Exit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_Exit.Click
        Me.Close()
    End Sub
    '****************************************************************
    '機能:    引数で渡された図書IDの詳細データを取得してフォームに
    '         表示する
    '引数:    IN_BOOK_ID - 図書ID
    '返り値:  True - 正常終了, False - エラー
    '****************************************************************
    Private Function GetBookInfo1(ByVal IN_BOOK_ID As String) As Boolean
        Dim SQL As String = ""
        GetBookInfo1 = True
        ' An empty ID returns False at once, so no connection is opened.
        If IN_BOOK_ID = "" Then
            GetBookInfo1 = False
            Exit Function
        End If

        'SQL文の作成
        SQL = SQL & "SELECT "
        ' ISNULL swaps NULL for a full-width space, so the CStr calls and Text assignments below
        ' never receive DBNull.
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.書名,'　') AS 書名, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.書名かな,'　') AS 書名かな , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.副書名,'　') AS 副書名 , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.副書名かな,'　') AS 副書名かな , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.叢書名等,'　') AS 叢書名等 , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.叢書名等かな,'　') AS 叢書名等かな , "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.著者名,'　') AS 著者名, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.著者名かな,'　') AS 著者名かな, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.出版社,'　') AS 出版社, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.版年,'　') AS 出版年, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.頁数,'　') AS 頁数, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.本体価格,'　') AS 本体価格, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.ISBN,'　') AS ISBN, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.内容紹介,'　') AS 内容紹介, "
        SQL = SQL & "ISNULL(Ｔ＿図書詳細.件名,'　') AS 件名 "
        SQL = SQL & "FROM Ｔ＿図書詳細 "
        SQL = SQL & "WHERE Ｔ＿図書詳細.ID=@ID "

        Try

            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()

            ' The result of Read is not checked; when no row matches, the Item calls throw and the
            ' Catch returns False.
            oDataReader.Read()

            ' Title and series appear on two lines of the same box.
            txtBookName.Text = CStr(oDataReader.Item("書名")) & vbCrLf & CStr(oDataReader.Item("叢書名等"))
            txtBookWritterName.Text = oDataReader.Item("著者名")

            txtBookSyuppannsya.Text = oDataReader.Item("出版社")
            txtBookNaiyou.Text = oDataReader.Item("内容紹介")

        Catch ex As Exception

            ' Exit Function inside Catch still runs Finally, so Close is called twice; a second
            ' Close on a closed reader or connection does nothing.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If

            If Not oConn Is Nothing Then
                oConn.Close()
            End If

            GetBookInfo1 = False

            Exit Function

        Finally

            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If

            If Not oConn Is Nothing Then
                oConn.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Declared As String, so with Option Strict Off the True and False assigned below come back as
    ''' the text "True" or "False".
    ''' </summary>
    Private Function GetBookInfo2(ByVal IN_BOOK_ID As String) As String
        Dim SQL As String = ""
        GetBookInfo2 = True
        If IN_BOOK_ID = "" Then
            GetBookInfo2 = False
            Exit Function
        End If

        'SQL文の作成
        SQL = SQL & "SELECT "
        SQL = SQL & "Ｔ＿図書.登録番号, "
        SQL = SQL & "Ｔ＿図書.受入日 , "
        SQL = SQL & "ISNULL(Ｔ＿図書.請求番号,'　') AS 請求番号 , "
        SQL = SQL & "ISNULL(Ｔ＿図書.保管場所,'　') AS 保管場所 , "
        SQL = SQL & "ISNULL(Ｔ＿図書.媒体種別,'　') AS 媒体種別, "
        SQL = SQL & "ISNULL(Ｔ＿図書.別置記号,'　') AS 別置記号 , "
        SQL = SQL & "Ｔ＿図書.不明図書フラグ , "
        SQL = SQL & "Ｔ＿図書.除籍フラグ , "
        SQL = SQL & "Ｔ＿図書.帯出禁止フラグ  "

        SQL = SQL & ",Ｔ＿図書.媒体種別CD "

        SQL = SQL & "FROM  Ｔ＿図書 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        SQL = SQL & "WHERE Ｔ＿図書.ID=@ID "
        ' Only the first row is read, so this ordering decides which copy is shown when more than
        ' one row has this ID.
        SQL = SQL & "ORDER BY Ｔ＿図書.不明図書フラグ , Ｔ＿図書.除籍フラグ ,Ｔ＿図書.帯出禁止フラグ DESC"

        Try

            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@ID", IN_BOOK_ID)
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()

            oDataReader.Read()

            txtBookBunrui1.Text = oDataReader.Item("請求番号")
            txtBookHokanbasyo.Text = oDataReader.Item("保管場所")

            Dim RET As Long
            Dim blnNotLend As Boolean = False
            ' Runs while this reader is still open; an exception from it lands in the Catch below,
            ' which returns "False" and leaves the status boxes unset.
            RET = GetRentalCount(oDataReader.Item("登録番号"))
            ' Later checks overwrite earlier ones. For example, a book flagged both no-lending and
            ' currently on loan shows "×" with LOCAL_MSG(9), and only an unflagged book with RET =
            ' 0 gets "○".
            If oDataReader.Item("帯出禁止フラグ") = True Then
                txtBookKasidasi1.Text = "△"
                txtBookKasidasi2.Text = LOCAL_MSG(7)
                blnNotLend = True
            End If
            If oDataReader.Item("除籍フラグ") = True Then
                txtBookKasidasi1.Text = "×"
                txtBookKasidasi2.Text = LOCAL_MSG(8)
                blnNotLend = True
            End If
            ' The missing-book check comes last among the flags, so it overrides the no-lending
            ' and withdrawn messages.
            If oDataReader.Item("不明図書フラグ") = True Then
                txtBookKasidasi1.Text = "×"
                txtBookKasidasi2.Text = LOCAL_MSG(5)
                blnNotLend = True
            End If
            ' A current loan wins over every flag, but blnNotLend is not set here because nothing
            ' after this point reads it.
            If RET = 1 Then
                txtBookKasidasi1.Text = "×"
                txtBookKasidasi2.Text = LOCAL_MSG(9)
            ElseIf Not blnNotLend Then
                txtBookKasidasi1.Text = "○"
                txtBookKasidasi2.Text = LOCAL_MSG(6)
            End If

        Catch ex As Exception

            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If

            If Not oConn Is Nothing Then
                oConn.Close()
            End If

            GetBookInfo2 = False

            Exit Function

        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If

            If Not oConn Is Nothing Then
                oConn.Close()
            End If

        End Try

    End Function

    '****************************************************************
    '機能:   指定された図書の貸し出し中チェックを行う
    '引数:    IN_BOOK_NO - 図書IDのユニークキー
    '返り値:  戻り値   - 0:貸し出し中で無い,1:貸し出し中
    '****************************************************************
    Private Function GetRentalCount(ByVal IN_BOOK_NO As Double) As Long
        Dim SQL As String = ""
        ' The caller's reader is still open on the shared connection, so this lookup uses its own.
        Dim oConn As New SqlConnection
        ' Local objects hide the class fields of the same names, so the caller's command and
        ' reader stay untouched.
        Dim oCommand As New SqlCommand
        Dim oDataReader As SqlDataReader = Nothing

        '****************************************
        'SQL文の作成
        'ユニークキー
        SQL = SQL & "SELECT 登録番号 "
        'テーブル
        SQL = SQL & "FROM Ｔ＿貸出 "
        'ユニークキー
        SQL = SQL & "WHERE 登録番号=@NO "
        '貸出中フラグ

        SQL = SQL & "AND 貸出中フラグ= 1 "

        Try
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = SQL
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@NO", IN_BOOK_NO)
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()

            '行が取得できたか判定
            If oDataReader.HasRows = 0 Then
                '取得行数0の時

                GetRentalCount = 0
            Else
                '取得行数1の時

                GetRentalCount = 1

            End If

        Catch ex As Exception

            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If

            If Not oConn Is Nothing Then
                oConn.Close()
            End If

            ' A failed loan lookup is passed on to the caller, so the book is not shown as available.
            Throw

        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If

            If Not oConn Is Nothing Then
                oConn.Close()
            End If

        End Try


    End Function

    Private Sub btmQuit_Click(sender As Object, e As EventArgs) Handles btmQuit.Click
        Me.Close()
    End Sub

    '****************************************************************
    '機能: LOCAL_MSG配列にメッセージをセットする
    '  Mode: 0なら小学生用
    '返り値:  なし
    '****************************************************************
    Private Sub Local_Msg_Set()
        ' Mode 0 selects the hiragana wording; any other value, including 2 or -1, selects the
        ' kanji wording.
        If School_Mode = 0 Then '小学生用
            LOCAL_MSG(0) = "どくしょかんそうぶん"   ' 0
            LOCAL_MSG(1) = "ほかの、パソコンでにゅうりょくちゅうです。"
            LOCAL_MSG(2) = "とうろくばんごうエラー"
            LOCAL_MSG(3) = "この本は、とうろくされてません。"
            LOCAL_MSG(4) = "とうろくばんごうエラー"
            LOCAL_MSG(5) = "この本は、ふめいになっています。"
            LOCAL_MSG(6) = "かしだしできます。"
            LOCAL_MSG(7) = "としょかんでりようしてください。"
            LOCAL_MSG(8) = "かりれない本です。"
            LOCAL_MSG(9) = "かしだしちゅうのため、かしだしできません。"
            LOCAL_MSG(10) = ""
        Else
            LOCAL_MSG(0) = "読書感想文"
            LOCAL_MSG(1) = "現在、他のパソコンで入力中です。"
            LOCAL_MSG(2) = "登録番号入力時エラー"
            LOCAL_MSG(3) = "該当する図書情報が存在しません。"
            LOCAL_MSG(4) = "登録番号入力時エラー"
            LOCAL_MSG(5) = "指定した図書は不明図書になっています。"
            LOCAL_MSG(6) = "貸出できます。"
            LOCAL_MSG(7) = "館内で利用してください。"
            LOCAL_MSG(8) = "除籍図書となっています。"
            LOCAL_MSG(9) = "貸出中のため、貸出できません。"
            LOCAL_MSG(10) = ""
        End If

   End Sub

    Private Sub btmPrint_Click(sender As Object, e As EventArgs) Handles btmPrint.Click

    End Sub
End Class
