' Shows a maximized library-book search form whose grid lists title, author, publisher and
' per-book status images, and reacts to clicks on the image columns. Load reads the School
' settings XML, builds the grid table and styles in that order, and hides the start inputs.
' Set_SQL later fills the dataset table "検索" from SQL Server, sorting by columns listed in
' NarabikaeKensaku.xml. The navigation buttons and the cell-change handler share tblSearch,
' lastRow and the BindingContext(dtSet, "検索") position. Clicking a status cell opens a reservation
' or a detail dialog for the row's book ID.
Option Strict Off
Option Explicit On 
Imports System.Windows.Forms.DataGrid
Imports System.Drawing
Imports M_Button
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    '**************************************************************
    '*                         宣言部                             *
    '**************************************************************
    '--- DBのパスを宣言

    '--- ＤＢオープン関連
    '多言語対応

    Public Shared Property frm_13_Search_Instance() As frm_13_Search
        Get
            ' Backed by a shared field, so every instance sees the same value: the form whose Load
            ' handler ran most recently, because Load assigns Me.
            Return _frm_13_Search_Instance
        End Get
        Set(ByVal Value As frm_13_Search)
            _frm_13_Search_Instance = Value
        End Set
    End Property

    '**************************************************************
    '*                     フォームLoad時の処理                   *
    '**************************************************************
    Private Sub frm_13_Search_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '--- インスタンスに自身のフォームを指定する
        frm_13_Search_Instance = Me

        ' The settings file is optional. When it is missing, School_Mode, Strubg and Flg_Yoyaku
        ' keep whatever values they held before Load ran.
        If System.IO.File.Exists(School) Then
            Dim n As Integer = 1
            Dim strWork01 As String
            Dim Xmltxtrd As New System.Xml.XmlTextReader(School)
            ' Clearing the resolver stops the reader from fetching external resources that the
            ' settings file refers to.
            Xmltxtrd.XmlResolver = Nothing
            Try
            ' Walks every node. ReadString consumes an element's text and advances the reader, and
            ' if an element appears more than once, the last occurrence wins.
            While (Xmltxtrd.Read())
                strWork01 = Xmltxtrd.LocalName
                Select Case strWork01
                    Case "Mode"
                        School_Mode = Xmltxtrd.ReadString
                End Select

                If Xmltxtrd.LocalName = "UseMstDir" Then
                    Strubg = Xmltxtrd.ReadString
                End If
                ' Flg_Yoyaku must be read before CreateStyle, which adds the reservation column
                ' only when it equals 1, and the cell-change handler also branches on it.
                If Xmltxtrd.LocalName = "Flg_Yoyaku" Then
                    Flg_Yoyaku = Xmltxtrd.ReadString
                End If

            End While
            Finally
                ' Runs even when malformed XML throws inside Read, so the file handle is released
                ' before the exception leaves Load.
                Xmltxtrd.Close()
            End Try
        End If

        ' Strubg is used as a folder prefix, so it must end with a path separator. For example,
        ' C:\Lib\ gives C:\Lib\NarabikaeKensaku.xml.
        Connection = MC.Str.GetServerConnection()
        KensakuFILENAME = Strubg & "NarabikaeKensaku.xml"
        ' Set_SQL embeds ImagePath in the status-image paths that the query returns, so those
        ' paths point into the Images folder beside the executable.
        ImagePath = Application.StartupPath & "\Images\"
        ImagePath2 = Application.StartupPath & "\Images\"
        '**************************************************************
        '*  多言語対応：ラベル表示設定                                *
        '**************************************************************
        Call Local_Msg_Set()
        '--- データセットのテーブル作成（データグリッド用）
        CreateTable()

        '--- データグリッドのセルの表示設定
        CreateStyle()

        '--- データグリッドの行数を判定
        If tblSearch.Rows.Count = 0 Then
        Else
            '--- データグリッドの選択行を反転
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            '--- 選択行の位置情報を保持
            Dim nCurRow As Integer = Grid_Search.CurrentCell.RowNumber
            '--- 選択された行、列を取得
            Grid_Search.Select(nCurRow)
            ' lastRow records the selected row, which the cell-change handler later uses to pick
            ' the title shown in the caption.
            lastRow = nCurRow
        End If
        ' The start-value text boxes, combo boxes, labels and panels all begin hidden.
        txt_start1.Visible = False
        txt_start2.Visible = False
        txt_start3.Visible = False

        '--- コンボボックスの非表示
        cob_start1.Visible = False
        cob_start2.Visible = False
        cob_start3.Visible = False

        '--- ラベルの非表示
        lbl_3.Visible = False
        lbl_4.Visible = False
        lbl_6.Visible = False
        lbl_start.Visible = False

        '--- パネルの非表示
        Panel1.Visible = False
        Panel2.Visible = False


        '**************************************************************
        '*  キー操作を無効化（ファンクションキーを別の動作にする）    *
        '**************************************************************
        KeyPreview = True

        '**************************************************************
        '*  フォーム最大化　                                          *
        '**************************************************************
        Me.WindowState = FormWindowState.Maximized

    End Sub
    Public Property txt_Narabi() As String
        Get
            ' Reads the shared Id value that the setter stores.
            Return Id
        End Get
        Set(ByVal Value As String)
            ' Every assignment stores the value and immediately calls Narabikae, even when the new
            ' value equals the old one.
            Id = Value
            Narabikae()
        End Set
    End Property
    'セル情報を取得するためのイベント********************
    Private Sub Grid_Search_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged
        'クリック状態　ウエイト追加　2009.03.02
        Me.Cursor = Cursors.WaitCursor
        '--- データグリッドに該当行が存在していない場合
        If tblSearch.Rows.Count = 0 Then
            ' With no rows there is no current cell to read, so only the empty caption is shown.
            Grid_Search.CaptionText = "本のかず　-　[なし]"
        Else
            'マウスカーソルの移動にて、選択スタイル変更2009_02_19
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            '--- 選択行の位置情報を保持
            Dim nCurRow As Integer = Grid_Search.CurrentCell.RowNumber
            '--- 選択された行、列を取得
            Grid_Search.Select(nCurRow)
            lastRow = nCurRow
            ' Builds "position / total" plus the row's first column. For example, row index 1233
            ' of 5000 gives "[ 1,234 / 5,000 ]" followed by that row's title.
            Grid_Search.CaptionText = "本のかず　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & _
                                      Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(lastRow).Item(0)
            '--- 選択されたカラムのインデックス値 セル
            Dim CellIndex As Integer = Grid_Search.CurrentCell.ColumnNumber
            ' CellIndex is the grid's display column, not a table column index. The two cases
            ' compare it with positions counted back from the table's column count. With a
            ' 7-column table, Count - 4 = 3 and Count - 3 = 4.
            Select Case CellIndex
                ' When Flg_Yoyaku is not 1 this case becomes -1, which no column number equals, so
                ' the reservation branch can never run.
                Case IIf(Flg_Yoyaku = 1, tblSearch.Columns.Count - 4, -1)
                    ' Item(3) holds the status image path (詳細 in the query's select order). Paths
                    ' containing Zoom_3, Zoom_2 or Zoom_1 are refused with an error message.
                    If (InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_3.bmp")) > 0 Then
                        MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Assigning CurrentCell raises CurrentCellChanged again. That nested run
                        ' lands in Case Else, moves to column 0 and restores the arrow cursor
                        ' before this Exit Sub returns.
                        Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                        Exit Sub
                    ElseIf (InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_2.bmp")) > 0 Then
                        MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                        Exit Sub
                    ElseIf (InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_1.bmp")) > 0 Then
                        MessageBox.Show("よやくできません。", "よやくエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                        Exit Sub
                    ElseIf (InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_4.bmp")) > 0 Then
                        ' For the Zoom_4 image, the reservation dialog opens only if Item(3)
                        ' compares greater than Item(4). The comparison is late-bound because
                        ' Option Strict is Off.
                        If tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3) > tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4) Then
                            ' Item(5) is the row's ID in the query's select order. It is passed
                            ' both as the book ID and as the code label's text.
                            Dim WidShosai As New frm_Etc_Yoyaku
                            WidShosai.OwnerFormName = Name
                            WidShosai.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                            WidShosai.lbl_BookCode.Text = "蔵書番号"
                            WidShosai.lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                            WidShosai.ShowDialog()
                        End If
                    Else
                        ' Any other image, such as the plain Zoom.bmp, opens the reservation
                        ' dialog without further checks.
                        Dim WidShosai As New frm_Etc_Yoyaku
                        WidShosai.OwnerFormName = Name
                        WidShosai.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                        WidShosai.lbl_BookCode.Text = "蔵書番号"
                        WidShosai.lbl_BookCode1.Text = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                        WidShosai.ShowDialog()
                    End If
                ' The detail column sits one position to the right of the reservation column's
                ' slot.
                Case tblSearch.Columns.Count - 3
                    Dim WidShosai As New frm_Etc_BookID_Detail3
                    WidShosai.StartPosition = FormStartPosition.CenterScreen
                    WidShosai.OwnerFormName = Name
                    ' Which item holds the book ID depends on Flg_Yoyaku: Item(5) when it is 1,
                    ' Item(4) otherwise.
                    If Flg_Yoyaku = 1 Then
                        WidShosai.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                    Else
                        WidShosai.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4)
                    End If
                    WidShosai.ShowDialog()
                Case Else
                    Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
                    End Select
            ' Always moves focus back to column 0 of the same row. The resulting nested
            ' CurrentCellChanged matches no dialog case, so no dialog reopens.
            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 0)
        End If
        'クリック状態　ウエイト追加　2009.03.02
        Me.Cursor = Cursors.Arrow
    End Sub

    '**************************************************************
    '*        閉じるボタン Click時の処理                          *
    '**************************************************************
    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click

        Me.Close()

    End Sub


    '***************************************************************
    '*        最初へ ボタン Click時の処理                          *
    '***************************************************************
    '--- BindingContext プロパティは実行時のみ設定できるため、
    '    プロパティウィンドウには表示されない。
    Private Sub but_first_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_first.Click
        'クリック状態　ウエイト追加　2009.03.02
        ' With no rows there is no position to move to.
        If tblSearch.Rows.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Remembers the old position so that its row highlight can be cleared after the jump. For
        ' example, moving from 5 to 0 selects row 0 and unselects row 5.
        Dim old_pos As Integer = BindingContext(dtSet, "検索").Position
        BindingContext(dtSet, "検索").Position = 0
        Grid_Search.Select(BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(old_pos)
        Dim newPos As Integer = 0
        ' newPos is fixed at 0 because the position was just set to 0.
        Grid_Search.CaptionText = "本のかず　-　[ " & Format(newPos + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(newPos).Item(0)
        DisPosition()
        'クリック状態　ウエイト追加　2009.03.02
        Me.Cursor = Cursors.Arrow
    End Sub

    '***************************************************************
    '*        前へ ボタン Click時の処理                            *
    '***************************************************************
    '--- BindingContext プロパティは実行時のみ設定できるため、
    '    プロパティウィンドウには表示されない。
    Private Sub but_proceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_proceed.Click
        If tblSearch.Rows.Count = 0 Then Exit Sub
        ' CurrencyManager clamps Position to the list range, so at row 0 the position stays 0 and
        ' the UnSelect call targets row 1.
        BindingContext(dtSet, "検索").Position -= 1
        Grid_Search.Select(BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(BindingContext(dtSet, "検索").Position + 1)
        Dim newPos As Integer = BindingContext(dtSet, "検索").Position
        ' The caption is rebuilt from the clamped position, in the same format the cell-change
        ' handler uses.
        Grid_Search.CaptionText = "本のかず　-　[ " & Format(newPos + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(newPos).Item(0)
        DisPosition()
    End Sub

    '***************************************************************
    '*        次へ ボタン Click時の処理                            *
    '***************************************************************
    '--- BindingContext プロパティは実行時のみ設定できるため、
    '    プロパティウィンドウには表示されない。
    Private Sub but_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Next.Click
        If tblSearch.Rows.Count = 0 Then Exit Sub
        ' At the last row, clamping keeps the position on that row, and the row above it is
        ' unselected.
        BindingContext(dtSet, "検索").Position += 1
        Grid_Search.Select(BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(BindingContext(dtSet, "検索").Position - 1)
        Dim newPos As Integer = BindingContext(dtSet, "検索").Position
        Grid_Search.CaptionText = "本のかず　-　[ " & Format(newPos + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(newPos).Item(0)
        DisPosition()
    End Sub

    '***************************************************************
    '*        最後へ ボタン Click時の処理                          *
    '***************************************************************
    '--- BindingContext プロパティは実行時のみ設定できるため、
    '    プロパティウィンドウには表示されない。
    Private Sub but_last_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_last.Click
        If tblSearch.Rows.Count = 0 Then Exit Sub
        Dim old_pos As Integer = BindingContext(dtSet, "検索").Position
        ' Setting Position to Count is clamped to Count - 1. With 10 rows it lands on 9 and the
        ' caption reads "[ 10 / 10 ]".
        BindingContext(dtSet, "検索").Position = tblSearch.Rows.Count
        Grid_Search.Select(BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(old_pos)
        Dim newPos As Integer = BindingContext(dtSet, "検索").Position
        Grid_Search.CaptionText = "本のかず　-　[ " & Format(newPos + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & tblSearch.Rows(newPos).Item(0)
        DisPosition()
    End Sub

    '**********************************************************************
    '*        現在の位置情報を取得                                        *
    '**********************************************************************
    Private Sub DisPosition()
        Dim strWork As Integer = Grid_Search.CurrentCell.RowNumber + 1
        Dim CellIndex As Integer = Grid_Search.CurrentCell.RowNumber
    End Sub

    '**************************************************************
    '*  データグリッド（データセットの内容）作成　              *
    '**************************************************************
    Private Sub CreateTable()
        ' Clearing rows and then every column lets CreateTable rebuild the schema from scratch
        ' each time it is called.
        tblSearch.Clear()       'データセットコントロールをクリア
        tblSearch.Columns.Clear()       '列を全て削除

        '--- データセットのテーブルに項目を追加
        tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
        ' The count columns are typed Long, while the image columns 予約 and 詳細 hold path strings.
        tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("予約", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))

    End Sub


    '**************************************************************
    '*  データグリッドのセルの表示設定　作成　                    *
    '**************************************************************
    Private Sub CreateStyle()

        '--- データグリッドのテーブルスタイルを追加
        tblStyle = New DataGridTableStyle()
        ' The style is added before it has a MappingName. A DataGrid applies a table style only
        ' when its MappingName equals the bound table's name, and Set_SQL sets it to "検索".
        Grid_Search.TableStyles.Add(tblStyle)

        '--- データグリッドの行高さを変更
        tblStyle.PreferredRowHeight = 30
        '--- 行ヘッダーを表示する
        tblStyle.RowHeadersVisible = True
        '--- ソート禁止
        tblStyle.AllowSorting = False

        '--- データグリッドのテキスト表示セルを追加
        Dim boxStyle1 As New DataGridTextAlignColumn()
        ' Header texts come from LOCAL_MSG, so Local_Msg_Set must run before this method, as it
        ' does in Load.
        boxStyle1.HeaderText = LOCAL_MSG(2)
        '--- データセットのテーブル項目をマッピング
        boxStyle1.MappingName = "書名"
        boxStyle1.Width = 280
        boxStyle1.NullText = ""
        ' Alignment positions the displayed text, while TextAlign, per the trailing comment,
        ' positions text typed into a new entry.
        boxStyle1.Alignment = HorizontalAlignment.Center            'セル内の文字列の位置
        boxStyle1.TextAlign = HorizontalAlignment.Left     '新規入力時の文字列の位置
        '--- 編集時の背景色を設定
        boxStyle1.TextBox.BackColor = Grid_Search.SelectionBackColor
        '--- 編集時の入力モードを設定
        boxStyle1.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        boxStyle1.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(boxStyle1)

        Dim boxStyle2 As New DataGridTextAlignColumn()
        boxStyle2.HeaderText = LOCAL_MSG(3)
        boxStyle2.MappingName = "著者名"
        '--- 著者名の列幅を固定に変更
        boxStyle2.Width = 280
        boxStyle2.NullText = ""
        boxStyle2.Alignment = HorizontalAlignment.Center            'セル内の文字列の位置
        boxStyle2.TextAlign = HorizontalAlignment.Left     '新規入力時の文字列の位置
        '--- 編集時の背景色を設定
        boxStyle2.TextBox.BackColor = Grid_Search.SelectionBackColor
        '--- 編集時の入力モードを設定
        boxStyle2.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        boxStyle2.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(boxStyle2)

        Dim boxStyle3 As New DataGridTextAlignColumn()
        boxStyle3.HeaderText = LOCAL_MSG(4)
        boxStyle3.MappingName = "出版社"
        '--- 出版社の列幅を固定に変更
        boxStyle3.Width = 180
        boxStyle3.NullText = ""
        boxStyle3.Alignment = HorizontalAlignment.Center            'セル内の文字列の位置
        boxStyle3.TextAlign = HorizontalAlignment.Left     '新規入力時の文字列の位置
        '--- 編集時の背景色を設定
        boxStyle3.TextBox.BackColor = Grid_Search.SelectionBackColor
        '--- 編集時の入力モードを設定
        boxStyle3.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        boxStyle3.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(boxStyle3)

        '--- データグリッドのテキスト表示セルを追加
        If Flg_Yoyaku = 1 Then
            ' The reservation image column exists only when Flg_Yoyaku is 1, which shifts the
            ' detail column one display position to the right.
            Dim boxStyle4 As New DataGridImageTextBoxColumn()
            boxStyle4.HeaderText = LOCAL_MSG(5)
            boxStyle4.MappingName = "予約"
            boxStyle4.Alignment = HorizontalAlignment.Center            'セル内の文字列の位置
            boxStyle4.Width = 90
            tblStyle.GridColumnStyles.Add(boxStyle4)
        End If
        ' The detail image column is always added. Columns without a style, such as ID, are not
        ' displayed once the table style applies.
        Dim boxStyle5 As New DataGridImageTextBoxColumn
        boxStyle5.HeaderText = LOCAL_MSG(6)
        boxStyle5.MappingName = "詳細"                 'データセットのテーブル項目をマッピング
        boxStyle5.Alignment = HorizontalAlignment.Center            'セル内の文字列の位置
        boxStyle5.Width = 110
        tblStyle.GridColumnStyles.Add(boxStyle5)

        '--- （ゼブラカラー）行の交互に背景色を設定
        tblStyle.AlternatingBackColor = Color.Lavender
        '--- 格子色変更
        tblStyle.GridLineColor = Color.SlateGray

        '--- データグリッドにテーブルデータを表示
        Grid_Search.DataSource = tblSearch
        '--- キャプションを表示する。
        Grid_Search.CaptionVisible = True
        '--- セル間の仕切り線の色を設定
        Grid_Search.GridLineColor = Color.SlateGray
        '--- 行ヘッダーの幅を指定

        Grid_Search.TableStyles(0).RowHeaderWidth = 25
        '--- 列のソート操作を無効に設定
        Grid_Search.TableStyles(0).AllowSorting = False
        '--- ユーザーの操作を制限（移動可、データ入力不可）
        Grid_Search.AllowDrop = False
        ' Read-only together with AllowNew = False below means rows can be browsed but not edited
        ' or appended.
        Grid_Search.ReadOnly = True

        '--- 新規追加行 † 禁止
        Dim cm As CurrencyManager   '--- Grid に結び付けられている CurrencyManager
        Dim dv As DataView          '--- CurrencyManager の List の実体（キャストして代入）
        ' The DataSource is a DataTable, so the CurrencyManager's list is its DataView. Turning
        ' off AllowNew removes the grid's blank append row.
        cm = CType(BindingContext(Grid_Search.DataSource), CurrencyManager)
        dv = CType(cm.List, DataView)
        dv.AllowNew = False

    End Sub

    '**************************************************************
    '*  テーブルの内容（表示内容）作成　              *
    '**************************************************************
    Private Sub Set_SQL()

        '--- 接続文字列（Connection プロパティ）の設定
        oConn.ConnectionString = Connection
        '--- テーブルにデータがある場合、一度クリアする
        If tblSearch.Rows.Count > 0 Then tblSearch.Rows.Clear()

        '--- データ取得用SQL文設定（ここで実行するSQLを設定する）
        Dim sqlImagePath As String = Replace(ImagePath, "'", "''")
        ' Single quotes in ImagePath were doubled just above, so the path can sit inside SQL
        ' string literals.
        strSQL = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        ' The nested IIf picks a status image per book. For example, 貸出可能冊数=3 gives Zoom.bmp.
        ' 貸出可能冊数=0 with 帯出禁止カウント=2 gives Zoom_2.bmp. 貸出可能冊数=0, 帯出禁止カウント=0, 蔵書数=2 and 貸出冊数=1 give
        ' Zoom_4.bmp.
        strSQL &= "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & sqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & sqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & sqlImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ= 1 AND Ｔ＿図書.不明図書フラグ= 0,'" & sqlImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 1,'" & sqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & sqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & sqlImagePath & "Zoom.bmp','" & sqlImagePath & "Zoom_4.bmp')))))))) AS 詳細, " & vbCrLf
        ' Every row gets the same reservation image path, whatever the book's state.
        strSQL &= "('" & sqlImagePath & "Zoom.jpg') AS 予約, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数.帯出禁止カウント "
        strSQL &= "FROM (Ｔ＿図書 " & vbCrLf
        strSQL &= "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        strSQL &= "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf
        ' Every non-aggregated select expression, including the whole IIf chain, must be repeated
        ' in GROUP BY. The grouping collapses the joined rows into one row per distinct
        ' combination.
        strSQL &= "GROUP BY "
        strSQL &= "Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        ' This text must match the select-list expression exactly, so any change to the status
        ' rules has to be made in both places.
        strSQL &= "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & sqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & sqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & sqlImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ= 1 AND Ｔ＿図書.不明図書フラグ= 0,'" & sqlImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 1,'" & sqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & sqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & sqlImagePath & "Zoom.bmp','" & sqlImagePath & "Zoom_4.bmp')))))))), " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数.帯出禁止カウント, "
        ' Grouping also on the kana columns, which are not selected, lets ORDER BY name them,
        ' because with GROUP BY only grouped columns may be sorted on.
        strSQL &= "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名かな " & vbCrLf

        ' Without the sort file, no ORDER BY is added and row order is left to the server.
        If System.IO.File.Exists(KensakuFILENAME) Then
            Dim strWork04 As Integer = 1
            Dim personal1 As String
            Dim strWork02 As String
            Dim Xmltxtrd As New System.Xml.XmlTextReader(KensakuFILENAME)
            Xmltxtrd.XmlResolver = Nothing
            While (Xmltxtrd.Read())
                strWork02 = Xmltxtrd.LocalName
                Select Case strWork02
                    Case "Personal1"
                        personal1 = Xmltxtrd.ReadString
                        ' The first Personal1 element starts the ORDER BY clause, and each later
                        ' one appends another Ｔ＿図書詳細 column after a comma. Each name must be one
                        ' of the grouped columns.
                        If strWork04 = 1 Then
                            strSQL &= "ORDER BY Ｔ＿図書詳細." & personal1
                            strWork04 += 1
                        Else
                            strSQL &= ",Ｔ＿図書詳細." & personal1
                            strWork04 += 1
                        End If
                End Select
            End While
            Xmltxtrd.Close()
        End If

        '--- データグリッドのテーブルスタイルにデータセットのテーブル名をマッピング
        tblStyle.MappingName = "検索"
        ' The adapter opens and closes oConn itself during Fill, using the connection string set
        ' at the top of this method.
        oDa = New SqlClient.SqlDataAdapter(strSQL, oConn)
        ' Allows the query up to 180 seconds instead of the default 30.
        oDa.SelectCommand.CommandTimeout = 180
        ' Fill loads the rows into the dataset table "検索". tblSearch is then pointed at that
        ' table, and the grid is bound to the same dtSet and "検索" pair that the navigation
        ' buttons' BindingContext lookups use.
        oDa.Fill(dtSet, "検索")
        '--- データグリッドコントロール用のテーブルオブジェクトにニュースデータをコピー
        tblSearch = dtSet.Tables("検索")
        '--- データグリッドコントロールにデータセットを結び付ける
        Grid_Search.SetDataBinding(dtSet, "検索")
    End Sub

End Class
