' Backs a Windows form that searches the student table into a grid, plays sample wave files, and
' edits three settings kept in Wave\WaveHensyu.xml. On load it reads the connection string,
' restores the three combo box values from the XML file, sets screen text by school type, fills
' the class list from the database, and prepares the grid's table and column styles. A search
' turns the class selection and name text into a WHERE clause and refills tblMeibo, which stays
' bound to DG_User. The decide button writes the three combo box values back to the XML file and
' closes the form; the return button closes without saving. The sound buttons all go through one
' SoundPlayer field, so starting a sound first stops the one already playing.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Media

Public Class frm_Etc_SoundPlay
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成された変数 "

#Region "変数"

    ''' <summary>
    ''' Holds the search results shown in DG_User. CreateDataTable defines its columns at load,
    ''' CreateDG_MeiboList replaces its rows on each search, and the grid column styles map to these
    ''' same column names.
    ''' </summary>
    Friend WithEvents tblMeibo As New DataTable

    '学校タイプ
    Private School_Mode As Integer

    Dim Strubg As String    'XMLｺﾝｺﾝﾌﾞ
    Private School As String = System.Windows.Forms.Application.StartupPath & "\SpJrConfig.xml"

    '学校タイプ別のメッセージを取得する
    Private m_LOCAL_MSG(33) As String
    ''' <summary>
    ''' Kept at form level and reused by every CreateDG_MeiboList call; the connection string and
    ''' command text are assigned again on each search, and the Finally block there closes the
    ''' reader and connection after each run.
    ''' </summary>
    Dim oConn As New SqlConnection
    Dim oCommand As New SqlCommand
    Dim oDataReader As SqlDataReader
    Public OwnerFormName As String  '呼び出し元のフォーム名

#End Region


    ''' <summary>
    ''' Set from MC.Str.GetServerConnection in the Load handler; CreateComboBox and
    ''' CreateDG_MeiboList both read it, so they can only run after Load has assigned it.
    ''' </summary>
    Dim Connection As String

#End Region

#Region "フォーム"

    ''' <summary>
    ''' Wave folder under the startup path, ending in a backslash so the sound handlers can append a
    ''' bare file name such as sp_chime01.wav.
    ''' </summary>
    Dim ImagePath As String

    ''' <summary>
    ''' The call order matters: LOCAL_MSG_Set must fill m_LOCAL_MSG before Me.Text and
    ''' CreateDG_MeiboStyle read header text from it, and Connection must be set before
    ''' CreateComboBox queries the database.
    ''' </summary>
    Private Sub frm_21_Rental_UserSearch_Load( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Load

        ' Lets the form's KeyPress handler see Enter before the focused control does, which is
        ' what drives the Enter-to-next-field behaviour.
        MyBase.KeyPreview = True
        Connection = MC.Str.GetServerConnection()

        ImagePath = System.Windows.Forms.Application.StartupPath & "\Wave\"

        ' Runs before the message and grid setup, so the three combo boxes already show the saved
        ' values when the form appears.
        GetConfigData()

        'メッセージの設定
        LOCAL_MSG_Set()
        ' The title comes from index 10, which LOCAL_MSG_Set has just filled with the hiragana or
        ' kanji form of the search title.
        Me.Text = m_LOCAL_MSG(10)

        '名簿部分の設定
        CreateComboBox()
        CreateDataTable()
        ' The column styles map to the column names CreateDataTable has just added, and the style
        ' is bound to tblMeibo only after those columns exist.
        CreateDG_MeiboStyle()
    End Sub

    ''' <summary>
    ''' Reads WaveHensyu.xml and copies the text of the root's children, by position, into
    ''' ComboBox1, ComboBox2 and ComboBox3. Position is what counts, not element names, so the order
    ''' SetConfigData writes (S_Tyoka, H_tyoka, Torioki) is what keeps each value in its own box.
    ''' </summary>
    Private Sub GetConfigData()
        Dim iLoop As Long
        Dim xmldoc As New System.Xml.XmlDocument
        ' Without a resolver the document does not fetch external DTDs or entities that the file
        ' might reference.
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(System.Windows.Forms.Application.StartupPath + "\Wave\WaveHensyu.xml")

        Try
            Dim elem As System.Xml.XmlElement
            Dim xmlnodeMes As System.Xml.XmlElement
            ' XMLドキュメントのルートエレメント
            elem = xmldoc.DocumentElement

            ' ルート項目内の内容をすべて読み込む
            xmlnodeMes = CType(elem.FirstChild, System.Xml.XmlElement)
            ' Children beyond the third are stepped over without being used; with fewer than three
            ' children, the boxes that have no match keep their designer text.
            For iLoop = 0 To elem.ChildNodes.Count - 1
                Select Case iLoop
                    Case 0
                        Me.ComboBox1.Text = xmlnodeMes.InnerText

                    Case 1
                        Me.ComboBox2.Text = xmlnodeMes.InnerText

                    Case 2
                        Me.ComboBox3.Text = xmlnodeMes.InnerText
                End Select
                ' Moves the cursor element to the next sibling so that the next iLoop value reads
                ' the following child.
                xmlnodeMes = CType(xmlnodeMes.NextSibling, System.Xml.XmlElement)
            Next

            xmldoc = Nothing

        Catch oError As System.Xml.XmlException
            MessageBox.Show(oError.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills cmb_ClassMeibo with one entry for each distinct department, year and class combination
    ''' in the student table. The text format built here is what GetWhereSeito later splits apart,
    ''' so the two methods have to change together.
    ''' </summary>
    Private Sub CreateComboBox()
        Dim dr As SqlDataReader = Nothing
        '学部、学年、クラスを取得するコマンドを作成する
        Dim ConnectionStr1 As String
        Dim cn As New SqlConnection
        Dim cm As New SqlCommand

        ' ISNULL turns missing values into empty strings in both the SELECT and the GROUP BY, so
        ' rows with NULL and rows with '' fall into the same group, and the loop below can test
        ' for "" without a DBNull check.
        ConnectionStr1 = "SELECT ISNULL(学科,'') AS 学科グループ,"
        ConnectionStr1 = ConnectionStr1 & "ISNULL(学年,'') AS 学年グループ,"
        ConnectionStr1 = ConnectionStr1 & " ISNULL(クラス,'') AS クラスグループ "
        ConnectionStr1 = ConnectionStr1 & " FROM T＿生徒 "
        ConnectionStr1 = ConnectionStr1 &
            "GROUP BY ISNULL(学科,''), ISNULL(学年,''), ISNULL(クラス,'')"

        'コネクションを設定する
        cn.ConnectionString = Connection
        cm.Connection = cn

        cm.CommandText = ConnectionStr1

        ' データリーダーの設定をする
        Try
        cn.Open()
        dr = cm.ExecuteReader

        '学部グループ、学年グループ、クラスグループを表示する
        Me.cmb_ClassMeibo.Items.Clear()

        'かぶった時の対応
        Me.cmb_ClassMeibo.Items.Add("")

        ' Without a department, year 3 and class 2 becomes "3 年 2 組 ", while year 3 with no class
        ' becomes "3 年 "; the 組 suffix is only added when the class is not blank.
        While dr.Read()
            'データを取得する
            If CStr(dr("学科グループ")) = "" Then
                '学部指定なし
                If CStr(dr("クラスグループ")) = "" Then
                    'クラス指定なし
                    Me.cmb_ClassMeibo.Items.AddRange(New Object() _
                        {CStr(dr("学年グループ")) & " 年 " & CStr(dr("クラスグループ"))})
                Else
                    'クラス指定
                    Me.cmb_ClassMeibo.Items.AddRange(New Object() _
                        {CStr(dr("学年グループ")) & " 年 " & CStr(dr("クラスグループ")) & " 組 "})
                End If
            Else
                ' With a department the text gets a " - " prefix, so department A, year 3, class 2
                ' becomes "A - 3 年 2 組 ".
                If CStr(dr("クラスグループ")) = "" Then
                    '学部指定なし
                    Me.cmb_ClassMeibo.Items.AddRange(New Object() _
                        {CStr(dr("学科グループ")) & " - " & CStr(dr("学年グループ")) & " 年 " & CStr(dr("クラスグループ"))})
                Else
                    'クラス指定
                    Me.cmb_ClassMeibo.Items.AddRange(New Object() _
                        {CStr(dr("学科グループ")) & " - " & CStr(dr("学年グループ")) & " 年 " & CStr(dr("クラスグループ")) & " 組 "})
                End If
            End If
        End While

        '名簿関係のコンボボックスに初期値を設定する
        Me.cmb_ClassMeibo.SelectedIndex = 0

        Finally
            ' The reader is closed before the connection, and the connection is disposed even when
            ' the query or the filling of the list throws.
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
    End Sub
#End Region

#Region "名簿に関する処理"

    ''' <summary>
    ''' データテーブルを作成する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateDataTable()
        ' Column order matters: CreateDG_MeiboList adds rows as positional object arrays, so the
        ' eight values there must line up with these eight columns.
        Me.tblMeibo.Columns.Clear()
        Me.tblMeibo.Columns.Add( _
            New DataColumn("生徒番号", GetType(Double)))
        Me.tblMeibo.Columns.Add( _
            New DataColumn("学科", GetType(String)))
        Me.tblMeibo.Columns.Add( _
            New DataColumn("学年", GetType(Int32)))
        Me.tblMeibo.Columns.Add( _
            New DataColumn("クラス", GetType(String)))
        Me.tblMeibo.Columns.Add( _
            New DataColumn("出席番号", GetType(Int32)))
        Me.tblMeibo.Columns.Add( _
            New DataColumn("性別", GetType(String)))
        Me.tblMeibo.Columns.Add( _
            New DataColumn("生徒氏名", GetType(String)))
        Me.tblMeibo.Columns.Add( _
            New DataColumn("ふりがな", GetType(String)))
    End Sub

    ''' <summary>
    ''' 利用者検索で表示するグリッドのスタイルを作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDG_MeiboStyle() As Long
        'グリッドのスタイルを作成する
        Dim dgTableStyle As New DataGridTableStyle()
        ' Each column style below ties a header from m_LOCAL_MSG, or a fixed string, to a tblMeibo
        ' column through MappingName; a MappingName that does not match a column name exactly
        ' would leave that column unshown.
        dgTableStyle.PreferredRowHeight = 24
        dgTableStyle.RowHeadersVisible = True

        '生徒番号のスタイルを作成する
        Dim colStyle_Bangou As New DataGridTextAlignColumn()
        ' The header text changes with school type because LOCAL_MSG_Set has already chosen the
        ' hiragana or kanji set.
        colStyle_Bangou.HeaderText = Me.m_LOCAL_MSG(0)
        'データベースのカラム名
        colStyle_Bangou.MappingName = "生徒番号"
        colStyle_Bangou.Width = 120
        colStyle_Bangou.NullText = ""
        '列の配置
        colStyle_Bangou.Alignment = HorizontalAlignment.Center
        colStyle_Bangou.TextAlign = HorizontalAlignment.Right
        ' Pads the numeric student number to ten digits, so 123 is shown as 0000000123.
        colStyle_Bangou.Format = "0000000000"

        ' Every column's edit box takes its colour and font from the grid and is read-only, so
        ' selecting a cell looks like a highlight rather than an editor.
        colStyle_Bangou.TextBox.BackColor = DG_User.SelectionBackColor
        colStyle_Bangou.TextBox.ImeMode = ImeMode.Hiragana
        colStyle_Bangou.TextBox.Font = DG_User.Font
        colStyle_Bangou.ReadOnly = True

        dgTableStyle.GridColumnStyles.Add(colStyle_Bangou)

        '学部のスタイルを作成する
        Dim colStyle_ClassDai As New DataGridTextAlignColumn()
        colStyle_ClassDai.HeaderText = Me.m_LOCAL_MSG(1)
        'データベースのカラム名
        colStyle_ClassDai.MappingName = "学科"
        colStyle_ClassDai.Width = 100
        colStyle_ClassDai.NullText = ""
        '列の配置をセンタリングに設定
        colStyle_ClassDai.Alignment = HorizontalAlignment.Center
        colStyle_ClassDai.TextAlign = HorizontalAlignment.Left

        colStyle_ClassDai.TextBox.BackColor = DG_User.SelectionBackColor
        colStyle_ClassDai.TextBox.ImeMode = ImeMode.Hiragana
        colStyle_ClassDai.TextBox.Font = DG_User.Font
        colStyle_ClassDai.ReadOnly = True

        dgTableStyle.GridColumnStyles.Add(colStyle_ClassDai)

        '学年のスタイルを作成する
        Dim colStyle_ClassNen As New DataGridTextAlignColumn()
        colStyle_ClassNen.HeaderText = Me.m_LOCAL_MSG(2)
        'データベースのカラム名
        colStyle_ClassNen.MappingName = "学年"
        colStyle_ClassNen.Width = 100
        colStyle_ClassNen.NullText = ""
        '列の配置をセンタリングに設定
        colStyle_ClassNen.Alignment = HorizontalAlignment.Center
        colStyle_ClassNen.TextAlign = HorizontalAlignment.Right

        colStyle_ClassNen.TextBox.BackColor = DG_User.SelectionBackColor
        colStyle_ClassNen.TextBox.ImeMode = ImeMode.Hiragana
        colStyle_ClassNen.TextBox.Font = DG_User.Font
        colStyle_ClassNen.ReadOnly = True

        dgTableStyle.GridColumnStyles.Add(colStyle_ClassNen)

        'クラスのスタイルを作成する
        Dim colStyle_ClassKumi As New DataGridTextAlignColumn()
        colStyle_ClassKumi.HeaderText = "クラス"
        'データベースのカラム名
        colStyle_ClassKumi.MappingName = "クラス"
        colStyle_ClassKumi.Width = 70
        colStyle_ClassKumi.NullText = ""
        '列の配置をセンタリングに設定
        colStyle_ClassKumi.Alignment = HorizontalAlignment.Center
        colStyle_ClassKumi.TextAlign = HorizontalAlignment.Right

        colStyle_ClassKumi.TextBox.BackColor = DG_User.SelectionBackColor
        colStyle_ClassKumi.TextBox.ImeMode = ImeMode.Hiragana
        colStyle_ClassKumi.TextBox.Font = DG_User.Font
        colStyle_ClassKumi.ReadOnly = True

        dgTableStyle.GridColumnStyles.Add(colStyle_ClassKumi)

        '出席番号のスタイルを作成する
        Dim colStyle_Shusseki As New DataGridTextAlignColumn()
        colStyle_Shusseki.HeaderText = Me.m_LOCAL_MSG(3)
        'データベースのカラム名
        colStyle_Shusseki.MappingName = "出席番号"
        colStyle_Shusseki.Width = 55
        ' A missing attendance number shows as 0, and the "#0" format shows 5 as 5, without
        ' padding.
        colStyle_Shusseki.NullText = "0"
        colStyle_Shusseki.Format = "#0"
        '列の配置を右寄せに設定
        colStyle_Shusseki.Alignment = HorizontalAlignment.Center
        colStyle_Shusseki.TextAlign = HorizontalAlignment.Right

        colStyle_Shusseki.TextBox.BackColor = DG_User.SelectionBackColor
        colStyle_Shusseki.TextBox.ImeMode = ImeMode.Off
        colStyle_Shusseki.TextBox.Font = DG_User.Font
        colStyle_Shusseki.ReadOnly = True
        dgTableStyle.GridColumnStyles.Add(colStyle_Shusseki)


        '性別のスタイルを作成する
        Dim colStyle_Sex As New DataGridTextAlignColumn()
        colStyle_Sex.HeaderText = Me.m_LOCAL_MSG(4)
        'データベースのカラム名
        colStyle_Sex.MappingName = "性別"
        colStyle_Sex.Width = 50
        colStyle_Sex.NullText = ""
        '列の配置をセンタリングに設定
        colStyle_Sex.Alignment = HorizontalAlignment.Center
        colStyle_Sex.TextAlign = HorizontalAlignment.Left

        colStyle_Sex.TextBox.BackColor = DG_User.SelectionBackColor
        colStyle_Sex.TextBox.ImeMode = ImeMode.Hiragana
        colStyle_Sex.TextBox.Font = DG_User.Font
        colStyle_Sex.ReadOnly = True

        dgTableStyle.GridColumnStyles.Add(colStyle_Sex)


        '生徒氏名のスタイルを作成する
        Dim m_dgcol_name As New DataGridTextAlignColumn()
        m_dgcol_name.HeaderText = Me.m_LOCAL_MSG(5)
        'データベースのカラム名
        m_dgcol_name.MappingName = "生徒氏名"
        m_dgcol_name.Width = 190
        m_dgcol_name.NullText = ""
        m_dgcol_name.Alignment = HorizontalAlignment.Center
        m_dgcol_name.TextAlign = HorizontalAlignment.Left

        m_dgcol_name.TextBox.BackColor = DG_User.SelectionBackColor
        m_dgcol_name.TextBox.ImeMode = ImeMode.Hiragana
        m_dgcol_name.TextBox.Font = DG_User.Font
        m_dgcol_name.ReadOnly = True
        dgTableStyle.GridColumnStyles.Add(m_dgcol_name)

        '生徒ふりがな
        Dim m_dgcol_namef As New DataGridTextAlignColumn()
        m_dgcol_namef.HeaderText = "ふりがな"
        'データベースのカラム名
        m_dgcol_namef.MappingName = "ふりがな"
        m_dgcol_namef.Width = 175
        m_dgcol_namef.NullText = ""
        m_dgcol_namef.Alignment = HorizontalAlignment.Center
        m_dgcol_namef.TextAlign = HorizontalAlignment.Left

        m_dgcol_namef.TextBox.BackColor = DG_User.SelectionBackColor
        m_dgcol_namef.TextBox.ImeMode = ImeMode.Hiragana
        m_dgcol_namef.TextBox.Font = DG_User.Font
        m_dgcol_namef.ReadOnly = True
        dgTableStyle.GridColumnStyles.Add(m_dgcol_namef)

        'AlternatingBackColor = 交互に設定される背景色の設定
        dgTableStyle.AlternatingBackColor = Color.AliceBlue
        '枠線の色
        dgTableStyle.GridLineColor = Color.SlateGray
        '作成したスタイルをグリッドに登録する
        Me.DG_User.TableStyles.Add(dgTableStyle)

        ' Rows cannot be sorted from the header, so they keep the order set by the search query's
        ' ORDER BY.
        Me.DG_User.CaptionVisible = True
        Me.DG_User.ParentRowsVisible = False
        Me.DG_User.GridLineColor = Color.SlateGray

        Me.DG_User.TableStyles(0).RowHeaderWidth = 50
        Me.DG_User.TableStyles(0).RowHeadersVisible = True
        Me.DG_User.TableStyles(0).AllowSorting = False

        '行の高さ
        Me.DG_User.PreferredRowHeight = 15
        DG_User.ReadOnly = True

        ' Binds the grid to the empty table now; later searches only change the table's rows, so
        ' this binding stays valid.
        Me.DG_User.DataSource = Me.tblMeibo
        Me.DG_User.CaptionText = "利用者検索"

    End Function
    ''' <summary>
    ''' Builds the WHERE text for the search from the class selection and the name box, joining the
    ''' two parts with AND when both are given. It returns an empty string when neither part
    ''' applies.
    ''' </summary>
    Private Function GetWhereSeito() As String
        Dim Where_Seito As String = ""
        Dim ClassMeibo() As String = New String(2) {}
        Dim ClassWhere As String = ""
        Dim PSMeibo As String

        Dim WhereSearch As New ArrayList

        '生徒
        If MC.Str.IsNull(Me.cmb_ClassMeibo.Text) = False Then
            '名簿に表示されているテキストを分解
            Where_Seito = Me.cmb_ClassMeibo.Text
            '" 年 " 　" 組 "を取り除く
            Where_Seito = Replace(Where_Seito, " 年 ", " - ")
            Where_Seito = Replace(Where_Seito, " 組 ", "")

            ' "3 年 2 組 " becomes "3 - 2" after the two replacements and splits into {"3","2"}; "A
            ' - 3 年 2 組 " becomes "A - 3 - 2" and splits into {"A","3","2"}. A blank class leaves
            ' an empty last element, as in "3 年 " giving {"3",""}.
            ClassMeibo = Split(Where_Seito, " - ")
            ClassMeibo(0) = Replace(ClassMeibo(0), "学科指定なし", "")
            ClassMeibo(1) = Replace(ClassMeibo(1), "クラス指定なし", "")
            ' A numeric first element means the entry had no department, so the clause matches 学科
            ' = '', for example ( 学科 = '' AND 学年=3 AND クラス='2'); otherwise all three elements are
            ' compared as strings. Single quotes in values are doubled.
            If IsNumeric(ClassMeibo(0)) Then
                'データベースの要素が「整数型など」
                PSMeibo = "( 学科 = ''" _
                & " AND 学年=" & ClassMeibo(0) & " AND クラス='" & Replace(ClassMeibo(1), "'", "''") & "') "
            Else
                'データベースの要素が「文字列」
                PSMeibo = "(学科='" & Replace(ClassMeibo(0), "'", "''") _
                    & "' AND 学年='" & Replace(ClassMeibo(1), "'", "''") & "' AND クラス='" & Replace(ClassMeibo(2), "'", "''") & "') "
            End If
            ClassWhere = PSMeibo
        End If

        '利用者名>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
        If Not MC.Str.IsNull(Me.txt_NameMeibo.Text) Then
            '漢字検索
            PSMeibo = "生徒氏名" _
                & MC.Str.ConvWhereCondition("*" & Me.txt_NameMeibo.Text & "*", Nothing, Nothing)
            ' Name matching covers two columns: the kanji name with the text as typed, and the
            ' reading with the text turned into half-width katakana. The two conditions are then
            ' OR-ed together.
            WhereSearch.Add(PSMeibo)
            '読み検索
            PSMeibo = "ふりがな" _
                & MC.Str.ConvWhereCondition( _
                    StrConv(StrConv("*" _
                    & Me.txt_NameMeibo.Text & "*", _
                        VbStrConv.Katakana), _
                        VbStrConv.Narrow), Nothing, Nothing)
            WhereSearch.Add(PSMeibo)
            ' When no class is selected the name condition stands alone; otherwise it is added to
            ' the class condition with AND.
            If ClassWhere.Trim = "" Then
                ClassWhere = " (" & MC.Str.ConvWhereAddOfOr(WhereSearch) & ") "
            Else
                ClassWhere = ClassWhere & " AND (" & MC.Str.ConvWhereAddOfOr(WhereSearch) & ") "
            End If
            WhereSearch.Clear()

        End If
        If Not IsNothing(WhereSearch) Then
            WhereSearch.Clear()
        End If

        Return ClassWhere
    End Function

    ''' <summary>
    ''' Runs the student query with the WHERE from GetWhereSeito, copies each record into tblMeibo,
    ''' and updates the grid caption with the hit count. The column block below only runs if the
    ''' table has no columns, which does not happen after a normal Load.
    ''' </summary>
    Private Function CreateDG_MeiboList(ByVal SearchText As String) As Long

        tblMeibo.Rows.Clear()
        If tblMeibo.Columns.Count = 0 Then
            Me.tblMeibo.Columns.Clear()

            Me.tblMeibo.Columns.Add( _
              New DataColumn("生徒番号", GetType(Double)))
            Me.tblMeibo.Columns.Add( _
              New DataColumn("学科", GetType(String)))
            Me.tblMeibo.Columns.Add( _
              New DataColumn("学年", GetType(Int32)))
            Me.tblMeibo.Columns.Add( _
              New DataColumn("クラス", GetType(String)))
            Me.tblMeibo.Columns.Add( _
              New DataColumn("出席番号", GetType(Int32)))
            Me.tblMeibo.Columns.Add( _
              New DataColumn("性別", GetType(String)))
            Me.tblMeibo.Columns.Add( _
              New DataColumn("生徒氏名", GetType(String)))

            Me.tblMeibo.Columns.Add( _
              New DataColumn("ふりがな", GetType(String)))
            Me.tblMeibo.Columns.Add( _
              New DataColumn("詳細", GetType(String)))
        End If

        Dim SearchWhere_Seito As String = Me.GetWhereSeito
        Dim ConnectionString As String
        ConnectionString = "SELECT "
        ConnectionString = ConnectionString & "生徒番号, "
        ConnectionString = ConnectionString & "ISNULL(学科,'') As 学科, "
        ConnectionString = ConnectionString & "ISNULL(学年,'') As 学年, "
        ConnectionString = ConnectionString & "ISNULL(クラス,'') AS クラス, "
        ConnectionString = ConnectionString & "ISNULL(出席番号,'') AS 出席番号, "
        ' Gender code 1 is shown as 男, 2 as 女, and anything else as blank; the alias 性別_男女 is the
        ' name the reader loop reads back.
        ConnectionString = ConnectionString & "(CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END) AS 性別_男女, "
        ConnectionString = ConnectionString & "生徒氏名, "
        ConnectionString = ConnectionString & "ふりがな "
        ConnectionString = ConnectionString & "FROM Ｔ＿生徒 "
        ' The WHERE keyword is always written, so the result of GetWhereSeito is placed straight
        ' after it.
        ConnectionString = ConnectionString & "WHERE " & SearchWhere_Seito & " "
        ' Sorting by department, year, class, gender, then attendance number gives the row order
        ' the grid shows, since grid sorting is switched off.
        ConnectionString = ConnectionString & "ORDER BY Ｔ＿生徒.学科 ASC," _
            & "Ｔ＿生徒.学年 ASC," _
            & "Ｔ＿生徒.クラス ASC," _
            & "Ｔ＿生徒.性別 ASC," _
            & " 出席番号 ASC "

        '初期状態に戻す
        Me.tblMeibo.Rows.Clear()

        If Me.tblMeibo.Columns.Count = 0 Then
            CreateDataTable()
        End If

        Try
            'データセットにデータを追加する
            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = ConnectionString

            oConn.Open()
            oDataReader = oCommand.ExecuteReader

            ' An empty result adds no rows; the row count check below then shows the not-found
            ' message.
            If Not oDataReader.HasRows Then
                '何もなし
            Else
                While oDataReader.Read()

                    ' Readings are widened and then turned into hiragana, so a half-width katakana
                    ' reading is shown as full-width hiragana whatever form it is stored in.
                    Dim ruby As String = ""  'ルビはひらがなに統一して表示する
                    If Not oDataReader.Item("ふりがな") Is DBNull.Value Then
                        ruby = CType(oDataReader.Item("ふりがな"), String)
                        ruby = StrConv(ruby, vbWide)         '文字列の変換 
                        ruby = StrConv(ruby, VbStrConv.Hiragana)
                    End If

                    '値を設定する

                    tblMeibo.Rows.Add(New Object() _
                        {CType(oDataReader.Item("生徒番号"), Double), _
                         CType(oDataReader.Item("学科"), String), _
                         CType(oDataReader.Item("学年"), Int32), _
                         CType(oDataReader.Item("クラス"), String), _
                         CType(oDataReader.Item("出席番号"), Int32), _
                         CType(oDataReader.Item("性別_男女"), String), _
                         CType(oDataReader.Item("生徒氏名"), String), _
                         ruby})
                    ' Marks each added row as unchanged, so the table carries no pending
                    ' additions.
                    tblMeibo.AcceptChanges()
                End While
            End If

            DG_User.DataSource = tblMeibo
            If tblMeibo.Rows.Count > 0 Then
                DG_User.CaptionText = "利用者検索　-　[ 1 / " & Format(tblMeibo.Rows.Count, "#,###") & " ]"
                DG_User.Select(DG_User.CurrentCell.RowNumber)
            Else
                MessageBox.Show("検索条件に該当する利用者が存在しません。", "エラー", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                DG_User.CaptionText = "利用者検索"
            End If
        Catch oError As Exception
            ' Exit Function still lets the Finally block run, but it skips the AllowNew step
            ' below.
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            '接続を閉じる
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MessageBox.Show(oError.Message)
            Exit Function
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            '接続を閉じる
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

        'データバインド後の処理
        Dim cm As CurrencyManager = DirectCast( _
            BindingContext.Item(DG_User.DataSource), CurrencyManager)
        ' The CurrencyManager's list for a bound DataTable is a DataView; turning AllowNew off
        ' removes the grid's blank row for adding new records.
        Dim dv As DataView = DirectCast(cm.List, DataView)
        dv.AllowNew = False
        cm = DirectCast( _
            BindingContext.Item(DG_User.DataSource), CurrencyManager)
        dv = DirectCast(cm.List, DataView)
        dv.AllowNew = False

    End Function
#End Region

#Region "利用者リスト"

#Region "DG_User"
    'セルの値が変わるたびに発生する。
    Private Sub DG_User_CurrentCellChanged( _
            ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles DG_User.CurrentCellChanged

    End Sub

    '行が選択されるたびに発生する。
    Private Sub DG_User_Click( _
            ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles DG_User.Click

        ' The check keeps the grid from selecting a row when there are no results.
        If Me.tblMeibo.Rows.Count > 0 Then
            '現在のセルの行を選択する
            Me.DG_User.Select(Me.DG_User.CurrentCell.RowNumber)
        End If
    End Sub
#End Region

#Region "btn_Exit"
    Private Sub btn_Exit_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btn_Exit.Click

        '自画面を閉じる
        Me.Close()

    End Sub
#End Region

#Region "btn_Find"
    Private Sub btn_Find_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btn_Find.Click

        ' Saves the three combo box values before closing; closing through btn_Exit skips this, so
        ' changes made there are lost.
        SetConfigData()
        Me.Cursor = Cursors.Arrow
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes the three combo box values as child elements of LOADCONFIG_DATA to
    ''' wave\WaveHensyu.xml, which is the file GetConfigData reads at load.
    ''' </summary>
    Private Sub SetConfigData()
        Dim strsubstr As String '保存するｺﾝﾌｨｸﾞが収まる
        strsubstr = "<?xml version='1.0' encoding='shift_jis'?>"
        strsubstr = strsubstr & "<LOADCONFIG_DATA>"

        ' The element order must stay S_Tyoka, H_tyoka, Torioki, because GetConfigData assigns
        ' values by position to ComboBox1, ComboBox2 and ComboBox3.
        strsubstr = strsubstr & "    <S_Tyoka>" & Me.ComboBox1.Text & "</S_Tyoka>"
        strsubstr = strsubstr & "    <H_tyoka>" & Me.ComboBox2.Text & "</H_tyoka>"
        strsubstr = strsubstr & "    <Torioki>" & Me.ComboBox3.Text & "</Torioki>"

        strsubstr = strsubstr & "</LOADCONFIG_DATA>" & vbCrLf

        Dim xmldoc As New System.Xml.XmlDocument
        ' The combo box text is joined into the markup as raw text before parsing, and only the
        ' Save call below is inside the Try.
        xmldoc.LoadXml(strsubstr)

        Try
            xmldoc.Save(System.Windows.Forms.Application.StartupPath & "\wave\WaveHensyu.xml")
            xmldoc = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message)


        End Try
    End Sub

#End Region

#Region "btn_Search"

    Private Sub btn_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Search.Click
        ' Refuses to search when both the class selection and the name box are blank after
        ' trimming, so a search always has at least one input.
        If Me.cmb_ClassMeibo.Text.Trim = "" And Me.txt_NameMeibo.Text.Trim = "" Then
            'メッセージを表示する
            MessageBox.Show("検索条件を入力してください。", "「検索条件」入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim iResult As Long
        ' The search text argument is passed empty; the conditions come from the form controls
        ' through GetWhereSeito.
        iResult = CreateDG_MeiboList("")

        Me.Cursor = Cursors.Arrow
    End Sub

#End Region

#End Region

#Region "フォーム全体"

#Region "KeyPress"
    ''' <summary>
    ''' Enter moves focus to the next control in tab order, wrapping around, and marks the key as
    ''' handled. Inside the grid, Enter instead moves focus to the decide button.
    ''' </summary>
    Private Sub frm_Etc_UserSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            ' The grid is recognised by its control name, so renaming DG_User would send Enter
            ' down the next-field branch instead.
            If Me.ActiveControl.Name = "DG_User" Then
                Me.btn_Find.Focus()
            Else
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                e.Handled = True

            End If
        End If
    End Sub
#End Region

#End Region

#Region "ローカル処理（メッセージの設定）"

    ''' <summary>
    ''' Fills the 34 message slots (indexes 0 to 33) and the label and button captions from
    ''' School_Mode: 0 selects the hiragana wording and any other value selects the kanji wording.
    ''' </summary>
    Private Sub LOCAL_MSG_Set()
        '学校ﾀｲﾌﾟ別  0:小中学校 1:高等学校

        If School_Mode = 0 Then
            Me.m_LOCAL_MSG(0) = "ばんごう"
            Me.m_LOCAL_MSG(1) = "がっか"
            Me.m_LOCAL_MSG(2) = "がくねん"
            Me.m_LOCAL_MSG(3) = ""
            Me.m_LOCAL_MSG(4) = ""
            Me.m_LOCAL_MSG(5) = "なまえ"
            Me.m_LOCAL_MSG(6) = "しょうさい"
            ' Index 7 is skipped in both branches and keeps its initial value.
            Me.m_LOCAL_MSG(8) = ""
            Me.m_LOCAL_MSG(9) = ""
            Me.m_LOCAL_MSG(10) = "けんさく"
            Me.m_LOCAL_MSG(11) = "本をかえす"
            Me.m_LOCAL_MSG(12) = "かえしました。"
            Me.m_LOCAL_MSG(13) = "かりました。"
            Me.m_LOCAL_MSG(14) = "ばんごうのせいとはいません。"
            Me.m_LOCAL_MSG(15) = "りれきひょうじにしっぱいしました。"
            Me.m_LOCAL_MSG(16) = "すうじでにゅうりょくしてください。"
            Me.m_LOCAL_MSG(17) = "ばんごうの本はありません。"
            Me.m_LOCAL_MSG(18) = "この本は、よやくされています。"
            Me.m_LOCAL_MSG(19) = "さんのへんきゃく日をのばしました。"
            Me.m_LOCAL_MSG(20) = "この本は、かしだすことができません。"
            Me.m_LOCAL_MSG(21) = "この本は、かしだされていません。"
            Me.m_LOCAL_MSG(22) = "せいとばんごう・ほんのばんごうがありません。"
            Me.m_LOCAL_MSG(23) = "へんきゃくしょりをおこないます。"
            Me.m_LOCAL_MSG(24) = "へんきゃくしょりができていないため、かしだすことができません。"
            Me.m_LOCAL_MSG(25) = "きょうかえした本は、かしだせません。"
            Me.m_LOCAL_MSG(26) = "かりることのできるさっすうをこえています。"
            Me.m_LOCAL_MSG(27) = "かしだせません。"
            Me.m_LOCAL_MSG(28) = "きげんをオーバーしている本があります。"
            Me.m_LOCAL_MSG(29) = "さくねんにかりたままの本があります。"
            Me.m_LOCAL_MSG(30) = "へんきゃく日オーバー"
            Me.m_LOCAL_MSG(31) = "取り置きあり"
            Me.m_LOCAL_MSG(32) = "よやくされている本がへんきゃくされました。"
            ' Index 33 is the last slot the array holds; a new message would need the array size
            ' raised as well.
            Me.m_LOCAL_MSG(33) = "さつめ"

        Else
            Me.m_LOCAL_MSG(0) = "利用者番号"
            Me.m_LOCAL_MSG(1) = "学　科"
            Me.m_LOCAL_MSG(2) = "学　年"
            Me.m_LOCAL_MSG(3) = "出席番号"
            Me.m_LOCAL_MSG(4) = "性　別"
            Me.m_LOCAL_MSG(5) = "利用者名"
            Me.m_LOCAL_MSG(6) = "詳　細"
            Me.m_LOCAL_MSG(8) = "延長"
            Me.m_LOCAL_MSG(9) = "取消"
            Me.m_LOCAL_MSG(10) = "利用者検索"
            Me.m_LOCAL_MSG(11) = "返却"
            Me.m_LOCAL_MSG(12) = "返しました。"
            Me.m_LOCAL_MSG(13) = "借りました。"
            Me.m_LOCAL_MSG(14) = "該当する利用者が存在しません。"
            Me.m_LOCAL_MSG(15) = "貸出履歴の表示に失敗しました。"
            Me.m_LOCAL_MSG(16) = "数値を入力してください。"
            Me.m_LOCAL_MSG(17) = "該当する本が存在しません。"
            Me.m_LOCAL_MSG(18) = "この本は、予約されています。"
            Me.m_LOCAL_MSG(19) = "さんの返却期限を延長しました。"
            Me.m_LOCAL_MSG(20) = "この本は貸し出せない本です。"
            Me.m_LOCAL_MSG(21) = "この本は貸し出されていません。"
            Me.m_LOCAL_MSG(22) = "該当する番号は、利用者・本にありません。"
            Me.m_LOCAL_MSG(23) = "返却処理をおこないます。"
            Me.m_LOCAL_MSG(24) = "返却処理ができていないため、貸出すことができません。"
            Me.m_LOCAL_MSG(25) = "今日返した本は、貸出せません。"
            Me.m_LOCAL_MSG(26) = "貸出冊数の制限をこえています。"
            Me.m_LOCAL_MSG(27) = "貸し出せません。"
            Me.m_LOCAL_MSG(28) = "返却期限をオーバーしている本があります。"
            Me.m_LOCAL_MSG(29) = "前年度の貸出本があります。"
            Me.m_LOCAL_MSG(30) = "返却予定日オーバー"
            Me.m_LOCAL_MSG(31) = "取り置きあり"
            Me.m_LOCAL_MSG(32) = "予約されている本が返却されました。"
            Me.m_LOCAL_MSG(33) = "冊目"

        End If

        ' The label and button captions follow the same School_Mode test as the messages above.
        If Me.School_Mode = 0 Then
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

#End Region


    ''' <summary>
    ''' The single shared player; PlaySound and StopSound are the only places that replace or clear
    ''' it.
    ''' </summary>
    Private player As System.Media.SoundPlayer = Nothing

    ''' <summary>
    ''' Stops and disposes any earlier player before making a new one for the given file, so only
    ''' one sound plays at a time.
    ''' </summary>
    Private Sub PlaySound(ByVal waveFile As String)
        '前に鳴らした音の再生を停止
        If Not player Is Nothing Then
            StopSound()
        End If

        ' Play starts playback without blocking, so the form stays responsive and a later click
        ' can cut the sound short through StopSound.
        player = New System.Media.SoundPlayer(waveFile)
        player.Play()
    End Sub

    ''' <summary>
    ''' Stops, disposes and clears the player; with no player it does nothing, so calling it twice
    ''' is harmless.
    ''' </summary>
    Private Sub StopSound()
        If Not player Is Nothing Then
            player.Stop()
            player.Dispose()
            player = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each of the six buttons plays a fixed file from the Wave folder by joining ImagePath and the
    ''' file name.
    ''' </summary>
    Private Sub M_Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button1.Click
        PlaySound(ImagePath & "sp_chime01.wav")
    End Sub

    Private Sub M_Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button2.Click
        PlaySound(ImagePath & "sp_chime02.wav")
    End Sub

    Private Sub M_Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button3.Click
        PlaySound(ImagePath & "sp_jingle01.wav")
    End Sub

    Private Sub M_Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button4.Click
        PlaySound(ImagePath & "sp_jingle02.wav")
    End Sub

    Private Sub M_Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button5.Click
        PlaySound(ImagePath & "sp_onepoint01.wav")
    End Sub

    Private Sub M_Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button6.Click
        PlaySound(ImagePath & "sp_onepoint02.wav")
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub
End Class
