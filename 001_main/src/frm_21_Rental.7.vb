' Handles the rental screen's function-key commands and the barcode scans typed into its borrower
' and book fields. A scanned code such as "F000000006" in either field is turned into the matching
' key through SendFunctionKey, and the field is then cleared. F6 runs the class-rental dialog and
' then uses SerchRentalPeriod and the mode text in lbl_Proc to decide which input fields stay
' open. F7 resets the screen and F10 closes it. GetStudentInfo reads one student row through the
' shared oCommand and oDataReader, fills the name and class labels (masked when information
' protection is on), sets m_strGuestType and the m_strBefore* fields, and may open a reservation
' notice.
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナで生成されたコード "



#End Region

#Region "キー制御"

    '****************************************************************************************
    '* 機能：F6が押された
    '* 引数：なし
    '* 戻値：なし
    '****************************************************************************************
    Private Sub keyDownF6()
        ' The F6, F7 and F10 handlers all start with keyDownF and then dismiss any date picker
        ' that is open, before doing their own steps.
        keyDownF()

        If dtp_HenkouYotei.Visible Then
            ' The picker gets focus first so that the ESC sent by SendKeys reaches it and closes
            ' an open drop-down calendar before the control is hidden.
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        ' The borrower, item and action labels are blanked while Label2 is reset to its fixed
        ' text, so no sentence from the previous transaction stays on screen.
        lbl_Simei2.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""

        ' The branches below test Cls = 1 to decide whether to skip FormInfoClear and whether to
        ' unlock the borrower field.
        Cls = 1

        ' The dialog is modal. A form shown with ShowDialog is not disposed when it closes, so it
        ' is disposed here.
        Dim frm As New frm_ClassRental()
        frm.OwnerFormName = Me.Name
        frm.ShowDialog()
        frm.Dispose()

        ' When Group_Code is visible, focus goes to txt_AllCode whatever the name shows. Otherwise
        ' the book field gets focus unless the name is the class-rental placeholder.
        If Group_Code.Visible = True Then
            If txt_Simei.Text = "*クラス貸出*" Then
                txt_AllCode.Focus()
            Else
                txt_AllCode.Focus()
            End If
        Else
            If txt_Simei.Text = "*クラス貸出*" Then
            Else
                txt_BooksCode.Focus()
            End If
        End If

        ' Mssage is cleared only when it holds message 28 or 29 of m_LOCAL_MSG, either alone or
        ' followed by message 27. Any other message is kept.
        If Mssage.Text = m_LOCAL_MSG(28) OrElse Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) OrElse _
            Mssage.Text = m_LOCAL_MSG(29) OrElse Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
            Mssage.Text = ""
        End If

        Dim WRetval As Boolean
        ' A False result takes the normal branch. True takes the branch that puts T_LibraryMessage
        ' up and locks the borrower field in return modes.
        WRetval = SerchRentalPeriod() '制限対象開始日時のチェックFunctionCall

        '期限内
        If WRetval = False Then
            Color_Chenge()
            ' In this branch "貸出" and "本をかりる" run the same steps, and so do "返却" and "本をかえす". The
            ' lending modes keep the form contents when Cls = 1, while the return modes always
            ' clear them.
            Select Case lbl_Proc.Text
                Case "貸出" '貸出可
                    If Cls = 1 Then
                    Else
                        FormInfoClear(True)
                    End If

                    Chenge_Color(1, 0)
                Case "返却" '返却可
                    FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        ' With Cls = 1 the borrower field and the search button are unlocked, so
                        ' the next scan can name a borrower. Otherwise input goes straight to the
                        ' book code.
                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True

                            txt_GuestCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                        End If
                    End If

                    Chenge_Color(1, 0)
                Case "本をかりる"
                    If Cls = 1 Then
                    Else
                        FormInfoClear(True)
                    End If

                    Chenge_Color(1, 0)
                Case "本をかえす"
                    FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True

                            txt_GuestCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                        End If
                    End If
                    Chenge_Color(1, 0)
                Case Else '貸出状況（貸し出し可能にいたしません）; 貸出・貸出延長済み
            End Select
        Else

            ' Restricted branch: the lending modes keep or clear the form, and the return modes
            ' lock the borrower field and the search button so that only a book code can be
            ' scanned.
            Select Case lbl_Proc.Text

                Case "貸出" '制限対象のため貸し出し不可
                    If Cls = 1 Then
                    Else
                        FormInfoClear(True)
                    End If

                    ' Only "貸出" overwrites an existing message. The other modes set
                    ' T_LibraryMessage only when Mssage is empty.
                    Mssage.Text = T_LibraryMessage

                    Chenge_Color(1, 0)
                Case "返却" '制限対象のため返却不可
                    FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False

                        btn_Search.Enabled = False

                        txt_BooksCode.Focus()
                    End If

                    If Mssage.Text = "" Then
                        Mssage.Text = T_LibraryMessage
                        Chenge_Color(1, 0)
                    End If
                Case "本をかりる"
                    If Cls = 1 Then
                    Else
                        FormInfoClear(True)
                    End If

                    If Mssage.Text = "" Then
                        Mssage.Text = T_LibraryMessage
                        Chenge_Color(1, 0)
                    End If

                Case "本をかえす"
                    FormInfoClear(True)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False

                        txt_BooksCode.Focus()
                    End If

                    If Mssage.Text = "" Then
                        Mssage.Text = T_LibraryMessage
                        Chenge_Color(1, 0)
                    End If
                Case Else

            End Select

            ' This fills the message for modes that reach Case Else, or for any case that left
            ' Mssage empty.
            If Mssage.Text = "" Then
                Mssage.Text = T_LibraryMessage
                Chenge_Color(1, 0)
            End If

            ' With Cls = 1 the borrower field is locked again, and Update1 is called with the
            ' selected SelectGakka, SelectGakunen and SelectClass values.
            If Cls = 1 Then

                If Group_Code.Visible = True Then
                    txt_AllCode.Focus()
                Else
                    txt_GuestCode.ReadOnly = True
                    txt_GuestCode.Enabled = False
                    txt_GuestCode.TabStop = False
                    btn_Search.Enabled = False

                    txt_BooksCode.Focus()
                End If

                Update1(SelectGakka, SelectGakunen, SelectClass)
            End If

            If Mssage.Text = "" Then
                Mssage.Text = T_LibraryMessage
                Chenge_Color(1, 0)
            End If

            ' The sentence labels are blanked again, because the restricted path must end with no
            ' borrower or item sentence shown.
            lbl_Simei2.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
        End If
    End Sub
    '****************************************************************************************
    '* 機能：F7が押された
    '* 引数：なし
    '* 戻値：なし
    '****************************************************************************************
    Private Sub keyDownF7()
        keyDownF()

        If dtp_HenkouYotei.Visible Then
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        ' FormInfoClear runs before and after the focus changes, and the method ends with the
        ' default message and colours.
        FormInfoClear(True)
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            ' When neither Group_Code nor txt_AllCode is visible, the borrower field is unlocked.
            ' In the return modes it is locked again and the book field gets focus, so a return
            ' needs only the book code.
            If txt_AllCode.Visible = False Then
                txt_GuestCode.Enabled = True
                txt_GuestCode.ReadOnly = False

                If lbl_Proc.Text = "本をかえす" Or lbl_Proc.Text = "返却" Then
                    txt_GuestCode.Enabled = False
                    txt_GuestCode.ReadOnly = True
                    txt_BooksCode.Focus()
                Else
                    txt_GuestCode.Focus()
                End If
            End If
            ' The search button is re-enabled even in the return modes, where the borrower field
            ' itself stays locked.
            btn_Search.Enabled = True

        End If
        btn_Search2.Enabled = True
        FormInfoClear(True)
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1, 0)
    End Sub
    '****************************************************************************************
    '* 機能：F10が押された
    '* 引数：なし
    '* 戻値：なし
    '****************************************************************************************
    Private Sub keyDownF10()
        keyDownF()

        If dtp_HenkouYotei.Visible Then
            dtp_HenkouYotei.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible Then
            dtp_Now.Focus()
            System.Windows.Forms.SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        ' The trace entry is written after Close returns.
        Me.Close()

        Call clsCommon2.WriteTraceLog("貸出画面を終了しました。", Nothing)
    End Sub
#End Region

#Region "バーコード入力後処理"
    '貸出者コード Validatingイベントハンドラ
    Private Sub txt_GuestCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_GuestCode.Validating
        ' Every time the borrower field loses focus, the book and sentence labels are reset before
        ' the code is checked.
        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        lbl_Simei2.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""

        ' An empty code clears the history grid and lets validation pass, so focus can move on.
        If txt_GuestCode.Text = "" Then
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental
            Exit Sub
        Else
            ' A numeric code whose value is zero, such as "0000", is erased and validation is
            ' cancelled, which keeps focus in the borrower field.
            If IsNumeric(txt_GuestCode.Text.Trim) Then
                If CDbl(txt_GuestCode.Text.Trim) = 0 Then
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        ' The field cannot be empty here because that case returned above. Unlike the book field,
        ' this match is case-sensitive, so "f000000001" is not treated as a command.
        If txt_GuestCode.Text.Substring(0, 1) = "F" Then
            ' F1 to F8 and F10 are mapped, and there is no F9 code. Each mapped branch erases the
            ' code and the history grid so that the command is never looked up as a borrower. An
            ' unmapped "F…" code falls through with no action.
            Select Case txt_GuestCode.Text
                Case "F000000001"
                    ' F1 and F2 also clear the form and switch the date column heading. F1 shows
                    ' the lending-date wording and hides Label4. F2 shows the due-date wording and
                    ' shows Label4. In both cases the kana wording is used when m_School_Mode is
                    ' 0.
                    FormInfoClear(True)
                    SendFunctionKey(Keys.F1)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                    txt_GuestCode.Focus()

                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かりる日"
                    Else
                        lbl_Kasidasi_Etc.Text = "貸出日"
                    End If
                    Label4.Visible = False
                    Exit Sub
                Case "F000000002"
                    FormInfoClear(True)
                    SendFunctionKey(Keys.F2)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                    txt_GuestCode.Focus()

                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かえす日"
                    Else
                        lbl_Kasidasi_Etc.Text = "期限日"
                    End If
                    Label4.Visible = True
                    Exit Sub
                Case "F000000003"
                    SendFunctionKey(Keys.F3)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000004"
                    SendFunctionKey(Keys.F4)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000005"
                    SendFunctionKey(Keys.F5)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000006"
                    SendFunctionKey(Keys.F6)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000007"
                    SendFunctionKey(Keys.F7)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000008"
                    SendFunctionKey(Keys.F8)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental

                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000010"
                    ' This is the only branch that does not put focus back on the borrower field.
                    SendFunctionKey(Keys.F10)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    Exit Sub
                Case Else

            End Select
        End If

        Exit Sub

    End Sub

    '****************************************************************************************
    '* 機能 : 利用者コードをキーに生徒情報を取得し、フォームに表示する
    '*
    '* 引数 : IN_STUDENT_NO  -  検索キー（生徒番号）
    '*
    '* 戻値 : True  - 該当生徒あり
    '*        False - 該当生徒無し
    '*
    Private Function GetStudentInfo(ByVal IN_STUDENT_NO As String) As Boolean
        ' The result starts as True. It becomes False only through the no-row return and the
        ' exception handler.
        GetStudentInfo = True
        Dim Cnn As New SqlConnection
        Dim strSQL As String
        Dim start As Integer = System.Environment.TickCount

        ' CDbl runs before the Try, so a non-numeric argument raises an exception to the caller.
        ' The number 0 means class rental: the name shows the placeholder (or asterisks under
        ' protection) and the database is not read.
        If CDbl(IN_STUDENT_NO) = 0 Then
            If m_gBaseInfo.Information_Protect = True Then
                txt_Simei.Text = "************"
                Label3.Text = "**********"
            Else
                txt_Simei.Text = "*クラス貸出*"
            End If

            Return True
        End If

        strSQL = "SELECT 利用者,学科, 学年, クラス, 出席番号, 生徒氏名, 利用者, ふりがな "
        strSQL = strSQL & "FROM Ｔ＿生徒 WHERE 生徒番号=@StudentNo"

        Try
            With Cnn
                Cnn.ConnectionString = m_Connection

                ' oCommand is shared, so its parameters are cleared first. Otherwise an earlier
                ' @StudentNo would still be attached.
                oCommand.Connection = Cnn
                oCommand.CommandText = strSQL
                oCommand.Parameters.Clear()
                ' The number is sent as a Float, so leading zeros do not matter. For example,
                ' "00123" and "123" both match student number 123.
                oCommand.Parameters.Add("@StudentNo", System.Data.SqlDbType.Float).Value = CDbl(IN_STUDENT_NO)
                Cnn.Open()

                oDataReader = oCommand.ExecuteReader()

                ' If no student matches, the method returns False. The Finally block still closes
                ' the reader and the connection.
                If oDataReader.HasRows = False Then
                    Return False
                End If
                oDataReader.Read()

                If m_gBaseInfo.Information_Protect = True Then
                    txt_Simei.Text = "************"
                    Label3.Text = "**********"
                Else
                    Dim wString As String = ""
                    ' When m_School_Mode is 0 the reading is shown: it is widened and then turned
                    ' into hiragana, for example "ｻｸﾗ" becomes "サクラ" and then "さくら". An empty
                    ' reading falls back to the full name. In the other mode the full name is
                    ' shown.
                    If m_School_Mode = 0 Then
                        If oDataReader.Item("ふりがな").ToString().Length = 0 Then
                            wString = CType(oDataReader.Item("生徒氏名"), String).ToString()
                        Else
                            wString = StrConv(oDataReader.Item("ふりがな").ToString(), VbStrConv.Wide, 0)
                            wString = StrConv(wString, VbStrConv.Hiragana, 0)
                        End If
                    Else
                        wString = oDataReader.Item("生徒氏名").ToString()
                    End If
                    txt_Simei.Text = wString
                End If

                ' BankBookName always receives the real name, even when the displayed name is
                ' masked.
                BankBookName = CType(oDataReader.Item("生徒氏名"), String).ToString()
                lbl_Gakka.Text = oDataReader.Item("学科").ToString()
                lbl_Gakunen.Text = oDataReader.Item("学年").ToString()
                lbl_Class.Text = oDataReader.Item("クラス").ToString()

                ' Label3 is built as the Riyousya_Search text for this user type, followed by each
                ' non-null 学科, 学年, クラス and 出席番号 value joined with "-". For example, 学年 2, クラス 3
                ' and 出席番号 15 add "-2-3-15", and BankBookClass becomes "2-3-15".
                m_strGuestType = CType(oDataReader.Item("利用者"), String)

                '利用者区分,学科,学年,クラス,出席番号の順番で表示する（修正）

                If IsNull(CType(oDataReader.Item("学科"), String).ToString) Then
                    Label3.Text = Riyousya_Search(m_strGuestType).ToString
                Else
                    Label3.Text = Riyousya_Search(m_strGuestType).ToString & "-" & CType(oDataReader.Item("学科"), String).ToString
                End If

                If MC.Str.IsNull(oDataReader.Item("学年").ToString) Then
                Else
                    Label3.Text = Label3.Text & "-" & oDataReader.Item("学年").ToString
                    BankBookClass = oDataReader.Item("学年").ToString
                End If

                If IsNull(oDataReader.Item("クラス").ToString) Then
                Else
                    Label3.Text = Label3.Text & "-" & CType(oDataReader.Item("クラス"), String).ToString
                    BankBookClass = BankBookClass & "-" & CType(oDataReader.Item("クラス"), String).ToString
                End If

                If MC.Str.IsNull(oDataReader.Item("出席番号").ToString) Then
                Else
                    Label3.Text = Label3.Text & "-" & CType(oDataReader.Item("出席番号"), String).ToString
                    BankBookClass = BankBookClass & "-" & CType(oDataReader.Item("出席番号"), String).ToString
                End If

                ' Under protection the composed text is replaced after it has been built, so the
                ' trace log below records the mask and not the class details.
                If m_gBaseInfo.Information_Protect = True Then
                    Label3.Text = "**********"
                End If

                Call clsCommon2.WriteTraceLog(IN_STUDENT_NO & "-" & Label3.Text & "-" & txt_Simei.Text, Nothing)

                ' CType raises an exception if the 利用者 value is not an integer. The Catch block
                ' then turns that into a False result.
                Henkyakubi(CType(m_strGuestType, Integer)) '返却期限取得FunctionCall

                'Fomの参照用
                m_strBeforeGakka = lbl_Gakka.Text
                ' The m_strBefore* fields keep copies of what is now displayed, for other parts of
                ' the form to compare against.
                m_strBeforeGakunen = lbl_Gakunen.Text
                m_strBeforeClass = lbl_Class.Text
                m_strBeforeSimei = txt_Simei.Text

            End With
        Catch ex As Exception
            '例外が発生した時の処理
            Dim s As String = vbCrLf & vbCrLf & CStr(Now) & ":" & ex.ToString & vbCrLf
            ' The error entry is appended to SPJr_ERR.txt in the startup folder. It holds the
            ' exception, the student number and a connection string with its Password key removed.
            Dim csb As New SqlConnectionStringBuilder(Cn.ConnectionString)
            csb.Remove("Password")
            s = s & "GetStudentInfo：IN_STUDENT_NO=" & IN_STUDENT_NO & " opCnn=" & csb.ConnectionString
            Dim writer As New IO.StreamWriter(Application.StartupPath & _
                              "\SPJr_ERR.txt", True, System.Text.Encoding.Default)

            writer.Write(s)
            writer.Close()

            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Call clsCommon2.WriteTraceLog(IN_STUDENT_NO & "-" & "GetStudentInfo ERROR", Nothing)
            Return False
        Finally

            ' The Finally block also runs after the Return statements inside Try and Catch, so the
            ' shared reader is closed on every path.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Cnn.State = ConnectionState.Open Then
                Cnn.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' The code from here to the end runs only when a student row was read. Any earlier notice
        ' form is closed first, so at most one stays open.
        If hForm5 Is Nothing OrElse hForm5.IsDisposed = True Then
        Else
            hForm5.Close()
        End If

        '予約者あり
        If m_clsResql.getYayakuDataCount(CDbl(IN_STUDENT_NO), m_Connection) > 0 Then
            '-初期表示値設定
            If m_gBaseInfo.ReserveIndication = 1 Then
                '-取得件数>0なら連絡通知あり
                If m_gBaseInfo.ReserveIndicationFlag = True Then
                    '≫資料の方へ予約者あり！メッセージフォームへ
                    hForm5 = New Form2
                    ' A notice is shown only when the reservation count is above zero,
                    ' ReserveIndication is 1 and ReserveIndicationFlag is True. It is shown
                    ' non-modally and owned by this form, so scanning can continue while it is
                    ' open.
                    hForm5.OwnerFormName = Me.Name
                    hForm5.txt_BookID = txt_GuestCode.Text
                    hForm5.Show(Me)

                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_BooksCode.Focus()
                    End If
                End If
            End If
        End If
        ' This point is reached only on the success path, so the value returned here is True.
        Return GetStudentInfo
    End Function
#End Region

#Region "クラス貸出"
    '****************************************************************************************
    '* 機能 : クラス貸出
    '*
    '* 引数 : IN_STUDENT_NO  -  検索キー（生徒番号）
    '*
    '* 戻値 : True  - 該当生徒あり
    '*        False - 該当生徒無し
    '*
    Private Function ClassKasidasi(ByVal IN_STUDENT_NO As Double) As Boolean
        Dim AA As String = ""
        ' Only a zero number is handled: it sets the class-rental placeholder and returns True.
        ' Any other number reaches the end of the function and returns the default value, False.
        If CDbl(CStr(IN_STUDENT_NO)) = 0 Then
            lbl_Simei2.Text = "*クラス貸出*"
            Return True
        End If

    End Function

#End Region
    '利用者サーチへ遷移
    Private Sub btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search.Click
        ' The user search runs modally and is disposed afterwards.
        Dim frm As New frm_Etc_UserSearch()
        frm.OwnerFormName = Me.Name
        frm.ShowDialog()
        frm.Dispose()

        ' Focus goes to the borrower field first and then moves to the book field, so the borrower
        ' field's Validating handler runs on whatever the search left in it.
        txt_GuestCode.Focus()
        txt_BooksCode.Focus()
    End Sub


#Region "図書コード Validating"
    Private Sub txt_BooksCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_BooksCode.Validating

        ' An empty book code passes validation untouched. A non-empty code resets the message area
        ' before it is handled.
        If txt_BooksCode.Text = "" Then
            Exit Sub
        Else
            Mssage.BackColor = Color.LightYellow
            Mssage.Text = ""
        End If

        ' UCase makes the command check case-insensitive here, so "f000000001" also counts as a
        ' command.
        If UCase(txt_BooksCode.Text).Substring(0, 1) = "F" Then
            If IsNumeric(txt_BooksCode.Text.Trim) Then
                If CDbl(txt_BooksCode.Text.Trim) = 0 Then
                    txt_BooksCode.Text = ""
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' Each branch calls keyDownF after SendFunctionKey, except F10, which calls it before.
            ' F1 sends focus to the borrower field, and F4, F6 and F10 set no focus. Unmapped "F…"
            ' codes are left in place and passed without action.
            Select Case UCase(txt_BooksCode.Text)
                Case "F000000001"
                    FormInfoClear(True)
                    SendFunctionKey(Keys.F1)
                    keyDownF()
                    txt_BooksCode.Text = ""

                    txt_GuestCode.Focus()
                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かりる日"
                    Else
                        lbl_Kasidasi_Etc.Text = "貸出日"
                    End If
                    Label4.Visible = False
                    Exit Sub
                Case "F000000002"
                    FormInfoClear(True)
                    SendFunctionKey(Keys.F2)
                    keyDownF()
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    If m_School_Mode = 0 Then
                        lbl_Kasidasi_Etc.Text = "かえす日"
                    Else
                        lbl_Kasidasi_Etc.Text = "期限日"
                    End If
                    Label4.Visible = True
                    Exit Sub
                Case "F000000003"
                    SendFunctionKey(Keys.F3)
                    keyDownF()
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000004"
                    SendFunctionKey(Keys.F4)
                    keyDownF()
                    txt_BooksCode.Text = ""
                    Exit Sub
                Case "F000000005"
                    SendFunctionKey(Keys.F5)
                    keyDownF()
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000006"
                    SendFunctionKey(Keys.F6)
                    keyDownF()
                    txt_BooksCode.Text = ""
                    Exit Sub
                Case "F000000007"
                    SendFunctionKey(Keys.F7)
                    keyDownF()
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000008"
                    SendFunctionKey(Keys.F8)
                    keyDownF()
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000010"
                    FormInfoClear(True)
                    keyDownF()
                    SendFunctionKey(Keys.F10)
                    txt_BooksCode.Text = ""
                    Exit Sub
                Case Else

            End Select
        End If

    End Sub
#End Region

End Class
