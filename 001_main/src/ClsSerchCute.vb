Imports System.Data.SqlClient
Public Class ClsSerchCute
    ''' <summary>
    ''' Connection string saved by Conn; both count methods copy it back into Cn on every call
    ''' before opening.
    ''' </summary>
    Dim m_Connection As String
    ''' <summary>
    ''' Cn and SQL are shared by every method and stay Nothing until Conn runs, so Conn must be
    ''' called first; otherwise the first use inside a Try throws, the message box shows it and the
    ''' method returns its failure value.
    ''' </summary>
    Dim Cn As SqlConnection = Nothing
    Dim SQL As SqlCommand = Nothing
    ''' <summary>
    ''' Reader shared by SerchBookNo and both count methods; SerchGuestNo declares its own local
    ''' reader instead.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim m_Strubg As String

    ''' <summary>
    ''' Only builds the connection and command objects; each query method opens the connection
    ''' itself and closes it in its Finally block.
    ''' </summary>
    Public Sub Conn(ByVal Instr As String)
        '初期処理(接続文字列の設定･･・)
        m_Connection = Instr
        Cn = New SqlConnection
        SQL = New SqlCommand

        'SQL Serverに接続
        Cn.ConnectionString = m_Connection '新しい接続文字列の設定

        '新しいコマンドオブジェクトの設定
        SQL.Connection = Cn
    End Sub

    ''' <summary>
    ''' Returns the 登録番号 of the first row whose その他登録番号1 equals the input, or an empty string when
    ''' nothing matches or the query fails.
    ''' </summary>
    Public Function SerchBookNo(ByVal INStrNo As String) As String
        Dim strSQL As String
        strSQL = "SELECT 登録番号 "
        strSQL = strSQL & "FROM T＿図書 "
        strSQL = strSQL & "WHERE その他登録番号1=@No"

        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            ' Nothing is sent as an empty string, so a Nothing argument matches rows whose
            ' その他登録番号1 is an empty string.
            SQL.Parameters.AddWithValue("@No", If(INStrNo, ""))
            Cn.Open()
            dr = SQL.ExecuteReader
            If dr.HasRows = False Then
                ' The Finally block runs after this Return and closes the reader and connection a
                ' second time; Close on an already closed reader or connection does nothing.
                If dr Is Nothing = False Then dr.Close()
                If Cn Is Nothing = False Then Cn.Close()
                Return ""
            End If

            dr.Read()
            ' The Object from the reader is converted to String on return, and Finally closes the
            ' reader and connection afterwards.
            Return dr.Item("登録番号")

        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        Finally
            If dr Is Nothing = False Then dr.Close()
            If Cn Is Nothing = False Then Cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Same lookup against T＿生徒: maps その他生徒番号1 to 生徒番号, with an empty string for no match or an
    ''' error.
    ''' </summary>
    Public Function SerchGuestNo(ByVal INStrNo As String) As String
        Dim strSQL As String
        Dim dr As SqlDataReader = Nothing

        strSQL = "SELECT 生徒番号 "
        strSQL = strSQL & "FROM T＿生徒 "
        strSQL = strSQL & "WHERE その他生徒番号1=@No"

        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@No", If(INStrNo, ""))
            Cn.Open()
            dr = SQL.ExecuteReader
            If dr.HasRows = False Then
                If dr Is Nothing = False Then dr.Close()
                If Cn Is Nothing = False Then Cn.Close()
                Return ""
            End If

            dr.Read()
            Return dr.Item("生徒番号")

        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        Finally
            If dr Is Nothing = False Then dr.Close()
            If Cn Is Nothing = False Then Cn.Close()
        End Try

    End Function


    ''' <summary>
    ''' Counts the rows of T＿図書 whose その他登録番号1 is not NULL, since COUNT on a column skips NULLs.
    ''' </summary>
    Public Function GetRecCount_OthersBooksNo() As Long
        '取得するデータがNoで単一のため
        '必要ないため　カウントのSQLを作っています
        Dim strsqlCMD As String
        strsqlCMD = "SELECT COUNT(その他登録番号1) AS レコードカウント "
        strsqlCMD = strsqlCMD & "FROM T＿図書"
        Try
            '初期処理(接続文字列の設定･･・)
            Cn.ConnectionString = m_Connection '新しい接続文字列の設定
            Cn.Open() '新しい接続をオープン
            SQL.Connection = Cn '新しいコマンドオブジェクト
            ' Parameters are not cleared, but this text has no placeholders, so any @No left by an
            ' earlier search goes unused.
            SQL.CommandText = strsqlCMD  '新しいコマンドテキスト

            dr = SQL.ExecuteReader() '新しいデータリーダー
            If dr.HasRows = False Then
                If dr Is Nothing = False Then dr.Close() 'データリーダーをクローズ
                If Cn Is Nothing = False Then Cn.Close() '新しい接続をクローズ
                Return ""
            End If
            dr.Read()
            Return dr.Item("レコードカウント")


        Catch ex As Exception
            ' There is no Return here, so a failure yields 0, the default for Long, after the
            ' message is shown.
            MsgBox(ex.Message)
            If dr Is Nothing = False Then dr.Close() 'データリーダーをクローズ
            If Cn Is Nothing = False Then Cn.Close() '新しい接続をクローズ
        Finally
            If dr Is Nothing = False Then dr.Close() 'データリーダーをクローズ
            If Cn Is Nothing = False Then Cn.Close() '新しい接続をクローズ
        End Try
    End Function


    ''' <summary>
    ''' Same count over その他生徒番号1 in T＿生徒, returning 0 when the query fails.
    ''' </summary>
    Public Function GetRecCount_OthersGestsNo() As Long
        '取得するデータがNoで単一のため
        '必要ないため　カウントのSQLを作っています
        Dim strsqlCMD As String
        strsqlCMD = "SELECT COUNT(その他生徒番号1) AS レコードカウント "
        strsqlCMD = strsqlCMD & "FROM T＿生徒"
        Try
            '初期処理(接続文字列の設定･･・)
            Cn.ConnectionString = m_Connection '新しい接続文字列の設定
            Cn.Open() '新しい接続をオープン
            SQL.Connection = Cn '新しいコマンドオブジェクト
            SQL.CommandText = strsqlCMD  '新しいコマンドテキスト

            dr = SQL.ExecuteReader() '新しいデータリーダー
            ' Read runs without a HasRows check because COUNT without GROUP BY returns exactly one
            ' row, even when the table is empty.
            dr.Read()
            Return dr.Item("レコードカウント")


        Catch ex As Exception
            If dr Is Nothing = False Then dr.Close() 'データリーダーをクローズ
            If Cn Is Nothing = False Then Cn.Close() '新しい接続をクローズ
            MsgBox(ex.Message)
            Return 0
        Finally
            If dr Is Nothing = False Then dr.Close() 'データリーダーをクローズ
            If Cn Is Nothing = False Then Cn.Close() '新しい接続をクローズ
        End Try
    End Function

End Class
