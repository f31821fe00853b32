Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 制限対象期間のチェック: False when the loan date falls in one of the restriction periods
    ''' 長期スタート1～5 to 長期エンド1～5 of Ｔ＿基本情報 (read by CreateNo2 into txt_Date1 to
    ''' txt_Date10); the library message then says why. True when lending may go ahead.
    ''' </summary>
    Private Function SerchRentalPeriod() As Boolean
        Dim periods() As Date = {txt_Date1, txt_Date2, txt_Date3, txt_Date4, txt_Date5, _
                                 txt_Date6, txt_Date7, txt_Date8, txt_Date9, txt_Date10}
        Dim day As Date = dtp_Now.Value.Date
        For i As Integer = 0 To periods.Length - 1 Step 2
            If periods(i) <= day AndAlso day <= periods(i + 1) Then
                Mssage.Text = T_LibraryMessage
                Chenge_Color(2, 0)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 返却期限取得: for a user type of 1 to 10 the due date becomes the loan date plus that type's
    ''' 個人貸出期間; with 0 the due date already set is kept. A due date on a closed day moves on
    ''' as HenkyakubiEncyou moves it.
    ''' </summary>
    Private Sub Henkyakubi(ByVal guestType As Integer)
        Dim due As Date = dtp_HenkouYotei.Value.Date
        If guestType > 0 Then
            Dim period As Object = GetType(BaseInfo.IndiviRentalPeriod).GetField("IndRenPer_S" & Format(guestType, "00")) _
                                       .GetValue(m_gBaseInfo.gIndiviRentalPeriod)
            due = DateAdd(DateInterval.Day, CInt(period), dtp_Now.Value.Date)
        End If
        due = HenkyakubiEncyou(due)
        If due <> dtp_HenkouYotei.Value Then dtp_HenkouYotei.Value = due
    End Sub

    ''' <summary>
    ''' 貸出期限日計算: the first day from dueDate on that is neither a national holiday
    ''' (CreateSyukujitu) nor a day of T＿休館日マスタ.
    ''' </summary>
    Private Function HenkyakubiEncyou(ByVal dueDate As Date) As Date
        Do While CreateSyukujitu(dueDate) OrElse Not m_clsResql.Get_Henkyaku(Format(dueDate, "yyyy/MM/dd"))
            dueDate = DateAdd(DateInterval.Day, 1, dueDate)
        Loop
        Return dueDate
    End Function

    ''' <summary>
    ''' Finds who holds the book among this school year's loans. When it is out, the holder's number
    ''' goes into the borrower box, and for a class loan (number 0) the class becomes the last
    ''' class; True. False when it is not out.
    ''' </summary>
    Private Function GetRiyouysa(ByVal BookNo As Double) As Boolean
        Try
            Using cnRiyousya As New SqlConnection(m_Connection)
                Dim cm As New SqlCommand("SELECT 生徒番号, 学科, 学年, クラス FROM Ｔ＿貸出 WHERE 登録番号 = @BookNo AND 貸出中フラグ = 1", cnRiyousya)
                cm.Parameters.AddWithValue("@BookNo", BookNo)
                cnRiyousya.Open()
                Using drRiyousya As SqlDataReader = cm.ExecuteReader()
                    If Not drRiyousya.Read() Then Return False
                    txt_GuestCode.Text = CStr(drRiyousya("生徒番号"))
                    If CDbl(drRiyousya("生徒番号")) = 0 Then
                        m_strBeforeGakka = drRiyousya("学科").ToString
                        m_strBeforeGakunen = drRiyousya("学年").ToString
                        m_strBeforeClass = drRiyousya("クラス").ToString
                    End If
                End Using
            End Using
            Return True
        Catch ex As Exception
            clsCommon2.WriteExceptionLog(BookNo & "-貸出中の利用者を取得できませんでした。", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 返却: marks this school year's open loan of the book returned, as M_H does (貸出中フラグ = 0,
    ''' 返却年月日 = the loan date shown), shows it, and keeps what 直前取消 needs to undo it. When
    ''' M_H fails, nothing is shown.
    ''' </summary>
    Private Sub DataSetHenkyaku(ByVal BookNo As Double)
        If M_H(BookNo, m_Connection) = False Then Exit Sub

        Call ShowHenkyaku()
        Call clsCommon2.WriteTraceLog(txt_Simei.Text & "-" & lbl_BookName.Text & "-" & lbl_action.Text, Nothing)
        txt_BooksCode.Text = ""
        txt_AllCode.Text = ""

        If Flg_Cancel = 1 Then btu_Torikesi.Enabled = True
        m_strBeforeGuest = txt_GuestCode.Text
        m_strBeforeBookNo = CStr(BookNo)
        m_strBeforeSyoribi = Format(CDate(Nitiji_K), "yyyy/MM/dd")
        m_strBeforeSyori = lbl_Proc.Text
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")
    End Sub

    ''' <summary>
    ''' Queues a function key for this form's KeyDown, as SendKeys.Send("{Fn}") does on Windows
    ''' (Mono's SendKeys sends function keys as letters).
    ''' </summary>
    Private Sub SendFunctionKey(ByVal key As Keys)
        BeginInvoke(New Action(Sub() OnKeyDown(New KeyEventArgs(key))))
    End Sub

End Class
