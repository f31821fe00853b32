' Serves as the library program's main menu form. It reads feature flags from an XML file beside
' the executable and loads base settings into m_gBaseInfo. When the first aggregation period
' belongs to an earlier school year, it rolls all four periods into the current one and writes
' them back. On Load it enables menu labels by those flags, picks kana-only or kanji captions by
' School_Mode, and shows the date, the school name and a scrolling library message; it ends the
' application if the base settings table cannot be read. Labels, buttons and a barcode box each
' open a new child window under this form's MDI parent.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Public Class frm_01_Main

    ''' <summary>
    ''' Shared by GetLibraryMessage across calls. That method closes it in its Finally block, so the
    ''' connection string can be assigned again on the next call.
    ''' </summary>
    Private oConn As New SqlConnection
    Private oCommand As New SqlCommand

    ''' <summary>
    ''' Reader used only by GetLibraryMessage; it is closed in that method's Finally block whether
    ''' or not rows were read.
    ''' </summary>
    Dim oDataReader As SqlDataReader

    ''' <summary>
    ''' From the Mode element of the config file. 0 selects kana-only captions, messages, title and
    ''' the Form1 search screen; any other value selects kanji wording and frm_14_Search.
    ''' </summary>
    Private School_Mode As Integer '① 全部一緒かを把握する
    ''' <summary>
    ''' Holds the UseMstDir element of the config file and is handed to GetBaseinfo in
    ''' CreateBaseInfo, so the constructor must read the file before that call.
    ''' </summary>
    Public Strubg As String
    ''' <summary>
    ''' Config flag Flg_Jisseki; 0 disables Lbl_3 on Load, any other value enables it.
    ''' </summary>
    Private Jisseki As Integer '②' 個人実績使うか
    ''' <summary>
    ''' Config flag Flg_Jisseki2; 0 disables Lbl_4 on Load, any other value enables it.
    ''' </summary>
    Private Jisseki2 As Integer
    ''' <summary>
    ''' Config flag RentReturn; 0 disables Lbl_1 on Load, any other value enables it.
    ''' </summary>
    Private RentReturn As Integer '②'
    ''' <summary>
    ''' Config flag Flg_Wor; 0 disables Lbl_5 on Load, any other value enables it.
    ''' </summary>
    Private Flg_Wor As Integer '②'
    ''' <summary>
    ''' Config file path beside the executable. If the file is absent, every flag keeps its default
    ''' 0: kana mode, with Lbl_1, Lbl_3, Lbl_4 and Lbl_5 disabled.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml" '②'全部まとめる
    ''' <summary>
    ''' Filled from the Img_OK_On element, and only in Form1_Load.
    ''' </summary>
    Private RentReturn_indication As Integer '②'
    ''' <summary>
    ''' 0 labels Lbl_5 as the world adventure trip, any other value as the world heritage trip; read
    ''' only in Form1_Load.
    ''' </summary>
    Private World_Travel As Integer '②' 遺産にするか冒険にするか
    Public OwnerFormName As String
    Private ImagePath As String
    Private ImagePath2 As String
    Private ImagePath3 As String
    Private Connection As String
    Private Connection_Kanendo As String
    Private VerticalScrollBarWidth As Integer
    Private STR_DATES_RENTAL As String
    Private STR_DATES_RETURN As String
    ''' <summary>
    ''' Student loan-period value from the base settings row; a DBNull column becomes 0.
    ''' </summary>
    Private Maxkasidasikikan_Seito As Integer = 0
    Private T_LibraryMessage As String = ""
    ''' <summary>
    ''' Direction of the background gradient that Form1_Paint passes to DrawForm.
    ''' </summary>
    Private mode As LinearGradientMode = LinearGradientMode.Horizontal

    ''' <summary>
    ''' Mirrors the config file's element names. The form holds one instance in SpJrConfig, and
    ''' UseMstDir is the only member the shown code reads or writes, through the UseMstDir property.
    ''' </summary>
    Public Structure Type_SpJrConfig
        Dim Mode As Long
        Dim Flg_RentReturn As Long
        Dim Rireki As Long
        Dim Flg_Print As Long
        Dim Flg_Yoyaku As Long 'ver.1.2.5.0 予約の開始と解除の作成
        Dim Flg_Jisseki As Long
        Dim Flg_BookName As Long
        Dim Flg_YmdRep As Long
        Dim Flg_Cancel As Long
        Dim Flg_StudentID As Long                ''2016/01/04 add ver.2.0.0.5
        Dim PenColor As Long
        Dim Img_OK_On As Long
        Dim ConfigPass As String
        Dim UseMstDir As String
    End Structure

    Private SpJrConfig As Type_SpJrConfig

    ''' <summary>
    ''' Backing field of Instance. CreateBaseInfo and Form1_Load also assign Me to it, so simply
    ''' constructing a form makes it the shared instance.
    ''' </summary>
    Private Shared _Instance As frm_01_Main

    ''' <summary>
    ''' Base settings filled by clsCommon.GetBaseinfo and GetBaseinfo2, then passed to the rental
    ''' and history forms. UpdateKihonjyouhou rewrites its four aggregation periods in place.
    ''' </summary>
    Private m_gBaseInfo As BaseInfo       ''2016/01/15 add 基本情報インターフェース
    Private m_gBaseInfo3 As BaseInfo       ''2016/01/15 add 基本情報インターフェース

    ''' <summary>
    ''' Raw library message from GetLibraryMessage; its length bounds the scroll index in
    ''' Timer1_Tick.
    ''' </summary>
    Private someTextIWantToScroll As String = ""
    ''' <summary>
    ''' Width of the visible scrolling window in characters; a message of this length or shorter is
    ''' shown whole without scrolling.
    ''' </summary>
    Private numberOfCharactersToDisplay As Integer = 20
    ''' <summary>
    ''' The message repeated with single-space separators until it is longer than the message plus
    ''' 20 characters. This keeps every 20-character slice that starts at 0 through the message
    ''' length inside the string.
    ''' </summary>
    Private scrollingTextSelector As String

    ''' <summary>
    ''' 1 when the message scrolls, 0 when it is shown whole; set in Form1_Load before the first
    ''' tick can run.
    ''' </summary>
    Private Timer_F As Integer = 0 ''2015/10/19 add

    ''' <summary>
    ''' Reads the config flags before calling CreateBaseInfo, because that method depends on Strubg
    ''' and School_Mode. Each ReadString result is assigned to an Integer by implicit conversion, so
    ''' a non-numeric element would throw here during construction.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' Without the file, no flag is read and CreateBaseInfo runs with an empty Strubg and
        ' School_Mode 0.
        If IO.File.Exists(School) Then
            Dim Start As Integer = 1
            Dim xRead As New System.Xml.XmlTextReader(School)
            ' With no resolver, DTDs and external entities named in the file are not fetched.
            xRead.XmlResolver = Nothing
            ' Walks every node. ReadString returns the element's text and moves past it; nodes
            ' whose names match none of the keys are skipped.
            Do While xRead.Read
                Select Case xRead.LocalName
                    Case "Mode"
                        School_Mode = xRead.ReadString
                    Case Else
                End Select
                If xRead.LocalName = "UseMstDir" Then
                    Strubg = xRead.ReadString
                End If
                If xRead.LocalName = "RentReturn" Then
                    RentReturn = xRead.ReadString
                End If
                If xRead.LocalName = "Flg_Jisseki" Then
                    Jisseki = xRead.ReadString
                End If
                If xRead.LocalName = "Flg_Jisseki2" Then
                    Jisseki2 = xRead.ReadString
                End If
                If xRead.LocalName = "Flg_Wor" Then
                    Flg_Wor = xRead.ReadString
                End If
            Loop
            ' Closes the reader so the file is released before Form1_Load opens it again.
            xRead.Close()
        End If
        '2015/12/22 add ver.2.0.0.3
        CreateBaseInfo()
    End Sub

    ''' <summary>
    ''' Creates a form lazily, and again after the previous one has been disposed, so callers never
    ''' get a disposed instance. The new form's constructor also sets _Instance through
    ''' CreateBaseInfo.
    ''' </summary>
    Public Shared Property Instance() As frm_01_Main
        Get
            If _Instance Is Nothing OrElse _Instance.IsDisposed Then
                _Instance = New frm_01_Main
            End If
            Return _Instance
        End Get
        Set(ByVal value As frm_01_Main)
            _Instance = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the UseMstDir member of the SpJrConfig structure, not the Strubg field that the config
    ''' reader fills.
    ''' </summary>
    Public Property UseMstDir() As String
        Get
            UseMstDir = SpJrConfig.UseMstDir
        End Get
        Set(ByVal strDir As String)
            SpJrConfig.UseMstDir = strDir
        End Set
    End Property
    ''' <summary>
    ''' Loads base settings and, when the first period's start is set, checks whether the stored
    ''' periods belong to a past school year. If so, it rolls them forward and saves them before
    ''' GetBaseinfo2 is called with the updated m_gBaseInfo. A failed load or an unset first period
    ''' only shows a warning, and the form still opens.
    ''' </summary>
    Public Sub CreateBaseInfo()
        _Instance = Me

        Dim cCmn As New clsCommon
        ' GetBaseinfo reports success as a Boolean; on False, the data-unavailable warning below
        ' is shown in kana or kanji wording.
        If cCmn.GetBaseinfo(m_gBaseInfo, Strubg) Then
            Dim errCode As Integer = 0

            errCode = 1900  'データ取得できない場合、人数が取れないので適当な数字を入れておく。

            ' An unset first period start skips both the roll-forward and GetBaseinfo2, and asks
            ' the user to have a teacher set it.
            If (SyukeiStart1BlankChk()) Then         ''2016/01/12 add ver.2.0.0.3
                If School_Mode = 0 Then
                    MessageBox.Show("クラスべつしゅうけいの①がせっていされていません。" & vbNewLine & "せんせいにせっていをしてもらうようにおねがいしてください。", "けいこく", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show("クラス別集計の①が設定されていません。" & vbNewLine & "貸出返却を始める前に先生にお願いして、" & vbNewLine & "基本ソフト側の「基本情報メニュー」の「詳細情報4」タブより設定してください。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning) 'ver.2.3.3.0 起動時メッセージ
                End If
            Else
                ' UpdateKihonjyouhou receives copies of the twelve values and writes the rolled
                ' results back into m_gBaseInfo itself.
                If NenUpdateExeChk() Then                            ''2016/04/11 add ver2.0.0.7 年度切り替え時　前々年度の更新処理
                    UpdateKihonjyouhou(m_gBaseInfo.gTotal1.Total1Title, m_gBaseInfo.gTotal1.Total1Start, m_gBaseInfo.gTotal1.Total1End, m_gBaseInfo.gTotal2.Total2Title, m_gBaseInfo.gTotal2.Total2Start, m_gBaseInfo.gTotal2.Total2End, m_gBaseInfo.gTotal3.Total3Title, m_gBaseInfo.gTotal3.Total3Start, m_gBaseInfo.gTotal3.Total3End, m_gBaseInfo.gTotal4.Total4Title, m_gBaseInfo.gTotal4.Total4Start, m_gBaseInfo.gTotal4.Total4End)
                End If
                ' Runs after any roll-forward, so it sees the updated periods.
                cCmn.GetBaseinfo2(m_gBaseInfo)
            End If
        Else
            If School_Mode = 0 Then
                MessageBox.Show("データをかくにんできませんでした。" & vbNewLine & "しばらくまってから、つかってください。", "けいこく", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("データを確認できませんでした。" & vbNewLine & "しばらく待って、" & vbNewLine & "起動し直ししてください。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning) 'ver.2.3.3.0 起動時メッセージ
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the visible menu: background picture, date, scrolling message, re-read config flags,
    ''' label states, school name and loan period from the database, then captions and version. A
    ''' database failure ends the application before captions are set.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim cnn1 As New SqlConnection
        Dim cmd1 As SqlCommand
        Dim sSQL As String                  'SQL文格納用
        Dim FilePath As String = Application.StartupPath & "\images\丘の上.jpg"

        PictureBox1.BackgroundImage = Nothing
        ' Maximizes on load; the Activated handler later sets the state back to Normal.
        Me.WindowState = FormWindowState.Maximized

        ' Replace keeps the backslash-built path valid when the platform's directory separator
        ' differs.
        PictureBox1.ImageLocation = FilePath.Replace("\"c, IO.Path.DirectorySeparatorChar)

        PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage

        Label18.Text = Now.Month
        Label2.Text = Now.Day
        ' Mid keeps only the first character of the weekday name, so 月曜日 is shown as 月.
        Label5.Text = Mid(WeekdayName(Weekday(Now(), vbSunday), 0, FirstDayOfWeek.System), 1, 1)

        Me.Location = New Point(Me.Left, Me.Top)
        Me.ClientSize = Me.ClientSize

        ' A 500 ms tick moves the scrolling message one character, so a 25-character message
        ' cycles through 26 positions in 13 seconds.
        Timer1.Interval = 500
        Timer1.Enabled = True

        ' With a 25-character message, the selector becomes message + space + message (51
        ' characters), which passes 25 + 20 = 45 after one append. Timer1_Tick can then take
        ' Substring(25, 20) without running past the end. The timer tick cannot run before Load
        ' returns, because both run on the UI thread.
        someTextIWantToScroll = GetLibraryMessage()
        scrollingTextSelector = someTextIWantToScroll
        If numberOfCharactersToDisplay < scrollingTextSelector.Length Then
            While Not scrollingTextSelector.Length > someTextIWantToScroll.Length + numberOfCharactersToDisplay
                scrollingTextSelector &= " " & someTextIWantToScroll
            End While
            Timer_F = 1
        Else
            ' A message of 20 characters or fewer, including the empty string returned on error,
            ' is shown as is.
            Timer_F = 0
        End If

        ' Registers this form as the shared instance again.
        _Instance = Me

        Connection = MC.Str.GetServerConnection
        ' Re-reads the config on every Load, adding the Img_OK_On and World_Travel elements that
        ' the constructor does not read.
        If IO.File.Exists(School) Then
            Dim xRead As New System.Xml.XmlTextReader(School)
            xRead.XmlResolver = Nothing
            Do While xRead.Read '要素ノードを１つずつ読み込む
                Select Case xRead.LocalName
                    Case "Mode"
                        School_Mode = xRead.ReadString
                    Case Else

                End Select
                If xRead.LocalName = "UseMstDir" Then
                    Strubg = xRead.ReadString
                End If
                If xRead.LocalName = "RentReturn" Then
                    RentReturn = xRead.ReadString
                End If
                If xRead.LocalName = "Flg_Jisseki" Then
                    Jisseki = xRead.ReadString
                End If
                If xRead.LocalName = "Flg_Jisseki2" Then
                    Jisseki2 = xRead.ReadString
                End If
                If xRead.LocalName = "Flg_Wor" Then
                    Flg_Wor = xRead.ReadString
                End If
                If xRead.LocalName = "Img_OK_On" Then
                    RentReturn_indication = xRead.ReadString
                End If
                If xRead.LocalName = "World_Travel" Then
                    World_Travel = xRead.ReadString
                End If

            Loop
            xRead.Close()
        End If
        '--------------貸出・返却--------------'
        If RentReturn = 0 Then
            ' A disabled label raises no Click event, so these flags decide which of the
            ' Lbl_*_Click handlers can run; Lbl_2 is always enabled.
            Lbl_1.Enabled = False
        Else
            Lbl_1.Enabled = True
        End If
        '--------------貸出・返却--------------'


        '--------------本をさがす--------------'
        Lbl_2.Enabled = True
        '--------------本をさがす--------------'

        '--------------個人実績照会--------------'
        If Jisseki = 0 Then
            Lbl_3.Enabled = False
        Else
            Lbl_3.Enabled = True
        End If
        '--------------個人実績照会--------------'

        '--------------本の実績照会--------------'
        If Jisseki2 = 0 Then
            Lbl_4.Enabled = False
        Else
            Lbl_4.Enabled = True
        End If
        '--------------本の実績照会--------------'

        '--------------個人利用実績（世界冒険旅行)--------------'
        If Flg_Wor = 0 Then
            Lbl_5.Enabled = False
        Else
            Lbl_5.Enabled = True
        End If
        '--------------個人利用実績（世界冒険旅行)--------------'

        If RentReturn = 0 Then
            Lbl_1.Enabled = False
            Lbl_1.Enabled = False
        End If
        If Jisseki = 0 Then
            Lbl_3.Enabled = False
            Lbl_3.Enabled = False
        End If
        If Jisseki2 = 0 Then
            Lbl_4.Enabled = False
            Lbl_4.Enabled = False
        End If
        ' Only the first row of the base settings table is used.
        Dim sSQL_Rec As String

        sSQL_Rec = "SELECT * FROM Ｔ＿基本情報"
        ' Any failure here, such as an unreachable server or a missing column, closes the
        ' connection and ends the whole application.
        Try

            With cnn1
                .ConnectionString = Connection
                cmd1 = .CreateCommand
                cmd1.CommandText = sSQL_Rec
                .Open()
                Dim d2 As SqlDataReader = cmd1.ExecuteReader
                If d2.HasRows Then
                    ' Reads just the first row even if the table holds more than one.
                    d2.Read()

                    '学校名
                    If Len(d2("学校名")) > 0 Then
                        '    ''2016/04/18 update ver2.0.0.7 一部分のテーブルのみDB新規作成に対応

                        Label9.Text = d2("学校名")
                    End If

                    ''2016/04/11 add ver2.0.0.5 貸出返却画面 初期申請冊数制御追加
                    If d2("個人貸出期間(生徒）") Is System.DBNull.Value Then
                        ' An empty loan period is kept as 0.
                        Maxkasidasikikan_Seito = 0
                    Else
                        Maxkasidasikikan_Seito = d2("個人貸出期間(生徒）")
                    End If

                End If

                ' The reader is closed before the connection so both are released on the success
                ' path.
                If Not d2 Is Nothing Then
                    d2.Close()
                End If

                If Not cnn1 Is Nothing Then
                    cnn1.Close()
                End If

            End With
        Catch ex As Exception
            If Not cnn1 Is Nothing Then
                cnn1.Close()
            End If

            If cnn1.State <> ConnectionState.Closed Then
                cnn1.Close()
            End If
            ' Application.Exit ends the program; Exit Sub skips Local_Msg_Set and the version
            ' label, and the Finally block still runs.
            Application.Exit()
            Exit Sub

        Finally
            ' Runs on both paths and closes the connection if it is still open.
            If cnn1.State <> ConnectionState.Closed Then
                cnn1.Close()
            End If
        End Try

        If Not cnn1 Is Nothing Then
            cnn1.Close()
        End If

        '--------------------------------------------------------
        '   ローカライズ用処理
        Local_Msg_Set()

        ' Shows the assembly's product version.
        txt_SPJr_Version2.Text = Application.ProductVersion
    End Sub

    ''' <summary>
    ''' Static i persists between ticks of this form and advances one character per tick. When it
    ''' passes the message length it returns to 0; at that point the window has just shown the
    ''' separator space, so the jump back to the message start continues the same text without a
    ''' visible break.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Static i As Integer = 0


        If Timer_F = 1 Then
            ' Shows a fixed-width 20-character window starting at i.
            TextBox1.Text = scrollingTextSelector.Substring(i, numberOfCharactersToDisplay)
            TextBox1.Text = scrollingTextSelector.Substring(i, numberOfCharactersToDisplay)

            i = i + 1
            ' For a 25-character message, i runs 0 through 25 and resets when it reaches 26.
            If i > someTextIWantToScroll.Length Then
                i = 0
            End If
        Else
            ' Short messages are shown whole on every tick.
            TextBox1.Text = scrollingTextSelector
        End If
    End Sub

    ''' <summary>図書館のメッセージを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLibraryMessage() As String
        ' Concatenates the non-null messages of every row with ID 2, ordered by student number,
        ' into one string. Returns an empty string when there are no rows or any step fails. The
        ' early Return inside Try still passes through Finally, which closes the reader and the
        ' shared connection.
        Dim sSQL As String
        Dim strMsg As String = ""

        sSQL = "SELECT メッセージ "
        sSQL += "FROM Ｔ＿メッセージ "
        sSQL += "WHERE ID=2 "
        sSQL += "ORDER BY 生徒番号 ASC "

        Try
            ' The connection string is set on each call; this works only because Finally always
            ' leaves the shared connection closed.
            oConn.ConnectionString = MC.Str.GetServerConnection
            oCommand.Connection = oConn
            oCommand.CommandText = sSQL
            oConn.Open()
            oDataReader = oCommand.ExecuteReader

            If Not oDataReader.HasRows Then
                Return ""
            End If

            Do While oDataReader.Read
                If strMsg.Trim.Length <> 0 Then
                    strMsg &= ""
                End If
                ' NULL message cells are skipped instead of being converted.
                If Not oDataReader("メッセージ") Is DBNull.Value Then
                    strMsg &= CStr(oDataReader("メッセージ")).ToString
                End If
            Loop
        Catch ex As Exception
            Return ""
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

        Return strMsg
    End Function


    ''' <summary>
    ''' Sets the menu label captions and date suffixes. School_Mode 0 gives kana-only wording, with
    ''' line breaks in the longer labels; any other value gives kanji wording. World_Travel chooses
    ''' between the two trip names for Lbl_5 in both modes. It runs at the end of Load, so both
    ''' config reads must come first.
    ''' </summary>
    Private Sub Local_Msg_Set()
        '   ローカライズ用処理
        ImagePath = Application.StartupPath + "\Images\"
        If School_Mode = 0 Then
            Label3.Text = "がつ"
            Label4.Text = "にち"
            Label14.Text = "ようび"

            Lbl_1.Text = "本をかりる・かえす"
            Lbl_2.Text = "本をさがす"
            Lbl_3.Text = "よんだ本を" & vbNewLine & "しらべる"
            Lbl_4.Text = "本のかしだし" & vbNewLine & "をしらべる"

            If World_Travel = 0 Then


                Lbl_5.Text = "せかい" & vbNewLine & "ぼうけんりょこう"
            Else
                Lbl_5.Text = "せかい" & vbNewLine & "いさんのたび"

            End If
        Else
            Label3.Text = "月"
            Label4.Text = "日"
            Label14.Text = "曜日"

            Lbl_1.Text = "借りる・返す"
            Lbl_2.Text = "探す"
            Lbl_3.Text = "個人実績照会"
            Lbl_4.Text = "本の実績照会"
            If World_Travel = 0 Then
                Lbl_5.Text = "個人利用実績" & vbNewLine & "(世界冒険旅行)"
            Else
                Lbl_5.Text = "個人利用実績" & vbNewLine & "(世界遺産の旅)"
            End If
        End If
    End Sub

    ''' <summary>・本をさがすボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '検索
        If School_Mode = 0 Then
            ' Each click creates a new search window: Form1 in School_Mode 0, otherwise
            ' frm_14_Search. Either one joins this form's MDI parent.
            Dim KasiHensu As New Form1
            KasiHensu.MdiParent = Me.ParentForm
            KasiHensu.Show()
        Else
            Dim Kenngensaku As New frm_14_Search
            Kenngensaku.MdiParent = Me.ParentForm
            Kenngensaku.Show()
        End If
        '検索 End
    End Sub

    ''' <summary>・個人実績照会のボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '個人実績照会
        Dim Kojinn As New frm_25_Kojinn
        ' The new personal-record window shares this form's MDI parent and opens at normal size;
        ' every click opens another instance.
        Kojinn.MdiParent = Me.ParentForm
        Kojinn.WindowState = FormWindowState.Normal
        Kojinn.Show()

        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '個人実績照会　End
    End Sub

    ''' <summary>・本の実績照会のボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '本の実績照会
        Dim Hondejissekisyokai As New frm_22_Rireki(m_gBaseInfo)
        ' The history window receives m_gBaseInfo, so it sees any periods rolled forward at
        ' startup.
        Hondejissekisyokai.MdiParent = Me.ParentForm
        Hondejissekisyokai.WindowState = FormWindowState.Normal
        Hondejissekisyokai.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '本の実績照会 End
    End Sub

    ''' <summary>・貸し出し、返す
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '貸し出し、返す
        Dim Rental As New frm_21_Rental(m_gBaseInfo)
        ' The rental window receives the same m_gBaseInfo object that CreateBaseInfo loaded.
        Rental.MdiParent = Me.ParentForm
        Rental.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '貸し出し、返す　End
    End Sub

    ''' <summary>・個人利用実績（世界冒険旅行）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '世界冒険旅行
        Dim MenuButton5 As New frm_05_Map
        ' Opens a new map window for the trip feature under the same MDI parent.
        MenuButton5.MdiParent = Me.ParentForm
        MenuButton5.WindowState = FormWindowState.Normal
        MenuButton5.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '世界冒険旅行 End
    End Sub

    Private Sub frm_01_Main_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Every activation resets the window to Normal, overriding the Maximized state set in
        ' Load.
        Me.WindowState = FormWindowState.Normal
    End Sub
#Region "各種オプション"
    ''' <summary>・Formの色塗JR22以外はいらない
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' The background is filled first so the title drawn by 作成 lands on top of the gradient;
        ' both run on every repaint.
        DrawForm(e.Graphics, mode)
        作成(e)
    End Sub
    ''' <summary>・グラデーション
    ''' </summary>
    ''' <param name="g"></param>
    ''' <param name="mode"></param>
    ''' <remarks></remarks>
    Private Sub DrawForm(ByVal g As Graphics, ByVal mode As LinearGradientMode)
        ' Errors are swallowed so painting cannot fail, for example when a minimized form has an
        ' empty client rectangle, which LinearGradientBrush rejects.
        Try
            Dim gbrush As New LinearGradientBrush( _
                Me.ClientRectangle, Color.LightSkyBlue, Color.White, mode)
            g.FillRectangle(gbrush, Me.ClientRectangle)
            ' Each paint creates and disposes its own brush, so no GDI object outlives the call.
            gbrush.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 色と文字の作成
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>文字の選択</remarks>
    Private Sub 作成(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Draws the welcome title in red over a gray copy. The kana wording is used in School_Mode
        ' 0, the kanji wording otherwise.
        Dim mainColor As Color

        Dim shadowBrush As New SolidBrush(Color.LightGray)

        Dim HtmlCode As String = "ようこそ！！図書館へ"
        If School_Mode = 0 Then
            HtmlCode = "ようこそ！！としょかんへ"
        End If

        '色と大きさ'
        mainColor = Color.Red

        ' The gray copy is drawn first at (181,16) and the red text at (175,10), 6 units left and
        ' up. The red face covers most of the gray copy and leaves a shadow to the lower right.
        Dim foreBrush As New SolidBrush(mainColor)
        '文字と文字のStyleを決める---------------------------------'
        Dim myFont As New Font("HG創英角ｺﾞｼｯｸUB", 40, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

        '影'
        e.Graphics.DrawString(HtmlCode, myFont, shadowBrush, 181, 16)
        '表'
        e.Graphics.DrawString(HtmlCode, myFont, foreBrush, 175, 10)
        ' The font and both brushes are created on each paint and disposed here.
        myFont.Dispose()
        foreBrush.Dispose()
        shadowBrush.Dispose()
    End Sub
#End Region
#Region "文字を大きくしてエンターキーを押したときに切り替え--必要かな: "
    ''' <summary>
    ''' 文字を大きくしてエンターキーを押したときに切り替え--必要かな
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Bar Key</remarks>
    Private Sub txt_no_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_no.Validated
        ' Accepts only the two function codes, with or without a leading F. 000000001 becomes
        ' F000000001 and opens the rental form in kasidasi mode; 000000002 opens it in henkyaku
        ' mode; anything else is cleared. Empty input returns at once, so leaving the box blank
        ' does nothing.
        If txt_no.Text = "" Then
            Exit Sub
        End If
        ' Adds the F prefix so bare nine-digit codes match the Select cases below.
        If txt_no.Text = "000000001" Or txt_no.Text = "000000002" Then
            txt_no.Text = "F" & txt_no.Text
        End If
        ' Any other text is cleared and focus is returned to the box; the Select below then
        ' matches nothing.
        If txt_no.Text <> "F000000001" And txt_no.Text <> "F000000002" Then
            txt_no.Text = ""
            txt_no.Focus()
        End If
        Select Case txt_no.Text
            Case "F000000001"
                ' The box is cleared before the form opens so the next scan starts empty.
                txt_no.Text = ""
                txt_no.Focus()
                Dim Rental As New frm_21_Rental(m_gBaseInfo)
                ' The frm string tells frm_21_Rental which mode to start in; the two cases differ
                ' only in this value and the wait cursor.
                Rental.frm = "kasidasi"
                Rental.MdiParent = Me.ParentForm
                Rental.WindowState = FormWindowState.Normal
                Rental.Show()
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
            Case "F000000002"
                txt_no.Text = ""
                txt_no.Focus()
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Dim Rental As New frm_21_Rental(m_gBaseInfo)
                Rental.frm = "henkyaku"
                Rental.MdiParent = Me.ParentForm
                Rental.WindowState = FormWindowState.Normal
                Rental.Show()
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Select
    End Sub
    Private Sub txt_no_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_no.KeyPress
        ' Enter moves focus to the next control, which validates txt_no and so triggers
        ' txt_no_Validated1; setting Handled stops further processing of the key.
        If e.KeyChar = ControlChars.Cr Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub
#End Region

    ''' <summary>基本情報を更新する時に使用する
    ''' </summary>
    ''' <param name="IN_集計名1"></param>
    ''' <param name="IN_集計スタート1"></param>
    ''' <param name="IN_集計エンド1"></param>
    ''' <param name="IN_集計名2"></param>
    ''' <param name="IN_集計スタート2"></param>
    ''' <param name="IN_集計エンド2"></param>
    ''' <param name="IN_集計名3"></param>
    ''' <param name="IN_集計スタート3"></param>
    ''' <param name="IN_集計エンド3"></param>
    ''' <remarks></remarks>
    Private Sub UpdateKihonjyouhou(ByVal IN_集計名1 As String, ByVal IN_集計スタート1 As DateTime, ByVal IN_集計エンド1 As DateTime, _
                                      ByVal IN_集計名2 As String, ByVal IN_集計スタート2 As DateTime, ByVal IN_集計エンド2 As DateTime, _
                                      ByVal IN_集計名3 As String, ByVal IN_集計スタート3 As DateTime, ByVal IN_集計エンド3 As DateTime, _
                                      ByVal IN_集計名4 As String, ByVal IN_集計スタート4 As DateTime, ByVal IN_集計エンド4 As DateTime)
        ' Moves each period's month and day into the April-to-March school year that contains
        ' today, then stores the twelve values both in m_gBaseInfo and in row ID 1 of the base
        ' settings table. The same year rule is repeated for every date: months 01 to 03 belong to
        ' the later calendar year of the school year, all other months to the earlier one.
        Dim STR_SQL As String
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim cRec As SqlDataReader = Nothing
        Dim nRowAffected As Integer
        Dim strDate As String
        Dim strMonth As String
        Dim inDate As New DateTime

        ' 1900/01/01 marks an unset date and is compared against each incoming value.
        inDate = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
        Try
            cnn.ConnectionString = MC.Str.GetServerConnection
            ' The connection is opened before the checks; the early Exit Sub paths still reach
            ' Finally, which closes and disposes it.
            cnn.Open()

            ' Without a first period name nothing is updated at all, not even in memory.
            If IN_集計名1 = "" Or IsDBNull(IN_集計名1) Then
                IN_集計名1 = ""
                Exit Sub
            End If

            ' An unset first start also abandons the whole update, after logging.
            If inDate = IN_集計スタート1 _
            OrElse CStr(IN_集計スタート1) = "" _
            OrElse IsDBNull(IN_集計スタート1) _
            OrElse IN_集計スタート1 = DateTime.MinValue Then
                clsCommon2.WriteTraceLog("IN_集計スタート1がDBから取得が空白またはNullのでした。frm_01_Main：UpdateKihonjyouhou", Nothing)
                Exit Sub
            Else
                strDate = IN_集計スタート1.ToString("MM/dd")
                strMonth = IN_集計スタート1.ToString("MM")
                ' Example: today in month 5 of year Y, stored 04/01 becomes Y/04/01 and stored
                ' 03/31 becomes Y+1/03/31. Today in month 2 of year Y, they become Y-1/04/01 and
                ' Y/03/31.
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                ' A 02/29 value placed into a non-leap year makes ParseExact throw, which ends in
                ' the Catch with nothing written to the table.
                IN_集計スタート1 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If

            If inDate = IN_集計エンド1 _
            OrElse CStr(IN_集計エンド1) = "" _
            OrElse IsDBNull(IN_集計エンド1) _
            OrElse IN_集計エンド1 = DateTime.MinValue Then
                ' An unset first end stops the update as well, so period 1 is saved only when
                ' name, start and end are all set.
                IN_集計エンド1 = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
                clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド1を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
                Exit Sub
            Else
                strDate = IN_集計エンド1.ToString("MM/dd")
                strMonth = IN_集計エンド1.ToString("MM")
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                IN_集計エンド1 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If

            ' Periods 2 to 4 are optional: an empty name stays empty, and an unset date is stored
            ' as 1900/01/01 instead of stopping the update.
            If IN_集計名2 = "" Or IsDBNull(IN_集計名2) Then
                IN_集計名2 = ""
            End If

            If inDate = IN_集計スタート2 _
            Or CStr(IN_集計スタート2) = "" _
            Or IsDBNull(IN_集計スタート2) Then
                IN_集計スタート2 = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
                clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計スタート2を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Else
                strDate = IN_集計スタート2.ToString("MM/dd")
                strMonth = IN_集計スタート2.ToString("MM")
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                IN_集計スタート2 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If

            If inDate = IN_集計エンド2 _
            Or CStr(IN_集計エンド2) = "" _
            Or IsDBNull(IN_集計エンド2) Then
                IN_集計エンド2 = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
                clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド2を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Else
                strDate = IN_集計エンド2.ToString("MM/dd")
                strMonth = IN_集計エンド2.ToString("MM")
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                IN_集計エンド2 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If

            If IN_集計名3 = "" Or IsDBNull(IN_集計名3) Then
                IN_集計名3 = ""
            End If

            If inDate = IN_集計スタート3 _
            Or CStr(IN_集計スタート3) = "" _
            Or IsDBNull(IN_集計スタート3) Then
                IN_集計スタート3 = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
                clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計スタート3を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Else
                strDate = IN_集計スタート3.ToString("MM/dd")
                strMonth = IN_集計スタート3.ToString("MM")
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                IN_集計スタート3 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If

            If inDate = IN_集計エンド3 _
            Or CStr(IN_集計エンド3) = "" _
            Or IsDBNull(IN_集計エンド3) Then
                IN_集計エンド3 = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
                clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド3を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Else
                strDate = IN_集計エンド3.ToString("MM/dd")
                strMonth = IN_集計エンド3.ToString("MM")
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                IN_集計エンド3 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If
            'Ver.2.1.0.1 updateバグ取り
            If IN_集計名4 = "" Or IsDBNull(IN_集計名4) Then
                IN_集計名4 = ""
            End If

            If inDate = IN_集計スタート4 _
            Or CStr(IN_集計スタート4) = "" _
            Or IsDBNull(IN_集計スタート4) Then
                IN_集計スタート4 = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
                clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計スタート4を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Else
                strDate = IN_集計スタート4.ToString("MM/dd")
                strMonth = IN_集計スタート4.ToString("MM")
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                IN_集計スタート4 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If

            If inDate = IN_集計エンド4 _
            Or CStr(IN_集計エンド4) = "" _
            Or IsDBNull(IN_集計エンド4) Then
                IN_集計エンド4 = DateTime.ParseExact("1900/01/01", "yyyy/MM/dd", Nothing)
                clsCommon2.WriteTraceLog("DBから取得が空白またはNullの為IN_集計エンド4を1900/01/01にします。frm_01_Main：UpdateKihonjyouhou", Nothing)
            Else
                strDate = IN_集計エンド4.ToString("MM/dd")
                strMonth = IN_集計エンド4.ToString("MM")
                Select Case strMonth
                    Case "01", "02", "03"
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) & "/" & strDate
                        Else
                            strDate = Year(Now) + 1 & "/" & strDate
                        End If
                    Case Else
                        If CStr(Month(Now)) = "1" Or CStr(Month(Now)) = "2" Or CStr(Month(Now)) = "3" Then
                            strDate = Year(Now) - 1 & "/" & strDate
                        Else
                            strDate = Year(Now) & "/" & strDate
                        End If
                End Select
                IN_集計エンド4 = DateTime.ParseExact(strDate, "yyyy/MM/dd", Nothing)
            End If
            '   基本情報変数を直接ココで修正
            '   ↓ココで初期化
            m_gBaseInfo.gTotal1.Total1Title = IN_集計名1                '集計名1
            ' The parameters are ByVal, so these assignments are how the rolled dates reach the
            ' in-memory settings. They come before the UPDATE, so m_gBaseInfo holds the new values
            ' even if the database write fails.
            m_gBaseInfo.gTotal1.Total1Start = IN_集計スタート1             '集計スタート1
            m_gBaseInfo.gTotal1.Total1End = IN_集計エンド1               '集計エンド1
            m_gBaseInfo.gTotal2.Total2Title = IN_集計名2                '集計名2
            m_gBaseInfo.gTotal2.Total2Start = IN_集計スタート2             '集計スタート2
            m_gBaseInfo.gTotal2.Total2End = IN_集計エンド2               '集計エンド2
            m_gBaseInfo.gTotal3.Total3Title = IN_集計名3                '集計名3
            m_gBaseInfo.gTotal3.Total3Start = IN_集計スタート3             '集計スタート3
            m_gBaseInfo.gTotal3.Total3End = IN_集計エンド3               '集計エンド3
            m_gBaseInfo.gTotal4.Total4Title = IN_集計名4                '集計名4
            m_gBaseInfo.gTotal4.Total4Start = IN_集計スタート4             '集計スタート4
            m_gBaseInfo.gTotal4.Total4End = IN_集計エンド4               '集計エンド4

            ' Parameterized UPDATE of row ID 1 only; each date goes in as the culture-formatted
            ' string that CStr produces.
            STR_SQL = ""
            STR_SQL += "UPDATE Ｔ＿基本情報 "
            STR_SQL += "SET "
            STR_SQL += "集計名1 = @Name1,"
            STR_SQL += "集計スタート1 =@Start1,"
            STR_SQL += "集計エンド1 =@End1,"
            STR_SQL += "集計名2 = @Name2,"
            STR_SQL += "集計スタート2 =@Start2,"
            STR_SQL += "集計エンド2 =@End2,"
            STR_SQL += "集計名3 = @Name3,"
            STR_SQL += "集計スタート3 =@Start3,"
            STR_SQL += "集計エンド3 =@End3,"
            STR_SQL += "集計名4 = @Name4,"
            STR_SQL += "集計スタート4 =@Start4,"
            STR_SQL += "集計エンド4 =@End4 "
            STR_SQL += "WHERE ID=1"

            nRowAffected = 0

            With cmd
                .Connection = cnn
                .CommandType = CommandType.Text
                .CommandText = STR_SQL
                .Parameters.AddWithValue("@Name1", IN_集計名1)
                .Parameters.AddWithValue("@Start1", CStr(IN_集計スタート1))
                .Parameters.AddWithValue("@End1", CStr(IN_集計エンド1))
                .Parameters.AddWithValue("@Name2", IN_集計名2)
                .Parameters.AddWithValue("@Start2", CStr(IN_集計スタート2))
                .Parameters.AddWithValue("@End2", CStr(IN_集計エンド2))
                .Parameters.AddWithValue("@Name3", IN_集計名3)
                .Parameters.AddWithValue("@Start3", CStr(IN_集計スタート3))
                .Parameters.AddWithValue("@End3", CStr(IN_集計エンド3))
                .Parameters.AddWithValue("@Name4", IN_集計名4)
                .Parameters.AddWithValue("@Start4", CStr(IN_集計スタート4))
                .Parameters.AddWithValue("@End4", CStr(IN_集計エンド4))
                nRowAffected = .ExecuteNonQuery()
            End With

            ' Zero affected rows, for example when row ID 1 does not exist, is logged as a failure
            ' but shows no message.
            If nRowAffected > 0 Then
                clsCommon2.WriteTraceLog("基本情報のクラス別月別集計の範囲を更新しました。", Nothing)
            Else
                clsCommon2.WriteExceptionLog("基本情報のクラス別月別集計の範囲の更新に失敗しました。", Nothing)
            End If

            ' Logs every final value, including the 1900/01/01 markers written for unset optional
            ' periods.
            clsCommon2.WriteTraceLog("集計名1:" & IN_集計名1 & " 集計スタート1: " & IN_集計スタート1 & " 集計エンド1:" & IN_集計エンド1 & " 集計名2:" & IN_集計名2 & " 集計スタート2: " & IN_集計スタート2 & " 集計エンド2:" & IN_集計エンド2 & " 集計名3:" & IN_集計名3 & " 集計スタート3: " & IN_集計スタート3 & " 集計エンド3:" & IN_集計エンド3 & " 集計名4:" & IN_集計名4 & " 集計スタート4: " & IN_集計スタート4 & " 集計エンド4:" & IN_集計エンド4, Nothing)

        Catch ex As Exception
            ' Logs the exception and shows its message; the caller then continues to GetBaseinfo2.
            clsCommon2.WriteExceptionLog("基本情報のクラス別月別集計の範囲の更新に失敗しました。", ex)
            MessageBox.Show(ex.Message & "frm_01_Main:UpdateKihonjyouhou")
        Finally
            If Not cRec Is Nothing Then
                cRec.Close()
            End If

            '   ガベージコレクション
            cmd.Dispose()
            ' Closed only if still open, then disposed on every path.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
            End If
            cnn.Dispose()
        End Try
    End Sub

#Region "もくじ"
    ''' <summary>・サウンド再生
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub M_Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button1.Click
        ' Opens a new sound player window under this form's MDI parent.
        Dim soundPlay As New frm_Etc_SoundPlay
        soundPlay.MdiParent = Me.ParentForm
        soundPlay.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Reads the school and principal names, copies them into the certificate work table through
    ''' ShojyoWkUpdate, and only then opens frmCreate. With no base settings row it closes
    ''' everything and opens nothing. There is no Try here, so a database error propagates to the
    ''' caller.
    ''' </summary>
    Private Sub MenuButton7_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim wSchool_Name As String
        Dim wKoucho_Name As String
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        Dim sSQL As String

        ' ISNULL already turns NULL columns into empty strings; the DBNull checks below keep the
        ' same result if that changes.
        sSQL = "SELECT ISNULL(学校名,'')AS 学校名, "
        sSQL += "ISNULL(校長名,'')AS 校長名 "
        sSQL += "FROM Ｔ＿基本情報 "

        cnn.ConnectionString = MC.Str.GetServerConnection
        cmd.Connection = cnn

        cmd.CommandText = sSQL
        cnn.Open()

        Dim rec As SqlDataReader = cmd.ExecuteReader

        If Not rec.HasRows Then
            If Not rec Is Nothing Then
                rec.Close()
            End If
            If Not cnn Is Nothing Then
                cnn.Close()
            End If
            Exit Sub
        Else
            rec.Read()

            If rec("学校名") Is System.DBNull.Value Then
                wSchool_Name = ""
            Else
                wSchool_Name = CType(rec("学校名"), String).ToString
            End If

            '2016/2/18 追加
            If rec("校長名") Is System.DBNull.Value Then
                wKoucho_Name = ""
            Else
                wKoucho_Name = CType(rec("校長名"), String).ToString
            End If

            ' The reader and server connection are closed before the Access file is opened.
            If Not rec Is Nothing Then
                rec.Close()
            End If
            If Not cnn Is Nothing Then
                cnn.Close()
            End If
            ' The work table is updated before frmCreate opens, so that form sees the current
            ' names.
            Call ShojyoWkUpdate(wSchool_Name, wKoucho_Name)

            Dim test As New frmCreate
            test.MdiParent = Me.ParentForm
            test.WindowState = FormWindowState.Normal
            test.Show()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End If


    End Sub

    ''' <summary>
    ''' Writes into every row of WK_賞状印刷 in the Access file beside the executable, because the
    ''' UPDATE has no WHERE clause. Class and recipient are blanked, the school name and the sender
    ''' (the principal's name) are set, and the count is reset to '0'.
    ''' </summary>
    Private Sub ShojyoWkUpdate(ByVal wSchool_Name As String, ByVal wKoucho_Name As String)
        Dim gSALES_CONTROL_File As String = Application.StartupPath + "\賞状印刷.mdb"
        Dim gSALES_CONTROL_Pass As String
        Dim wClass As String
        Dim wJyutori_Name As String
        Dim myConnection As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim myCommand As OleDb.OleDbCommand


        Try

            wClass = ""
            wJyutori_Name = ""
            ' Builds a Jet OLE DB connection string pointing at the .mdb file in the startup
            ' directory.
            gSALES_CONTROL_Pass = "Provider=Microsoft.Jet.OLEDB.4.0;"
            gSALES_CONTROL_Pass = gSALES_CONTROL_Pass & "Data Source=" & gSALES_CONTROL_File & ";"

            myConnection.ConnectionString = gSALES_CONTROL_Pass
            myConnection.Open()

            sSQL = ""
            sSQL += "UPDATE WK_賞状印刷 "
            sSQL += "SET "
            sSQL += "クラス = ?, "
            sSQL += "受取人名 = ?, "
            sSQL += "学校名等 = ?, "

            '2016/2/18 追加
            sSQL += "差出人名 = ?, "

            ' The count is a literal in the SQL, so only four placeholders remain.
            sSQL += "冊数 ='0'"


            myCommand = New OleDb.OleDbCommand(sSQL, myConnection)
            myCommand.CommandText = sSQL
            ' OLE DB matches ? placeholders by position, so these four AddWithValue calls must
            ' stay in the order of the SET list; the @ names play no part in matching.
            myCommand.Parameters.AddWithValue("@Class", wClass)
            myCommand.Parameters.AddWithValue("@Receiver", wJyutori_Name)
            myCommand.Parameters.AddWithValue("@School", wSchool_Name)
            myCommand.Parameters.AddWithValue("@Sender", wKoucho_Name)
            myCommand.ExecuteNonQuery()

            myConnection.Close()

        Catch ex As Exception
            ' Shows the full exception text, and Finally still closes and disposes the connection.
            MessageBox.Show(ex.ToString, "【例外発生】")
        Finally
            If myConnection.State <> ConnectionState.Closed Then
                myConnection.Close()
            End If

            myConnection.Dispose()
        End Try

    End Sub


#End Region

#Region "番号印刷"
    ''' <summary>
    ''' 貸し出し処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Unlike the label handlers, it writes a trace entry before showing the rental form.
        Dim Rental As New frm_21_Rental(m_gBaseInfo)
        Rental.MdiParent = Me.ParentForm
        clsCommon2.WriteTraceLog("貸出画面を起動しました。", Nothing)
        Rental.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>・本をさがすボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Same choice of search form as the label handler, with a trace entry written for either
        ' branch.
        If School_Mode = 0 Then
            Dim KasiHensu As New Form1
            KasiHensu.MdiParent = Me.ParentForm
            clsCommon2.WriteTraceLog("本検索画面を起動しました。", Nothing)
            KasiHensu.Show()
        Else
            Dim Kenngensaku As New frm_14_Search
            Kenngensaku.MdiParent = Me.ParentForm
            clsCommon2.WriteTraceLog("本検索画面を起動しました。", Nothing)
            Kenngensaku.Show()
        End If
        '検索 End
    End Sub

    ''' <summary>
    ''' 個人実績シート利用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Opens a personal-record window and logs the launch before showing it.
        Dim Kojinn As New frm_25_Kojinn
        Kojinn.MdiParent = Me.ParentForm
        clsCommon2.WriteTraceLog("個人実績画面を起動しました。", Nothing)

        Kojinn.WindowState = FormWindowState.Normal
        Kojinn.Show()

        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '個人実績照会　End
    End Sub

    ''' <summary>・個人利用実績（世界冒険旅行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the trip map window and logs the launch before showing it.
        Dim MapClick1 As New frm_05_Map
        MapClick1.MdiParent = Me.ParentForm
        clsCommon2.WriteTraceLog("世界旅行画面を起動しました。", Nothing)
        MapClick1.WindowState = FormWindowState.Normal
        MapClick1.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>・貸出履歴
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Opens the loan history window with m_gBaseInfo and logs the launch.
        Dim Lending As New frm_22_Rireki(m_gBaseInfo)
        Lending.MdiParent = Me.ParentForm
        clsCommon2.WriteTraceLog("貸出履歴画面を起動しました。", Nothing)
        Lending.WindowState = FormWindowState.Normal
        Lending.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub
#End Region

    ''' <summary>・貸し出し、返す
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnl_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '貸し出し、返す
        Dim Rental As New frm_21_Rental(m_gBaseInfo)
        ' Same behavior as MenuButton1_Click: a new rental window under the MDI parent.
        Rental.MdiParent = Me.ParentForm
        Rental.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '貸し出し、返す　End
    End Sub

    ''' <summary>・本をさがすボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnl_2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Picks the kana-mode Form1 or frm_14_Search by School_Mode, like the other search
        ' handlers.
        If School_Mode = 0 Then
            Dim KasiHensu As New Form1
            KasiHensu.MdiParent = Me.ParentForm
            KasiHensu.Show()
        Else
            Dim Kenngensaku As New frm_14_Search
            Kenngensaku.MdiParent = Me.ParentForm
            Kenngensaku.Show()
        End If
    End Sub
    ''' <summary>・個人実績照会のボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnl_3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '個人実績照会
        Dim Kojinn As New frm_25_Kojinn
        ' Same behavior as MenuButton3_Click.
        Kojinn.MdiParent = Me.ParentForm
        Kojinn.WindowState = FormWindowState.Normal
        Kojinn.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '個人実績照会　End
    End Sub
    ''' <summary>・本の実績照会のボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Pnl_4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '本の実績照会
        Dim Lending As New frm_22_Rireki(m_gBaseInfo)
        ' Same behavior as MenuButton4_Click, passing m_gBaseInfo.
        Lending.MdiParent = Me.ParentForm
        Lending.WindowState = FormWindowState.Normal
        Lending.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '本の実績照会 End
    End Sub
    ''' <summary>・個人利用実績（世界冒険旅行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnl_5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '世界冒険旅行
        Dim MenuButton5 As New frm_05_Map
        ' Same behavior as MenuButton5_Click.
        MenuButton5.MdiParent = Me.ParentForm
        MenuButton5.WindowState = FormWindowState.Normal
        MenuButton5.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '世界冒険旅行 End
    End Sub

    Private Sub Lbl_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_1.Click
        '貸し出し、返す
        Dim Rental As New frm_21_Rental(m_gBaseInfo)
        ' Runs only while Lbl_1 is enabled, that is, when RentReturn is not 0.
        Rental.MdiParent = Me.ParentForm
        Rental.WindowState = FormWindowState.Normal
        Rental.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '貸し出し、返す　End
    End Sub

    Private Sub Lbl_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_2.Click
        ' Lbl_2 is always enabled; School_Mode chooses the search form, which opens at normal
        ' size.
        If School_Mode = 0 Then
            Dim KasiHensu As New Form1
            KasiHensu.MdiParent = Me.ParentForm
            KasiHensu.WindowState = FormWindowState.Normal
            KasiHensu.Show()
        Else
            Dim Kenngensaku As New frm_14_Search
            Kenngensaku.MdiParent = Me.ParentForm
            Kenngensaku.WindowState = FormWindowState.Normal
            Kenngensaku.Show()
        End If
    End Sub

    Private Sub Lbl_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_3.Click
        '個人実績照会
        Dim Kojinn As New frm_25_Kojinn
        ' Runs only while Jisseki is not 0.
        Kojinn.MdiParent = Me.ParentForm
        Kojinn.WindowState = FormWindowState.Normal
        Kojinn.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '個人実績照会　End
    End Sub

    Private Sub Lbl_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_4.Click
        '本の実績照会
        Dim Lending As New frm_22_Rireki(m_gBaseInfo)
        ' Runs only while Jisseki2 is not 0; passes m_gBaseInfo to the history form.
        Lending.MdiParent = Me.ParentForm
        Lending.WindowState = FormWindowState.Normal
        Lending.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '本の実績照会 End
    End Sub

    Private Sub Lbl_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_5.Click
        '世界冒険旅行
        Dim MenuButton5 As New frm_05_Map
        ' Runs only while Flg_Wor is not 0.
        MenuButton5.MdiParent = Me.ParentForm
        MenuButton5.WindowState = FormWindowState.Normal
        MenuButton5.Show()
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        '世界冒険旅行 End
    End Sub


    ''' <summary>集計範囲１が元日の00：00：00以下の時trueを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function NenUpdateExeChk() As Boolean
        ' Returns True when the first period's start year is older than the start year of the
        ' cycle that contains today. Example with start month 4 stored in year Y-1: in month 5 of
        ' year Y, 5 ≥ 4 and Y > Y-1, so True. In month 2 of year Y, 2 < 4 and Y-1 is not greater
        ' than Y-1, so False.
        Dim bRet As Boolean = False

        ' An unset first period never triggers a roll-forward.
        If SyukeiStart1BlankChk() Then ''2016/04/06 add 
            '初回起動時の想定であれば、"1900/01/01"以外の入力は必要だが、データがなければ"1900/01/01"が取得される。
            Return bRet
        End If

        Dim NenYear1 As Integer                 ''2016/04/11 add ver.2.0.0.7
        Dim Sukeito1 As Integer                 ''2016/04/11 add ver.2.0.0.7
        ' Year and month are taken from the formatted start date; a failed parse returns False.
        If Not Integer.TryParse(m_gBaseInfo.gTotal1.Total1Start.ToString("yyyy"), NenYear1) Then
            Return bRet
        End If
        If Not Integer.TryParse(m_gBaseInfo.gTotal1.Total1Start.ToString("MM"), Sukeito1) Then
            Return bRet
        End If
        '    '1900/01/01以外があり進む日付として破綻してない時
        If Month(Now) < Sukeito1 Then
            ' Before the start month, the current cycle began in the previous calendar year, hence
            ' Year(Now) - 1.
            If Year(Now) - 1 > NenYear1 Then
                bRet = True
            End If
        Else
            ' From the start month onward, the cycle began this calendar year.
            If Year(Now) > NenYear1 Then
                bRet = True
            End If
        End If

        Return bRet
    End Function
    ''' <summary>集計範囲１と相当の関連があるテキストボックスが入力されているか確認する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SyukeiStart1BlankChk() As Boolean          ''2016/01/15 add 
        ' Returns True when the first period's start is unset: year 1900 (the marker value) or
        ' DateTime.MinValue. CreateBaseInfo and NenUpdateExeChk both use it to skip rolling
        ' periods forward.
        Dim bRet As Boolean = False

        '起動時と実行中ではここに含まれる日付の取得条件が異なる。

        '集計範囲１が(上記以外全て)入力されてないか入力されていない時
        'True
        '入力されている時
        'False
        If m_gBaseInfo.gTotal1.Total1Start.ToString() = "" _
        OrElse m_gBaseInfo.gTotal1.Total1Start.ToString("yyyy") = "1900" _
        OrElse m_gBaseInfo.gTotal1.Total1Start = DateTime.MinValue Then
            ' Any one of these conditions marks the period as unset.
            bRet = True
        ElseIf IsDBNull(m_gBaseInfo.gTotal1.Total1Start) Then
            '起動時の場合は"1900/01/01"がセットされる。
            '実行中のdbから取得時
            'Null
            bRet = True
        End If

        Return bRet
    End Function
End Class
