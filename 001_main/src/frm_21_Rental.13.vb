' Handles the class-rental side of the rental form. It checks whether a book number is currently
' on loan and fills either the class labels or the borrower fields, and it counts and lists class
' loans (student number 0) for the school year running April 1 to March 31. It also provides
' Shift_JIS byte-width checks. Class_Count, CreateRental_Class_WK1 and CreateRental_Class_WK2
' share the form's Cn connection, SQL command and dr reader, so they must run one after another;
' each closes the reader and connection in its Finally block. Henkyaku_K uses the separate
' Cn2/SQL2 pair with m_Connection_Kanendo, and Update1 records the chosen class and refreshes the
' count around the CreateRental_Class call.
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO


Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '//****************************************************************************
    '//
    '//　機能：個人貸出と図書の返却確認をする
    '//
    '//　戻値："True":成功 "False":貸出中データなし又は失敗
    '//
    '//　機能説明：
    '//
    '//　備考：
    '//
    '//****************************************************************************
    Private Function Henkyaku_K(ByVal BookNo As Double) As String
        ' Looks up the open loan for one book number and loads it into the form; because the
        ' declared return type is String, callers receive the text "True" when a row is found and
        ' "False" when none is or an error is logged.
        Dim SQLText As String

        SQLText = "SELECT "
        SQLText = SQLText & "* "
        SQLText = SQLText & "FROM Ｔ＿貸出 "
        SQLText = SQLText & "WHERE 登録番号=" & BookNo & " "
        SQLText = SQLText & "AND 貸出中フラグ=1"

        Try
            ' Uses the second connection pair Cn2/SQL2 with m_Connection_Kanendo, apart from the
            ' Cn/SQL pair that the count and list methods share.
            Cn2.ConnectionString = m_Connection_Kanendo
            SQL2 = Cn2.CreateCommand
            SQL2.CommandText = SQLText
            Cn2.Open()
            dr = SQL2.ExecuteReader()

            ' With no open loan for this number it returns before touching any control, and
            ' Finally still closes the reader and connection.
            If dr.HasRows = False Then
                Return False
            End If

            ' Only the first matching row is used; any further rows with 貸出中フラグ=1 are ignored.
            dr.Read()

            '個人貸出
            If CStr(dr("生徒番号")) = 0 Then
                lbl_Gakka.Text = dr("学科")
                lbl_Gakunen.Text = dr("学年")
                lbl_Class.Text = dr("クラス")
                ' Label3 is built as 学科-学年-クラス, each part added only when the IsNull check does
                ' not report it empty; 学科 "普通", 学年 2, クラス "A" gives "普通-2-A", and an empty 学科
                ' gives "-2-A".
                If IsNull(CType(dr("学科"), String).ToString) Then
                    Label3.Text = ""
                Else
                    Label3.Text = CType(dr("学科"), String).ToString
                End If
                If MC.Str.IsNull(dr("学年").ToString) Then
                Else
                    Label3.Text = Label3.Text & "-" & dr("学年").ToString
                End If
                If IsNull(CType(dr("クラス"), String).ToString) Then
                Else
                    Label3.Text = Label3.Text & "-" & CType(dr("クラス"), String).ToString
                End If

                ' With information protection on, the composed text is replaced by asterisks after
                ' it is built, while lbl_Gakka, lbl_Gakunen and lbl_Class keep the real values.
                If m_gBaseInfo.Information_Protect = True Then
                    Label3.Text = "************"
                End If
                ' Stores the shown class in the same m_strBefore* fields that Update1 sets, so
                ' both paths leave the same record of the current class.
                m_strBeforeGakka = lbl_Gakka.Text
                m_strBeforeGakunen = lbl_Gakunen.Text
                m_strBeforeClass = lbl_Class.Text
            Else
                ' For a personal loan the borrower number, name and title go to the input fields
                ' instead; a DBNull name or title becomes empty text.
                txt_GuestCode.Text = dr("生徒番号")
                txt_Simei.Text = IIf(IsDBNull(dr("生徒氏名")), "", dr("生徒氏名"))
                lbl_BookName.Text = IIf(IsDBNull(dr("書名")), "", dr("書名"))
            End If

            Return True

        Catch ex As Exception
            ' Appends the time, the full exception text and the method name to SPJr_ERR.txt in the
            ' application folder, using the system default encoding.
            Dim str_msg As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :Henkyaku_K"
            Dim sw As New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(str_msg)
            sw.Close()
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If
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

    '//****************************************************************************
    '//
    '//　機能：半角か？
    '//
    '//　戻値：True:半角 False:それ以外
    '//
    '//　機能説明：
    '//
    '//　備考：
    '//
    '//****************************************************************************
    Private Function IsHalf(ByVal Value As String) As Boolean
        ' Treats a string as half-width when every character encodes to one Shift_JIS byte; "AB1"
        ' gives True, and any two-byte character such as a kanji gives False.
        Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim Cnt As Long

        ' An empty string counts as neither half- nor full-width, so both this and IsFull return
        ' False for it.
        If Len(Value) = 0 Then
            Return False
        End If
        ' Mid is 1-based, so Cnt runs from 1 to Len inclusive, checking one character per pass and
        ' stopping at the first two-byte one.
        For Cnt = 1 To Len(Value)
            If Enc.GetByteCount(Mid(Value, Cnt, 1)) = 2 Then
                Return False
            End If
        Next Cnt
        Return True
    End Function

    '//****************************************************************************
    '//
    '//　機能：全角か？
    '//
    '//　戻値：True:全角 False:それ以外
    '//
    '//　機能説明：
    '//
    '//　備考：
    '//
    '//****************************************************************************
    Private Function IsFull(ByVal Value As String) As Boolean
        ' Mirror of IsHalf: returns True only when no character encodes to a single Shift_JIS
        ' byte, so a mix such as "Aあ" is False in both functions.
        Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim Cnt As Long

        If Len(Value) = 0 Then
            Return False
        End If
        For Cnt = 1 To Len(Value)
            ' Half-width katakana take one byte in Shift_JIS, so they make this return False and
            ' count as half-width in IsHalf.
            If Enc.GetByteCount(Mid(Value, Cnt, 1)) = 1 Then
                Return False
            End If
        Next Cnt
        Return True
    End Function

    '//****************************************************************************
    '//
    '//　機能：貸出表示の更新(生徒)処理
    '//
    '//　戻値：なし
    '//
    '//　機能説明：
    '//
    '//　備考：
    '//
    '//****************************************************************************
    Private Sub Update1(ByVal SelectGakka As String, ByVal SelectGakunen As Integer, ByVal SelectClass As String)
        ' 生徒検索
        txt_GuestCode.Text = "0"
        ' Switches the form into class-rental mode: guest code 0 matches the 生徒番号=0 rows that the
        ' count and list queries select, and the name field shows a class-rental marker.
        txt_Simei.Text = "*クラス貸出*"

        ' 学科名の表示
        lbl_Gakka.Text = SelectGakka

        ' 学年の表示
        lbl_Gakunen.Text = SelectGakunen

        ' クラスの表示
        lbl_Class.Text = SelectClass

        ' 学科名、学年及びクラスの表示（ラベルのテキスト）
        If IsNull(SelectGakka) Then
            ' Without a 学科 the label is only 学年-クラス, such as "2-A"; with one it is "普通-2-A".
            ' SelectGakunen is an Integer and becomes text through the concatenation.
            Label3.Text = SelectGakunen & "-" & SelectClass
        Else
            Label3.Text = SelectGakka & "-" & SelectGakunen & "-" & SelectClass
        End If

        clsCommon2.WriteTraceLog(Label3.Text, Nothing)
        '学科、学年、クラスの状態を保持
        m_strBeforeGakka = lbl_Gakka.Text
        ' The m_strBefore* fields take the label texts, so the grade is held as text; these are
        ' the values passed to the calls below.
        m_strBeforeGakunen = lbl_Gakunen.Text
        m_strBeforeClass = lbl_Class.Text

        ' Guest-code entry and the search button are disabled while a class is selected, so no
        ' personal borrower can be keyed in over it.
        txt_GuestCode.ReadOnly = True
        txt_GuestCode.Enabled = False
        txt_GuestCode.TabStop = False
        btn_Search.Enabled() = False

        ' The count is taken before and again after CreateRental_Class, so txt_KojinKasidasi ends
        ' with the figure read after that call; Color_Chenge runs last.
        Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
        Call CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
        Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
        Call Color_Chenge()

        ' The marker is written again after the calls above, so it is what remains in txt_Simei;
        ' Cls is reset to 0.
        txt_Simei.Text = "*クラス貸出*"
        Cls = 0
    End Sub

    '//****************************************************************************
    '//
    '//　機能：クラスカウントの取得処理
    '//
    '//　戻値：なし
    '//
    '//　機能説明：
    '//
    '//　備考：
    '//
    '//****************************************************************************
    Private Sub Class_Count(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String)

        ' Counts class loans in the current school year into txt_KojinKasidasi. Each of 学科, 学年 and
        ' クラス adds a condition and a parameter only when it is non-empty, so an empty argument
        ' widens the count instead of matching empty values.
        Dim SQLText As String
        SQLText = "SELECT Count(Ｔ＿貸出.登録番号) AS 登録番号のカウント "
        SQLText = SQLText & "FROM Ｔ＿貸出 "
        SQLText = SQLText & "WHERE (Ｔ＿貸出.生徒番号=0 "
        If IN_Gakka <> "" Then
            SQLText = SQLText & "AND Ｔ＿貸出.学科=@Gakka "
        End If
        If IN_Gakunen <> "" Then
            SQLText = SQLText & "AND Ｔ＿貸出.学年=@Gakunen "
        End If
        If IN_Class <> "" Then
            SQLText = SQLText & "AND Ｔ＿貸出.クラス=@Class"
        End If

        Dim Ll As String = ""
        Dim Ul As String = ""
        Dim Where As String = ""

        ' The school year runs April to March. From January to March of year Y the range is
        ' (Y-1)/04/01 to Y/03/31; from April it is Y/04/01 to (Y+1)/03/31.
        Select Case Month(Now)
            Case 1 To 3
                Ll = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                Ul = "'" & Year(Now) & "/03/31'"
            Case 4 To 12
                Ll = "'" & Year(Now) & "/04/01'"
                Ul = "'" & Year(Now) + 1 & "/03/31'"
        End Select

        ' Ll and Ul already carry quotes and are wrapped in quotes again, which gives a doubled
        ' pair on each side; the Replace folds each pair back to one quote.
        Where = " Ｔ＿貸出.貸出年月日 between '" & Ll & "' and '" & Ul & "' "

        If Where <> "" Then
            Where = Replace(Where, "''", "'")
        End If
        ' The leading space separates this clause from @Class, which is appended without a
        ' trailing space; the two closing parentheses end the date group and the group opened
        ' after WHERE.
        SQLText = SQLText & " AND (" & Where & ")) " & vbCrLf
        Try

            ' Cn, SQL and dr are shared with the list methods; Parameters.Clear removes values
            ' left on the command by an earlier query.
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = SQLText
            SQL.Parameters.Clear()
            If IN_Gakka <> "" Then
                SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
            End If
            If IN_Gakunen <> "" Then
                SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
            End If
            If IN_Class <> "" Then
                SQL.Parameters.AddWithValue("@Class", IN_Class)
            End If
            Cn.Open()
            dr = SQL.ExecuteReader()

            ' COUNT returns one row even when nothing matches; if no row came back, reading the
            ' column below would fail and the Catch would show 0.
            If dr.HasRows = False Then
                txt_KojinKasidasi.Text = 0
            End If

            dr.Read()

            ' A DBNull count is shown as 0; otherwise the number itself is shown, so 12 matching
            ' loans give 12. The count ignores 貸出中フラグ.
            If dr("登録番号のカウント") Is System.DBNull.Value Then
                txt_KojinKasidasi.Text = 0
            Else
                txt_KojinKasidasi.Text = dr("登録番号のカウント")
            End If

        Catch ex As Exception
            ' On any failure the field shows 0 and the error is logged; Finally closes the reader
            ' and connection again.
            txt_KojinKasidasi.Text = 0
            Dim str_msg As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :Class_Count"
            Dim sw As New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(str_msg)
            sw.Close()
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

    '//****************************************************************************
    '//
    '//　機能：貸出データの取得処理(貸出中)
    '//
    '//　戻値：True:成功 False:失敗
    '//
    '//　機能説明：貸出登録者の登録データ(貸出中）を取得する
    '//
    '//　備考：
    '//
    '//****************************************************************************
    Function CreateRental_Class_WK1(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String) As Boolean

        ' Fills m_tblRental_WK1 with the class's overdue loans. Rows are emptied on every call,
        ' but columns are created only when the table has none, so the schema is kept between
        ' calls.
        m_tblRental_WK1.Rows.Clear()

        If m_tblRental_WK1.Columns.Count = 0 Then
            ' データテーブルのクリア
            m_tblRental_WK1.Clear()
            m_tblRental_WK1.Columns.Clear()

            ' ヘッダのセット
            m_tblRental_WK1.Columns.Add(New DataColumn("書名", GetType(String)))
            ' Rows are later added by position, so the order of these ten columns, the SELECT
            ' fields and the Rows.Add arguments must stay aligned.
            m_tblRental_WK1.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("取消", GetType(String)))
            ' 状況_LONG separates the two lists: it is 1 for rows from this method and 2 for rows
            ' from CreateRental_Class_WK2.
            m_tblRental_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))             'プラス
        End If

        Dim SQLText As String
        SQLText = "SELECT "
        ' With information protection on, every title comes back from the query as asterisks.
        If m_gBaseInfo.Information_Protect Then
            SQLText = SQLText & "'**************' AS 書名, "
        Else
            SQLText = SQLText & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
        End If
        SQLText = SQLText & "Ｔ＿貸出.登録番号, "
        SQLText = SQLText & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        SQLText = SQLText & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' The '×' mark and the empty return date fill the 貸出中フラグ and 返却年月日 columns by position,
        ' because their aliases differ from the column names.
        SQLText = SQLText & "'×' AS 貸出フラグ, "
        SQLText = SQLText & "'' AS 返却日 , "
        SQLText = SQLText & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "
        SQLText = SQLText & "1 AS 状況_LONG "                                               'プラス
        ' Because of the inner joins, a loan whose book has no row in Ｔ＿図書 or Ｔ＿図書詳細 is left out.
        SQLText = SQLText & "FROM (Ｔ＿図書 "
        SQLText = SQLText & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) "
        SQLText = SQLText & "INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        SQLText = SQLText & "WHERE (Ｔ＿貸出.生徒番号=0 "
        If IN_Gakka = "" Then
        Else
            SQLText = SQLText & "AND Ｔ＿貸出.学科=@Gakka "
        End If
        ' Unlike 学科, grade and class are always bound, so an empty class filters on empty text
        ' instead of being dropped.
        SQLText = SQLText & "AND Ｔ＿貸出.学年=@Gakunen "
        SQLText = SQLText & "AND Ｔ＿貸出.クラス=@Class "
        '貸出処理状況表示オプション対応
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            ' Under display option 0 or 1, only loans still out whose due date is before today are
            ' kept, compared as yyyy/MM/dd strings; a loan due yesterday stays and one due today
            ' goes to the WK2 list.
            SQLText = SQLText & "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        Dim Ll As String = ""
        Dim Ul As String = ""
        Dim Where As String = ""

        ' Uses the same April-to-March range and quote folding as Class_Count.
        Select Case Month(Now)
            Case 1 To 3
                Ll = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                Ul = "'" & Year(Now) & "/03/31'"
            Case 4 To 12
                Ll = "'" & Year(Now) & "/04/01'"
                Ul = "'" & Year(Now) + 1 & "/03/31'"
        End Select

        Where = " Ｔ＿貸出.貸出年月日 between '" & Ll & "' and '" & Ul & "' "

        If Where <> "" Then
            Where = Replace(Where, "''", "'")
        End If
        SQLText = SQLText & " AND (" & Where & ")) " & vbCrLf


        ' Earliest due date first, then earliest lending date, then book number.
        SQLText = SQLText & "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        Try
            SQL.CommandText = SQLText
            SQL.Parameters.Clear()
            If IN_Gakka <> "" Then
                SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
            End If
            SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
            ' Appending an empty string turns a Nothing class into empty text, so the parameter
            ' always receives a String.
            SQL.Parameters.AddWithValue("@Class", IN_Class & "")

            ' The connection is opened, and SQL attached to Cn, only if it is closed; Finally
            ' closes it after each call, so the next call reopens it.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader

            While dr.Read()

                ' The 延長 and 取消 columns get the same two image paths built from ImagePath on every
                ' row, and 状況_LONG gets the query's constant.
                m_tblRental_WK1.Rows.Add(
                    CType(dr("書名"), String),
                    CDbl(dr("登録番号")),
                    CType(dr("貸出年月日"), String),
                    CType(dr("返却予定日"), String),
                    CType(dr("貸出フラグ"), String),
                    CType(dr("返却日"), String),
                    CType(dr("請求番号"), String),
                    ImagePath & "en.jpg",
                    ImagePath & "tori.jpg",
                    dr("状況_LONG")                        'プラス
                )

            End While
            ' AcceptChanges marks the new rows as unchanged, so the table starts with no pending
            ' edits.
            m_tblRental_WK1.AcceptChanges()
            Return True

        Catch ex As Exception
            Dim str_msg As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :CreateRental_Class_WK1"
            Dim sw As New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(str_msg)
            sw.Close()
            ' On failure the table keeps any rows added before the error, and the method returns
            ' False.
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function

    '//****************************************************************************
    '//
    '//　機能：貸出データの取得処理(予約中)
    '//
    '//　戻値：True:成功 False:失敗
    '//
    '//　機能説明：貸出登録者の登録データ(予約中）を取得する
    '//
    '//　備考：
    '//
    '//****************************************************************************
    Function CreateRental_Class_WK2(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String) As Boolean

        ' Builds m_tblRental_WK2 the same way as CreateRental_Class_WK1, but lists class loans
        ' that are not yet due.
        m_tblRental_WK2.Rows.Clear()

        If m_tblRental_WK2.Columns.Count = 0 Then

            ' データテーブルのクリア
            m_tblRental_WK2.Clear()
            m_tblRental_WK2.Columns.Clear()

            ' ヘッダのセット
            m_tblRental_WK2.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_WK2.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("取消", GetType(String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))             'プラス
        End If

        Dim SQLText As String
        SQLText = "SELECT "
        If m_gBaseInfo.Information_Protect Then
            SQLText = SQLText & "'**************' AS 書名, "
        Else
            SQLText = SQLText & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
        End If
        SQLText = SQLText & "Ｔ＿貸出.登録番号, "
        SQLText = SQLText & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        SQLText = SQLText & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' '△' and 2 mark these rows, against '×' and 1 in the WK1 list.
        SQLText = SQLText & "'△' AS 貸出フラグ, "
        SQLText = SQLText & "'' AS 返却日 , "
        SQLText = SQLText & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "
        SQLText = SQLText & "2 AS 状況_LONG "                                               'プラス
        ' The same three tables are inner-joined, starting from the loan table, so the same rows
        ' survive as with the WK1 join order.
        SQLText = SQLText & "FROM (Ｔ＿貸出 "
        SQLText = SQLText & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        SQLText = SQLText & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        SQLText = SQLText & "WHERE (Ｔ＿貸出.生徒番号=0 "
        If IN_Gakka = "" Then
        Else
            SQLText = SQLText & "AND Ｔ＿貸出.学科=@Gakka "
        End If
        SQLText = SQLText & "AND Ｔ＿貸出.学年=@Gakunen "
        SQLText = SQLText & "AND Ｔ＿貸出.クラス=@Class "
        '貸出処理状況表示オプション対応
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            ' Under option 0 or 1 this keeps loans still out whose due date is today or later, the
            ' opposite of the WK1 condition, so an open loan with a due date appears in only one
            ' list. With any other option both methods return the same rows.
            SQLText = SQLText & "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        Dim Ll As String = ""
        Dim Ul As String = ""
        Dim Where As String = ""

        Select Case Month(Now)
            Case 1 To 3
                Ll = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                Ul = "'" & Year(Now) & "/03/31'"
            Case 4 To 12
                Ll = "'" & Year(Now) & "/04/01'"
                Ul = "'" & Year(Now) + 1 & "/03/31'"
        End Select

        Where = " Ｔ＿貸出.貸出年月日 between '" & Ll & "' and '" & Ul & "' "

        If Where <> "" Then
            Where = Replace(Where, "''", "'")
        End If
        SQLText = SQLText & " AND (" & Where & ")) " & vbCrLf


        ' Most recently lent first, then earliest due date, then book number.
        SQLText = SQLText & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC, Ｔ＿貸出.登録番号 ASC "

        Try
            SQL.CommandText = SQLText
            SQL.Parameters.Clear()
            If IN_Gakka <> "" Then
                SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
            End If
            SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
            ' As in WK1, a Nothing class becomes empty text.
            SQL.Parameters.AddWithValue("@Class", IN_Class & "")

            ' Opened only if closed, and closed again in Finally, just as in WK1.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            dr = SQL.ExecuteReader

            While dr.Read()

                m_tblRental_WK2.Rows.Add(
                    CType(dr("書名"), String),
                    CDbl(dr("登録番号")),
                    CType(dr("貸出年月日"), String),
                    CType(dr("返却予定日"), String),
                    CType(dr("貸出フラグ"), String),
                    CType(dr("返却日"), String),
                    CType(dr("請求番号"), String),
                    ImagePath & "en.jpg",
                    ImagePath & "tori.jpg",
                    dr("状況_LONG")                                'プラス
                )

            End While
            m_tblRental_WK2.AcceptChanges()
            Return True

        Catch ex As Exception
            Dim str_msg As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :CreateRental_Class_WK2"
            Dim sw As New StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(str_msg)
            sw.Close()
            ' Errors are logged under this method's name and reported as False.
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function

End Class
