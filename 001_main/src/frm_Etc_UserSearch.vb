Option Explicit On

Imports main.MC.Str
Imports System.Data.SqlClient
Imports System.Xml
Imports M_Button

Public Class frm_Etc_UserSearch
	Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------
    '   変数
    '-------------------------------------------------------------------------------
    Private oConn As SqlConnection = New SqlConnection()            ' SqlConnectionオブジェクトの作成
    Private oCommand As New SqlCommand()                            ' SqlCommandオブジェクトの作成
    Private oDataReader As SqlDataReader                            ' SqlDataReaderオブジェクト
	''' <summary>
	''' Bound to DG_User. Its column names must match the MappingName of each grid column style, and
	''' each search refills its rows.
	''' </summary>
	Friend WithEvents tblMeibo As New DataTable               ' 利用者検索用
	''' <summary>
	''' Set by ReadXml from the "Mode" element of the config file. 0, which is also the value when
	''' the file is missing, selects the hiragana wording in LOCAL_MSG_Set; any other value selects
	''' the kanji wording.
	''' </summary>
	Private School_Mode As Integer
	Private Strubg As String
	''' <summary>
	''' Full path of the config file read by ReadXml, in the application's startup folder.
	''' </summary>
	Private School As String = Application.StartupPath & "\SpJrConfig.xml"
	''' <summary>
	''' Holds 34 entries, indexes 0 to 33. This form reads only indexes 0 to 5 and 10. Index 7 is
	''' never assigned, so it stays Nothing.
	''' </summary>
	Private m_LOCAL_MSG(33) As String

	'-------------------------------------------------------------------------------
	'   変数定義
	'-------------------------------------------------------------------------------
	Public OwnerFormName As String

	' 接続文字列
    Private Connection As String
    ''' <summary>
    ''' Set on Load, under the startup folder.
    ''' </summary>
    Private ImagePath As String

	''' <summary>
	''' ReadXml runs here, before Load, so School_Mode is already known when Load calls
	''' LOCAL_MSG_Set.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナーで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加します。
		ReadXml()

	End Sub

#Region "利用者検索用データグリッド内容設定"

    ''' <summary>
    ''' Order matters here. The connection string must be set before CreateComboBox queries the
    ''' database. The messages must be filled before the title and the grid headers read them. The
    ''' DataTable must have its columns before the grid styles are bound to it.
    ''' </summary>
    Private Sub frm_21_Rental_UserSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' キーイベントの設定
        Me.KeyPreview = True

        ' 接続文字列の設定
        Connection = GetServerConnection()

        ' Built from the startup folder with a trailing separator, so a file name can be appended
        ' directly.
        ImagePath = Application.StartupPath + "\Images\"

        ' Fills m_LOCAL_MSG and the label and button captions in the language chosen by
        ' School_Mode.
        LOCAL_MSG_Set()

        ' タイトルの設定
        Text = m_LOCAL_MSG(10)

        ' ComboBoxの作成
        CreateComboBox()

        ' DataTableの作成
        CreateDataTable()

        ' DataGridの作成
        CreateDG_MeiboStyle()
    End Sub

    '*************************************************************************************
    '   機能   : 利用者検索用コンボボックスを作成する
    '   返り値 : なし
    '*************************************************************************************
    Private Sub CreateComboBox()
        ' SQLステートメントの設定
        Dim SqlString As String

        ' A local connection, separate from the oConn field, that is opened and closed within this
        ' method.
        Dim SQLConn As New SqlConnection()      ' SqlConnectionオブジェクトの作成
        Dim SQLCmd As New SqlCommand()          ' SqlCommandオブジェクトの作成
        Dim SQLReader As SqlDataReader          ' DataReader

        ' Returns each distinct department, grade and class combination. ISNULL turns nulls into
        ' empty strings, so the empty-string tests below also cover null columns.
        SqlString = "SELECT ISNULL(学科,'') AS 学科グループ,"
        SqlString = SqlString & "ISNULL(学年,'') AS 学年グループ,"
        SqlString = SqlString & " ISNULL(クラス,'') AS クラスグループ "
        SqlString = SqlString & " FROM T＿生徒 "
        SqlString = SqlString & "GROUP BY ISNULL(学科,''), ISNULL(学年,''), ISNULL(クラス,'')"

        SQLConn.ConnectionString = Connection
        SQLCmd.Connection = SQLConn
        SQLCmd.CommandText = SqlString
        SQLConn.Open()

        SQLReader = SQLCmd.ExecuteReader

        cmb_ClassMeibo.Items.Clear()

        cmb_ClassMeibo.Items.Add("")
        While SQLReader.Read
            ' With no department, the text is "grade 年 class 組 ", for example "2 年 3 組 ". With a
            ' department it becomes "A - 1 年 3 組 ". The 組 suffix is added only when the class is
            ' not blank. GetWhereSeito parses these exact separators back into parts.
            If CStr(SQLReader("学科グループ")) = "" Then
                If CStr(SQLReader("クラスグループ")) = "" Then
                    cmb_ClassMeibo.Items.AddRange(New Object() {CStr(SQLReader("学年グループ")) & " 年 " & CStr(SQLReader("クラスグループ"))})
                Else
                    cmb_ClassMeibo.Items.AddRange(New Object() {CStr(SQLReader("学年グループ")) & " 年 " & CStr(SQLReader("クラスグループ")) & " 組 "})
                End If
            Else
                If CStr(SQLReader("クラスグループ")) = "" Then
                    cmb_ClassMeibo.Items.AddRange(New Object() {CStr(SQLReader("学科グループ")) & " - " & CStr(SQLReader("学年グループ")) & " 年 " & CStr(SQLReader("クラスグループ"))})
                Else
                    cmb_ClassMeibo.Items.AddRange(New Object() {CStr(SQLReader("学科グループ")) & " - " & CStr(SQLReader("学年グループ")) & " 年 " & CStr(SQLReader("クラスグループ")) & " 組 "})
                End If
            End If
        End While
        ' Starts with the blank entry, so the first search is filtered only by name unless the
        ' user picks a class.
        cmb_ClassMeibo.SelectedIndex = 0

        ' 接続のクローズ
        If SQLConn.State = ConnectionState.Open Then
            ' 接続のクローズ
            SQLConn.Close()
        End If
    End Sub

    '*************************************************************************************
    '   機能   : 利用者検索を表示するDataTableを作成する
    '   返り値 : なし
    '*************************************************************************************
    Private Sub CreateDataTable()
		' Column 0 must stay 生徒番号, because btn_Find reads grid column 0 of the current row as the
		' user number.
		tblMeibo.Columns.Clear()
		' The student number is held as a Double and shown zero-padded by the grid style.
		tblMeibo.Columns.Add(New System.Data.DataColumn("生徒番号", GetType(System.Double)))
        tblMeibo.Columns.Add(New System.Data.DataColumn("学科", GetType(System.String)))
        tblMeibo.Columns.Add(New System.Data.DataColumn("学年", GetType(System.Int32)))
        tblMeibo.Columns.Add(New System.Data.DataColumn("クラス", GetType(System.String)))
        tblMeibo.Columns.Add(New System.Data.DataColumn("出席番号", GetType(System.Int32)))
        tblMeibo.Columns.Add(New System.Data.DataColumn("性別", GetType(System.String)))
        tblMeibo.Columns.Add(New System.Data.DataColumn("生徒氏名", GetType(System.String)))
        tblMeibo.Columns.Add(New System.Data.DataColumn("ふりがな", GetType(System.String)))
    End Sub

#End Region

#Region "データグリッドテーブルスタイルの作成"

    '*************************************************************************************
    '   機能   : DataGridテーブルスタイルの作成
    '   返り値 : エラー番号
    '   機能説明 : DataGridのヘッダーフォント/列幅/整列方法/データセットの項目と結び付ける
    '*************************************************************************************
	Private Function CreateDG_MeiboStyle() As Long

		' Builds one column style per DataTable column, in the same order as the columns. The
		' return value is never assigned, so it is the default 0.
		Dim TableStyleMeibo As New DataGridTableStyle()					' テーブルスタイルオブジェクト
		Dim TextColMeibo_SeitoBango As DataGridTextAlignColumn			' 生徒番号
		Dim TextColMeibo_Gakka As DataGridTextAlignColumn				' 学科
		Dim TextColMeibo_Gakunen As DataGridTextAlignColumn				' 学年
		Dim TextcolMeibo_Class As DataGridTextAlignColumn				' クラス
		Dim TextColMeibo_Idx As DataGridTextAlignColumn					' 出席番号
		Dim TextColMeibo_Sex As DataGridTextAlignColumn					' 性別
		Dim TextColMeibo_NameSeito As DataGridTextAlignColumn			' 生徒氏名
		Dim TextColMeibo_Yomi As DataGridTextAlignColumn				' よみがな

		' 行の高さ
		TableStyleMeibo.PreferredRowHeight = 24
		' 行ヘッダー
		TableStyleMeibo.RowHeadersVisible = True

		' データセットとの接続と行の幅／文字の配置方法の設定
		' 生徒番号
		TextColMeibo_SeitoBango = New DataGridTextAlignColumn()
		' Every column follows the same pattern: read-only, with its edit box taking the grid's
		' selection colour and font. MappingName ties the style to the DataTable column of the
		' same name.
		With TextColMeibo_SeitoBango
			.HeaderText = m_LOCAL_MSG(0)
			.MappingName = "生徒番号"
			.Width = 120
			.NullText = ""
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Right
			' Pads to ten digits, so 1234 displays as 0000001234.
			.Format = "0000000000"
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Hiragana
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextColMeibo_SeitoBango)

		' 学科
		TextColMeibo_Gakka = New DataGridTextAlignColumn()
		With TextColMeibo_Gakka
			.HeaderText = m_LOCAL_MSG(1)
			.MappingName = "学科"
			.Width = 100
			.NullText = ""
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Left
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Hiragana
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextColMeibo_Gakka)

		' 学年
		TextColMeibo_Gakunen = New DataGridTextAlignColumn()
		With TextColMeibo_Gakunen
			.HeaderText = m_LOCAL_MSG(2)
			.MappingName = "学年"
			.Width = 100
			.NullText = ""
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Right
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Hiragana
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextColMeibo_Gakunen)

		' クラス
		TextcolMeibo_Class = New DataGridTextAlignColumn()
		With TextcolMeibo_Class
			' This header is a fixed literal and does not change with School_Mode.
			.HeaderText = "クラス"
			.MappingName = "クラス"
			.Width = 70
			.NullText = ""
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Right
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Hiragana
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextcolMeibo_Class)

		' 出席番号
		TextColMeibo_Idx = New DataGridTextAlignColumn()
		With TextColMeibo_Idx
			.HeaderText = m_LOCAL_MSG(3)
			.MappingName = "出席番号"
			.Width = 55
			' A null attendance number is shown as "0". "#0" shows integers without padding.
			.NullText = "0"
			.Format = "#0"
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Right
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Off
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextColMeibo_Idx)

		' 性別
		TextColMeibo_Sex = New DataGridTextAlignColumn()
		With TextColMeibo_Sex
			.HeaderText = m_LOCAL_MSG(4)
			.MappingName = "性別"
			.Width = 50
			.NullText = ""
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Left
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Hiragana
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextColMeibo_Sex)

		' 生徒氏名
		TextColMeibo_NameSeito = New DataGridTextAlignColumn()
		With TextColMeibo_NameSeito
			.HeaderText = m_LOCAL_MSG(5)
			.MappingName = "生徒氏名"
			.Width = 190
			.NullText = ""
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Left
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Hiragana
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextColMeibo_NameSeito)

		' よみがな
		TextColMeibo_Yomi = New DataGridTextAlignColumn()
		With TextColMeibo_Yomi
			.HeaderText = "ふりがな"
			.MappingName = "ふりがな"
			.Width = 175
			.NullText = ""
			.Alignment = HorizontalAlignment.Center
			.TextAlign = HorizontalAlignment.Left
			.TextBox.BackColor = DG_User.SelectionBackColor
			.TextBox.ImeMode = ImeMode.Hiragana
			.TextBox.Font = DG_User.Font
			.ReadOnly = True
		End With
		TableStyleMeibo.GridColumnStyles.Add(TextColMeibo_Yomi)

		TableStyleMeibo.AlternatingBackColor = Color.AliceBlue
		TableStyleMeibo.GridLineColor = Color.SlateGray

		DG_User.TableStyles.Add(TableStyleMeibo)

		Me.DG_User.CaptionVisible = True
		Me.DG_User.ParentRowsVisible = False
		Me.DG_User.GridLineColor = Color.SlateGray
		' Item(0) is the style added above, as long as the grid had no other styles beforehand.
		Me.DG_User.TableStyles.Item(0).RowHeaderWidth = 50
		Me.DG_User.TableStyles.Item(0).RowHeadersVisible = True
		Me.DG_User.TableStyles.Item(0).AllowSorting = False
		Me.DG_User.PreferredRowHeight = 15
		Me.DG_User.ReadOnly = True

		' The initial binding is to the empty table; each search unbinds and rebinds it.
		Me.DG_User.DataSource = Me.tblMeibo
		Me.DG_User.CaptionText = "利用者検索"

	End Function

#End Region

#Region "生徒検索テーブル作成"

    '*************************************************************************************
    '   機能   : 生徒検索テーブルWhere生成
    '   返り値 : SqlWhere生成
    '   機能説明 : 生徒検索テーブルWhereを生成する
    '   備考   : 生徒検索
    '*************************************************************************************
    Private Function GetWhereSeito() As String
        ' Builds the WHERE text from the class combo and the name box. Blank inputs add no
        ' condition. btn_Search never calls with both blank.
        Dim str_Clsid As String = ""
        Dim workClass(2) As String
        Dim SqlWhere As String = ""
        Dim workbuf As String
        Dim arrayName As ArrayList = New ArrayList

        ' クラス
        If Not IsNull(cmb_ClassMeibo.Text) Then
            str_Clsid = cmb_ClassMeibo.Text

            ' "年/第"を"-"に、" 組"を""に変換する。
            str_Clsid = Replace(str_Clsid, " 年 ", " - ")
            str_Clsid = Replace(str_Clsid, " 組 ", "")

            ' "-"で区切って配列に代入
            workClass = Split(str_Clsid, " - ")
            ' Without a department only two parts exist. The array is grown to three elements so
            ' that index 2 can be read below.
            If UBound(workClass) < 2 Then ReDim Preserve workClass(2)

            ' SQLステートメントに該当する文字列を入れる。
            workClass(0) = Replace(workClass(0), "学科指定なし", "")
            workClass(1) = Replace(workClass(1), "クラス指定なし", "")
            ' Doubles single quotes so the values can sit inside SQL string literals.
            workClass(0) = Replace(workClass(0), "'", "''")
            workClass(1) = Replace(workClass(1), "'", "''")
            workClass(2) = Replace(workClass(2), "'", "''")
            ' A numeric first part means the entry had no department, so the parts are grade and
            ' class. Otherwise they are department, grade and class. A grade of 0 also matches
            ' rows whose grade is null. For example, "2 - 3" gives "( 学科 = '' AND 学年=2 AND
            ' クラス='3') ".
            If IsNumeric(workClass(0)) Then
                If workClass(0) = 0 Then
                    workbuf = "( 学科 = '' AND (学年=" + workClass(0) + " or 学年 is null) AND クラス='" + workClass(1) + "') "
                Else
                    workbuf = "( 学科 = '' AND 学年=" + workClass(0) + " AND クラス='" + workClass(1) + "') "
                End If
            Else
                ' In the department case the grade is the second part, and the comparison with 0
                ' is numeric.
                If workClass(1) = 0 Then
                    workbuf = "(学科='" + workClass(0) + "' AND (学年=" + workClass(1) + " or 学年 is null) AND クラス='" + workClass(2) + "') "
                Else
                    workbuf = "(学科='" + workClass(0) + "' AND 学年=" + workClass(1) + " AND クラス='" + workClass(2) + "') "
                End If
            End If

            ' SQLステートメントに生成した条件を入れる。
            SqlWhere = workbuf
        End If

        ' 生徒氏名
        If Not IsNull(Me.txt_NameMeibo.Text) Then
            ' 生徒氏名
            workbuf = "生徒氏名" + ConvWhereCondition("*" + Me.txt_NameMeibo.Text + "*", Nothing, Nothing)
            ' Both the name condition and the furigana condition are collected, then joined with
            ' ConvWhereAddOfOr.
            arrayName.Add(workbuf)
            ' ふりがな
            workbuf = "ふりがな" + ConvWhereCondition(StrConv(StrConv("*" + Me.txt_NameMeibo.Text + "*", VbStrConv.Katakana), VbStrConv.Narrow), Nothing, Nothing)
            arrayName.Add(workbuf)

            ' With no class condition, the name conditions form the whole WHERE text. Otherwise
            ' they are ANDed onto the class condition.
            If SqlWhere.Trim = "" Then
                SqlWhere = " (" + ConvWhereAddOfOr(arrayName) + ") "
            Else
                SqlWhere = SqlWhere + " AND (" + ConvWhereAddOfOr(arrayName) + ") "
            End If
            arrayName.Clear()
        End If

        If Not IsNothing(arrayName) Then
            arrayName.Clear()
        End If

        ' Returns an empty string only when both the combo and the name box were blank.
        Return SqlWhere

    End Function

#End Region

#Region "利用者検索用データグリッドリスト作成"

    '*************************************************************************************
	'   機能   : DataGridテーブルリスト作成
	'   返り値 : エラー番号
	'   機能説明 : 利用者検索用データグリッドにリスト作成
	'*************************************************************************************
	Private Function CreateDG_MeiboList(ByVal SearchText As String) As Long

		' Runs one search and refills tblMeibo with the matching students. The Catch block returns
		' Err.Number. The success path never assigns a value, so it returns 0.
		Dim SqlString As String										' SQL ステートメントを表すストリング
		Dim CurMan As System.Windows.Forms.CurrencyManager
		Dim CurView As System.Data.DataView

		' データテーブルの設定
		Dim vwMeibo As DataView

		Dim Yomi As String

		' Unbound, with no row left selected, while it is refilled: Mono's DataGrid first bound to the
		' empty list never moves its current row, and a selected row past the end of a shorter new list
		' makes the next click fail.
		For row As Integer = 0 To tblMeibo.Rows.Count - 1
			Me.DG_User.UnSelect(row)
		Next
		Me.DG_User.DataSource = Nothing
		tblMeibo.Rows.Clear()
		' Columns are normally created on Load, so this runs only if the table has lost its
		' columns. It adds a ninth column, 詳細, which the rows below do not fill.
		If tblMeibo.Columns.Count = 0 Then
			tblMeibo.Columns.Clear()
			tblMeibo.Columns.Add(New System.Data.DataColumn("生徒番号", GetType(System.Double)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("学科", GetType(System.String)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("学年", GetType(System.Int32)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("クラス", GetType(System.String)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("出席番号", GetType(System.Int32)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("性別", GetType(System.String)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("生徒氏名", GetType(System.String)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("ふりがな", GetType(System.String)))
			tblMeibo.Columns.Add(New System.Data.DataColumn("詳細", GetType(System.String)))
		End If

		' The WHERE text is built first so it can be appended to the SELECT.
		Dim GetWhere As String = GetWhereSeito()

		' SQLステートメントの設定
		SqlString = "SELECT "
		SqlString = SqlString & "生徒番号, "
		SqlString = SqlString & "ISNULL(学科,'') As 学科, "
		SqlString = SqlString & "ISNULL(学年,'') As 学年, "
		SqlString = SqlString & "ISNULL(クラス,'') AS クラス, "
		SqlString = SqlString & "ISNULL(出席番号,'') AS 出席番号, "
		' Gender code '1' becomes 男 and '2' becomes 女; any other value becomes blank.
		SqlString = SqlString & "(CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END) AS 性別_男女, "
		SqlString = SqlString & "生徒氏名, "
		SqlString = SqlString & "ふりがな "
		SqlString = SqlString & "FROM Ｔ＿生徒 "
		SqlString = SqlString & "WHERE " & GetWhere & " "
		' Rows come out ordered by department, grade, class and attendance number, which is the
		' order the grid shows.
		SqlString = SqlString & "ORDER BY Ｔ＿生徒.学科 ASC,Ｔ＿生徒.学年 ASC,Ｔ＿生徒.クラス ASC,出席番号 ASC "

		tblMeibo.Rows.Clear()
		If tblMeibo.Columns.Count = 0 Then
			CreateDataTable()
		End If

		Try
			' Reuses the shared connection. It is closed in Finally before the next search
			' reassigns the string.
			oConn.ConnectionString = Connection

			' データコマンドの設定
			oCommand.Connection = oConn
			oCommand.CommandText = SqlString

			' データベースのオープン
			oConn.Open()

			' SQLステートメントを実行してSqlDataReaderを取得
			oDataReader = oCommand.ExecuteReader()

			' An empty result leaves tblMeibo with no rows, and the message below is shown.
			If oDataReader.HasRows = False Then
			Else
				' DataReaderにてデータを読み込む
				While oDataReader.Read()
					' Stored furigana is widened and then turned into hiragana for display, so
					' ﾔﾏﾀﾞ is shown as やまだ. A null value stays an empty string.
					Yomi = ""
					If oDataReader("ふりがな") IsNot DBNull.Value Then
						Yomi = CStr(oDataReader("ふりがな"))
						Yomi = StrConv(Yomi, VbStrConv.Wide)
						Yomi = StrConv(Yomi, VbStrConv.Hiragana)
					End If
					'この行をテーブルに追加
					tblMeibo.Rows.Add(New Object() {CDbl(oDataReader("生徒番号")), _
															CStr(oDataReader("学科")), _
															CInt(oDataReader("学年")), _
															CStr(oDataReader("クラス")), _
															CInt(oDataReader("出席番号")), _
															CStr(oDataReader("性別_男女")), _
															CStr(oDataReader("生徒氏名")), _
															Yomi})

					'データセットへ追加できるように設定
					tblMeibo.AcceptChanges()

				End While
			End If

			' Rebinds the grid now that the table is refilled, as described in the comment above
			' the loop.
			Me.DG_User.DataSource = tblMeibo
			If tblMeibo.Rows.Count > 0 Then
				' The caption shows the row count with a thousands separator; for example, 1234
				' rows gives "[ 1 / 1,234 ]".
				Me.DG_User.CaptionText = "利用者検索　-　[ 1 / " & Format(tblMeibo.Rows.Count, "#,###") & " ]"
				' Highlights the grid's current row.
				Me.DG_User.Select(Me.DG_User.CurrentCell.RowNumber)
			Else
				MessageBox.Show("検索条件に該当する利用者が存在しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Me.DG_User.CaptionText = "利用者検索"
			End If

		Catch ex As Exception
			MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			If Not oDataReader Is Nothing Then
				oDataReader.Close()
			End If
			If Not oConn Is Nothing Then
				oConn.Close()
			End If
			' Returns the error number. Finally still runs, and the AllowNew step after the Try
			' block is skipped.
			Return Err.Number
		Finally
			' Runs on both success and failure, so the shared reader and connection are closed
			' before the next search.
			If Not oDataReader Is Nothing Then
				oDataReader.Close()
			End If
			If Not oConn Is Nothing Then
				oConn.Close()
			End If
		End Try

		' Turns off the grid's new-row line. The grid is bound to a DataTable, so its list is a
		' DataView.
		CurMan = Me.BindingContext(Me.DG_User.DataSource)
		CurView = CurMan.List
		CurView.AllowNew = False

		CurMan = Me.BindingContext(Me.DG_User.DataSource)
		vwMeibo = CType(CurMan.List, DataView)
		CurView.AllowNew = False

	End Function

#End Region

#Region "データグリッドイベント"

	''' <summary>
	''' Intentionally empty.
	''' </summary>
	Private Sub DG_User_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DG_User.CurrentCellChanged

	End Sub

	' データグリッド上のクリックイベント
	Private Sub DG_User_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DG_User.Click
		' データがある場合は、データグリッドを更新する
		If tblMeibo.Rows.Count > 0 Then
			' Re-highlights the clicked row, but only when rows exist, because CurrentCell is
			' meaningless on an empty table.
			DG_User.Select(DG_User.CurrentCell.RowNumber)
		End If
	End Sub

#End Region

#Region "戻るボタン処理"


	''' <summary>
	''' Closes without passing a user number to any owner form.
	''' </summary>
	Private Sub btn_Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Exit.Click
		Me.Close()
	End Sub

#End Region

#Region "決定ボタン処理"

	''' <summary>
	''' Hands the selected user number to the form named in OwnerFormName, then closes. With no rows
	''' it only shows an error.
	''' </summary>
	Private Sub btn_Find_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Find.Click

		Dim Code As Double

		If tblMeibo.Rows.Count = 0 Then
			MessageBox.Show("利用者が選択されていません。", "利用者検索エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			Me.Cursor = Cursors.WaitCursor

			' Reads grid column 0, the student number, of the current row.
			Code = DG_User(DG_User.CurrentRowIndex, 0)

			' Any other OwnerFormName passes nothing, but the form still closes.
			Select Case OwnerFormName
				Case "frm_21_Rental"
                    ' Writes the number into the txt_UserCodeText property of the shared
                    ' frm_21_RentalInstance.
                    frm_21_Rental.frm_21_RentalInstance.txt_UserCodeText = Code
				Case "frm_Etc_Yoyaku"
                    frm_Etc_Yoyaku.frm_Etc_Yoyaku_Instance.txt_UserCodeText = Code
                    ' Also moves focus in that form to the control after txt_Code.
                    frm_Etc_Yoyaku.frm_Etc_Yoyaku_Instance.SelectNextControl(frm_Etc_Yoyaku.frm_Etc_Yoyaku_Instance.txt_Code, True, True, True, True)
			End Select

			Me.Cursor = Cursors.Arrow
			Me.Close()
		End If

	End Sub

#End Region

#Region "検索実行処理"

	''' <summary>
	''' Needs at least one non-blank condition. The blank combo entry together with an empty name
	''' box is rejected before any query runs.
	''' </summary>
	Private Sub btn_Search_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Search.Click

		If (cmb_ClassMeibo.Text.Trim = "") And (txt_NameMeibo.Text.Trim = "") Then
			MessageBox.Show("検索条件を入力してください。", "「検索条件」入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			Me.Cursor = Cursors.WaitCursor

			' リスト作成
			CreateDG_MeiboList("")

			Me.Cursor = Cursors.Arrow
		End If

	End Sub

#End Region

#Region "フォームキープレスイベント"

	''' <summary>
	''' Works only because Load sets KeyPreview. Enter inside the grid moves to the decide button;
	''' anywhere else it moves to the next control and the key is marked handled.
	''' </summary>
	Private Sub frm_Etc_UserSearch_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
		' Enterキーが押されて
		If e.KeyChar = ChrW(Keys.Return) Then
			' 次のコントロールにフォーカス移動

			If Me.ActiveControl.Name = "DG_User" Then
				btn_Find.Focus()
			Else
				Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
				' キーイベントを無効にする
				e.Handled = True
			End If
		End If
	End Sub

#End Region

#Region "言語の変更"
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' 　使用言語を指定された単語へと変更する。
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Sub LOCAL_MSG_Set()
		' デフォルトメッセージの設定
		If School_Mode = 0 Then
			' Mode 0 wording. Only indexes 0 to 5 and 10 are read in this form, and index 7 is not
			' set in either branch.
			m_LOCAL_MSG(0) = "ばんごう"
			m_LOCAL_MSG(1) = "がっか"
			m_LOCAL_MSG(2) = "がくねん"
			m_LOCAL_MSG(3) = ""
			m_LOCAL_MSG(4) = ""
			m_LOCAL_MSG(5) = "なまえ"
			m_LOCAL_MSG(6) = "しょうさい"
			m_LOCAL_MSG(8) = ""
			m_LOCAL_MSG(9) = ""
			m_LOCAL_MSG(10) = "けんさく"
			m_LOCAL_MSG(11) = "本をかえす"
			m_LOCAL_MSG(12) = "かえしました。"
			m_LOCAL_MSG(13) = "かりました。"
			m_LOCAL_MSG(14) = "ばんごうのせいとはいません。"
			m_LOCAL_MSG(15) = "りれきひょうじにしっぱいしました。"
			m_LOCAL_MSG(16) = "すうじでにゅうりょくしてください。"
			m_LOCAL_MSG(17) = "ばんごうの本はありません。"
			m_LOCAL_MSG(18) = "この本は、よやくされています。"
			m_LOCAL_MSG(19) = "さんのへんきゃく日をのばしました。"
			m_LOCAL_MSG(20) = "この本は、かしだすことができません。"
			m_LOCAL_MSG(21) = "この本は、かしだされていません。"
			m_LOCAL_MSG(22) = "せいとばんごう・ほんのばんごうがありません。"
			m_LOCAL_MSG(23) = "へんきゃくしょりをおこないます。"
			m_LOCAL_MSG(24) = "へんきゃくしょりができていないため、かしだすことができません。"
			m_LOCAL_MSG(25) = "きょうかえした本は、かしだせません。"
			m_LOCAL_MSG(26) = "かりることのできるさっすうをこえています。"
			m_LOCAL_MSG(27) = "かしだせません。"
			m_LOCAL_MSG(28) = "きげんをオーバーしている本があります。"
			m_LOCAL_MSG(29) = "さくねんにかりたままの本があります。"
			m_LOCAL_MSG(30) = "へんきゃく日オーバー"
			m_LOCAL_MSG(31) = "取り置きあり"
			m_LOCAL_MSG(32) = "よやくされている本がへんきゃくされました。"
			m_LOCAL_MSG(33) = "さつめ"

		Else
			m_LOCAL_MSG(0) = "利用者番号"
			m_LOCAL_MSG(1) = "学　科"
			m_LOCAL_MSG(2) = "学　年"
			m_LOCAL_MSG(3) = "出席番号"
			m_LOCAL_MSG(4) = "性　別"
			m_LOCAL_MSG(5) = "利用者名"
			m_LOCAL_MSG(6) = "詳　細"
			m_LOCAL_MSG(8) = "延長"
			m_LOCAL_MSG(9) = "取消"
			m_LOCAL_MSG(10) = "利用者検索"
			m_LOCAL_MSG(11) = "返却"
			m_LOCAL_MSG(12) = "返しました。"
			m_LOCAL_MSG(13) = "借りました。"
			m_LOCAL_MSG(14) = "該当する利用者が存在しません。"
			m_LOCAL_MSG(15) = "貸出履歴の表示に失敗しました。"
			m_LOCAL_MSG(16) = "数値を入力してください。"
			m_LOCAL_MSG(17) = "該当する本が存在しません。"
			m_LOCAL_MSG(18) = "この本は、予約されています。"
			m_LOCAL_MSG(19) = "さんの返却期限を延長しました。"
			m_LOCAL_MSG(20) = "この本は貸し出せない本です。"
			m_LOCAL_MSG(21) = "この本は貸し出されていません。"
			m_LOCAL_MSG(22) = "該当する番号は、利用者・本にありません。"
			m_LOCAL_MSG(23) = "返却処理をおこないます。"
			m_LOCAL_MSG(24) = "返却処理ができていないため、貸出すことができません。"
			m_LOCAL_MSG(25) = "今日返した本は、貸出せません。"
			m_LOCAL_MSG(26) = "貸出冊数の制限をこえています。"
			m_LOCAL_MSG(27) = "貸し出せません。"
			m_LOCAL_MSG(28) = "返却期限をオーバーしている本があります。"
			m_LOCAL_MSG(29) = "前年度の貸出本があります。"
			m_LOCAL_MSG(30) = "返却予定日オーバー"
			m_LOCAL_MSG(31) = "取り置きあり"
			m_LOCAL_MSG(32) = "予約されている本が返却されました。"
			m_LOCAL_MSG(33) = "冊目"
		End If

		' Captions follow the same School_Mode split as the messages.
		If School_Mode = 0 Then
			Me.lbl_NameMeibo.Text = "りようしゃ"
            Me.btn_Search.Text = "けんさく"
            Me.btn_Find.Text = "けってい"
			Me.btn_Exit.Text = "もどる"
		Else
			Me.lbl_NameMeibo.Text = "利用者名"
			Me.btn_Search.Text = "検　索"
			Me.btn_Find.Text = "決　定"
			Me.btn_Exit.Text = "戻　る"
		End If
	End Sub

	''' <summary>
	''' Scans every node of the config file and assigns the text of each node named "Mode" to
	''' School_Mode, so the last one wins. Blockflg and intDeepnessFile are not read.
	''' </summary>
	Private Sub ReadXml()
		Dim Blockflg As Boolean = False

		' A missing file leaves School_Mode at 0.
		If System.IO.File.Exists(School) Then
			Dim intDeepnessFile As Integer = 1  ' 階層カウンタ
			Dim xtr As XmlTextReader = New XmlTextReader(School)
			While xtr.Read()
				Select Case xtr.LocalName
					Case "Mode"
						' The text is converted to Integer implicitly, so a non-numeric value
						' raises a conversion exception out of the constructor.
						School_Mode = xtr.ReadString
				End Select
			End While
			xtr.Close()
		Else
			' Xml読み込み失敗
		End If
	End Sub

#End Region

End Class
