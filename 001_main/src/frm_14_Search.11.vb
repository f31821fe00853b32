Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic


Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A value-type record, so a copy taken from an array or collection is independent and changes
    ''' to it must be assigned back to take effect.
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
    ''' Fills the shared LOCAL_MSG slots and a few captions with one of two text sets, all-kana
    ''' wording when School_Mode is 0 and kanji wording for any other value. Both branches fill the
    ''' same indexes 0 to 13 with the same roles (labels 0 to 7, bitmap paths 8 to 11, progress
    ''' texts 12 and 13), so callers can read a slot without checking the mode.
    ''' </summary>
    Private Sub Local_Msg_Set()
        '----------------------------------------------
        'メッセージ設定
        '----------------------------------------------

        If School_Mode = 0 Then
            grp_Search.Text = "じょうけん"
            LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
            LOCAL_MSG(1) = "さつ"
            LOCAL_MSG(2) = "本のなまえ"
            LOCAL_MSG(3) = "かいたひと"
            LOCAL_MSG(4) = "しゅっぱんしゃ"
            LOCAL_MSG(5) = "よやく"
            LOCAL_MSG(6) = "ないよう"
            LOCAL_MSG(7) = "本のばんごう"
            LOCAL_MSG(8) = "BITMAP\YES.BMP"                 '詳細ボタンイメージ
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
            Label2.Text = ":かしだしできます"
            Label4.Text = ":かしだしちゅう"
        Else
            grp_Search.Text = "条件を入力してください。"
            LOCAL_MSG(0) = "を 含む 本を探しました。"
            LOCAL_MSG(1) = "冊"
            LOCAL_MSG(2) = "書名"
            LOCAL_MSG(3) = "著者名"
            LOCAL_MSG(4) = "出版社"
            LOCAL_MSG(5) = "予約"
            LOCAL_MSG(6) = "詳細"
            LOCAL_MSG(7) = "登録番号"
            LOCAL_MSG(8) = "BITMAP\YES_H.BMP"                 '詳細ボタンイメージ
            LOCAL_MSG(9) = "BITMAP\NO1_H.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2_H.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3_H.BMP"
            LOCAL_MSG(12) = "本の検索"
            LOCAL_MSG(13) = "処理中．．．．しばらくお待ちください"
            Label2.Text = ":貸出可能"
            Label4.Text = ":貸出中"
        End If

    End Sub

    ''' <summary>
    ''' Builds a pattern with a '%' before the first character and after every character, so "abc"
    ''' becomes "%a%b%c%" and an empty string becomes "%". In a SQL LIKE comparison such a pattern
    ''' matches any text that holds those characters in that order, with anything allowed between
    ''' them.
    ''' </summary>
    Public Function Data_Check(ByVal In_Data As String) As String

        Dim i As Long
        Dim Data_a As String = ""
        Dim strwork As String = ""
        Dim iLen As Long

        iLen = Len(In_Data)
        ' Len and Mid are 1-based, so the loop runs from 1 to iLen inclusive and takes one
        ' character per step.
        For i = 1 To iLen

            Data_a = Mid(In_Data, i, 1)
            Data_a = Data_a + "%"
            strwork = strwork + Data_a
        Next

        strwork = "%" + strwork

        Return strwork

    End Function

    '除外文字基本情報の作成
    Private Sub CreateNo()
        'Function Name : CreateNo
        'Function Detail : 除外文字基本情報の作成
        'parameter: なし
        'Return : なし

        Dim Select_Sql As String
        Dim oSqlConnection As System.Data.SqlClient.SqlConnection = New System.Data.SqlClient.SqlConnection()
        Dim oSqlCommand As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand()
        Dim SDR As System.Data.SqlClient.SqlDataReader = Nothing

        Select_Sql = "SELECT " _
                   & " 検索除外文字 " _
                   & "FROM T＿基本情報"

        Try
            oSqlConnection.ConnectionString = Connection
            oSqlCommand.Connection = oSqlConnection

            oSqlCommand.CommandText = Select_Sql
            oSqlConnection.Open()

            SDR = oSqlCommand.ExecuteReader()
            ' The return value of Read is not checked, so an empty table makes the column access
            ' below throw; the Catch then shows the message and Label17 keeps its previous text.
            SDR.Read()

            Label17.Text = SDR("検索除外文字").ToString()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The reader is closed before the connection, and both are closed whether the read
            ' worked or failed.
            If SDR IsNot Nothing Then
                SDR.Close()
            End If
            If oSqlConnection IsNot Nothing Then
                oSqlConnection.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Removes both full-width and half-width square brackets and keeps everything else, so
    ''' "[A]［B］" becomes "AB". The String.Empty assignment is overwritten straight away by the input
    ''' value.
    ''' </summary>
    Private Function kakkoReplace(ByVal strVal As String) As String

        kakkoReplace = String.Empty
        kakkoReplace = strVal
        kakkoReplace = Replace(kakkoReplace, "［", "")
        kakkoReplace = Replace(kakkoReplace, "］", "")
        kakkoReplace = Replace(kakkoReplace, "[", "")
        kakkoReplace = Replace(kakkoReplace, "]", "")

    End Function

    ''' <summary>
    ''' Rebuilds the search result in three steps that must stay in this order: empty Ｔ＿個人別読書実績,
    ''' copy the current loans into it, then run the book query, which LEFT JOINs that table to pick
    ''' up the loan state. sWhere is inserted as raw SQL text, so it must be a complete predicate
    ''' that can be followed by AND.
    ''' </summary>
    Private Sub CreateGrid_editingList2(ByVal sWhere As String)
        'Function Name : CreateGrid_editingList2
        'Function Detail : 検索対象の図書を取得して表示
        'parameter: sWhere 検索条件
        'Return : なし

        Dim oConnect As System.Data.SqlClient.SqlConnection
        oConnect = New System.Data.SqlClient.SqlConnection


        Dim oDataAdapter As System.Data.SqlClient.SqlDataAdapter


        '検索結果格納テーブル初期化
        tblSearch2.Rows.Clear()
        ' After the first fill, tblSearch2 refers to the 検索2 table inside dtSet2, so its columns
        ' already exist and only the row clear above takes effect. That clear keeps Fill from
        ' adding new rows after the old ones.
        If tblSearch2.Columns.Count = 0 Then

            tblSearch2.Clear()
            tblSearch2.Columns.Clear()
            tblSearch2.Columns.Add(New System.Data.DataColumn("書名", GetType(String)))
            tblSearch2.Columns.Add(New System.Data.DataColumn("著者名", GetType(String)))
            tblSearch2.Columns.Add(New System.Data.DataColumn("登録番号", GetType(Long)))
            tblSearch2.Columns.Add(New System.Data.DataColumn("請求番号", GetType(String)))
            tblSearch2.Columns.Add(New System.Data.DataColumn("別置記号", GetType(String)))
            tblSearch2.Columns.Add(New System.Data.DataColumn("保管場所", GetType(String)))
            tblSearch2.Columns.Add(New System.Data.DataColumn("返却予定日", GetType(String)))
            tblSearch2.Columns.Add(New System.Data.DataColumn("貸出中フラグ", GetType(Long)))

        End If


        'テーブルをクリアする
        Dim Delete_Sql As String = "DELETE FROM Ｔ＿個人別読書実績"
        ' Open is called before the Try, so a failure to connect is not caught here and reaches
        ' the caller.
        oConnect.ConnectionString = Connection
        oCommand.Connection = oConnect
        oConnect.Open()

        Try
            oCommand.CommandText = Delete_Sql
            oCommand.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            If oConnect Is Nothing = False Then
                oConnect.Close()
            End If
        End Try

        'テーブルへデータを移す
        strSQL = "INSERT INTO Ｔ＿個人別読書実績 "
        ' 返却予定日 and 貸出中フラグ from Ｔ＿貸出 are stored in the 貸出年月日 and 選択 columns. The query below
        ' renames them back through its AS aliases.
        strSQL &= " ( 登録番号,貸出年月日,選択 )" & vbCrLf
        strSQL &= " SELECT 登録番号,返却予定日,貸出中フラグ " & vbCrLf
        strSQL &= " FROM   Ｔ＿貸出 " & vbCrLf
        strSQL &= " WHERE 貸出中フラグ = 1 "

        'SQL実行
        Try
            oConnect.ConnectionString = Connection
            oCommand.Connection = oConnect
            oCommand.CommandText = strSQL
            oConnect.Open()
            oCommand.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            If oConnect Is Nothing = False Then
                oConnect.Close()
            End If
        End Try

        '貸出Gridへデータを積む
        strSQL = "SET LOCK_TIMEOUT 30000 " _
                   & "SELECT Ｔ＿図書詳細.書名, " & vbCrLf _
                   & "Ｔ＿図書詳細.著者名, " & vbCrLf _
                   & "Ｔ＿図書詳細.出版社, " & vbCrLf _
                   & "Ｑ＿貸出可能冊数2.請求番号,  " & vbCrLf _
                   & "Ｔ＿図書詳細.ID,  " & vbCrLf _
                   & "Ｔ＿図書.別置記号,  " & vbCrLf _
                   & "Ｔ＿図書.保管場所, " & vbCrLf _
                   & "Ｔ＿図書.帯出禁止フラグ, " & vbCrLf _
                   & "Ｔ＿図書.登録番号, " & vbCrLf _
                   & "Ｔ＿個人別読書実績.貸出年月日 AS 返却予定日, " & vbCrLf _
                   & "Ｔ＿個人別読書実績.選択 AS 貸出中フラグ, " _
                   & "Ｔ＿図書.不明図書フラグ " _
                   & "FROM Ｔ＿図書 " & vbCrLf _
                   & "LEFT JOIN Ｔ＿個人別読書実績 ON Ｔ＿図書.登録番号 = Ｔ＿個人別読書実績.登録番号 " & vbCrLf _
                   & "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID  " & vbCrLf _
                   & "LEFT JOIN Ｑ＿貸出可能冊数2 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数2.ID  " & vbCrLf

        ' With a condition the text becomes "WHERE <sWhere> AND 除籍フラグ = 0 ...". With a blank or
        ' space-only condition it becomes "WHERE 除籍フラグ = 0 ...", so withdrawn and missing books
        ' are excluded in both cases.
        If sWhere.Trim <> "" Then
            strSQL &= "WHERE " & sWhere & " AND "

        Else
            strSQL &= "WHERE "
        End If

        strSQL &= "Ｔ＿図書.除籍フラグ = 0 "
        strSQL &= "AND Ｔ＿図書.不明図書フラグ = 0 " & vbCrLf

        ' Every selected column is grouped, along with a few that are not selected, so rows that
        ' are exact duplicates after the joins appear once per book copy.
        strSQL &= "GROUP BY "
        strSQL &= "Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数2.請求番号, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｔ＿個人別読書実績.生徒番号, " & vbCrLf
        strSQL &= "Ｔ＿図書.除籍フラグ," & vbCrLf
        strSQL &= "Ｔ＿図書.不明図書フラグ," & vbCrLf
        strSQL &= "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名かな, " & vbCrLf
        strSQL &= " Ｔ＿図書.登録番号," _
               & "Ｔ＿図書.別置記号," _
               & "Ｔ＿図書.保管場所," _
               & "Ｔ＿図書.帯出禁止フラグ," _
               & "Ｔ＿個人別読書実績.貸出年月日," _
               & "Ｔ＿個人別読書実績.選択, Ｔ＿図書.不明図書フラグ "

        Try
            '選択資料明細グリッドに積む


            oConnect.ConnectionString = Connection

            oDataAdapter = New System.Data.SqlClient.SqlDataAdapter(strSQL, oConnect)
            oDataAdapter.SelectCommand.CommandTimeout = 180
            ' Fill adds the rows to the 検索2 table of dtSet2, and tblSearch2 is then pointed at
            ' that table so the print handler reads the same rows.
            oDataAdapter.Fill(dtSet2, "検索2")
            tblSearch2 = dtSet2.Tables("検索2")

            If tblSearch2.Rows.Count > 0 Then
            Else
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            If oConnect Is Nothing = False Then
                oConnect.Close()
            End If

        Finally
            If oConnect Is Nothing = False Then
                oConnect.Close()
            End If
        End Try

    End Sub

    '印刷処理 
    Private Sub M_Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button1.Click

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        '◆ローカル変数定義
        Dim iCnt As Integer
        Dim iCnt2 As Integer
        Dim ii As Integer
        Dim strData As String
        Dim strData_H As String

        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        'ラベル数初期化
        iCnt = 0
        ii = 1

        '件数の確認
        If tblSearch2.Rows.Count = 0 Then
            MessageBox.Show("印刷する検索結果がありません。", "印刷エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
            Exit Sub
        End If

        strXml = "<?xml version='1.0' encoding='UTF-8'?><Kensaku_DATA>"
        ' The count element holds the row count followed by the 冊 suffix, for example "12冊" for 12
        ' rows.
        strXml += "<件数>" + CStr(tblSearch2.Rows.Count) + "冊</件数>"

        For iCnt2 = 0 To tblSearch2.Rows.Count - 1

            strXml += "<Kensaku>"

            If tblSearch2.Rows(iCnt2).Item(0) IsNot System.DBNull.Value Then
                strData = ""
                strData = CStr(tblSearch2.Rows(iCnt2).Item(0))
                ' XMLの特殊記号をエスケープする
                strData_H = CStr(tblSearch2.Rows(iCnt2).Item(0))
                strData_H = Replace(strData_H, "&", "&amp;")
                strData_H = Replace(strData_H, "<", "&lt;")
                strData_H = Replace(strData_H, ">", "&gt;")
                strData_H = Replace(strData_H, "'", "&apos;")
            Else
                strData_H = ""
            End If

            ' The title is cut to its first 36 characters after escaping. The author below is cut
            ' the same way, while the call number, shelving mark and location are written in full.
            strXml += "<書名>" + Mid(strData_H, 1, 36) + "</書名>"

            If tblSearch2.Rows(iCnt2).Item(1) IsNot System.DBNull.Value Then
                strData = ""
                strData = CStr(tblSearch2.Rows(iCnt2).Item(1))
                ' XMLの特殊記号をエスケープする
                strData_H = CStr(tblSearch2.Rows(iCnt2).Item(1))
                strData_H = Replace(strData_H, "&", "&amp;")
                strData_H = Replace(strData_H, "<", "&lt;")
                strData_H = Replace(strData_H, ">", "&gt;")
                strData_H = Replace(strData_H, "'", "&apos;")
            Else
                strData_H = ""
            End If
            strXml += "<著者名>" + Mid(strData_H, 1, 36) + "</著者名>"

            If tblSearch2.Rows(iCnt2).Item(8) IsNot System.DBNull.Value Then
                ' The registration number is numeric, so it is added without escaping.
                strXml += "<登録番号>" & tblSearch2.Rows(iCnt2).Item(8) & "</登録番号>"
            Else
                strXml += "<登録番号></登録番号>"
            End If

            If tblSearch2.Rows(iCnt2).Item(3) IsNot System.DBNull.Value Then
                strData = ""
                strData = CStr(tblSearch2.Rows(iCnt2).Item(3))
                ' XMLの特殊記号をエスケープする
                strData_H = CStr(tblSearch2.Rows(iCnt2).Item(3))
                strData_H = Replace(strData_H, "&", "&amp;")
                strData_H = Replace(strData_H, "<", "&lt;")
                strData_H = Replace(strData_H, ">", "&gt;")
                strData_H = Replace(strData_H, "'", "&apos;")
            Else
                strData_H = ""
            End If
            strXml += "<請求番号>" + strData_H + "</請求番号>"

            If tblSearch2.Rows(iCnt2).Item(5) IsNot System.DBNull.Value Then
                strData = ""
                strData = CStr(tblSearch2.Rows(iCnt2).Item(5))
                ' XMLの特殊記号をエスケープする
                strData_H = CStr(tblSearch2.Rows(iCnt2).Item(5))
                strData_H = Replace(strData_H, "&", "&amp;")
                strData_H = Replace(strData_H, "<", "&lt;")
                strData_H = Replace(strData_H, ">", "&gt;")
                strData_H = Replace(strData_H, "'", "&apos;")
            Else
                strData_H = ""
            End If
            strXml += "<別置記号>" + strData_H + "</別置記号>"

            If tblSearch2.Rows(iCnt2).Item(6) IsNot System.DBNull.Value Then
                strData = ""
                strData = CStr(tblSearch2.Rows(iCnt2).Item(6))
                ' XMLの特殊記号をエスケープする
                strData_H = CStr(tblSearch2.Rows(iCnt2).Item(6))
                strData_H = Replace(strData_H, "&", "&amp;")
                strData_H = Replace(strData_H, "<", "&lt;")
                strData_H = Replace(strData_H, ">", "&gt;")
                strData_H = Replace(strData_H, "'", "&apos;")
            Else
                strData_H = ""
            End If
            strXml += "<保管場所>" + strData_H + "</保管場所>"

            ' The status is chosen in a fixed order: no-loan flag first, then on loan, then
            ' missing, and available otherwise. A book that is on loan and also marked no-loan is
            ' printed as 禁帯出, with an empty return date.
            If tblSearch2.Rows(iCnt2).Item(7) = True Then    '帯出禁止フラグ
                strXml += "<貸出状況>禁帯出</貸出状況>"
                strXml += "<返却予定日></返却予定日>"
            ElseIf tblSearch2.Rows(iCnt2).Item(10) IsNot System.DBNull.Value Then    '貸出中フラグ
                strXml += "<貸出状況>貸出中</貸出状況>"
                If tblSearch2.Rows(iCnt2).Item(9) IsNot System.DBNull.Value Then
                    strXml += "<返却予定日>" & tblSearch2.Rows(iCnt2).Item(9) & "</返却予定日>"

                Else
                    strXml += "<返却予定日></返却予定日>"
                End If
            ElseIf tblSearch2.Rows(iCnt2).Item(11) = True Then    '不明図書フラグ
                strXml += "<貸出状況>不明</貸出状況>"
                strXml += "<返却予定日></返却予定日>"
            Else
                strXml += "<貸出状況>貸出可能</貸出状況>"
                strXml += "<返却予定日></返却予定日>"
            End If

            ' iCnt only counts the written records, and nothing in this method reads it
            ' afterwards.
            iCnt = iCnt + 1
            strXml += "</Kensaku>"

        Next iCnt2

        strXml += "</Kensaku_DATA>"

        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        ' LoadXml parses the whole string, so a malformed value makes it throw here before
        ' anything is saved.
        xmlDoc.LoadXml(strXml)

        ' &lt;などと基本エスケープが入ってしまうため保存し直す
        Try
            ' Only XmlException is caught, and then the message goes only to the console. Any
            ' other save error is not caught here.
            xmlDoc.Save(Application.StartupPath + "\Database\Kensaku2.xml ")
        Catch ex As System.Xml.XmlException
            Console.WriteLine(ex.Message)
        End Try


        '印刷プレビュー表示
        frm_14_SearchPre2.ShowDialog(Me)
        ' The wait cursor is restored only after the preview dialog closes, because ShowDialog
        ' blocks until then.
        Me.Cursor = System.Windows.Forms.Cursors.Arrow

    End Sub

End Class
