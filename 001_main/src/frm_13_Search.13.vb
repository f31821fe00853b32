Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frm_13_Search
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Groups search inputs as strings; its Syomei, Tyosyamei, Sousyomei, Bunrui, Naiyou and Hokan
	''' fields share names with fields of Rec_SearchData.
	''' </summary>
	Friend Structure Rec_Search
		Dim SearchItemName As String
		Dim SearchItemFrom As String
		Dim SearchItemTo As String
		Dim SearchItemJoin As String
		Dim Syomei As String
		Dim Tyosyamei As String
		Dim Sousyomei As String
		Dim Bunrui As String
		Dim Naiyou As String
		Dim Hokan As String
	End Structure
	
	''' <summary>
	''' One book row: the first thirteen fields follow, in order, the thirteen columns that getData
	''' selects, from 登録番号 through 分類記号; Bunrui_S and Kasidasi_F have no matching column there.
	''' </summary>
	Public Structure Rec_SearchData
		Dim TourokuNO As Double
		Dim ID As Integer
		Dim Syomei As String
		Dim SyomeiKana As String
		Dim Tyosyamei As String
		Dim TyosyameiKana As String
		Dim Sousyomei As String
		Dim SousyomeiKana As String
		Dim Syuppan As String
		Dim Hokan As String
		Dim Naiyou As String
		Dim Seikyu As String
		Dim Bunrui As String
		Dim Bunrui_S As String
		Dim Kasidasi_F As String
	End Structure
	
	
	''' <summary>
	''' Sets the form caption, the group box title and the two status labels, and fills LOCAL_MSG:
	''' slots 0 to 7 and 12 to 13 hold display text, while slots 8 to 11 hold relative bitmap paths.
	''' </summary>
	Private Sub Local_Msg_Set()
		Me.Text = "けんさく"
		grp_Search.Text = "じょうけんをにゅうりょくしてください。"
		
		LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
		LOCAL_MSG(1) = "さつ"
		LOCAL_MSG(2) = "本のなまえ"
		LOCAL_MSG(3) = "かいたひと"
		LOCAL_MSG(4) = "しゅっぱんしゃ"
		LOCAL_MSG(5) = "よやく"
		LOCAL_MSG(6) = "ないよう"
		LOCAL_MSG(7) = "本のばんごう"
		
		LOCAL_MSG(8) = "BITMAP\YES.BMP"
		LOCAL_MSG(9) = "BITMAP\NO1.BMP"
		LOCAL_MSG(10) = "BITMAP\NO2.BMP"
		LOCAL_MSG(11) = "BITMAP\NO3.BMP"
		
		LOCAL_MSG(12) = "本をしらべています"
		LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
		
		Label2.Text = ":かしだしできます"
		Label4.Text = ":かしだしちゅう"
		
	End Sub
	
	''' <summary>
	''' Counts the non-deleted books that match sWhere by wrapping the same joined SELECT used by
	''' getData in a subquery and counting its 登録番号 values; if anything fails it shows an error box
	''' and returns 0.
	''' </summary>
	Private Function getDataCount(ByVal sWhere As String) As Integer
		Dim dbCN As New SqlConnection
		Dim dbComm As New SqlCommand
		Dim SQL_String As String
		Dim RecCount As Integer
		
		SQL_String = "SELECT COUNT(ALL_DATA.登録番号) AS REC_COUNT "
		SQL_String = SQL_String & "FROM "
		SQL_String = SQL_String & "(SELECT  "
		SQL_String = SQL_String & "Ｔ＿図書.登録番号,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.ID,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.書名,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.書名かな,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.著者名,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.著者名かな,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.叢書名等,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.叢書名等かな,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.出版社,"
		SQL_String = SQL_String & "Ｔ＿図書.保管場所,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.内容紹介,"
		SQL_String = SQL_String & "Ｔ＿図書.請求番号,"
		SQL_String = SQL_String & "Ｔ＿図書.分類記号 "
		SQL_String = SQL_String & "FROM Ｔ＿図書 "
		SQL_String = SQL_String & "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
		' sWhere is spliced in as raw SQL and joined with " and " to the 除籍フラグ = 0 test, so sWhere
		' "A = 1" yields "WHERE A = 1 and Ｔ＿図書.除籍フラグ= 0", and an empty sWhere leaves only that
		' test; because AND binds tighter than OR, an OR inside sWhere needs its own parentheses.
		If sWhere <> "" Then
			SQL_String = SQL_String & "WHERE " & sWhere & " and "
		Else
			SQL_String = SQL_String & "WHERE "
		End If
		SQL_String = SQL_String & "Ｔ＿図書.除籍フラグ= 0) AS ALL_DATA "
		
		Try
			dbCN.ConnectionString = Connection
			dbComm.Connection = dbCN
			
			dbCN.Open()
			
			dbComm.CommandText = SQL_String
			' ExecuteScalar returns an Object, which Option Strict Off lets convert implicitly to
			' Integer.
			RecCount = dbComm.ExecuteScalar()
			
			getDataCount = RecCount
			
		Catch ex As Exception
			MessageBox.Show("レコード件数の取得に失敗しました。" & vbCrLf & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			getDataCount = 0
		Finally
			' Close runs on success and on failure alike, so the connection is released even when
			' Open or the query throws.
			If dbCN IsNot Nothing Then
				dbCN.Close()
			End If
		End Try
		
	End Function
	
	''' <summary>
	''' Runs the full row query, with ISNULL turning null text columns into empty strings, then
	''' steps through the reader while a wait form shows progress; in this method the rows are
	''' counted but their values are not kept.
	''' </summary>
	Private Function getData(ByVal sWhere As String) As Integer
		Dim dbCN As New SqlConnection
		Dim dbComm As New SqlCommand
		Dim dbRe As SqlDataReader
		Dim SQL_String As String
		Dim RecCount As Integer
		
		SQL_String = "SELECT "
		SQL_String = SQL_String & "Ｔ＿図書.登録番号,"
		SQL_String = SQL_String & "Ｔ＿図書詳細.ID,"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.書名,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.書名かな,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.著者名,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.著者名かな,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.叢書名等,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.叢書名等かな,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.出版社,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書.保管場所,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書詳細.内容紹介,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書.請求番号,''),"
		SQL_String = SQL_String & "ISNULL(Ｔ＿図書.分類記号,'') "
		SQL_String = SQL_String & "FROM Ｔ＿図書 "
		SQL_String = SQL_String & "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
		If sWhere <> "" Then
			SQL_String = SQL_String & "WHERE " & sWhere & " and "
		Else
			SQL_String = SQL_String & "WHERE "
		End If
		SQL_String = SQL_String & "Ｔ＿図書.除籍フラグ= 0 "
		
		Try
			dbCN.ConnectionString = Connection
			dbComm.Connection = dbCN
			
			dbCN.Open()
			dbComm.CommandText = SQL_String
			dbRe = dbComm.ExecuteReader()
			
			' The wait form's Max comes from Rec_Count rather than from this query, so the bar is
			' accurate only when Rec_Count equals the number of rows this sWhere returns.
			Dim OpenFrm As New frm_Ex_Wait
			OpenFrm.Title = "しょりちゅう......"
			OpenFrm.Max = Rec_Count
			OpenFrm.Value = 1
			OpenFrm.Show()
			
			RecCount = 0
			
			Do While dbRe.Read
				RecCount = RecCount + 1
				OpenFrm.Value = RecCount
				' Shows the rows finished before the current one, so on the first row with
				' Rec_Count 1234 it reads "0 / 1,234".
				OpenFrm.Msg = "しょりちゅう．．．．" & vbNewLine & vbNewLine & Format(RecCount - 1, "#,##0").ToString & " / " & Format(Rec_Count, "#,##0").ToString
				OpenFrm.Refresh()
				' DoEvents lets the wait form repaint and handle its own input, which is how a
				' Cancel there can set DialogResult and end the loop early.
				Application.DoEvents()
				
				If OpenFrm.DialogResult = Windows.Forms.DialogResult.Cancel Then
					Exit Do
				End If
			Loop
			
			OpenFrm.Close()
			OpenFrm.Dispose()
			
		Catch ex As Exception
			MessageBox.Show("レコードの取得に失敗しました。" & vbCrLf & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			getData = 0
		Finally
			If dbCN IsNot Nothing Then
				dbCN.Close()
			End If
		End Try
	End Function
End Class
