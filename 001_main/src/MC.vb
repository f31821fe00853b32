Imports System.Data.SqlClient

Namespace MC

    ''' <summary>
    ''' Text helpers shared by the screens: connection strings, WHERE-condition fragments, blank
    ''' checks and the Japanese era date.
    ''' </summary>
    Public Class Str

        ''' <summary>The database server's settings, read once from SpJrServer.xml beside the program.</summary>
        Private Shared m_Server As Dictionary(Of String, String)

        ''' <summary>The connection string of this school year's database.</summary>
        Public Shared Function GetServerConnection() As String
            Return BuildConnection("Database")
        End Function

        ''' <summary>The connection string of the previous school years' (過年度) database.</summary>
        Public Shared Function GetKanendoConnection() As String
            Return BuildConnection("KanendoDatabase")
        End Function

        Private Shared Function BuildConnection(ByVal databaseElement As String) As String
            If m_Server Is Nothing Then
                Dim settings As New Dictionary(Of String, String)
                Dim xr As New System.Xml.XmlTextReader(Application.StartupPath & "\SpJrServer.xml")
                xr.XmlResolver = Nothing
                Do While xr.Read()
                    If xr.NodeType = System.Xml.XmlNodeType.Element AndAlso xr.Depth = 1 Then
                        settings(xr.LocalName) = xr.ReadString()
                    End If
                Loop
                xr.Close()
                m_Server = settings
            End If
            Dim csb As New SqlConnectionStringBuilder
            csb.DataSource = m_Server("DataSource")
            csb.InitialCatalog = m_Server(databaseElement)
            csb.UserID = m_Server("UserID")
            csb.Password = m_Server("Password")
            Return csb.ConnectionString
        End Function

        ''' <summary>
        ''' Builds the right-hand side of one WHERE condition, for the caller to put after a column.
        ''' One value: " LIKE 'v'" when it holds the wildcard * or %, each * becoming %, else " = 'v'".
        ''' Two values: " BETWEEN 'from' AND 'to'". With only one of them given, op "&gt;" (or a
        ''' missing to) gives " &gt;= 'from'" and op "&lt;" (or a missing from) " &lt;= 'to'".
        ''' The values are put in quotes as they are; callers add or strip quotes themselves.
        ''' </summary>
        Public Shared Function ConvWhereCondition(ByVal valueFrom As String, Optional ByVal valueTo As String = Nothing, Optional ByVal op As String = Nothing) As String
            If IsNull(valueTo) AndAlso op Is Nothing Then
                If valueFrom IsNot Nothing AndAlso (valueFrom.Contains("*") OrElse valueFrom.Contains("%")) Then
                    Return " LIKE '" & valueFrom.Replace("*", "%") & "'"
                End If
                Return " = '" & valueFrom & "'"
            End If
            If Not IsNull(valueFrom) AndAlso Not IsNull(valueTo) Then
                Return " BETWEEN '" & valueFrom & "' AND '" & valueTo & "'"
            End If
            If op = "<" OrElse IsNull(valueFrom) Then
                Return " <= '" & valueTo & "'"
            End If
            Return " >= '" & valueFrom & "'"
        End Function

        ''' <summary>Joins WHERE conditions with AND.</summary>
        Public Shared Function ConvWhereAddOfAnd(ByVal conditions As ArrayList) As String
            Return JoinConditions(conditions, " AND ")
        End Function

        ''' <summary>Joins WHERE conditions with OR.</summary>
        Public Shared Function ConvWhereAddOfOr(ByVal conditions As ArrayList) As String
            Return JoinConditions(conditions, " OR ")
        End Function

        Private Shared Function JoinConditions(ByVal conditions As ArrayList, ByVal joiner As String) As String
            Dim parts As New List(Of String)
            For Each condition As Object In conditions
                If Not IsNull(CStr(condition)) Then parts.Add("(" & CStr(condition) & ")")
            Next
            Return String.Join(joiner, parts)
        End Function

        ''' <summary>True for Nothing, an empty string or a string of only white space.</summary>
        Public Shared Function IsNull(ByVal str As String) As Boolean

            '       nullかどうか

            '  Return : True   : 空
            'Nullのチェック
            If IsNothing(str) = True Then
                Return True
            End If

            '空かどうかのチェック
            If str Is String.Empty Then
                Return True
            End If

            ' The Trim check also catches empty strings that the reference comparison above does not
            ' match.
            If str.Trim = "" Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>The date in the Japanese era form, for example 令和6年5月1日.</summary>
        Public Shared Function GetWareki(ByVal value As Date) As String
            Dim ci As New System.Globalization.CultureInfo("ja-JP")
            ci.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar
            Return value.ToString("ggy年M月d日", ci)
        End Function

        ''' <summary>The leading whole characters of the text that fit in maxBytes bytes of Shift_JIS.</summary>
        Public Shared Function CutByBytes(ByVal text As String, ByVal maxBytes As Integer) As String
            Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
            Dim n As Integer = text.Length
            Do While n > 0 AndAlso sjis.GetByteCount(text.Substring(0, n)) > maxBytes
                n -= 1
            Loop
            Return text.Substring(0, n)
        End Function

        ''' <summary>Text for an HTML page: &amp;, &lt;, &gt; and both quotes as entities, every other character as it is.</summary>
        Public Shared Function HtmlText(ByVal s As String) As String
            Return s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&#39;")
        End Function

    End Class

    ''' <summary>How scanned codes are read, from the settings of Ｔ＿基本情報.</summary>
    Public Class Ctr

        ''' <summary>True when CD有無 = 1: scanned codes are cut to their first 10 characters.</summary>
        Public Shared Function GetCD_FLG() As Boolean
            Return GetCheckDigit() = 1
        End Function

        ''' <summary>True when CD有無 = 2: the last character of a scanned code, its check digit, is cut off.</summary>
        Public Shared Function GetCute_CD_FLG() As Boolean
            Return GetCheckDigit() = 2
        End Function

        ''' <summary>CD有無 of Ｔ＿基本情報; 0 when it can't be read.</summary>
        Private Shared Function GetCheckDigit() As Integer
            Try
                Using cn As New SqlConnection(Str.GetServerConnection())
                    Dim cm As New SqlCommand("SELECT CD有無 FROM Ｔ＿基本情報 WHERE ID = 1", cn)
                    cn.Open()
                    Dim value As Object = cm.ExecuteScalar()
                    Return If(value Is Nothing OrElse IsDBNull(value), 0, CInt(value))
                End Using
            Catch ex As Exception
                Return 0
            End Try
        End Function

    End Class

End Namespace
