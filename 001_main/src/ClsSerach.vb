Imports System.Data.SqlClient

''' <summary>
''' Makes a search word and a searched column comparable: both lose the characters that
''' Ｔ＿基本情報.検索除外文字 says a search ignores. Case, kana and width forms are matched by the
''' database's Japanese collation.
''' </summary>
Public Class ClsSerach

    Private m_Exclude As String

    ''' <summary>The column as a SQL expression without the excluded characters.</summary>
    Public Function SqlReplace(ByVal column As String) As String
        Dim sql As String = column
        For Each c As Char In ExcludedCharacters()
            sql = "REPLACE(" & sql & ", '" & c.ToString.Replace("'", "''") & "', '')"
        Next
        Return sql
    End Function

    ''' <summary>The search word without the excluded characters.</summary>
    Public Function wordReplace(ByVal word As String) As String
        For Each c As Char In ExcludedCharacters()
            word = word.Replace(c.ToString, "")
        Next
        Return word
    End Function

    Private Function ExcludedCharacters() As String
        If m_Exclude Is Nothing Then
            Using cn As New SqlConnection(MC.Str.GetServerConnection())
                Dim cm As New SqlCommand("SELECT 検索除外文字 FROM Ｔ＿基本情報 WHERE ID = 1", cn)
                cn.Open()
                Dim value As Object = cm.ExecuteScalar()
                m_Exclude = If(value Is Nothing OrElse IsDBNull(value), "", CStr(value))
            End Using
        End If
        Return m_Exclude
    End Function

End Class
