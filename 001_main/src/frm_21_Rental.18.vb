' Part of the frm_21_Rental form. It reads one setting column from T＿基本情報, looks up a user-type
' value by ID, picks which medium flag array applies to the current guest type, and opens a modal
' user search dialog. Both database methods open their own SqlConnection from m_Connection, show
' any exception in a message box, and close the reader and connection in Finally. Return_Rental
' needs m_strGuestType to be set first.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient


Partial Public Class frm_21_Rental
    Inherits Form


    ''' <summary>
    ''' Groups a date with an ID and a user number; both numbers are held as Double.
    ''' </summary>
    Public Structure Type_Yoyaku
        Dim Yoyaku_Date As Date
        Dim Yoyaku_ID As Double
        Dim Yoyaku_UserNo As Double
    End Structure

    ''' <summary>
    ''' Returns 予約順優先 from the first row that T＿基本情報 yields, since the query has no WHERE clause.
    ''' The value goes through CInt, then ToString, then back to Integer by late conversion under
    ''' Option Strict Off, so 1 becomes "1" and then 1 again. An empty table makes the indexer
    ''' throw. That error, like any other, is shown in a message box, and the function ends without
    ''' Return, giving 0.
    ''' </summary>
    Private Function Yoyaku_z() As Integer

        Dim Result As Integer
        Dim SQL_Select As String
        Dim Connect As New SqlConnection
        Dim com As New SqlCommand
        Dim Read As SqlDataReader = Nothing

        '検索（SELECT）文の作成
        SQL_Select = "SELECT T＿基本情報.予約順優先 "
        SQL_Select = SQL_Select + "FROM T＿基本情報 "

        ''SELECT文の実行
        Try
            Connect.ConnectionString = m_Connection
            com.Connection = Connect
            com.CommandText = SQL_Select
            Connect.Open()
            Read = com.ExecuteReader()
            Read.Read()

            '変数に結果を設定
            Result = CInt(Read("予約順優先")).ToString()

            Return Result

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not Read Is Nothing Then
                Read.Close()
            End If
            If Not Connect Is Nothing Then
                Connect.Close()
            End If
        End Try


    End Function


    '************************************************************
    'Name           : Return_Rental
    'Arguments      : iGuest = 利用者
    'Return         : None.
    'Description    : 利用者種別に応じた媒体の配列を設定
    'Create         : 2012.02.27
    '************************************************************
    Private Sub Return_Rental(Optional ByVal iGuest As Integer = -1)

        Dim iTmp As Integer

        ' The bounds are inclusive, so indices 0 through m_iMediumCount are copied. With a count
        ' of 3, four elements are copied.
        For iTmp = 0 To m_iMediumCount
            Select Case m_strGuestType
                ' Types "0" and "1" share the m_isMedium1 flags. Any type string not listed leaves
                ' m_isMedium as it was.
                Case "0", "1"
                    m_isMedium(iTmp) = m_isMedium1(iTmp)
                Case "2"
                    m_isMedium(iTmp) = m_isMedium2(iTmp)
                Case "3"
                    m_isMedium(iTmp) = m_isMedium3(iTmp)
                Case "4"
                    m_isMedium(iTmp) = m_isMedium4(iTmp)
                Case "5"
                    m_isMedium(iTmp) = m_isMedium5(iTmp)
                Case "6"
                    m_isMedium(iTmp) = m_isMedium6(iTmp)
                Case "7"
                    m_isMedium(iTmp) = m_isMedium7(iTmp)
                Case "8"
                    m_isMedium(iTmp) = m_isMedium8(iTmp)
                Case "9"
                    m_isMedium(iTmp) = m_isMedium9(iTmp)
                Case "10"
                    m_isMedium(iTmp) = m_isMedium10(iTmp)
            End Select

        Next iTmp
    End Sub

    Private Function Riyousya_Search(ByVal Riyousya As String) As String

        Dim Result As String
        Dim SQL_Select As String
        Dim Connect As New SqlConnection
        Dim com As New SqlCommand
        Dim Read As SqlDataReader = Nothing

        Dim i As Integer = 0
        Dim j As Integer = 0

        '検索（SELECT）文の作成
        SQL_Select = "SELECT ID,利用者種別 "
        SQL_Select = SQL_Select + "FROM Ｔ＿利用者種別マスタ "
        SQL_Select = SQL_Select + "WHERE ID=@ID "

        ''SELECT文の実行
        Try
            Connect.ConnectionString = m_Connection
            com.Connection = Connect
            com.CommandText = SQL_Select
            ' A Nothing argument is sent as an empty string, so the parameter always has a value.
            com.Parameters.AddWithValue("@ID", If(Riyousya, ""))
            Connect.Open()
            Read = com.ExecuteReader()
            ' Only the first matching row is read. No match, or any error, gives an empty string
            ' rather than Nothing.
            If Read.HasRows Then
                Read.Read()

                '変数に結果を設定
                Result = CStr(Read("利用者種別")).ToString()
                Return Result
            End If
            Result = ""
            Return Result
        Catch ex As Exception
            MsgBox(ex.Message)
            Result = ""
            Return Result
        Finally
            If Not Read Is Nothing Then
                Read.Close()
            End If
            If Not Connect Is Nothing Then
                Connect.Close()
            End If
        End Try

    End Function

    Private Sub btn_Search2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btn_Search2.Click

        Dim objFrmGuestSearch As New frm_Etc_UserSearch()

        ' The dialog gets this form's Name so it can tell which form opened it. It is shown
        ' modally and disposed once it closes.
        objFrmGuestSearch.OwnerFormName = Me.Name
        objFrmGuestSearch.ShowDialog()
        objFrmGuestSearch.Dispose()

        ' Focus passes through several controls and ends on txt_AllCode.
        txt_AllCode.Focus()
        txt_GuestCode.Focus()
        btn_Search2.Focus()
        txt_AllCode.Focus()

        Mssage.BackColor = Color.LightYellow

    End Sub


    Public Function IsNull(ByVal str As String) As Boolean
        Return MC.Str.IsNull(str)
    End Function


End Class
