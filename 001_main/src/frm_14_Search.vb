' Shows the library's book list in a DataGrid, lets the user page through it, and opens
' reservation or detail dialogs from image cells in a row. Load reads school settings from an XML
' file, derives the sort-file name from the master directory path, builds the empty table and then
' the column styles. Set_SQL uses tblStyle from CreateStyle, so it must run after it. Set_SQL
' queries the joined book tables through SqlDataAdapter, attaches a status image path to each row,
' and rebinds the grid to dtSet's 検索 table, which tblSearch then points to. The navigation buttons
' and the cell-change handler share that table, the 検索 binding position and lastRow, and use them
' to keep the caption's row counter current.
Imports System.Windows.Forms.DataGridTableStyle
Imports System.Xml
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridTextBoxColumn
Imports System.Windows.Forms.DataGrid
Imports System.Drawing.Color
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports M_Button
Imports System.Windows.Forms.Keys

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load stores the form here, so the property refers to the most recently loaded search form.
    ''' </summary>
    Public Shared Property frm_14_Search_Instance() As frm_14_Search
        'シングルトンの設定
        Get
            Return _frm_14_Search_Instance
        End Get
        Set(ByVal Value As frm_14_Search)
            _frm_14_Search_Instance = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading returns Id as it stands. Writing runs CInt first, so a non-numeric string throws
    ''' before Narabikae is reached.
    ''' </summary>
    Public Property txt_Narabi() As String
        Get
            Return Id
        End Get
        Set(ByVal value As String)
            Id = CInt(value)
            'DB並び変え
            Narabikae()

        End Set
    End Property

    ''' <summary>
    ''' The order matters: Strubg and KensakuFILENAME must be set before any sort query, CreateTable
    ''' must run before CreateStyle binds tblSearch, and Flg_Yoyaku must be read before CreateStyle
    ''' decides whether to add the reservation column.
    ''' </summary>
    Private Sub frm_14_Search_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frm_14_Search_Instance = Me

        ' When the settings file is absent, none of School_Mode, P_Flg, Strubg or Flg_Yoyaku is
        ' assigned here, and they keep whatever values they already had.
        If System.IO.File.Exists(School) = True Then
            Dim bln_Flg As Integer = 1
            Dim MIXED As XmlTextReader = New XmlTextReader(School)
            Do While MIXED.Read
                Dim hoge As String = MIXED.LocalName
                Select Case hoge
                    Case "Mode"
                        School_Mode = MIXED.ReadString
                End Select
                If MIXED.LocalName = "Flg_Print" Then
                    P_Flg = MIXED.ReadString
                End If
                If MIXED.LocalName = "UseMstDir" Then
                    Strubg = MIXED.ReadString
                End If
                If MIXED.LocalName = "Flg_Yoyaku" Then
                    Flg_Yoyaku = MIXED.ReadString
                End If
            Loop
            MIXED.Close()

        End If

        '学校パス
        Dim Str As Object = Split(Strubg, "\")
        ' The third backslash-separated segment becomes the school folder name. For example,
        ' "C:\Data\School1\Mst" splits into "C:", "Data", "School1", "Mst", which gives "School1".
        ' A path with fewer than three segments makes Str(2) throw.
        Strubg = Str(2)
        Cn.ConnectionString = Connection
        ' Connection is read back from Cn, so later code uses the string as Cn reports it.
        Connection = Cn.ConnectionString

        ' Continuing the example, this gives "School1NarabikaeKensaku.xml". That has no directory
        ' part, so it is resolved against the process's current directory.
        KensakuFILENAME = Strubg & "NarabikaeKensaku.xml"

        '--------------------

        ImagePath = Application.StartupPath & "\Images\"
        ImagePath2 = Application.StartupPath & "\Images\"

        'ローカルメッセージの取得
        Local_Msg_Set()

        'データテーブルの作成
        Call CreateTable()

        '表示テーブルスタイル
        Call CreateStyle()

        If tblSearch.Rows.Count = 0 Then
        Else
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Dim r As Integer = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(r)
            lastRow = r

        End If
        txt_start1.Visible = False
        txt_start2.Visible = False
        txt_start3.Visible = False
        cob_start1.Visible = False
        cob_start2.Visible = False
        cob_start3.Visible = False
        lbl_3.Visible = False
        lbl_4.Visible = False
        lbl_6.Visible = False
        lbl_start.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False

        'キープレビューの有効化
        KeyPreview = True

        '---スクロールバーのサイズをWindows 設定の大きさに連動させる
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth

        ' The button is shown only when the Flg_Print setting is 1. Otherwise it keeps its
        ' designer visibility.
        If P_Flg = 1 Then
            M_Button1.Visible = True
        End If


    End Sub
    ''' <summary>
    ''' Runs on every cell move, including moves the code makes itself, so it also refreshes the
    ''' caption after the BeginInvoke reset below.
    ''' </summary>
    Private Sub Grid_Search_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged

        Me.Cursor = Cursors.WaitCursor
        If tblSearch.Rows.Count = 0 Then

            Grid_Search.CaptionText = "蔵書数　-　"

        Else
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Dim r As Integer = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(r)
            lastRow = r
            ' The counter is one-based and uses thousands separators. For current row index 1233
            ' in a 5,678-row table, the caption reads "[ 1,234 / 5,678 ] " followed by the row's
            ' 書名.
            Grid_Search.CaptionText = "蔵書数　-　[ " & Microsoft.VisualBasic.Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Microsoft.VisualBasic.Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(lastRow).Item(0))

            Select Case Grid_Search.CurrentCell.ColumnNumber
                ' The case values come from the bound table's width. With the eight columns that
                ' Set_SQL loads, Count - 4 is 4 and Count - 3 is 5. These are the grid positions
                ' of the 予約 and 詳細 image columns when Flg_Yoyaku is 1.
                Case tblSearch.Columns.Count - 4

                    '予約クリック

                    If Flg_Yoyaku = 1 Then
                        ' In the table Set_SQL loads, item 4 holds the status image path. A path
                        ' naming Zoom_3, Zoom_2 or Zoom_1 refuses the reservation and moves the
                        ' cell to column 1 before returning.
                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_3.bmp") > 0 Then
                            MessageBox.Show("予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        End If

                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_2.bmp") > 0 Then
                            MessageBox.Show("予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        End If

                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_1.bmp") > 0 Then
                            MessageBox.Show("予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub
                        End If

                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4), "Zoom_4.bmp") > 0 Then
                            ' For a Zoom_4.bmp row, the dialog opens only when item 4 compares
                            ' greater than item 5. Otherwise the click does nothing.
                            If tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4) > tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5) Then
                                With New frm_Etc_Yoyaku                                    'クラス名
                                    .OwnerFormName = Me.Name                               'フォーム名
                                    .txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                                    .lbl_BookCode.Text = "蔵書番号"
                                    .lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                                    .ShowDialog()
                                End With
                            Else

                            End If

                        Else
                            ' Any other status image, such as Zoom.bmp, opens the reservation
                            ' dialog directly with item 6, the book ID, as the key.
                            With New frm_Etc_Yoyaku                                    'クラス名
                                .OwnerFormName = Me.Name                               'フォーム名
                                .txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                                .lbl_BookCode.Text = "蔵書番号"
                                .lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                                .ShowDialog()
                            End With

                        End If
                    End If

                Case tblSearch.Columns.Count - 3

                    '詳細クリック

                    With New frm_Etc_BookID_Detail                         'クラス名
                        .OwnerFormName = Me.Name                           'フォーム名
                        ' The detail dialog's key is item 6 when reservations are on and item 5
                        ' otherwise. The dialog is disposed as soon as it closes.
                        If Flg_Yoyaku = 1 Then
                            .txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(6)
                        Else
                            .txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                        End If
                        .ShowDialog()
                        .Dispose()
                    End With

                Case Else

                    Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)

            End Select

            ' Moving the current cell back to column 0 lets a second click on the same icon cell
            ' count as a cell change and raise this event again. It is set after this handler
            ' returns (Mono ignores a current cell set while it is still setting one), and then
            ' runs this handler through the Case Else path.
            BeginInvoke(New MethodInvoker(Sub() Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 0)))
        End If

        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
        Close()
    End Sub

    Private Sub but_first_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_first.Click

        Me.Cursor = Cursors.WaitCursor

        If tblSearch.Rows.Count = 0 Then
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' The old position is kept so that its row highlight can be cleared after the move.
        Dim PosValue As Integer = Me.BindingContext(dtSet, "検索").Position
        Me.BindingContext(dtSet, "検索").Position = 0

        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(PosValue)

        Dim i As Integer = 0
        ' The caption is always built for row 0 here, because the position was just set to 0.
        Grid_Search.CaptionText = "蔵書数　-　[ " & Microsoft.VisualBasic.Format(i + 1, "#,###") & " / " & Microsoft.VisualBasic.Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(i).Item(0))

        DisPosition()
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub but_proceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_proceed.Click

        If tblSearch.Rows.Count = 0 Then Exit Sub
        ' CurrencyManager clamps Position to the row range. On the first row, -1 becomes 0, so row
        ' 0 stays selected and UnSelect clears row 1.
        Me.BindingContext(dtSet, "検索").Position = Me.BindingContext(dtSet, "検索").Position - 1

        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        '選択された行を未選択に
        Grid_Search.UnSelect(Me.BindingContext(dtSet, "検索").Position + 1)
        Dim i As Integer = Me.BindingContext(dtSet, "検索").Position
        Grid_Search.CaptionText = "蔵書数　-　[ " & Microsoft.VisualBasic.Format(i + 1, "#,###") & " / " & Microsoft.VisualBasic.Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(i).Item(0))
        DisPosition()
    End Sub

    Private Sub but_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Next.Click
        If tblSearch.Rows.Count = 0 Then Exit Sub
        ' On the last row of a 50-row table, 50 clamps back to 49. Row 49 stays selected, and
        ' UnSelect clears row 48.
        Me.BindingContext(dtSet, "検索").Position = Me.BindingContext(dtSet, "検索").Position + 1
        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        '選択された行を未選択に
        Grid_Search.UnSelect(Me.BindingContext(dtSet, "検索").Position - 1)
        Dim i As Integer = Me.BindingContext(dtSet, "検索").Position
        Grid_Search.CaptionText = "蔵書数　-　[ " & Microsoft.VisualBasic.Format(i + 1, "#,###") & " / " & Microsoft.VisualBasic.Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(i).Item(0))

        DisPosition()
    End Sub

    Private Sub but_last_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_last.Click
        If tblSearch.Rows.Count = 0 Then Exit Sub
        Dim PosValue As Integer = Me.BindingContext(dtSet, "検索").Position
        ' Setting Count (for example 50) clamps to the last index, 49, so the caption shows "[ 50
        ' / 50 ]".
        Me.BindingContext(dtSet, "検索").Position = tblSearch.Rows.Count
        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(PosValue)

        Dim i As Integer = Me.BindingContext(dtSet, "検索").Position
        Grid_Search.CaptionText = "蔵書数　-　[ " & Microsoft.VisualBasic.Format(i + 1, "#,###") & " / " & Microsoft.VisualBasic.Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(i).Item(0))
        DisPosition()
    End Sub

    Private Sub DisPosition()
        Dim lngRecordCount As Integer '全レコードカウント
        Dim lngCurRec As Integer     '現在レコードの行数（表示用レコード番号=行番号+1）
        lngCurRec = Grid_Search.CurrentCell.RowNumber + 1
        lngCurRec = Grid_Search.CurrentCell.RowNumber
    End Sub

    ''' <summary>
    ''' Builds the empty ten-column schema that the grid is first bound to. Set_SQL later replaces
    ''' tblSearch with the query's table, where item 4 is 詳細, item 5 is 予約 and item 6 is ID, so the
    ''' index comments here do not match rows loaded by Set_SQL.
    ''' </summary>
    Private Sub CreateTable()
        'データテーブル
        tblSearch.Clear()
        tblSearch.Columns.Clear()
        tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))                  '0
        tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))                '1
        tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))                '2
        tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))              '3
        tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))                  '4
        tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(Long)))            '5
        tblSearch.Columns.Add(New DataColumn("予約", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))                      '8
        tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))              '9

    End Sub

    ''' <summary>
    ''' Column styles are matched to table columns by MappingName, so a query column without a style
    ''' here is not drawn. Examples are ID and 帯出禁止カウント.
    ''' </summary>
    Private Sub CreateStyle()
        Dim tscTitle As DataGridTextAlignColumn                         '書名
        Dim tscAuthor As DataGridTextAlignColumn                        '著者名
        Dim tscPublisher As DataGridTextAlignColumn                     '出版社
        Dim tscStatus As DataGridTextAlignColumn                        '請求番号

        'データグリッドビュー用テーブルスタイルの設定
        tblStyle = New DataGridTableStyle
        Grid_Search.TableStyles.Add(tblStyle)
        tblStyle.PreferredRowHeight = 30                             '行の高さを少し高くして（初期値21）
        tblStyle.RowHeadersVisible = True
        tblStyle.AllowSorting = False

        ''VCテーブル設定(Key=0 タイトル)
        tscTitle = New DataGridTextAlignColumn
        tscTitle.HeaderText = LOCAL_MSG(2)
        tscTitle.MappingName = "書名"
        tscTitle.Width = 280
        tscTitle.NullText = ""
        tscTitle.Alignment = HorizontalAlignment.Center
        tscTitle.TextAlign = HorizontalAlignment.Left         '列の文字列を左よせにする
        tscTitle.TextBox.BackColor = Grid_Search.SelectionBackColor
        tscTitle.TextBox.ImeMode = ImeMode.Hiragana
        tscTitle.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(tscTitle)

        ''VCテーブル設定(Key=1 著者名)
        tscAuthor = New DataGridTextAlignColumn
        tscAuthor.HeaderText = LOCAL_MSG(3)
        tscAuthor.MappingName = "著者名"
        tscAuthor.Width = 220
        tscAuthor.NullText = ""
        tscAuthor.Alignment = HorizontalAlignment.Center
        tscAuthor.TextAlign = HorizontalAlignment.Left         '列の文字列を左よせにする
        tscAuthor.TextBox.BackColor = Grid_Search.SelectionBackColor
        tscAuthor.TextBox.ImeMode = ImeMode.Hiragana
        tscAuthor.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(tscAuthor)

        ''VCテーブル設定(Key=2 出版社)
        tscPublisher = New DataGridTextAlignColumn
        tscPublisher.HeaderText = LOCAL_MSG(4)
        tscPublisher.MappingName = "出版社"
        tscPublisher.Width = 160
        tscPublisher.NullText = ""
        tscPublisher.Alignment = HorizontalAlignment.Center
        tscPublisher.TextAlign = HorizontalAlignment.Left         '列の文字列を左よせにする
        tscPublisher.TextBox.BackColor = Grid_Search.SelectionBackColor
        tscPublisher.TextBox.ImeMode = ImeMode.Hiragana
        tscPublisher.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(tscPublisher)

        'VCテーブル設定(Key=3 請求記号)
        tscStatus = New DataGridTextAlignColumn
        tscStatus.HeaderText = "請求番号"
        tscStatus.MappingName = "請求番号"
        tscStatus.Width = 100
        tscStatus.NullText = ""
        tscStatus.Alignment = HorizontalAlignment.Center
        tscStatus.TextAlign = HorizontalAlignment.Left         '列の文字列を左よせにする
        tscStatus.TextBox.BackColor = Grid_Search.SelectionBackColor
        tscStatus.TextBox.ImeMode = ImeMode.Hiragana
        tscStatus.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(tscStatus)

        ' The 予約 column exists only when reservations are enabled. Without it, 詳細 moves from grid
        ' column 5 to column 4.
        If Flg_Yoyaku = 1 Then
            'VCテーブル設定(Key=9 予約)
            Dim ccstYoyaku As New DataGridImageTextBoxColumn
            ccstYoyaku.HeaderText = LOCAL_MSG(5)
            ccstYoyaku.MappingName = "予約"
            ccstYoyaku.Alignment = HorizontalAlignment.Center
            ccstYoyaku.Width = 90
            tblStyle.GridColumnStyles.Add(ccstYoyaku)
        End If

        Dim ccstDetail As New DataGridImageTextBoxColumn
        ccstDetail.HeaderText = LOCAL_MSG(6)
        ccstDetail.MappingName = "詳細"
        ccstDetail.Alignment = HorizontalAlignment.Center
        ccstDetail.Width = 90
        tblStyle.GridColumnStyles.Add(ccstDetail)


        tblStyle.AlternatingBackColor = Lavender
        tblStyle.GridLineColor = SlateGray

        Grid_Search.DataSource = tblSearch
        Grid_Search.CaptionVisible = True
        Grid_Search.GridLineColor = SlateGray
        Grid_Search.TableStyles(0).RowHeaderWidth = 25    '行ヘッダーの幅
        Grid_Search.TableStyles(0).AllowSorting = False
        'ドラッグ＆ドロップを無効にする
        Grid_Search.AllowDrop = False
        'セルは編集不可にする
        Grid_Search.ReadOnly = True
        '行を追加できないようにする
        Dim cm As CurrencyManager = CType(Me.BindingContext(Grid_Search.DataSource), CurrencyManager)
        Dim dv As DataView = CType(cm.List, DataView)
        dv.AllowNew = False

    End Sub

    ''' <summary>
    ''' Reloads every row from the database and rebinds the grid. Any existing ORDER BY comes only
    ''' from the per-school sort file.
    ''' </summary>
    Private Sub Set_SQL()

        oConn.ConnectionString = Connection

        ' After the first call, tblSearch is dtSet's 検索 table. Clearing it here keeps the Fill
        ' below from adding rows on top of the previous results.
        If tblSearch.Rows.Count > 0 Then tblSearch.Rows.Clear()

        ' Doubling apostrophes keeps the folder path valid inside the quoted SQL literals. For
        ' example, C:\Bob's\Images\ becomes C:\Bob''s\Images\.
        Dim SqlImagePath As String = Replace(ImagePath, "'", "''")

        strSQL = "SELECT Ｔ＿図書詳細.書名, " & vbNewLine                                           '０
        strSQL += "Ｔ＿図書詳細.著者名, " & vbNewLine                                               '１
        strSQL += "Ｔ＿図書詳細.出版社, " & vbNewLine                                               '２
        strSQL += "Ｑ＿貸出可能冊数2.請求番号, " & vbNewLine                                       '３
        ' The nested IIF picks the first matching status image. For example, with 貸出可能冊数=0,
        ' 帯出禁止カウント=0, 蔵書数=2 and 貸出冊数=2, the third test matches and gives Zoom_4.bmp. With all
        ' counts 0 and both flags 0, every test fails and it also ends at Zoom_4.bmp.
        strSQL += "(IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数=0 AND Ｑ＿貸出可能冊数2.帯出禁止カウント>0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.蔵書数>1 AND Ｑ＿貸出可能冊数2.貸出冊数>0,'" & SqlImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.帯出禁止カウント>0 ,'" & SqlImagePath & "Zoom.bmp','" & SqlImagePath & "Zoom_4.bmp')))))))) AS 詳細, " & vbNewLine  '４
        ' Every row gets the same 予約 image path. Only 詳細 varies per row.
        strSQL += "('" & SqlImagePath & "Zoom.jpg') AS 予約, " & vbNewLine                            '５
        strSQL += "Ｔ＿図書詳細.ID, " & vbNewLine                                                  '６
        strSQL += "Ｑ＿貸出可能冊数2.帯出禁止カウント "
        strSQL += "FROM (Ｔ＿図書 " & vbNewLine
        strSQL += "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbNewLine
        strSQL += "INNER JOIN Ｑ＿貸出可能冊数2 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数2.ID " & vbNewLine
        ' Grouping on every selected expression collapses rows with identical values. The status
        ' IIF must be repeated exactly here, because a non-aggregated select expression has to
        ' appear in GROUP BY.
        strSQL += "GROUP BY "
        strSQL += "Ｔ＿図書詳細.書名, " & vbNewLine
        strSQL += "Ｔ＿図書詳細.著者名, " & vbNewLine
        strSQL += "Ｔ＿図書詳細.出版社, " & vbNewLine
        strSQL += "Ｑ＿貸出可能冊数2.請求番号, " & vbNewLine
        strSQL += "(IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数=0 AND Ｑ＿貸出可能冊数2.帯出禁止カウント>0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.蔵書数>1 AND Ｑ＿貸出可能冊数2.貸出冊数>0,'" & SqlImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数2.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数2.帯出禁止カウント>0 ,'" & SqlImagePath & "Zoom.bmp','" & SqlImagePath & "Zoom_4.bmp')))))))), " & vbNewLine
        strSQL += "Ｔ＿図書詳細.ID, " & vbNewLine
        strSQL += "Ｑ＿貸出可能冊数2.帯出禁止カウント, "
        ' The kana columns are grouped but not selected, so an ORDER BY from the sort file can use
        ' them in this grouped query.
        strSQL += "Ｔ＿図書詳細.書名かな, " & vbNewLine
        strSQL += "Ｔ＿図書詳細.著者名かな " & vbNewLine

        ' Without the sort file, no ORDER BY is added, and row order is whatever the server
        ' returns.
        If System.IO.File.Exists(KensakuFILENAME) = True Then
            Dim bln_Flg As Integer = 1
            Dim oBuilder As New SqlCommandBuilder
            Dim MIXED As XmlTextReader = New XmlTextReader(KensakuFILENAME)
            Do While MIXED.Read
                Dim hoge As String = MIXED.LocalName
                Dim Grid_Flg As String
                Select Case hoge
                    Case "Personal1"
                        ' QuoteIdentifier brackets each name. For example, two Personal1 entries,
                        ' 書名かな then 著者名かな, give "ORDER BY Ｔ＿図書詳細.[書名かな],Ｔ＿図書詳細.[著者名かな]". A name
                        ' that is not in the GROUP BY list makes the query fail.
                        Grid_Flg = oBuilder.QuoteIdentifier(MIXED.ReadString)
                        If bln_Flg = 1 Then
                            strSQL += "ORDER BY Ｔ＿図書詳細." & Grid_Flg
                            bln_Flg = bln_Flg + 1
                        Else
                            strSQL += ",Ｔ＿図書詳細." & Grid_Flg
                            bln_Flg = bln_Flg + 1
                        End If
                End Select

            Loop
            MIXED.Close()
        End If

        ' The style applies only to a bound table whose name equals its MappingName, so it is
        ' renamed to match the table that Fill creates.
        tblStyle.MappingName = "検索"
        oDa = New SqlDataAdapter(strSQL, oConn)
        ' The timeout is raised to 180 seconds because the grouped query over all books can run
        ' longer than the default.
        oDa.SelectCommand.CommandTimeout = 180
        oDa.Fill(dtSet, "検索")
        ' tblSearch is repointed to the filled table, so the row counts, captions and item indexes
        ' used elsewhere refer to the query's column layout.
        tblSearch = dtSet.Tables("検索")
        Grid_Search.SetDataBinding(dtSet, "検索")
    End Sub

End Class
