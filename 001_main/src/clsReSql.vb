' Runs and builds SQL Server queries for a lending system: loan, student, book, reservation,
' closed-day and media-type tables. Callers get back counts, flags or SQL text, and the code
' appends timing lines to a log file next to the executable. Most query methods share the
' class-level connection Cn and command SQL; they open Cn before running and close it in Finally,
' so no connection stays open between calls. The command object and its parameters do persist
' between calls. Get_Styudent, getYayakuDataCount2, PeriodError, Joseki, Fumei and SerachRental
' use SQL without creating it, so a method that assigns SQL from Cn.CreateCommand must have run
' first. SerachRental_K uses its own pair Cn2/SQL2, DataSetAutomaticReturn and Bai build local
' connections, and the LogOutput overloads and LogOutputZono rely on a "Start" call coming before
' "End".
Option Strict Off
Option Explicit On


Public Class clsReSql

    '接続文字のプロパティー
    Dim m_Strubg As String

    '本業用

    'データベース接続
    Dim Cn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Command shared by most query methods. Set_Extension, Get_Henkyaku, getYayakuDataCount,
    ''' Return_D and getRentalDataCount_Today replace it with a fresh command from Cn. The other
    ''' methods reuse the existing object and only swap CommandText, so they clear its parameters
    ''' themselves.
    ''' </summary>
    Dim SQL As System.Data.SqlClient.SqlCommand

    '勘定処理用

    'データベース接続
    Dim Cn2 As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Recreated from Cn2 on every call to SerachRental_K, so its parameter collection starts empty
    ''' each time.
    ''' </summary>
    Dim SQL2 As System.Data.SqlClient.SqlCommand

    'RenzokuLending用
    Private m_StartTime As DateTime
    ''' <summary>
    ''' Written by the two-argument LogOutput. "Start" stores m_StartTime and "End" stores
    ''' m_EndTime, then logs the difference between them.
    ''' </summary>
    Private m_EndTime As DateTime

    'SelectMaxBook2用
    Private m_StartTimeZ As DateTime
    ''' <summary>
    ''' Kept apart from m_StartTime/m_EndTime so timings taken with LogOutputZono and LogOutput can
    ''' overlap without overwriting each other.
    ''' </summary>
    Private m_EndTimeZ As DateTime


    '----------------------点検----------------------

    'Point: 年度更新
    Public Sub Set_Extension(ByVal IN_Riyouysa As Double, ByVal IN_BookNo As Double, _
                             ByVal IN_Kasidasibi As Date, ByVal IN_HenkyakuYotei As Date, _
                             ByVal sCnnString As String)

        ' データベース接続文字設定
        Dim KCSCommand As String = "UPDATE Ｔ＿貸出 SET 返却予定日=@返却予定日 " & _
                                   "WHERE 生徒番号=@生徒番号 AND 登録番号=@登録番号 ANd 貸出年月日=@貸出年月日"

        ' Updates 返却予定日 on the one loan row whose student number, book number and loan date all
        ' match the inputs. The connection string comes from MC.Str.GetServerConnection.
        Try

            Cn.ConnectionString = MC.Str.GetServerConnection()
            ' A new command from Cn carries no parameters from earlier calls, so the four Add
            ' calls below cannot collide with existing names.
            SQL = Cn.CreateCommand()

            '********************
            '本業
            '********************

            Cn.Open()
            SQL.CommandText = KCSCommand

            ' 返却日の登録
            SQL.Parameters.Add(New System.Data.SqlClient.SqlParameter("@返却予定日", System.Data.SqlDbType.DateTime))
            SQL.Parameters("@返却予定日").Value = IN_HenkyakuYotei

            ' Student and book numbers are sent as Float parameters, matching the Double inputs.
            SQL.Parameters.Add(New System.Data.SqlClient.SqlParameter("@生徒番号", System.Data.SqlDbType.Float))
            SQL.Parameters("@生徒番号").Value = CDbl(IN_Riyouysa)

            SQL.Parameters.Add(New System.Data.SqlClient.SqlParameter("@登録番号", System.Data.SqlDbType.Float))
            SQL.Parameters("@登録番号").Value = CDbl(IN_BookNo)

            SQL.Parameters.Add(New System.Data.SqlClient.SqlParameter("@貸出年月日", System.Data.SqlDbType.DateTime))
            SQL.Parameters("@貸出年月日").Value = IN_Kasidasibi

            ' The affected-row count is not checked. If no row matches all four keys, nothing
            ' changes and no error is raised.
            SQL.ExecuteNonQuery()

            ' SQL is shared with the other methods, so its parameters are cleared after running.
            SQL.Parameters.Clear()

            '例外が発生した時の処理
        Catch EX As Exception
            ' Errors are only shown in a message box and not rethrown, so the caller cannot tell
            ' whether the update happened.
            MessageBox.Show(EX.ToString)

        Finally
            If Cn IsNot Nothing Then
                ' Cn is closed but not disposed, so the next method can reopen the same object.
                Cn.Close()
            End If
        End Try

    End Sub

    '----------------メイン画面---------------------

    '貸し出し中カウント
    Public Sub GetRentalflagCount(ByRef strSQL As String, ByVal Riyousya As String, ByVal txtRiyousya As String)

        ' Builds the SQL text only and hands it back through ByRef strSQL; the caller runs it. The
        ' query counts loan rows with 貸出中フラグ = 1 whose joined student has 利用者 = Riyousya and whose
        ' 生徒番号 = txtRiyousya. Both values are embedded as quoted literals after QuoteText.
        strSQL = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
        strSQL = strSQL & "FROM Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号 "
        '2017/04/13 start
        strSQL = strSQL & "WHERE (((Ｔ＿生徒.利用者)='"
        ' QuoteText doubles embedded quotes, so a value O'K becomes 'O''K' inside the literal.
        strSQL = strSQL & QuoteText(Riyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.生徒番号)='"
        strSQL = strSQL & QuoteText(txtRiyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
        '2017/04/13 end

    End Sub

    '貸し出し中カウント(媒体別)
    Public Sub GetRentalFlagCountBai(ByRef strSQL As String, ByVal Riyousya As String, ByVal txtRiyousya As String, ByVal Baitai As String)

        ' Same count as GetRentalflagCount, with an extra join to Ｔ＿図書 so the result can be
        ' limited to one 媒体種別 given by Baitai.
        strSQL = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
        strSQL = strSQL & "FROM (Ｔ＿貸出 INNER JOIN Ｔ＿生徒 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        '2017/04/13
        strSQL = strSQL & "WHERE (((Ｔ＿生徒.利用者)='"
        strSQL = strSQL & QuoteText(Riyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.生徒番号)='"
        strSQL = strSQL & QuoteText(txtRiyousya)
        strSQL = strSQL & "') AND ((Ｔ＿貸出.貸出中フラグ)=1))"
        ' The media type is quoted the same way as the other two values.
        strSQL = strSQL & " AND Ｔ＿図書.媒体種別='" & QuoteText(Baitai) & "' "

    End Sub

    'SQL文字列リテラル用に単一引用符を二重化
    Private Function QuoteText(ByVal value As String) As String
        ' Nothing turns into an empty string, so the caller's literal becomes '' instead of
        ' failing on Replace.
        If value Is Nothing Then
            Return ""
        End If
        ' Each single quote becomes two, e.g. a'b becomes a''b, which SQL reads back as a'b inside
        ' a literal.
        Return value.Replace("'", "''")
    End Function

    '媒体種別のデータを取得
    Public Sub Bai(ByRef strMedium() As String, _
          ByRef ikMedium1() As Integer, ByRef isMedium1() As Integer, _
          ByRef ikMedium2() As Integer, ByRef isMedium2() As Integer, _
          ByRef ikMedium3() As Integer, ByRef isMedium3() As Integer, _
          ByRef ikMedium4() As Integer, ByRef isMedium4() As Integer, _
          ByRef ikMedium5() As Integer, ByRef isMedium5() As Integer, _
          ByRef ikMedium6() As Integer, ByRef isMedium6() As Integer, _
          ByRef ikMedium7() As Integer, ByRef isMedium7() As Integer, _
          ByRef ikMedium8() As Integer, ByRef isMedium8() As Integer, _
          ByRef ikMedium9() As Integer, ByRef isMedium9() As Integer, _
          ByRef ikMedium10() As Integer, ByRef isMedium10() As Integer, _
          ByRef iMediumCount As Integer)

        ' Loads every row of Ｔ＿媒体種別マスタ, ordered by ID, into 21 parallel arrays: the media name
        ' plus ten 期間/冊数 pairs. Array index i is the row's position in that order. ISNULL turns
        ' NULL columns into 0 so the Integer assignments below never receive DBNull.
        Dim SQLCommand As String = ""

        ' Uses a local connection and command, so this method does not touch or depend on the
        ' shared Cn and SQL.
        Dim Cnn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection
        Dim Cmm As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand

        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SDR1 As System.Data.SqlClient.SqlDataReader = Nothing

        Dim i As Integer = 0

        SQLCommand = "SELECT 媒体種別,ID"
        SQLCommand &= ",ISNULL(期間1,0)AS 期間1"
        SQLCommand &= ",ISNULL(冊数1,0)AS 冊数1"
        SQLCommand &= ",ISNULL(期間2,0)AS 期間2"
        SQLCommand &= ",ISNULL(冊数2,0)AS 冊数2 "
        SQLCommand &= ",ISNULL(期間3,0)AS 期間3"
        SQLCommand &= ",ISNULL(冊数3,0)AS 冊数3"
        SQLCommand &= ",ISNULL(期間4,0)AS 期間4"
        SQLCommand &= ",ISNULL(冊数4,0)AS 冊数4 "
        SQLCommand &= ",ISNULL(期間5,0)AS 期間5"
        SQLCommand &= ",ISNULL(冊数5,0)AS 冊数5"
        SQLCommand &= ",ISNULL(期間6,0)AS 期間6"
        SQLCommand &= ",ISNULL(冊数6,0)AS 冊数6 "
        SQLCommand &= ",ISNULL(期間7,0)AS 期間7"
        SQLCommand &= ",ISNULL(冊数7,0)AS 冊数7"
        SQLCommand &= ",ISNULL(期間8,0)AS 期間8"
        SQLCommand &= ",ISNULL(冊数8,0)AS 冊数8 "
        SQLCommand &= ",ISNULL(期間9,0)AS 期間9"
        SQLCommand &= ",ISNULL(冊数9,0)AS 冊数9"
        SQLCommand &= ",ISNULL(期間10,0)AS 期間10"
        SQLCommand &= ",ISNULL(冊数10,0)AS 冊数10 "
        SQLCommand &= "FROM Ｔ＿媒体種別マスタ "
        SQLCommand &= "ORDER BY ID ASC "

        Try
            'データベースへの接続を確立
            Cnn.ConnectionString = MC.Str.GetServerConnection()

            'データベースへの接続をOpen
            Cmm.Connection = Cnn
            Cmm.CommandText = SQLCommand

            Cnn.Open()

            SDR = Cmm.ExecuteReader()

            ' The first pass only counts rows, so the arrays can be sized before the second pass
            ' fills them.
            While SDR.Read()

                'データの取り出し
                i = i + 1

            End While

            ' iMediumCount is the highest valid index, not the row count: 3 rows give 2, and an
            ' empty table gives -1.
            iMediumCount = i - 1

            ' The reader is closed before the same command is executed again, because a connection
            ' allows one open reader at a time by default.
            SDR.Close()

            ' ReDim x(i - 1) gives i elements, indices 0 to i - 1. With zero rows, ReDim x(-1)
            ' yields an empty array.
            ReDim strMedium(i - 1)
            ReDim ikMedium1(i - 1)
            ReDim isMedium1(i - 1)
            ReDim ikMedium2(i - 1)
            ReDim isMedium2(i - 1)
            ReDim ikMedium3(i - 1)
            ReDim isMedium3(i - 1)
            ReDim ikMedium4(i - 1)
            ReDim isMedium4(i - 1)
            ReDim ikMedium5(i - 1)
            ReDim isMedium5(i - 1)
            ReDim ikMedium6(i - 1)
            ReDim isMedium6(i - 1)
            ReDim ikMedium7(i - 1)
            ReDim isMedium7(i - 1)
            ReDim ikMedium8(i - 1)
            ReDim isMedium8(i - 1)
            ReDim ikMedium9(i - 1)
            ReDim isMedium9(i - 1)
            ReDim ikMedium10(i - 1)
            ReDim isMedium10(i - 1)

            ' Reruns the same query. ORDER BY ID keeps the rows in the order the counting pass saw
            ' them.
            SDR1 = Cmm.ExecuteReader()

            i = 0

            While SDR1.Read()

                'データの取り出し
                strMedium(i) = SDR1.Item("媒体種別")
                ikMedium1(i) = SDR1.Item("期間1")
                isMedium1(i) = SDR1.Item("冊数1")

                ikMedium2(i) = SDR1.Item("期間2")
                isMedium2(i) = SDR1.Item("冊数2")
                ikMedium3(i) = SDR1.Item("期間3")
                isMedium3(i) = SDR1.Item("冊数3")
                ikMedium4(i) = SDR1.Item("期間4")
                isMedium4(i) = SDR1.Item("冊数4")
                ikMedium5(i) = SDR1.Item("期間5")


                isMedium5(i) = SDR1.Item("冊数5")
                ikMedium6(i) = SDR1.Item("期間6")
                isMedium6(i) = SDR1.Item("冊数6")
                ikMedium7(i) = SDR1.Item("期間7")
                isMedium7(i) = SDR1.Item("冊数7")
                ikMedium8(i) = SDR1.Item("期間8")
                isMedium8(i) = SDR1.Item("冊数8")
                ikMedium9(i) = SDR1.Item("期間9")
                isMedium9(i) = SDR1.Item("冊数9")
                ikMedium10(i) = SDR1.Item("期間10")
                isMedium10(i) = SDR1.Item("冊数10")
                i = i + 1
            End While
            SDR1.Close()

        Catch ex As Exception

            MessageBox.Show(ex.ToString)

            ' Readers and the connection are closed both here and in Finally. Closing an already
            ' closed reader or connection has no effect.
            If SDR IsNot Nothing Then
                SDR.Close()
            End If
            If SDR1 IsNot Nothing Then
                SDR1.Close()
            End If

            If Cnn IsNot Nothing Then
                Cnn.Close()
            End If

        Finally
            If SDR IsNot Nothing Then
                SDR.Close()
            End If
            If SDR1 IsNot Nothing Then
                SDR1.Close()
            End If

            If Cnn IsNot Nothing Then
                Cnn.Close()
            End If

        End Try

    End Sub

    '生徒情報存在チェック　戻り値 0:データなし 1:児童 2:教師
    Public Function Get_Styudent(ByVal strGuest As String, ByRef sCnnString As String) As Integer

        Dim KCScommand As String
        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing

        ' An empty student number returns 0 without touching the database.
        If strGuest = "" Then
            Return 0
        End If

        KCScommand = "SELECT 利用者 "
        KCScommand = KCScommand & "FROM Ｔ＿生徒 "
        KCScommand = KCScommand & "WHERE 生徒番号= "
        KCScommand = KCScommand & "@Guest"

        KCScommand = KCScommand & ""

        Try
            'SQLの作成
            SQL.CommandText = KCScommand
            ' Clearing removes any parameters left on the shared command by earlier calls before
            ' @Guest is added.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Guest", strGuest)

            ' The connection string and binding are set only when Cn is closed. If Cn is already
            ' open, SQL runs on the connection it is already bound to.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = MC.Str.GetServerConnection()
                SQL.Connection = Cn
                Cn.Open()
            End If

            'SQLの実行

            SDR = SQL.ExecuteReader()

            ' The result of Read is not used; HasRows decides between "no student" and reading
            ' 利用者.
            SDR.Read()
            If SDR.HasRows = False Then
                Return 0
            Else
                ' Values are compared as strings: 1 gives 1, 2 gives 2, and 0 also gives 1. Any
                ' other value leaves the If without a Return, so the function yields the Integer
                ' default 0.
                If CStr(SDR("利用者")) = CStr(1) Then
                    Return 1
                ElseIf CStr(SDR("利用者")) = CStr(2) Then
                    Return 2
                ElseIf CStr(SDR("利用者")) = CStr(0) Then
                    Return 1
                End If

            End If

        Catch ex As Exception
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            ' Cn is closed and disposed both here and in Finally, which runs even after this Catch
            ' returns.
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If

            'ADD-START 2014/08/29
            MessageBox.Show(ex.ToString & " :" & "Get_Styudent")
            'ADD-END   2014/08/29
            Return 0

        Finally
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If

        End Try

    End Function


    ''' <summary>
    ''' Returns True when the date string matches no row in T＿休館日マスタ. It returns False when a row
    ''' matches or when the query fails.
    ''' </summary>
    Public Function Get_Henkyaku(ByVal STR_DATES_RETURN As String) As Boolean

        Dim KCScommand As String

        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing

        KCScommand = "Select 休館日 "
        KCScommand = KCScommand & "From T＿休館日マスタ "
        KCScommand = KCScommand & "WHERE 休館日=@Kyukanbi "
        KCScommand = KCScommand & "GROUP BY T＿休館日マスタ.休館日"

        Try
            ' Creates a fresh command, so this method needs no earlier setup of SQL and starts
            ' with no leftover parameters.
            SQL = Cn.CreateCommand()
            SQL.CommandText = KCScommand
            SQL.Parameters.AddWithValue("@Kyukanbi", STR_DATES_RETURN)

            '休館日マスタから休館日情報を取得
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = MC.Str.GetServerConnection()
                SQL.Connection = Cn
                Cn.Open()
            End If

            SDR = SQL.ExecuteReader()
            ' Only row existence matters; no row is read.
            If SDR.HasRows = False Then
                Return True
            End If


            Return False

        Catch ex As Exception
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn IsNot Nothing Then
                Cn.Close()
                Cn.Dispose()
                ' On failure the command is disposed as well as the connection.
                SQL.Dispose()
            End If

            'ADD-START 2014/08/29
            MessageBox.Show(ex.ToString & " :" & "Get_Henkyaku")
            'ADD-END   2014/08/29
            Return False

        Finally
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function

    '予約テーブルからデータを取得
    Public Function getYayakuDataCount(ByVal IN_STUDENT_NO As Double, ByVal sCnnString As String) As Integer

        ' The start tick feeds the elapsed-milliseconds line written in Finally.
        Dim StartTime As Integer = Environment.TickCount()

        Dim KCScommand As String

        KCScommand = "SELECT COUNT(*) "
        KCScommand = KCScommand & "FROM Ｔ＿予約 "
        ' The student number is embedded with CStr, so 1234.0 becomes 1234 in the SQL text.
        KCScommand = KCScommand & "WHERE 生徒番号=" & CStr(IN_STUDENT_NO)

        Try
            '接続先の設定
            Cn.ConnectionString = sCnnString

            '接続の生成
            SQL = Cn.CreateCommand()
            SQL.CommandText = KCScommand

            'データベースへの接続を確立
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            ' ExecuteScalar returns the COUNT(*) value. ToString and then the implicit conversion
            ' to Integer turn it into the result, e.g. "3" becomes 3.
            Return SQL.ExecuteScalar.ToString()

        Catch ex As Exception
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If

            MessageBox.Show(ex.ToString & " :" & "getYayakuDataCount")

            Return 0

        Finally
            ' Debug.WriteLine is compiled only into debug builds, so release builds skip this
            ' timing output.
            Debug.WriteLine("getYayakuDataCount：" & (Environment.TickCount - StartTime).ToString & "ミリ秒")

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
                Cn.Dispose()
            End If

        End Try

    End Function

    '予約テーブルからデータを取得
    Public Function getYayakuDataCount2(ByVal IN_BOOK_ID As Double, ByVal IN_Guest As String, ByVal sCnnString As String, Optional ByVal opCnn As System.Data.SqlClient.SqlConnection = Nothing) As Integer

        Dim KCScommand As String
        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing


        ' Counts reservations for book ID IN_BOOK_ID made by anyone other than IN_Guest. The ID is
        ' concatenated into the text, while the guest number is passed as a parameter.
        KCScommand = "SELECT COUNT(*) AS 予約カウント "
        KCScommand = KCScommand & "FROM Ｔ＿予約 "
        KCScommand = KCScommand & "WHERE ID=" & CStr(IN_BOOK_ID) & " "
        KCScommand = KCScommand & "AND 生徒番号<>@Guest"

        Try
            'SQLの作成
            SQL.CommandText = KCScommand
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@Guest", IN_Guest)

            'データベースへの接続を確立
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                ' When Cn is closed its connection string is reset from
                ' MC.Str.GetServerConnection, overriding whatever a previous method assigned.
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            SDR = SQL.ExecuteReader()

            SDR.Read()

            ' COUNT(*) always returns one row, so Read succeeds and the value converts implicitly
            ' to Integer.
            Return SDR("予約カウント")

        Catch ex As Exception
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            MessageBox.Show(ex.ToString & " :" & "getYayakuDataCount2")

            Return 0

        Finally
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function

    '貸出中図書の延滞日数を取得　戻り値 延滞日数 / 延滞なし:False
    Public Function PeriodError(ByVal BookNo As Double, ByVal sCnnString As String) As String

        ' The String return type matters. An overdue count is returned as its text, e.g. "3", and
        ' the not-overdue and error paths Return False, which Option Strict Off turns into
        ' "False".
        Dim KCSCommand As String = ""
        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing


        KCSCommand = KCSCommand & "SELECT Ｔ＿貸出.登録番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.返却予定日 "
        KCSCommand = KCSCommand & "FROM Ｔ＿貸出 "
        KCSCommand = KCSCommand & "WHERE Ｔ＿貸出.登録番号="
        ' BookNo is a Double concatenated straight into the SQL text.
        KCSCommand = KCSCommand & BookNo
        KCSCommand = KCSCommand & " And Ｔ＿貸出.貸出中フラグ = 1"


        Try
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = MC.Str.GetServerConnection()
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            SQL.CommandText = KCSCommand

            SDR = SQL.ExecuteReader()
            ' If no open loan exists, Read returns False and reading 返却予定日 throws, so the Catch
            ' returns "False".
            SDR.Read()

            Dim TODAY As Date = Now
            ' The date goes through ToString and CDate, so parsing follows the current culture's
            ' date format.
            Dim HDATE As Date = CDate(SDR("返却予定日").ToString)

            ' TODAY includes the time of day. A due date of today at midnight is already less than
            ' Now, and DateDiff by Day gives 0, so the result is "0" rather than "False".
            If TODAY > HDATE Then

                ' DateDiff with DateInterval.Day counts day boundaries crossed. A due date at
                ' midnight three days ago, with Now in the afternoon, gives 3.
                Return CInt(DateDiff(DateInterval.Day, HDATE, TODAY))

            Else

                Return False

            End If

        Catch ex As Exception
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            Return False

        Finally
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function

    '返却中のデータの返却日を取得(画面用)
    Public Function Return_D(ByVal BookNo As Double) As String
        ' Returns the due date of the book's open loan as "(month/day)" without leading zeros,
        ' e.g. month 3 and day 5 give "(3/5)".
        Dim h As Integer = 0
        Dim d As Integer = 0

        Dim KCSCommand As String = ""
        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing


        KCSCommand = KCSCommand & "SELECT Ｔ＿貸出.登録番号, Ｔ＿貸出.貸出中フラグ, Ｔ＿貸出.返却予定日 "
        KCSCommand = KCSCommand & "FROM Ｔ＿貸出 "
        KCSCommand = KCSCommand & "WHERE Ｔ＿貸出.登録番号=  "
        KCSCommand = KCSCommand & BookNo
        KCSCommand = KCSCommand & " And Ｔ＿貸出.貸出中フラグ = 1"


        Try
            Cn.ConnectionString = MC.Str.GetServerConnection()
            SQL = Cn.CreateCommand()
            SQL.CommandText = KCSCommand

            ' Opens unconditionally. If Cn were already open this throws, and the Catch returns an
            ' empty string.
            Cn.Open()

            SDR = SQL.ExecuteReader()

            If SDR.HasRows = False Then

                ' With no open loan the String function returns "False".
                Return False

            End If

            SDR.Read()

            ' DatePart with "m" and "d" reads the month and day from the string form of the stored
            ' date.
            h = DatePart("m", SDR("返却予定日").ToString) '月
            d = DatePart("d", SDR("返却予定日").ToString) '日

            Return "(" & h & "/" & d & ")"


        Catch ex As Exception

            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn IsNot Nothing Then
                Cn.Close()
            End If

            'ADD-START 2014/08/29
            MessageBox.Show(ex.ToString & " :" & "Henkyakubi_D")
            'ADD-END   2014/08/29

            Return ""

        Finally

            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn IsNot Nothing Then
                Cn.Close()
            End If

        End Try

    End Function
    '除籍図書の場合返却できないように
    Public Function Joseki(ByVal before_bookNo As String, ByVal sCnnString As String, Optional ByVal opCnn As System.Data.SqlClient.SqlConnection = Nothing) As Boolean
        ' An empty or Nothing book number skips the query, because Len of Nothing is 0, and the
        ' function falls through to Return False.
        If Len(before_bookNo) > 0 Then
            Dim KCSCommand As String = ""
            Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing

            ' A row comes back only when the book exists and has 除籍フラグ = 1, so True means
            ' withdrawn.
            KCSCommand = KCSCommand & "SELECT Ｔ＿図書.登録番号 "
            KCSCommand = KCSCommand & "FROM Ｔ＿図書 "
            KCSCommand = KCSCommand & "WHERE Ｔ＿図書.除籍フラグ=1 "
            KCSCommand = KCSCommand & "AND Ｔ＿図書.登録番号= @BookNo"

            Try
                SQL.CommandText = KCSCommand
                SQL.Parameters.Clear()
                SQL.Parameters.AddWithValue("@BookNo", before_bookNo)
                If Cn Is Nothing Then
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = sCnnString
                        SQL.Connection = Cn
                        Cn.Open()
                    End If
                Else
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    Else
                        SQL.Connection = Cn
                    End If
                End If
                SDR = SQL.ExecuteReader()

                If SDR.HasRows = False Then
                    Return False
                End If

                SDR.Read()
                Return True
            Catch ex As Exception
                If SDR IsNot Nothing Then
                    SDR.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                ' Failures are passed to clsCommon2.WriteTraceLog instead of a message box, and
                ' False is returned, so the caller sees the book as not withdrawn.
                clsCommon2.WriteTraceLog(before_bookNo & "-Joseki ERROR", Nothing)


                Return False
            Finally
                If SDR IsNot Nothing Then
                    SDR.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try

        End If
        Return False
    End Function

    '不明図書の場合返却できないように
    Public Function Fumei(ByVal before_bookNo As String, ByVal sCnnString As String, Optional ByVal opCnn As System.Data.SqlClient.SqlConnection = Nothing) As Boolean
        ' Same flow as Joseki, but checks 不明図書フラグ = 1; an empty book number returns False without
        ' a query.
        If Len(before_bookNo) > 0 Then
            Dim KCSCommand As String = ""
            Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing

            KCSCommand = KCSCommand & "SELECT Ｔ＿図書.登録番号 "
            KCSCommand = KCSCommand & "FROM Ｔ＿図書 "
            KCSCommand = KCSCommand & "WHERE Ｔ＿図書.不明図書フラグ=1 "
            KCSCommand = KCSCommand & "AND Ｔ＿図書.登録番号= @BookNo"

            Try
                SQL.CommandText = KCSCommand
                SQL.Parameters.Clear()
                SQL.Parameters.AddWithValue("@BookNo", before_bookNo)
                If Cn Is Nothing Then
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    End If
                Else
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = MC.Str.GetServerConnection()
                        SQL.Connection = Cn
                        Cn.Open()
                    Else
                        SQL.Connection = Cn
                    End If
                End If
                SDR = SQL.ExecuteReader()

                If SDR.HasRows = False Then
                    Return False
                End If

                SDR.Read()
                Return True
            Catch ex As Exception
                If SDR IsNot Nothing Then
                    SDR.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                ' Failures are passed to clsCommon2.WriteTraceLog and reported as False, the same
                ' answer as "not flagged".
                clsCommon2.WriteTraceLog(before_bookNo & "-Fumei ERROR", Nothing)


                Return False
            Finally
                If SDR IsNot Nothing Then
                    SDR.Close()
                End If

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End Try

        End If
        Return False
    End Function
    '---------------------貸出図書返却時処理--------------

    Public Function SerachRental(ByVal BooksCode As String, ByVal sCnnString As String, Optional ByVal opCnn As System.Data.SqlClient.SqlConnection = Nothing) As Boolean

        Dim KCSCommand As String
        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing

        ' Only a single space short-circuits. An empty string still runs the query and normally
        ' finds no rows.
        If BooksCode = " " Then
            Return False
        End If


        ' Returns True when at least one loan row for the book has 貸出中フラグ = 1. GROUP BY merges
        ' duplicate rows, but only existence is checked.
        KCSCommand = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        KCSCommand = KCSCommand & "FROM Ｔ＿貸出 "
        KCSCommand = KCSCommand & "WHERE Ｔ＿貸出.登録番号 ="
        KCSCommand = KCSCommand & "@BookNo" & " "
        KCSCommand = KCSCommand & "And Ｔ＿貸出.貸出中フラグ = 1 "
        KCSCommand = KCSCommand & "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"

        Try
            'SQLの作成
            SQL.CommandText = KCSCommand
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BookNo", BooksCode)

            'データベースへの接続を確立
            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                ' The connection string comes from the caller's sCnnString in this method.
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = sCnnString
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            SDR = SQL.ExecuteReader()
            If SDR.HasRows = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            clsCommon2.WriteTraceLog(BooksCode & "-SerachRental ERROR", Nothing)

            Return False

        Finally
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function


    '予約・貸出中図書のデータを確認
    Public Function SerachRental_K(ByVal BooksCode As String, ByVal sCnnString_Kanend As String) As Boolean

        Dim KCSCommand As String
        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing


        ' Same test as SerachRental, run against Cn2 instead of the shared Cn.
        If BooksCode = " " Then '2015/10/02　0-->" "に変更

            Return False
        End If

        KCSCommand = "SELECT Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日 "
        KCSCommand = KCSCommand & "FROM Ｔ＿貸出 "
        KCSCommand = KCSCommand & "WHERE Ｔ＿貸出.登録番号 ="
        KCSCommand = KCSCommand & "@BookNo" & " "
        KCSCommand = KCSCommand & "And Ｔ＿貸出.貸出中フラグ = 1 "
        KCSCommand = KCSCommand & "GROUP BY Ｔ＿貸出.生徒番号, Ｔ＿貸出.貸出年月日, Ｔ＿貸出.返却年月日"

        Try
7:
            'SQLの作成
            SQL2 = Cn2.CreateCommand
            ' Because SQL2 is recreated just above, adding @BookNo never duplicates a parameter
            ' from an earlier call.
            SQL2.CommandText = KCSCommand
            SQL2.Parameters.AddWithValue("@BookNo", BooksCode)


            'データベースへの接続を確立
            If Cn2.State = ConnectionState.Closed Then
                ' Cn2 takes its connection string from MC.Str.GetKanendoConnection, not the source
                ' used for Cn.
                Cn2.ConnectionString = MC.Str.GetKanendoConnection
                SQL2.Connection = Cn2
                Cn2.Open()
            End If

            SDR = SQL2.ExecuteReader()
            If SDR.HasRows = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If

            'ADD-START 2014/08/29
            MessageBox.Show(ex.ToString & " :" & "SerachRental_K")
            'ADD-END   2014/08/29


            Return False

        Finally
            If Cn2.State = ConnectionState.Open Then
                Cn2.Close()
            End If

        End Try

    End Function


    '自動返却用DATASET作成
    Public Function DataSetAutomaticReturn(ByVal BookNo As String, ByVal m_Connection As String) As String

        ' データベース接続文字設定

        Dim Cn As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection
        ' These locals shadow the class fields Cn and SqlCommand, so this method never affects the
        ' shared connection.
        Dim SqlCommand As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand

        Cn.ConnectionString = m_Connection

        ' データセットの作成
        Dim Dsn As New DataSet("返却中")


        ' Sets 貸出中フラグ to 0 and 返却年月日 to today, formatted yyyy/MM/dd, on every open loan row for
        ' the book. Rows already at flag 0 are untouched, so a repeat call changes nothing.
        Dim KCSCommand As String = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 0, Ｔ＿貸出.返却年月日 = '"
        KCSCommand &= Microsoft.VisualBasic.Format(Now, "yyyy/MM/dd") & "' "
        KCSCommand &= "WHERE Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.登録番号="
        KCSCommand &= "@BookNo"

        Try
            'KCSCommandの設定
            SqlCommand.CommandText = KCSCommand
            SqlCommand.Parameters.AddWithValue("@BookNo", BookNo)

            'データベースへの接続を確立
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SqlCommand.Connection = Cn
                Cn.Open()
            End If

            ' The affected-row count is not checked. A book with no open loan still reaches the
            ' log line and returns success.
            SqlCommand.ExecuteNonQuery()

            clsCommon2.WriteTraceLog(BookNo & "-返しました。", Nothing)


            ' The return type is String, so this yields "True" and the Catch path yields "False".
            Return True
        Catch
            clsCommon2.WriteTraceLog(BookNo & "-返却中にエラーになりました。", Nothing)

            'コメント追加 2014/04/09
            MessageBox.Show(Trim(BookNo) & "の返却中にエラーになりました。" & Environment.NewLine _
                            & "もう1度、返却を行ってください。", "貸出返却エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Beep()

            Return False

        Finally
            ' The local command and connection are disposed on every path, including after the
            ' error message.
            SqlCommand.Dispose()
            Cn.Dispose()

        End Try

    End Function

    '貸出中フラグ取得(本日貸出冊数)
    Public Function getRentalDataCount_Today(ByRef oConn As SqlClient.SqlConnection, _
                                             ByRef oCommand As SqlClient.SqlCommand, _
                                             ByVal oConnection As String) As Integer

        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing


        Dim KCScommand As String

        KCScommand = "SELECT COUNT(*) AS 本日貸出冊数 "
        KCScommand = KCScommand & "FROM Ｔ＿貸出 "
        ' Counts loan rows whose 貸出年月日 equals today's date, embedded as a yyyy/MM/dd literal. The
        ' connection string comes from oConnection.
        KCScommand = KCScommand & "WHERE   貸出年月日='" & Format(Now, "yyyy/MM/dd") & "' "

        Try
            ' A fresh command from Cn means no leftover parameters and no dependency on earlier
            ' calls.
            SQL = Cn.CreateCommand()
            SQL.CommandText = KCScommand

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = oConnection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = oConnection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            SDR = SQL.ExecuteReader()

            SDR.Read()

            ' The COUNT(*) value converts implicitly to Integer under Option Strict Off.
            Return SDR("本日貸出冊数")

        Catch ex As Exception
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            'ADD-START 2014/08/29
            MessageBox.Show(ex.ToString & " :" & "SerachRental_K")
            'ADD-END   2014/08/29

            Return 0

        Finally
            If SDR IsNot Nothing Then
                SDR.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function

    'ファイル書き込み追加　2010/10/12
    Public Sub LogOutput(ByVal strProessName As String)

        ' Appends a blank line, the process name and a timestamp to SPJr_Process.log in the
        ' startup folder. StreamWriter with append True creates the file if it is missing.
        Dim str As String = vbNewLine & vbNewLine & strProessName & _
                            "  " & SetTime()

        Dim objWriter As New System.IO.StreamWriter _
        (Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
        objWriter.Write(str)
        ' Closing flushes the text and releases the file, so later calls here can open it again.
        objWriter.Close()
    End Sub
    'RenzokuLending用
    Public Sub LogOutput(ByVal SatartEnd As String, ByVal strProessName As String)

        Dim str As String

        ' "Start" records the time. "End" logs the milliseconds since the last "Start". Any other
        ' value writes nothing.
        Select Case SatartEnd

            Case "Start"
                m_StartTime = Date.Now

                str = vbNewLine & vbNewLine & SatartEnd & strProessName & _
                      "  " & SetTime()

                Dim objWriter As New System.IO.StreamWriter _
                (Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                objWriter.Write(str)
                objWriter.Close()

            Case "End"
                m_EndTime = Date.Now
                ' If "End" arrives with no earlier "Start", m_StartTime is still Date.MinValue and
                ' the logged Total is enormous.
                str = vbNewLine & vbNewLine & strProessName & _
                      "  " & SetTime() & " " & _
                      " Total:[" & m_EndTime.Subtract(m_StartTime).TotalMilliseconds.ToString & "ms]"

                Dim objWriter2 As New System.IO.StreamWriter _
                (Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                objWriter2.Write(str)
                objWriter2.Close()

            Case Else
                Exit Select

        End Select

    End Sub

    'ログ用の時刻文字列
    Private Function SetTime() As String

        Dim dt As Date = Now

        ' hh is a 12-hour clock with no AM/PM marker, so 1 AM and 1 PM both print 01. The
        ' millisecond comes from a second Now call and is not zero-padded, so 7 ms prints as :7.
        SetTime = Format(dt, "yyyy/MM/dd hh:mm:ss") & ":" & _
                  Now.Millisecond

    End Function
    'SelectMaxBook2用
    Public Sub LogOutputZono(ByVal SatartEnd As String, ByVal strProessName As String)

        Dim str As String

        ' Same behaviour as the two-argument LogOutput, but with its own start and end fields, so
        ' the two timers run independently.
        Select Case SatartEnd

            Case "Start"
                m_StartTimeZ = Date.Now

                str = vbNewLine & vbNewLine & SatartEnd & strProessName & _
                      "  " & SetTime()

                Dim objWriter As New System.IO.StreamWriter _
                (Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                objWriter.Write(str)
                objWriter.Close()

            Case "End"
                m_EndTimeZ = Date.Now
                str = vbNewLine & vbNewLine & strProessName & _
                      "  " & SetTime() & " " & _
                      " Total:[" & m_EndTimeZ.Subtract(m_StartTimeZ).TotalMilliseconds.ToString & "ms]"

                Dim objWriter2 As New System.IO.StreamWriter _
                (Application.StartupPath & "\SPJr_Process.log", True, System.Text.Encoding.Default)
                objWriter2.Write(str)
                objWriter2.Close()

            Case Else
                Exit Select

        End Select

    End Sub

End Class
