' Partial form class for the lending and return screen. It sets up the screen on load, and it
' exposes properties that other code sets to push in a user, a class or a colour. It also reads
' settings from the T＿基本情報 table and two XML files. ReadXml fills m_School_Mode, Flg_Cancel,
' Flg_YmdRep and the connection strings, and the load handler reads those values. ReadXml must
' therefore run before the form loads for its settings to take effect. The frm property works the
' same way: it must be set before load to choose the starting mode (lending, return or default).
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml
Imports VBReport7
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "　共通"


    ''' <summary>
    ''' Shared handle to the current form, kept in a shared backing field. The load handler assigns
    ''' Me here, so after loading, other code can reach the open screen through this property.
    ''' </summary>
    Public Shared Property frm_21_RentalInstance() As frm_21_Rental
        Get
            Return _frm_21_Rental_Instance
        End Get
        Set(ByVal value As frm_21_Rental)
            _frm_21_Rental_Instance = value
        End Set
    End Property
#End Region

#Region "データ送受信"
    ''' <summary>
    ''' Assigning a user code starts a chain of steps in this order: show the code, load the
    ''' student's details, rebuild that user's rental history, fetch the user's message, then move
    ''' focus to the book-code box. CDbl converts the text, so non-numeric text throws at the
    ''' history step.
    ''' </summary>
    Public Property txt_UserCodeText() As String
        Get
            Return txt_GuestCode.Text
        End Get
        Set(ByVal Value As String)
            txt_GuestCode.Text = Value
            GetStudentInfo(txt_GuestCode.Text)

            CreateRentalHistory(CDbl(txt_GuestCode.Text))
            ' The message is cleared before the lookup, so if GetUserMessage throws, the old
            ' user's message does not remain.
            U_LibraryMessage = ""
            U_LibraryMessage = GetUserMessage(CDbl(Value), Nothing)
            Mssage.Text = ""
            Mssage.Text = U_LibraryMessage

            ' Focus moves to the book box so the next scan after choosing a user is taken as a
            ' book number.
            txt_BooksCode.Focus()
        End Set
    End Property

    ''' <summary>
    ''' Department, grade and class are each stored twice: in the backing field and in the Select
    ''' value that Update1 reads. Only the class setter calls Update1. Set department and grade
    ''' first, because setting the class earlier would run Update1 with stale values.
    ''' </summary>
    Public Property Uketorigakka() As String

        Get
            Return _Uketorigakka
        End Get
        Set(ByVal value As String)
            _Uketorigakka = value
            SelectGakka = value
        End Set
    End Property


    Public Property Uketorigakunen() As Integer

        Get
            Return _Uketorigakunen
        End Get
        Set(ByVal value As Integer)
            _Uketorigakunen = value
            SelectGakunen = value
        End Set
    End Property

    Public Property UketoriClass() As String

        Get
            Return _UketoriClass
        End Get
        Set(ByVal value As String)
            _UketoriClass = value
            SelectClass = value
            ' Update1 receives the values left by the department and grade setters, so it sees
            ' whatever those held at this moment.
            Call Update1(SelectGakka, SelectGakunen, SelectClass)
        End Set
    End Property

    ''' <summary>
    ''' Setting this colour also repaints the form background straight away through CColor.
    ''' </summary>
    Public Property UBackColor() As Color

        Get
            Return _UBackColor
        End Get
        Set(ByVal value As Color)
            _UBackColor = value
            CColor(_UBackColor)
        End Set
    End Property
    Private Sub CColor(ByVal BackC As System.Drawing.Color)
        Me.BackColor = BackC
    End Sub

    ''' <summary>
    ''' Stores the mode text that the load handler compares with "kasidasi", "henkyaku" and "". Any
    ''' other value matches none of the branches, so focus and message setup are skipped.
    ''' </summary>
    Public Property frm() As String

        Get
            Return frm_WK
        End Get
        Set(ByVal value As String)
            frm_WK = value
        End Set
    End Property


#End Region

#Region "初期化"
    ''' <summary>
    ''' Replaces the SQL helper and connection objects with new instances each time it is called.
    ''' </summary>
    Private Sub clsInitialization()
        m_clsResql = New clsReSql
        m_oleConn = New SqlConnection
    End Sub
#End Region


#Region "No.2初期値"
    ''' <summary>
    ''' Reads the first row of T＿基本情報 into form fields: five long-term start/end date pairs, the
    ''' label print setting, four sound settings and the reading-passbook flag.
    ''' </summary>
    Private Sub CreateNo2()

        Dim strSQL As String
        Dim cnt_No2 As New SqlConnection
        Dim cmd_No2 As New SqlCommand
        Dim drw_No2 As SqlDataReader = Nothing

        'No2初期値
        strSQL = "SELECT 長期スタート1, "
        strSQL &= "長期エンド1, "
        strSQL &= "長期スタート2,"
        strSQL &= "長期エンド2, "
        strSQL &= "長期スタート3,"
        strSQL &= "長期エンド3, "
        strSQL &= "長期スタート4,"
        strSQL &= "長期エンド4, "
        strSQL &= "長期スタート5,"
        strSQL &= "長期エンド5, "
        strSQL &= "ラベル１段印刷,"
        strSQL &= "WAVE1, "
        strSQL &= "WAVE2,"
        strSQL &= "WAVE3,"
        strSQL &= "WAVE4,"
        strSQL &= "読書通帳 "

        strSQL &= "FROM T＿基本情報"

        Try
            ' Uses its own connection built from m_Connection, so m_Connection must already be
            ' set, as ReadXml does.
            cnt_No2.ConnectionString = m_Connection

            cmd_No2.Connection = cnt_No2
            cmd_No2.CommandText = strSQL
            cnt_No2.Open()
            drw_No2 = cmd_No2.ExecuteReader

            ' Only one Read is done, so any later rows are ignored. If the table is empty, the
            ' column reads below throw, and the Catch shows and logs the error.
            drw_No2.Read()


            ' Pairs map in order: txt_Date1/txt_Date2 hold range 1, up to txt_Date9/txt_Date10 for
            ' range 5. A null column becomes 1900/1/1 rather than leaving the previous date.
            If drw_No2("長期スタート1") Is DBNull.Value Then
                txt_Date1 = CDate("1900/1/1")
            Else
                txt_Date1 = CDate((drw_No2("長期スタート1")))
            End If

            If drw_No2("長期エンド1") Is DBNull.Value Then

                txt_Date2 = CDate("1900/1/1")
            Else
                txt_Date2 = CDate((drw_No2("長期エンド1")))
            End If

            If drw_No2("長期スタート2") Is DBNull.Value Then
                txt_Date3 = CDate("1900/1/1")
            Else


                txt_Date3 = CDate((drw_No2("長期スタート2")))
            End If

            If drw_No2("長期エンド2") Is DBNull.Value Then
                txt_Date4 = CDate("1900/1/1")
            Else


                txt_Date4 = CDate((drw_No2("長期エンド2")))
            End If

            If drw_No2("長期スタート3") Is DBNull.Value Then
                txt_Date5 = CDate("1900/1/1")
            Else


                txt_Date5 = CDate((drw_No2("長期スタート3")))
            End If

            If drw_No2("長期エンド3") Is DBNull.Value Then
                txt_Date6 = CDate("1900/1/1")
            Else

                txt_Date6 = CDate((drw_No2("長期エンド3")))
            End If

            If drw_No2("長期スタート4") Is DBNull.Value Then
                txt_Date7 = CDate("1900/1/1")
            Else


                txt_Date7 = CDate((drw_No2("長期スタート4")))
            End If

            If drw_No2("長期エンド4") Is DBNull.Value Then
                txt_Date8 = CDate("1900/1/1")
            Else


                txt_Date8 = CDate((drw_No2("長期エンド4")))
            End If

            If drw_No2("長期スタート5") Is DBNull.Value Then
                txt_Date9 = CDate("1900/1/1")
            Else


                txt_Date9 = CDate((drw_No2("長期スタート5")))
            End If

            If drw_No2("長期エンド5") Is DBNull.Value Then
                txt_Date10 = CDate("1900/1/1")
            Else


                txt_Date10 = CDate((drw_No2("長期エンド5")))
            End If

            Label_1 = drw_No2("ラベル１段印刷")

            ' The empty Then branch means a null column leaves WAV1 holding whatever it had
            ' before, for example a value from GetConfigData. The same applies to WAV2 to WAV4 and
            ' BankbookCK.
            If drw_No2("WAVE1") Is DBNull.Value Then

            Else
                WAV1 = drw_No2("WAVE1")
            End If


            If drw_No2("WAVE2") Is DBNull.Value Then

            Else
                WAV2 = drw_No2("WAVE2")
            End If

            If drw_No2("WAVE3") Is DBNull.Value Then

            Else
                WAV3 = drw_No2("WAVE3")
            End If

            If drw_No2("WAVE4") Is DBNull.Value Then

            Else
                WAV4 = drw_No2("WAVE4")
            End If

            If drw_No2("読書通帳") Is DBNull.Value Then

            Else
                BankbookCK = drw_No2("読書通帳")
            End If

        Catch ex As Exception

            ' Fields assigned before the failing column keep their new values. The rest keep their
            ' old ones.
            MsgBox(ex.Message)
            clsCommon2.WriteExceptionLog("基本情報取得に失敗 :CreateNo", ex)

        Finally
            ' The reader is closed before its connection. Both checks allow for a failure before
            ' ExecuteReader returned.
            If drw_No2 IsNot Nothing Then
                drw_No2.Close()
            End If
            If cnt_No2 IsNot Nothing Then
                cnt_No2.Close()
            End If
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Sets up the screen in a fixed order: code-entry layout, settings, clear timer, dates,
    ''' counters, captions for the school mode, grid, then the mode-specific focus.
    ''' </summary>
    Private Sub frm_KH_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' When all four number ranges are non-zero, the single combined code box is used. The
        ' separate user box is locked, and the book box is kept read-only but enabled.
        If m_gBaseInfo.BookStartNo <> 0 AndAlso m_gBaseInfo.BookEndNo <> 0 AndAlso m_gBaseInfo.StudentStartNo <> 0 AndAlso m_gBaseInfo.StudentEndNo <> 0 Then
            Group_Code.Visible = True
            txt_GuestCode.ReadOnly = True
            txt_GuestCode.Enabled = False
            txt_GuestCode.TabStop = False
            btn_Search.Enabled = False
            txt_BooksCode.ReadOnly = True
            txt_BooksCode.Enabled = True
            txt_BooksCode.TabStop = True
        End If
        Call CreateNo()

        ' A ClearTime of 0 turns the auto-clear timer off. Otherwise the value becomes the timer
        ' interval in milliseconds, so 30000 clears after 30 seconds.
        If m_gBaseInfo.ClearTime = 0 Then
            Timer_Clear.Enabled = False
        Else
            Timer_Clear.Enabled = True
            Timer_Clear.Interval = m_gBaseInfo.ClearTime
        End If

        Me.KeyPreview = True
        frm_21_RentalInstance = Me

        Me.lbl_Progress.Visible = False
        Me.lbl_Progress.Text = "現在集計中です。" & vbCrLf & vbCrLf & "しばらくお待ちください。"
        ' Centres the progress label. For example, a form 1000 wide with a label 300 wide gives a
        ' Left of (1000 - 300) / 2 = 350.
        Me.lbl_Progress.Left = (Me.Width - Me.lbl_Progress.Width) / 2
        Me.lbl_Progress.Top = (Me.Height - Me.lbl_Progress.Height) / 2

        ImagePath = Application.StartupPath & "\Images\"
        VerticalScrollBarWidth = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth

        Me.btu_Torikesi.Enabled = False

        ' INITFORM is 1 only while the two date pickers are being filled, and returns to 0 once
        ' both are set.
        INITFORM = 1

        '貸出日
        STR_DATES_RENTAL = Format(Now, "yyyy/MM/dd")
        lbl_Kasidasi.Text = STR_DATES_RENTAL & Format(Now, "(ddd)")

        ' A Japanese-era format can write the first year of an era as 元. It is replaced with 1 so
        ' CDate can parse the label text.
        lbl_Kasidasi.Text = Replace(lbl_Kasidasi.Text, "元", "1")
        ' Year, month and day are pulled back out of the label so the picker holds today's date at
        ' midnight, with no time part.
        WK_Year = CStr(CDate(lbl_Kasidasi.Text).Year)
        WK_Month = CStr(CDate(lbl_Kasidasi.Text).Month)
        WK_Day = CStr(CDate(lbl_Kasidasi.Text).Day)
        '今日の日付
        dtp_Now.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)

        dtp_Now.CustomFormat = dtp_Now.Value
        Nitiji_K = dtp_Now.Value

        '返却予定日
        STR_DATES_RETURN = Format(DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01, Now), "yyyy/MM/dd")
        lbl_Yotei.Text = STR_DATES_RETURN & Format(CDate(STR_DATES_RETURN), "(ddd)")

        '返却予定日
        WK_Year = CStr(CDate(STR_DATES_RETURN).Year)
        WK_Month = CStr(CDate(STR_DATES_RETURN).Month)
        WK_Day = CStr(CDate(STR_DATES_RETURN).Day)

        '返却予定日変更
        dtp_HenkouYotei.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)

        dtp_HenkouYotei.CustomFormat = dtp_HenkouYotei.Value
        Nitiji_H = dtp_HenkouYotei.Value

        INITFORM = 0

        no2.Enabled = False '機能停止

        '本日貸出冊数
        txt_Rental.Text = Format(getRentalDataCount_Today(), "#,##0")

        '本日返却冊数
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

        If Flg_Cancel = 0 Then btu_Torikesi.Enabled = False

        ' With Flg_YmdRep at 0, both buttons for changing the due date stay disabled.
        If Flg_YmdRep = 0 Then
            btu_Henkou.Enabled = False
            Button1.Enabled = False
        End If

        ' Mode 0 uses hiragana-only captions with smaller fonts on the longer counter labels, and
        ' it hides the department labels. Any other mode uses kanji captions at 14.25 pt.
        If m_School_Mode = 0 Then
            Me.Text = "かりる・かえす"
            lbl_Kasidasi_Etc.Text = "かりる日"
            lbl_Yotei_Etc.Text = "かえす日"
            lbl_Rental.Text = "かりたかず"
            lbl_Return.Text = "かえしたかず"
            Group_Riyousya.Text = "かりる人のばんごうをにゅうりょくしてください。"
            lbl_Riyousya.Text = "ばんごう"
            lbl_Gakunen_Etc.Text = "ねん"
            '個人排他
            lbl_KojinKasidasi.Text = "かりたかず"
            Label6.Text = "とりおき"
            lbl_KojinMihenkyaku.Text = "かりているかず"
            lbl_KojinMihenkyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            lbl_KojinEntai.Text = "かえしてないかず"
            lbl_KojinEntai.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            lbl_KojinYoyaku.Text = "よやくのかず"
            lbl_KojinYoyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Group_Siryou.Text = "本のばんごうをにゅうりょくしてください。"
            lbl_Siryou.Text = "ばんごう"
            lbl_Gakka_Etc.Visible = False
            lbl_Gakka.Visible = False
            btu_Kasidasi.Text = "かりる" & vbCrLf & "(F1)"
            btu_Henkyaku.Text = "かえす" & vbCrLf & "(F2)"
            btu_Yoyaku.Text = ""
            btu_Torikesi.Text = "とりけし" & vbCrLf & "(F4)"
            btu_Henkou.Text = "かえす日" & vbCrLf & "(F5)"
            btu_Class.Text = "クラス貸出" & vbCrLf & "(F6)"
            btu_Clear.Text = "クリア" & vbCrLf & "(F7)"
            btn_Rireki.Text = ""
            no2.Text = "-"
            btu_Close.Text = "おわり" & vbCrLf & "(F1 0)"
            lbl_Proc.Text = "本をかりる"
        Else
            Me.Text = "貸出返却"
            lbl_Kasidasi_Etc.Text = "貸出日"
            lbl_Yotei_Etc.Text = "返却日"
            lbl_Rental.Text = "本日貸出冊数"
            lbl_Return.Text = "本日返却冊数"
            Group_Riyousya.Text = "借りる人の番号を入力して下さい。"
            lbl_Riyousya.Text = "番　号"
            lbl_Gakunen_Etc.Text = "学年"
            '個人排他
            lbl_KojinKasidasi.Text = "貸出冊数"
            lbl_KojinMihenkyaku.Text = "未返却冊数"
            lbl_KojinMihenkyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            lbl_KojinEntai.Text = "延滞冊数"
            lbl_KojinEntai.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            lbl_KojinYoyaku.Text = "予約冊数"
            lbl_KojinYoyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Label6.Text = "取り置き"
            Group_Siryou.Text = "本の番号を入力してください。"
            lbl_Siryou.Text = "番　号"
            btu_Kasidasi.Text = "貸出" & vbCrLf & "(F1)"
            btu_Henkyaku.Text = "返却" & vbCrLf & "(F2)"
            btu_Yoyaku.Text = ""
            btu_Torikesi.Text = "直前取消" & vbCrLf & "(F4)"
            btu_Henkou.Text = "期限日変更" & vbCrLf & "(F5)"
            btu_Class.Text = "クラス貸出" & vbCrLf & "(F6)"
            btu_Clear.Text = "画面クリア" & vbCrLf & "(F7)"
            btn_Rireki.Text = ""
            no2.Text = "-"
            btu_Close.Text = "終　了" & vbCrLf & "(F1 0)"
            lbl_Proc.Text = "貸出"
        End If

        ' The table and grid style are built before FormInfoClear so the clear has a grid to
        ' reset.
        Call CreateTable()
        Call CreateDGStyle()

        Call FormInfoClear(True)

        '自動ENTER MODE
        If frm_WK = "kasidasi" Then

            ' Each visible picker is given focus and an ESC keystroke before it is hidden.
            ' SendKeys sends to whichever control is active.
            If dtp_HenkouYotei.Visible = True Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If

            If dtp_Now.Visible = True Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If


            ' Cls is reset to 0 before Color_Chenge and the later colour call run.
            Cls = 0
            lbl_Proc.Text = m_LOCAL_MSG(10)
            Call Color_Chenge()

            Call FormInfoClear(True)

            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Me.Mssage.Text = ""

            ' With the combined box in use, input goes there. Otherwise the user box is unlocked
            ' so a user number can be entered first.
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
                Mssage.BackColor = System.Drawing.Color.LightYellow
            Else
                txt_GuestCode.ReadOnly = False
                txt_GuestCode.Enabled = True
                txt_GuestCode.TabStop = True
                btn_Search.Enabled = True
                txt_GuestCode.Focus()
                Mssage.BackColor = System.Drawing.Color.LightYellow
            End If

            Me.Mssage.Text = T_LibraryMessage

            Call Chenge_Color(1, 0)

        ElseIf frm_WK = "henkyaku" Then

            If dtp_HenkouYotei.Visible = True Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If

            If dtp_Now.Visible = True Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If


            Cls = 0
            lbl_Proc.Text = m_LOCAL_MSG(11)
            Call Color_Chenge()

            Call FormInfoClear(True)

            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Me.Mssage.Text = ""

            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
                Mssage.BackColor = System.Drawing.Color.LightYellow
            Else
                ' In return mode the user box stays locked, and input starts from the book number.
                txt_GuestCode.ReadOnly = True
                txt_GuestCode.Enabled = False
                txt_GuestCode.TabStop = False
                btn_Search.Enabled = False
                txt_BooksCode.Enabled = True
                txt_BooksCode.TabStop = True
                txt_BooksCode.Focus()
            End If

            Me.Mssage.Text = T_LibraryMessage

            Call Chenge_Color(1, 0)

        ElseIf frm_WK = "" Then

            If dtp_HenkouYotei.Visible = True Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If

            If dtp_Now.Visible = True Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If

            Cls = 0
            lbl_Proc.Text = m_LOCAL_MSG(10)
            Call Color_Chenge()

            Call FormInfoClear(True)

            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Me.Mssage.Text = ""

            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
                Mssage.BackColor = System.Drawing.Color.LightYellow
            Else
                txt_GuestCode.ReadOnly = False
                txt_GuestCode.Enabled = True
                txt_GuestCode.TabStop = True
                btn_Search.Enabled = True
                txt_GuestCode.Focus()
                Mssage.BackColor = System.Drawing.Color.LightYellow
            End If
            Mssage.Text = T_LibraryMessage

            Call Chenge_Color(1, 0)

            ' Only this branch refreshes T_LibraryMessage, and Mssage is set again to show the
            ' refreshed value.
            T_LibraryMessage = GetLibraryMessage()
            Mssage.Text = T_LibraryMessage
        End If


        '20140124 利用者、資料コードの桁数設定
        If m_bOthersBookNo1 = True Then
            txt_BooksCode.MaxLength = 20
            txt_AllCode.MaxLength = 20
        End If
        If m_bOthersGuestNo1 = True Then
            txt_GuestCode.MaxLength = 20
            txt_AllCode.MaxLength = 20
        End If

        CD_FLG = MC.Ctr.GetCD_FLG()
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG()
        ' CD_FLG2 widens the book and combined boxes to 20 whatever the other-number flags are,
        ' while the user box is left as it was.
        If CD_FLG2 = True Then
            txt_BooksCode.MaxLength = 20
            txt_AllCode.MaxLength = 20
        End If


    End Sub
#Region "WAV設定情報取得"
    ''' <summary>
    ''' Loads the sound settings from Wave\WaveHensyu.xml. Load runs outside the Try, so a missing
    ''' file or a parse error raises out of this method instead of showing the message box.
    ''' </summary>
    Private Sub GetConfigData()

        Dim ii As Long

        'Wavへの受け渡し
        Dim xmlDoc As New XmlDocument
        ' With XmlResolver set to Nothing, the document cannot pull in external resources while
        ' loading.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(Application.StartupPath & "\Wave\WaveHensyu.xml")

        Try

            Dim rootElem As XmlElement = xmlDoc.DocumentElement

            Dim dtlElem As XmlElement = rootElem.FirstChild
            ' Children of the root are walked in document order. Positions 0, 1 and 2 fill WAV1,
            ' WAV2 and WAV3, and any further children are passed over.
            For ii = 0 To rootElem.ChildNodes.Count - 1

                Select Case ii
                    Case 0
                        ' Takes the first child node of the element, normally its text. An element
                        ' with text "a.wav" gives WAV1 = "a.wav".
                        WAV1 = dtlElem.ChildNodes(0).Value
                    Case 1
                        WAV2 = dtlElem.ChildNodes(0).Value
                    Case 2
                        WAV3 = dtlElem.ChildNodes(0).Value

                End Select
                dtlElem = dtlElem.NextSibling

            Next

            xmlDoc = Nothing

        Catch ex As XmlException
            MessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region


#Region "ReadXml"
    ''' <summary>
    ''' Reads the settings file named by School, if it exists, then sets the connection strings. Cls
    ''' and TC are reset to 0 on every call.
    ''' </summary>
    Private Sub ReadXml()

        Dim readGet As Boolean = False

        Cls = 0
        TC = 0

        If IO.File.Exists(School) Then
            Dim i As Integer = 1

            Dim xr As XmlTextReader = New XmlTextReader(School)
            xr.XmlResolver = Nothing

            Try
            Do While (xr.Read())

                ' Every node is checked. When a tag repeats, the last value read wins. ReadString
                ' moves the reader past the element's text.
                Select Case xr.LocalName

                    Case "Mode"
                        ' CInt throws on non-numeric text. The Finally still closes the reader,
                        ' and the error goes to the caller.
                        m_School_Mode = CInt(xr.ReadString())

                End Select

                If xr.LocalName = "UseMstDir" Then
                    m_Strubg = xr.ReadString()
                End If

                If xr.LocalName = "Flg_Cancel" Then
                    Flg_Cancel = CInt(xr.ReadString())

                End If

                If xr.LocalName = "Flg_YmdRep" Then
                    Flg_YmdRep = CInt(xr.ReadString())

                End If

                If xr.LocalName = "Flg_Yayakumei" Then
                    Flg_Yayakumei = xr.ReadString()
                End If
            Loop
            Finally
                xr.Close()
            End Try
        End If

        ' Connection strings are set even when the settings file is missing, so CreateNo2 still
        ' gets a connection string.
        Cn2.ConnectionString = MC.Str.GetKanendoConnection
        m_Connection = MC.Str.GetServerConnection

        m_Connection_Kanendo = Cn2.ConnectionString

    End Sub

#End Region

End Class
