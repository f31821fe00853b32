' Handles date selection, lending checks, overdue lookups and screen feedback for the rental form.
' Picking a date recomputes the due date from the borrower category's rental period and refreshes
' the date labels. Joseki, Fumei, HenkyakuDate and Henkyakus all act on m_strBeforeBookNo, so that
' field must hold the current book number before they are called. HenkyakuDate and Henkyakus share
' the form-level SQL command, the Cn connection and the dr reader, and they close the reader and
' connection before returning. M_KClass and MEErrar query the database in m_Connection_Kanendo,
' and Chenge_Color gives the message area its colour, font and sound cues.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports BaseLog.clsCommon2

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hides the picker and sets wflg when the chosen day falls inside any of the four configured
    ''' total periods. It then sets the due date to the chosen day plus a number of days taken from
    ''' the rental period settings, updates the date labels and moves focus.
    ''' </summary>
    Private Sub dtp_Now_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_Now.ValueChanged
        dtp_Now.Visible = False

        Dim wflg As Boolean
        If IsDate(m_gBaseInfo.gTotal1.Total1Start) AndAlso IsDate(m_gBaseInfo.gTotal1.Total1End) Then
            ' Formatting to yyyy/MM/dd and converting back drops the time of day, so the check
            ' compares calendar days and includes both ends. A period is skipped when either of
            ' its bounds is not a date.
            If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal1.Total1Start) AndAlso _
                CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal1.Total1End) Then
                wflg = TRUE
            End If
        End If
        If IsDate(m_gBaseInfo.gTotal2.Total2Start) AndAlso IsDate(m_gBaseInfo.gTotal2.Total2End) Then
            If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal2.Total2Start) AndAlso _
                CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal2.Total2End) Then
                wflg = TRUE
            End If
        End If
        If IsDate(m_gBaseInfo.gTotal3.Total3Start) AndAlso IsDate(m_gBaseInfo.gTotal3.Total3End) Then
            If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal3.Total3Start) AndAlso _
                CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal3.Total3End) Then
                wflg = TRUE
            End If
        End If
        If IsDate(m_gBaseInfo.gTotal4.Total4Start) AndAlso IsDate(m_gBaseInfo.gTotal4.Total4End) Then
            If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal4.Total4Start) AndAlso _
                CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal4.Total4End) Then
                wflg = TRUE
            End If
        End If
        If Not wflg And Not InitForm = 1 Then
        End If
        Dim w_num As Double
        Dim wwk_end As Integer
        If txt_GuestCode.Text <> "" Then
            w_num = m_clsResql.Get_Styudent(txt_GuestCode.Text, m_Connection)
            ' Categories 0 and 1 share IndRenPer_S01. Any value outside 0 to 10, or a fractional
            ' one, matches no Case, so wwk_end stays 0 and the due date equals the lending date.
            ' For example, category 3 with IndRenPer_S03 = 14 and a lending day of the 5th gives a
            ' due day of the 19th of the same month.
            Select Case w_num
                Case 0, 1
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01
                Case 2
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S02
                Case 3
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S03
                Case 4
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S04
                Case 5
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S05
                Case 6
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S06
                Case 7
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S07
                Case 8
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S08
                Case 9
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S09
                Case 10
                    wwk_end = m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S10
            End Select
            ' DateAdd keeps the picker's time of day, but only the date part is kept in
            ' STR_DATEW_RENTAL.
            dtp_HenkouYotei.Value = DateAdd(DateInterval.Day, wwk_end, dtp_Now.Value)
            STR_DATEW_RENTAL = Format(dtp_HenkouYotei.Value, "yyyy/MM/dd")
            STR_DATES_RENTAL = Format(dtp_Now.Value, "yyyy/MM/dd")
        Else

            STR_DATES_RENTAL = Format(dtp_Now.Value, "yyyy/MM/dd")
            ' With no guest code the default period IndRenPer_S01 is used. The result is rebuilt
            ' with New Date at midnight, so dtp_HenkouYotei carries no time of day in this branch.
            Dim daye As DateTime = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_S01, dtp_Now.Value)

            WK_Year = CInt(CStr(daye.Year))
            WK_Month = CInt(CStr(daye.Month))
            WK_Day = CInt(CStr(daye.Day))

            dtp_HenkouYotei.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            STR_DATEW_RENTAL = Format(dtp_HenkouYotei.Value, "yyyy/MM/dd")
        End If

        ' The labels below are built after this call, so they show the date values as they stand
        ' once it returns.
        Henkyakubi(0)

        ' The "(ddd)" format adds the abbreviated weekday name for the current culture after the
        ' yyyy/MM/dd text.
        lbl_Kasidasi.Text = STR_DATES_RENTAL & Format(dtp_Now.Value, "(ddd)")
        lbl_Yotei.Text = STR_DATEW_RENTAL & Format(dtp_HenkouYotei.Value, "(ddd)")

        dtp_Now.Visible = False

        ' Focus goes to the bulk code box if it is shown. Otherwise it goes to the book code when
        ' a guest is already entered, or to the guest code when none is.
        If txt_AllCode.Visible Then
            txt_AllCode.Focus()
        Else
            If txt_GuestCode.Text <> "" Then
                txt_BooksCode.Focus()
            Else
                txt_GuestCode.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter closes the picker and leaves its value as it is. This handler decides focus by
    ''' Group_Code.Visible, while ValueChanged decides it by txt_AllCode.Visible.
    ''' </summary>
    Private Sub dtp_Now_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtp_Now.KeyPress
        If (e.KeyChar = CChar(ChrW(Keys.Enter))) Then
            dtp_Now.Visible = False
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                txt_GuestCode.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The picker must have focus before SendKeys, so that Alt+Down reaches it and drops its
    ''' calendar open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        dtp_Now.Visible = True
        dtp_Now.Focus()
        System.Windows.Forms.SendKeys.Send("%{DOWN}")
    End Sub

    ''' <summary>
    ''' 除籍の検査を行い貸し出し出来ない状態の時の処理
    ''' </summary>
    ''' <returns>TRUR:除籍データ :FALSE:除籍データでない</returns>
    Private Function Joseki(Optional ByVal opCnn As SqlConnection = Nothing) As Boolean
        '****************************************************************************
        '処理概要：除籍の検査を行い貸し出し出来ない状態の時の処理
        '戻り値：TRUR:除籍データ :FALSE:除籍データでない
        '****************************************************************************
        If m_clsResql.Joseki(m_strBeforeBookNo, m_Connection, Nothing) = True Then
            ' Runs when m_clsResql.Joseki reports the book in m_strBeforeBookNo. Chenge_Color(2,
            ' 0) turns the message red and plays the warning sound, the name labels are cleared
            ' and a trace entry with the book number is written.
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(20)
            lbl_Simei2.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Chenge_Color(2, 0)
            WriteTraceLog(m_strBeforeBookNo & "-" & "除籍資料のため、貸し出せません。".ToString, Nothing)
            ' If the guest field is read-only the guest stays fixed, so only the book code is
            ' cleared. Otherwise the guest code is cleared so that scanning starts again from a
            ' new guest.
            If txt_AllCode.Visible = True Then
                txt_AllCode.Focus()
            Else
                If txt_GuestCode.ReadOnly = True Then
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                Else
                    txt_GuestCode.Text = ""
                    txt_GuestCode.Focus()
                End If

            End If
            '次回の操作のため記憶する
            m_strBeforeGuest = txt_GuestCode.Text
            ' m_strBeforeGuest is read after the possible clearing above, so it holds an empty
            ' string whenever the guest field was editable.
            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            ' True tells the caller that this book cannot be lent and that the form has already
            ' been reset.
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 不明の検査を行い貸し出し出来ない状態の時の処理
    ''' </summary>
    ''' <returns>TRUR:不明データ :FALSE:不明データでない</returns>
    Private Function Fumei(Optional ByVal opCnn As SqlConnection = Nothing) As Boolean
        '****************************************************************************
        '処理概要：不明の検査を行い貸し出し出来ない状態の時の処理
        '戻り値：TRUR:不明データ :FALSE:不明データでない
        '****************************************************************************

        If m_clsResql.Fumei(m_strBeforeBookNo, m_Connection, Nothing) = True Then
            ' Same handling as Joseki, but for books that m_clsResql.Fumei reports. Before focus
            ' moves, neither code field is cleared; only txt_BooksCode is emptied afterwards.
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(20)
            lbl_Simei2.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Chenge_Color(2, 0)
            WriteTraceLog(m_strBeforeBookNo & "-" & "不明資料のため、貸し出せません。".ToString, Nothing)
            If txt_AllCode.Visible = True Then
                txt_AllCode.Focus()
            Else
                If txt_GuestCode.ReadOnly = True Then
                    txt_BooksCode.Focus()
                Else
                    txt_GuestCode.Focus()
                End If
            End If
            '次回の操作のため記憶する
            m_strBeforeGuest = txt_GuestCode.Text
            txt_BooksCode.Text = ""
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 返却期間内データ存在チェック＆復帰日を求める
    ''' </summary>
    Private Function HenkyakuDate() As Boolean
        ' Returns True when the book in m_strBeforeBookNo has a loan row that is still out (flag
        ' 1) and whose lending date falls in the current April-to-March year.
        Dim str As String
        str = "SELECT Ｔ＿図書.登録番号 "
        str = str & "FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        str = str & "WHERE Ｔ＿貸出.貸出中フラグ=" & "1" & " "
        str = str & "AND Ｔ＿図書.登録番号= @BookNo "
        ' SQL is a shared command object, so its old parameters are removed before @BookNo is
        ' added.
        SQL.Parameters.Clear()
        SQL.Parameters.AddWithValue("@BookNo", m_strBeforeBookNo)

        Dim w_dvalue1 As String = ""
        Dim w_dvalue2 As String = ""
        Dim w_dvalue3 As String = ""
        Dim iWkMonth As Integer
        iWkMonth = DateAndTime.Month(Now)
        ' In month 2 of year Y the range is Y-1/04/01 to Y/03/31. In month 4 of year Y it is
        ' Y/04/01 to Y+1/03/31.
        If iWkMonth >= 1 AndAlso iWkMonth <= 3 Then
            w_dvalue1 = "'" & CStr(DateAndTime.Year(DateAndTime.DateAdd(DateInterval.Year, -1, Now))) & "/" & "04" & "/" & "01" & "'"
            w_dvalue2 = "'" & CStr(DateAndTime.Year(Now)) & "/" & "03" & "/" & "31" & "'"
        ElseIf iWkMonth >= 4 AndAlso iWkMonth <= 12 Then
            w_dvalue1 = "'" & CStr(DateAndTime.Year(Now)) & "/" & "04" & "/" & "01" & "'"
            w_dvalue2 = "'" & CStr(DateAndTime.Year(Now) + 1) & "/" & "03" & "/" & "31" & "'"

        End If
        ' w_dvalue1 and w_dvalue2 already carry their own quotes, so wrapping them again gives
        ' doubled quotes such as ''Y/04/01''. The Replace below turns them back into single
        ' quotes.
        w_dvalue3 = " Ｔ＿貸出.貸出年月日 between '" & w_dvalue1 & "' and '" & w_dvalue2 & "' "


        If w_dvalue3 <> "" Then
            w_dvalue3 = Replace(w_dvalue3, "''", "'")
        End If

        str = str & " AND " & "(" & w_dvalue3 & ") " & vbCrLf

        Try
            SQL.CommandText = str
            ' The connection is opened only when it is closed. The Finally block closes the reader
            ' and the connection on every exit, including the Return statements inside Try.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            If Not dr.HasRows Then
                Return FALSE
            End If

            dr.Read()
            Return TRUE
        Catch ex As Exception
            ' The exception text is appended to SPJr_ERR.txt in the startup folder. The function
            ' then ends without a Return, so it yields False, the Boolean default.
            Dim LogString As String = vbCrLf & vbCrLf & DateAndTime.Now & ":" & ex.ToString & " :HenkyakuDate"
            Dim LogWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            LogWriter.Write(LogString)
            LogWriter.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs the same current-loan, current-year query as HenkyakuDate on the shared Cn and SQL and
    ''' reads the first row if there is one. The reader and connection are closed in Finally, and
    ''' errors are appended to SPJr_ERR.txt.
    ''' </summary>
    Private Sub Henkyakus()

        Dim str As String
        str = "SELECT Ｔ＿図書.登録番号 "
        str = str & "FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        str = str & "WHERE Ｔ＿貸出.貸出中フラグ=" & "1" & " "
        str = str & "AND Ｔ＿図書.登録番号= @BookNo "
        SQL.Parameters.Clear()
        SQL.Parameters.AddWithValue("@BookNo", m_strBeforeBookNo)

        Dim w_dvalue1 As String = ""
        Dim w_dvalue2 As String = ""
        Dim w_dvalue3 As String = ""
        Dim iWkMonth As Integer
        iWkMonth = DateAndTime.Month(Now)
        If iWkMonth >= 1 AndAlso iWkMonth <= 3 Then
            w_dvalue1 = "'" & CStr(DateAndTime.Year(DateAndTime.DateAdd(DateInterval.Year, -1, Now))) & "/" & "04" & "/" & "01" & "'"
            w_dvalue2 = "'" & CStr(DateAndTime.Year(Now)) & "/" & "03" & "/" & "31" & "'"
        ElseIf iWkMonth >= 4 AndAlso iWkMonth <= 12 Then
            w_dvalue1 = "'" & CStr(DateAndTime.Year(Now)) & "/" & "04" & "/" & "01" & "'"
            w_dvalue2 = "'" & CStr(DateAndTime.Year(Now) + 1) & "/" & "03" & "/" & "31" & "'"
        End If
        w_dvalue3 = " Ｔ＿貸出.貸出年月日 between '" & w_dvalue1 & "' and '" & w_dvalue2 & "' "


        If w_dvalue3 <> "" Then
            w_dvalue3 = Replace(w_dvalue3, "''", "'")
        End If

        str = str & " AND " & "(" & w_dvalue3 & ") " & vbCrLf

        Try
            SQL.CommandText = str
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            dr = SQL.ExecuteReader()
            If Not dr.HasRows Then
            End If

            dr.Read()

        Catch ex As Exception
            Dim LogString As String = vbCrLf & vbCrLf & DateAndTime.Now & ":" & ex.ToString & " :Henkyakus"
            Dim LogWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            LogWriter.Write(LogString)
            LogWriter.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 操作フォームの背景色を変更する
    ''' </summary>
    Private Sub Color_Chenge()
        ' The colours depend on the process label text. m_LOCAL_MSG(10) gives a light blue form
        ' with a blue label, unless the name box shows the class-rental marker. m_LOCAL_MSG(11)
        ' gives light red with a red label, or gray through Color_Chenge_Class when Cls is 1. Any
        ' other text leaves the colours unchanged.
        Select Case lbl_Proc.Text
            Case m_LOCAL_MSG(10)
                If txt_Simei.Text = "*クラス貸出*" Then
                    '何もしない
                Else
                    BackColor = Color.FromArgb(234, 234, 255)
                    lbl_Proc.BackColor = Color.Blue
                    lbl_Proc.ForeColor = Color.White
                End If

            Case m_LOCAL_MSG(11)
                If Cls = 1 Then
                    Color_Chenge_Class()
                Else
                    BackColor = Color.FromArgb(255, 250, 250)
                    lbl_Proc.BackColor = Color.Red
                    lbl_Proc.ForeColor = Color.White

                End If
        End Select
    End Sub
    Private Sub Color_Chenge_Class()
        BackColor = Color.FromArgb(224, 224, 224)

    End Sub
    ''' <summary>
    ''' ラベルの色を変更する
    ''' </summary>
    ''' <param name="non">色No</param>
    ''' <param name="flg">音</param>
    Private Sub Chenge_Color(ByVal non As Integer, ByVal flg As Integer)
        ' A non value of 1 restores the normal black-on-transparent message. Values 2, 3 and 4
        ' show red backgrounds at font sizes 20.25, 16.25 and 21.75; WAV4 plays for 2 and 3 only
        ' when flg is 0. A value of 5 only plays WAV3 and leaves the appearance as it is. Other
        ' values do nothing.
        Select Case non
            Case 1
                Mssage.BackColor = Color.Transparent
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
            Case 2
                Mssage.BackColor = Color.Red
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
                If flg = 0 Then
                    PlaySound(Application.StartupPath & "\Wave\" & WAV4, 0, SND_ASYNC)

                End If

            Case 3
                Mssage.BackColor = Color.Red
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 16.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
                If flg = 0 Then
                    PlaySound(Application.StartupPath & "\Wave\" & WAV4, 0, SND_ASYNC)

                End If

            Case 4
                Mssage.BackColor = Color.Red
                Mssage.Font = New System.Drawing.Font("ＭＳ ゴシック", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                Mssage.ForeColor = Color.Black
            Case 5
                PlaySound(Application.StartupPath & "\Wave\" & WAV3, 0, SND_ASYNC)

        End Select

    End Sub

    ''' <summary>
    ''' 指定クラスのデータを抽出（貸出中．未復帰）
    ''' </summary>
    ''' <param name="IN_Gakka">学科</param>
    ''' <param name="IN_Gakunen">学年</param>
    ''' <param name="IN_Class">クラス</param>
    ''' <returns>TRUR:抽出完了 :FALSE:異常</returns>
    Private Function M_KClass(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String) As String
        '****************************************************************************
        '戻り値：TRUR:抽出完了 :FALSE:異常
        '****************************************************************************
        Dim str As String

        ' The function is declared As String, so its True and False results reach the caller as
        ' the strings "True" and "False". It fills m_tblRental_Kanendo from the database in
        ' m_Connection_Kanendo.
        Dim Up_Cn As New SqlClient.SqlConnection          '更新用コネクション
        Dim Up_SQL As New SqlClient.SqlCommand

        m_tblRental_Kanendo.Rows.Clear()
        ' The columns are created only on the first call. Later calls keep that schema, while the
        ' rows are cleared on every call.
        If m_tblRental_Kanendo.Columns.Count = 0 Then
            m_tblRental_Kanendo.Clear()
            m_tblRental_Kanendo.Columns.Clear()

            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("書名", System.Type.GetType("System.String")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("登録番号", System.Type.GetType("System.Double")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("貸出年月日", System.Type.GetType("System.String")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("返却予定日", System.Type.GetType("System.String")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("貸出中フラグ", System.Type.GetType("System.String")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("返却年月日", System.Type.GetType("System.String")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("請求番号", System.Type.GetType("System.String")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("延長", System.Type.GetType("System.String")))
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("取消", System.Type.GetType("System.String")))
            ' The Rows.Add calls below pass their values by position, so the order of these ten
            ' columns must match the order of those arguments.
            m_tblRental_Kanendo.Columns.Add(New System.Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))

        End If

        str = "SELECT "
        ' When Information_Protect is set, every title is returned masked with asterisks.
        If m_gBaseInfo.Information_Protect = TRUE Then
            str = str & "'**************' AS 書名, "
        Else
            str = str & "ISNULL(Ｔ＿貸出.書名,'')AS 書名, "
        End If
        str = str & "Ｔ＿貸出.登録番号, "
        str = str & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        str = str & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        str = str & "'×' AS 貸出フラグ, "
        str = str & "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日 , "
        str = str & "ISNULL(Ｔ＿貸出.請求番号,'')AS 請求番号, "
        str = str & "0 AS 状況_LONG "
        str = str & "FROM Ｔ＿貸出 "
        ' A student number of 0 marks a class loan, the same rule MEErrar uses for guest code 0.
        str = str & "WHERE Ｔ＿貸出.生徒番号=0 "
        ' An empty department leaves out the department filter, so every department matches. Grade
        ' and class are always filtered, and a null class is sent as an empty string.
        If IN_Gakka = "" Then
        Else
            str = str & "AND Ｔ＿貸出.学科=@Gakka "
            Up_SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
        End If
        str = str & "AND Ｔ＿貸出.学年=@Gakunen "
        Up_SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
        str = str & "AND Ｔ＿貸出.クラス=@Class "
        Up_SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))
        ' Settings 0 and 1 limit the list to loans still out whose due date is before today,
        ' comparing dates as yyyy/MM/dd text. Any other setting lists all class loans, including
        ' returned ones.
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then             'Ｃ3-002
            str = str & "AND Ｔ＿貸出.貸出中フラグ=1 " & "AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        End If
        Try

            Up_Cn.ConnectionString = m_Connection_Kanendo
            Up_SQL.Connection = Up_Cn
            Up_SQL.CommandText = str

            Up_Cn.Open()


            dr = Up_SQL.ExecuteReader()
            Do Until dr.Read() = False

                If dr("請求番号") Is DBNull.Value Then
                    ' A DBNull request number is stored as an empty string. The 延長 and 取消 columns
                    ' receive the image paths en.jpg and tori.jpg under ImagePath.
                    m_tblRental_Kanendo.Rows.Add(CStr(dr("書名")), CDbl(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), CStr(dr("貸出フラグ")), CStr(dr("返却日")), "", ImagePath & "en.jpg", ImagePath & "tori.jpg", dr("状況_LONG"))
                Else
                    m_tblRental_Kanendo.Rows.Add(CStr(dr("書名")), CDbl(dr("登録番号")), CStr(dr("貸出年月日")), CStr(dr("返却予定日")), CStr(dr("貸出フラグ")), CStr(dr("返却日")), CStr(dr("請求番号")), ImagePath & "en.jpg", ImagePath & "tori.jpg", dr("状況_LONG"))
                End If

            Loop
            ' AcceptChanges marks the rows just added as unchanged, so the table starts with no
            ' pending changes.
            m_tblRental_Kanendo.AcceptChanges()

            Return True
        Catch ex As Exception
            Dim LogString As String = vbCrLf & vbCrLf & DateAndTime.Now & ":" & ex.ToString & " :M_KClass"
            Dim LogWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            LogWriter.Write(LogString)
            LogWriter.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Up_Cn.State = ConnectionState.Open Then
                Up_Cn.Close()
            End If
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Up_Cn.State = ConnectionState.Open Then
                Up_Cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the guest has any loan still out with a due date before today. For guest
    ''' code 0 it checks the class given by lbl_Gakka, lbl_Gakunen and lbl_Class. CDbl runs before
    ''' the Try, so non-numeric guest text raises an exception to the caller.
    ''' </summary>
    Private Function MEErrar() As Boolean
        Dim wStr As String

        If CDbl(txt_GuestCode.Text) = 0 Then
            'クラス貸出
            wStr = "SELECT Ｔ＿貸出.返却予定日 "
            wStr = wStr & "FROM Ｔ＿貸出 "
            wStr = wStr & "WHERE Ｔ＿貸出.生徒番号 = "
            wStr = wStr & CStr(0) & " "
            wStr = wStr & "And Ｔ＿貸出.学科 = @Gakka "
            wStr = wStr & " And Ｔ＿貸出.学年 = "
            wStr = wStr & "@Gakunen "
            wStr = wStr & " And Ｔ＿貸出.クラス = @Class "
            wStr = wStr & "And Ｔ＿貸出.返却予定日 < '"
            wStr = wStr & Format(Now, "yyyy/MM/dd")
            wStr = wStr & "' And Ｔ＿貸出.貸出中フラグ = 1 "
            ' GROUP BY returns one row per distinct due date, and only whether any row exists is
            ' used.
            wStr = wStr & "GROUP BY Ｔ＿貸出.返却予定日"
        Else
            wStr = "SELECT Ｔ＿貸出.返却予定日 "
            wStr = wStr & "FROM Ｔ＿貸出 "
            wStr = wStr & "WHERE Ｔ＿貸出.生徒番号 = "
            wStr = wStr & "@GuestCode "
            wStr = wStr & "And Ｔ＿貸出.返却予定日 < '"
            wStr = wStr & Format(Now, "yyyy/MM/dd")
            wStr = wStr & "' And Ｔ＿貸出.貸出中フラグ = 1 "
            wStr = wStr & "GROUP BY Ｔ＿貸出.返却予定日"
        End If


        Try
            ' SQL2 is created again from Cn2 on each call, so parameters from earlier calls do not
            ' build up.
            Cn2.ConnectionString = m_Connection_Kanendo
            SQL2 = Cn2.CreateCommand

            If CDbl(txt_GuestCode.Text) = 0 Then
                SQL2.Parameters.AddWithValue("@Gakka", lbl_Gakka.Text)
                SQL2.Parameters.AddWithValue("@Gakunen", lbl_Gakunen.Text)
                SQL2.Parameters.AddWithValue("@Class", lbl_Class.Text)
            Else
                SQL2.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            End If
            SQL2.CommandText = wStr
            Cn2.Open()
            dr = SQL2.ExecuteReader()
            If Not dr.HasRows = True Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Dim LogString As String = vbCrLf & vbCrLf & DateAndTime.Now & ":" & ex.ToString & " :"
            Dim LogWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            LogWriter.Write(LogString)
            LogWriter.Close()
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Appends the paths of all files matching searchPattern in folder and in every subfolder
    ''' beneath it, working depth-first. A folder's own files are added before those of its
    ''' subfolders. The files list must already exist, and directory access errors propagate to the
    ''' caller.
    ''' </summary>
    Private Sub GetAllFiles(ByVal folder As String, _
        ByVal searchPattern As String, _
        ByRef files As System.Collections.ArrayList)

        Dim fs As String() = System.IO.Directory.GetFiles( _
            folder, searchPattern)
        files.AddRange(fs)

        Dim folders As String() = System.IO.Directory.GetDirectories(folder)
        Dim f As String
        For Each f In folders
            GetAllFiles(f, searchPattern, files)
        Next
    End Sub

End Class
