Imports System.Data.SqlClient
Imports System.Xml
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '接続文字列

    ''' <summary>
    ''' レコード件数の取得
    ''' </summary>
    Private Function getDataCount(ByVal sWhere As String) As Integer
        '接続用オブジェクト
        Dim oCon As New SqlConnection
        'コマンドオブジェクト
        Dim oCom As New SqlCommand

        ' Starts at zero, so the caller gets 0 from any path that fails before ExecuteScalar
        ' returns.
        getDataCount = 0

        Try
            ' The connection is opened before the inner Try, so a bad connection string or a
            ' failed Open goes to the outer Catch with its own titled message box rather than the
            ' inner one.
            oCon.ConnectionString = Connection
            oCon.Open()

            Try
                Dim sSQL As String
                ' SET LOCK_TIMEOUT 60000 makes the session wait at most 60 seconds (the value is
                ' in milliseconds) for a lock before SQL Server raises an error, which the inner
                ' Catch then handles. COUNT of 登録番号 counts only joined rows whose register number
                ' is not NULL.
                sSQL = "SET LOCK_TIMEOUT 60000 " & "SELECT COUNT(Ｔ＿図書.登録番号) AS REC_COUNT"
                sSQL += " FROM Ｔ＿図書"
                sSQL += " LEFT OUTER JOIN"
                sSQL += " Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
                ' WHERE is always emitted. A non-empty sWhere is spliced in as raw SQL and chained
                ' with AND, so the 除籍フラグ = 0 filter always ends the clause. For example, "書名 LIKE
                ' '%a%'" gives "WHERE 書名 LIKE '%a%' AND Ｔ＿図書.除籍フラグ = 0", while "" gives "WHERE
                ' Ｔ＿図書.除籍フラグ = 0". sWhere must therefore be a complete condition with no leading
                ' WHERE or AND.
                sSQL += " WHERE"

                If sWhere <> "" Then
                    sSQL += " " & sWhere
                    sSQL += " AND"
                End If

                sSQL += " Ｔ＿図書.除籍フラグ = 0"

                With oCom
                    .Connection = oCon
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    ' ExecuteScalar returns the single REC_COUNT value. It goes through its string
                    ' form before conversion to Integer.
                    getDataCount = CType(.ExecuteScalar.ToString, Integer)
                End With
            Catch ex As Exception
                ' The form name is appended to the error text to show where it came from. Each
                ' Close call is guarded by a State check, so the later Finally blocks can run the
                ' same cleanup again without closing twice.
                MessageBox.Show(ex.Message & Me.Name & ":")
                oCom.Dispose()
                If oCon.State <> ConnectionState.Closed Then
                    oCon.Close()
                End If
                oCon.Dispose()
            Finally
                ' Runs on success and on failure, so the command is released whether or not the
                ' query ran.
                oCom.Dispose()
            End Try


        Catch ex As Exception
            MessageBox.Show("レコード件数の取得に失敗しました。" & vbNewLine & ex.Message, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If oCon.State <> ConnectionState.Closed Then
                oCon.Close()
            End If
            oCon.Dispose()
        Finally
            ' Runs on every path, including after a Catch has already closed the connection; the
            ' State check keeps Close from being called on a closed connection.
            If oCon.State <> ConnectionState.Closed Then
                oCon.Close()
            End If
            oCon.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' レコードの取得件数の取得(全てのフィールドを取得する)
    ''' </summary>
    Private Function getData(ByVal sWhere As String) As Integer
        '接続用オブジェクト
        Dim oCon As New SqlConnection
        'コマンドオブジェクト
        Dim oCom As New SqlCommand
        ' Declared as Nothing outside the inner Try so that both the Catch and the Finally can
        ' tell whether ExecuteReader ever returned a reader.
        Dim reader As SqlDataReader = Nothing

        Try
            oCon.ConnectionString = Connection
            oCon.Open()
            Try
                Dim sSQL As String

                ' Selects every field, with ISNULL turning missing detail values into empty
                ' strings. Because of the LEFT OUTER JOIN, a book with no detail row still returns
                ' a row, with its ID column NULL.
                sSQL = "SELECT"
                sSQL += " Ｔ＿図書.登録番号 AS 登録番号,"
                sSQL += " Ｔ＿図書詳細.ID AS ID,"
                sSQL += " ISNULL(Ｔ＿図書詳細.書名,'') AS 書名,"
                sSQL += " ISNULL(Ｔ＿図書詳細.書名かな,'') AS 書名かな,"
                sSQL += " ISNULL(Ｔ＿図書詳細.著者名,'') AS 著者名,"
                sSQL += " ISNULL(Ｔ＿図書詳細.著者名かな,'') AS 著者名かな,"
                sSQL += " ISNULL(Ｔ＿図書詳細.叢書名等,'') AS 叢書名等,"
                sSQL += " ISNULL(Ｔ＿図書詳細.叢書名等かな,'') AS 叢書名等かな,"
                sSQL += " ISNULL(Ｔ＿図書詳細.出版社,'') AS 出版社,"
                sSQL += " ISNULL(Ｔ＿図書.保管場所,'') AS 保管場所,"
                sSQL += " ISNULL(Ｔ＿図書詳細.内容紹介,'') AS 内容紹介,"
                sSQL += " ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号,"
                sSQL += " ISNULL(Ｔ＿図書.分類記号,'') AS 分類記号"
                sSQL += " FROM Ｔ＿図書"
                sSQL += " LEFT OUTER JOIN Ｔ＿図書詳細"
                sSQL += " ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID"
                sSQL += " WHERE"
                ' The WHERE clause is built exactly as in getDataCount, with the caller's
                ' condition first and the 除籍フラグ filter last.
                If sWhere <> "" Then
                    sSQL += " " & sWhere
                    sSQL += " AND"
                End If
                sSQL += " Ｔ＿図書.除籍フラグ = 0"

                With oCom
                    .Connection = oCon
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    ' The result is the number of rows the reader yields; no column value is read.
                    ' Unlike getDataCount, rows with a NULL 登録番号 are also counted, and no lock
                    ' timeout is set.
                    reader = .ExecuteReader
                    ' Set only after the reader opens. If the query throws, the function returns
                    ' the Integer default of 0.
                    getData = 0
                    Do While reader.Read
                        getData += 1
                    Loop
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message & Me.Name & ":" & "getData")
                If Not reader Is Nothing Then
                    reader.Close()
                End If
                oCom.Dispose()
                If oCon.State <> ConnectionState.Closed Then
                    oCon.Close()
                End If
                oCon.Dispose()
            Finally
                ' The reader is closed before the command is disposed and before the outer Finally
                ' closes the connection, so the connection is no longer busy with an open reader.
                If Not reader Is Nothing Then
                    reader.Close()
                End If
                oCom.Dispose()

            End Try
        Catch ex As Exception
            ' ex.ToString adds the exception type and stack trace, where getDataCount shows only
            ' ex.Message.
            MessageBox.Show("レコードの取得に失敗しました。" & vbNewLine & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If oCon.State <> ConnectionState.Closed Then
                oCon.Close()
            End If
            oCon.Dispose()
        Finally
            If oCon.State <> ConnectionState.Closed Then
                oCon.Close()
            End If
            oCon.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Has no Handles clause. It shows the same controls as the grid-visible branch of
    ''' M_Button51_Click, but does not hide GroupBox1 or the sort combos and does not touch
    ''' txt_Syomei.
    ''' </summary>
    Private Sub M_Button52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Cnt As Integer = 0

        Panel5.Visible = False
        Panel1.Visible = True
        Panel2.Visible = True
        Panel3.Visible = True
        Panel6.Visible = True
        Panel4.Visible = True
        M_Bre.Visible = True
        M_Bdel.Visible = True
        M_Bsp.Visible = True
        Label4.Visible = False
        Label5.Visible = False
        Label8.Visible = False
        PictureBox4.Visible = False
        PictureBox3.Visible = False
        PictureBox1.Visible = False

    End Sub
    Private Sub M_Button51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button51.Click
        Dim Cnt As Integer = 0

        ' Acts as a back button. While the result grid is visible, it restores the input layout,
        ' hides the sort controls and empties and focuses the title box. Otherwise it closes and
        ' disposes the form.
        If Grid_Search.Visible = True Then
            Panel5.Visible = False
            Panel1.Visible = True
            Panel2.Visible = True
            Panel3.Visible = True
            Panel6.Visible = True
            Panel4.Visible = True
            M_Bre.Visible = True
            M_Bdel.Visible = True
            M_Bsp.Visible = True
            Label4.Visible = False
            Label5.Visible = False
            Label8.Visible = False
            PictureBox4.Visible = False
            PictureBox3.Visible = False
            PictureBox1.Visible = False
            GroupBox1.Visible = False
            cob_Narabi1.Visible = False
            cob_Narabi2.Visible = False
            cob_Narabi3.Visible = False
            txt_Syomei.Text = ""
            txt_Syomei.Focus()
        Else
            Me.Close()
            Me.Dispose()
        End If
        Back_Clear()

    End Sub
    Private Sub CreateComboItem(ByVal Obj As System.Windows.Forms.ComboBox)
        '----------------------------------------------------------------------------
        '  機能：コンボボックスにアイテムを作成する
        '
        '  引数：ARG1 - 設定対象コンボボックス
        '----------------------------------------------------------------------------

        'コンボボックスの設定
        Obj.Visible = True
        ' The order matters: index 0 is the blank "no key" choice, and but_Decision_Click reads
        ' items 1 to 3 of cob_Narabi1 as the complete list of sort keys.
        Obj.Items.Clear()
        Obj.Items.Add("")                   '空白をセット
        Obj.Items.Add("本のなまえ")
        Obj.Items.Add("かいたひと")
        Obj.Items.Add("ぶんるい")

        ' Leaves the blank entry selected and the box hidden.
        Obj.SelectedIndex = 0
        Obj.Visible = False
    End Sub
    Private Sub but_Decision_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Decision.Click

        Dim DataWriter As XmlTextWriter
        Dim IX12 As Integer
        Dim IX0 As Integer
        Dim IX1 As Integer
        Dim IX2 As Integer
        Dim YYY As String = ""
        Dim YYYY(2) As String
        Dim ZZZ(2) As String
        Dim CCC As Integer
        Dim sSQL As String

        ' YYYY receives the three key labels from cob_Narabi1 items 1 to 3, skipping the blank at
        ' index 0. ZZZ is cleared so it can collect the chosen keys.
        IX0 = 0
        Do While IX0 <= 2
            YYYY(IX0) = cob_Narabi1.Items(IX0 + 1)
            ZZZ(IX0) = ""
            IX0 += 1
        Loop

        ' ZZZ is packed with the non-blank choices in combo order, and IX1 ends as the last used
        ' index, or -1 if none was chosen. Example: combo1 blank, combo2 "かいたひと", combo3 "本のなまえ"
        ' gives ZZZ = {"かいたひと", "本のなまえ", ""} and IX1 = 1.
        IX1 = -1
        If cob_Narabi1.Text <> "" Then
            IX1 += 1
            ZZZ(IX1) = cob_Narabi1.Text
        End If
        If cob_Narabi2.Text <> "" Then
            IX1 += 1
            ZZZ(IX1) = cob_Narabi2.Text

        End If
        If cob_Narabi3.Text <> "" Then
            IX1 += 1
            ZZZ(IX1) = cob_Narabi3.Text
        End If
        ' IX2 counts the keys not chosen. Each chosen key is blanked out of YYYY and decrements
        ' IX2. A key chosen twice finds no second match, so IX2 drops once per distinct key. In
        ' the example, YYYY becomes {"", "", "ぶんるい"} and IX2 = 1.
        IX2 = 3
        IX0 = 0
        Do While IX0 <= IX1
            IX12 = 0
            Do While IX12 <= 2
                If ZZZ(IX0) = YYYY(IX12) Then
                    YYYY(IX12) = ""
                    IX2 = IX2 - 1
                    Exit Do
                End If
                IX12 += 1
            Loop
            IX0 += 1
        Loop

        ' Creates or overwrites KensakuFILENAME as UTF-8, indented by three spaces, under the root
        ' element localList1data.
        DataWriter = New XmlTextWriter(KensakuFILENAME, New System.Text.UTF8Encoding)
        With DataWriter
            .Formatting = System.Xml.Formatting.Indented
            .Indentation = 3
            .WriteStartElement("localList1data")
        End With

        ' Only when at least one key was chosen (IX2 below 3), each unchosen key is written as a
        ' Personal element holding its column name. The label mapping is 本のなまえ to 書名, かいたひと to 著者名
        ' and ぶんるい to 請求番号. In the example, only 請求番号 is written.
        If IX2 < 3 And IX2 >= 0 Then
            IX0 = 0
            Do While IX0 <= 2
                Select Case YYYY(IX0)
                    Case "本のなまえ"
                        YYY = "書名"
                    Case "かいたひと"
                        YYY = "著者名"
                    Case "ぶんるい"
                        YYY = "請求番号"
                    Case Else
                        YYY = ""
                End Select
                If YYY <> "" Then
                    DataWriter.WriteElementString("Personal", YYY)
                End If
                IX0 += 1
            Loop
        End If
        ' localList2data is opened inside localList1data, and the chosen keys are written as
        ' Personal1 in the order chosen. In the example these are 著者名 and then 書名.
        DataWriter.WriteStartElement("localList2data")
        If IX1 >= 0 Then
            IX0 = 0
            Do While IX0 <= IX1
                Select Case ZZZ(IX0)
                    Case "本のなまえ"
                        YYY = "書名"
                    Case "かいたひと"
                        YYY = "著者名"
                    Case "ぶんるい"
                        YYY = "請求番号"
                End Select
                DataWriter.WriteElementString("Personal1", YYY)
                IX0 += 1
            Loop
        End If

        With DataWriter
            ' Only localdata is ended explicitly. XmlTextWriter.Close then closes the still-open
            ' localList2data and localList1data elements before releasing the file.
            .WriteStartElement("localdata")
            .WriteElementString("LastUpdate", CStr(Date.Today) + " " + Date.Now.ToShortTimeString)
            .WriteEndElement()
            .Close()
        End With

        ' The file is complete and closed before SqlWhere builds the condition used to rebuild the
        ' editing grid.
        sSQL = SqlWhere()
        CreateGrid_editingList(sSQL)
    End Sub
    Private Sub Label6_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.MouseEnter
        ' Hovering sets nMouseForcus to 4 and highlights with argument 0; leaving resets through
        ' Back_Clear. The keyword panel and the text-box hover use argument 1 instead.
        nMouseForcus = 4
        Back_Set(0)
    End Sub
    Private Sub Label6_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.MouseLeave
        Back_Clear()
    End Sub
    Private Sub pl_Keyword_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Keyword.MouseEnter
        nMouseForcus = 4
        Back_Set(1)
    End Sub
    Private Sub pl_Keyword_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Keyword.MouseLeave
        Back_Clear()
    End Sub
    Private Sub txt_KeyWord_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_KeyWord.GotFocus
        ' Keyboard focus also records 4 in forcurs, besides the hover state.
        forcurs = 4
        nMouseForcus = 4
        Back_Set(0)

    End Sub
    Private Sub txt_KeyWord_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_KeyWord.MouseEnter
        nMouseForcus = 4
        Back_Set(1)
    End Sub
    Public Function Data_Check(ByVal In_Data As String) As String
        Dim IX1 As Long
        Dim str1 As String = ""
        Dim str2 As String = ""
        Dim rLen As Long

        ' Builds a LIKE pattern that matches the input's characters in order with anything between
        ' them. Each character is followed by %, and one % is put in front. For example, "abc"
        ' becomes "%a%b%c%", and an empty input gives "%". Any % or _ in the input is kept and
        ' acts as a wildcard.
        rLen = VB.Len(In_Data)
        IX1 = 1
        Do While IX1 <= rLen
            str1 = Mid(In_Data, CInt(IX1), 1) + "%"
            str2 = str2 + str1
            IX1 += 1
        Loop
        str2 = "%" + str2

        Return str2
    End Function
    Private Sub CreateNo()
        Dim SQLCmd As New SqlCommand
        Dim SQLRed As SqlDataReader = Nothing
        Dim SQLCnt As New SqlConnection
        Dim sSQL As String

        ' Only the first row of T＿基本情報 is read. If the table is empty, Read returns False,
        ' indexing the reader throws, and MsgBox shows the error while Label17 keeps its old text.
        sSQL = "SELECT  "
        sSQL &= "検索除外文字 "
        sSQL &= "FROM T＿基本情報"
        Try
            SQLCnt.ConnectionString = Connection
            SQLCmd.Connection = SQLCnt
            SQLCmd.CommandText = sSQL
            SQLCnt.Open()
            SQLRed = SQLCmd.ExecuteReader
            SQLRed.Read()
            Label17.Text = SQLRed("検索除外文字").ToString
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If SQLRed IsNot Nothing Then
                SQLRed.Close()
            End If
            If SQLCnt IsNot Nothing Then
                SQLCnt.Close()
            End If
        End Try
    End Sub

    Private Sub Grid_Search_CurrentCellChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged
        Dim g_ColNo As Integer
        Dim ii As Integer

        Me.Cursor = Cursors.WaitCursor
        ' With no results, the caption reads "none" and the handler returns before any row or
        ' column logic.
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "本のかず　-　[なし]"
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
        ii = Grid_Search.CurrentCell.RowNumber   '固定した行番号を保持する
        Grid_Search.Select(ii)                   'その行を選択する

        lastRow = ii
        ' The caption shows the 1-based row, the total and the row's first column. Format "#,###"
        ' adds thousands separators: row index 2 of 1250 gives "[ 3 / 1,250 ]".
        Grid_Search.CaptionText = "本のかず　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & _
                                                    Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(lastRow).Item(0)
        g_ColNo = Grid_Search.CurrentCell.ColumnNumber


        ' Action columns are found by counting from the end of the table. With 10 columns, column
        ' 5 is reservation and column 6 is detail. Reservation is handled only when Flg_Yoyaku is
        ' 1.
        If g_ColNo = tblSearch.Columns.Count - 5 Then '予約処理
            If Flg_Yoyaku = 1 Then
                ' Column 4 holds text containing an image file name. Zoom_1, Zoom_2 and Zoom_3
                ' refuse the reservation and move the current cell to column 1.
                If InStr(tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(4), "Zoom_3.bmp") > 0 Then
                    MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                    Exit Sub
                End If
                If InStr(tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(4), "Zoom_2.bmp") > 0 Then
                    MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                    Exit Sub
                End If
                If InStr(tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(4), "Zoom_1.bmp") > 0 Then
                    MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                    Exit Sub
                End If
                '帯出禁止
                If tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(6) > 0 Then
                    MessageBox.Show("この本は、帯出禁止のため予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                    Exit Sub
                End If
                ' The Zoom_4 case and all other rows open frm_Etc_Yoyaku modally in the same way,
                ' passing column 5 as the book ID.
                If InStr(tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(4), "Zoom_4.bmp") > 0 Then
                    Dim frmw2 As New frm_Etc_Yoyaku
                    frmw2.OwnerFormName = Me.Name
                    frmw2.txt_BookID = tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(5)
                    frmw2.lbl_BookCode.Text = "蔵書番号"
                    frmw2.lbl_BookCode1.Text = tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(5)
                    frmw2.ShowDialog()
                Else

                    Dim frmw2 As New frm_Etc_Yoyaku
                    frmw2.OwnerFormName = Me.Name
                    frmw2.txt_BookID = tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(5)
                    frmw2.lbl_BookCode.Text = "蔵書番号"
                    frmw2.lbl_BookCode1.Text = tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(5)
                    frmw2.ShowDialog()
                End If
            End If
        Else

            If g_ColNo = tblSearch.Columns.Count - 4 Then '書誌処理
                ' The book ID column depends on the mode: column 5 when Flg_Yoyaku is 1, otherwise
                ' column 4. The dialog is disposed after it closes.
                Dim frmw As New frm_Etc_BookID_Detail3 '書誌詳細

                frmw.OwnerFormName = Me.Name

                If Flg_Yoyaku = 1 Then
                    frmw.txt_BookID = tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(5)
                Else
                    frmw.txt_BookID = tblSearch.Rows.Item(Grid_Search.CurrentRowIndex).Item(4)
                End If
                frmw.ShowDialog()
                frmw.Dispose()
            Else
                Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            End If
        End If
        ' Set after this handler returns: Mono ignores a current cell set while it is still setting
        ' one, and a second click on the same icon cell would then raise no change.
        BeginInvoke(New MethodInvoker(Sub() Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 0)))
        ' Reached only on paths that did not exit early.
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Groups four condition strings (item name, From, To, join) with six per-field strings.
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
    ''' The first thirteen fields follow, by position, the thirteen columns that getData selects,
    ''' with TourokuNO held as a Double. Bunrui_S and Kasidasi_F come after them.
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
End Class
