Partial Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_Etc_Yoyaku))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txt_Name = New System.Windows.Forms.TextBox
        Me.txt_Bangou = New System.Windows.Forms.Label
        Me.lbl_Bangou = New System.Windows.Forms.Label
        Me.txt_Class = New System.Windows.Forms.Label
        Me.lbl_Class = New System.Windows.Forms.Label
        Me.txt_Gakunen = New System.Windows.Forms.Label
        Me.lbl_Gakunen = New System.Windows.Forms.Label
        Me.txt_Gakka = New System.Windows.Forms.Label
        Me.lbl_Gakka = New System.Windows.Forms.Label
        Me.but_Search = New System.Windows.Forms.Button
        Me.txt_Name_OLD = New System.Windows.Forms.Label
        Me.lbl_Name = New System.Windows.Forms.Label
        Me.txt_Code = New System.Windows.Forms.TextBox
        Me.lbl_Code = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbl_BookCode1 = New System.Windows.Forms.Label
        Me.txt_Author = New System.Windows.Forms.Label
        Me.lbl_Author = New System.Windows.Forms.Label
        Me.txt_Series = New System.Windows.Forms.Label
        Me.lbl_Series = New System.Windows.Forms.Label
        Me.txt_Copy = New System.Windows.Forms.Label
        Me.lbl_Copy = New System.Windows.Forms.Label
        Me.txt_BookName = New System.Windows.Forms.Label
        Me.lbl_BookName = New System.Windows.Forms.Label
        Me.but_BookSearch = New System.Windows.Forms.Button
        Me.lbl_BookCode = New System.Windows.Forms.Label
        Me.Grid_Yoyaku = New System.Windows.Forms.DataGrid
        Me.but_Choice = New System.Windows.Forms.Button
        Me.lbl_Kigen = New System.Windows.Forms.Label
        Me.but_Print = New System.Windows.Forms.Button
        Me.but_Release = New System.Windows.Forms.Button
        Me.but_Ichiran = New System.Windows.Forms.Button
        Me.but_Close = New System.Windows.Forms.Button
        Me.DG_Ranking = New System.Windows.Forms.DataGrid
        Me.Gakkou = New System.Windows.Forms.Label
        Me.Panel_User = New System.Windows.Forms.Panel
        Me.GB_User = New System.Windows.Forms.GroupBox
        Me.lbl_Message = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.LV_User = New System.Windows.Forms.ListView
        Me.txt_Kigen = New System.Windows.Forms.MaskedTextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Grid_Yoyaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG_Ranking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_User.SuspendLayout()
        Me.GB_User.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_Name)
        Me.GroupBox1.Controls.Add(Me.txt_Bangou)
        Me.GroupBox1.Controls.Add(Me.lbl_Bangou)
        Me.GroupBox1.Controls.Add(Me.txt_Class)
        Me.GroupBox1.Controls.Add(Me.lbl_Class)
        Me.GroupBox1.Controls.Add(Me.txt_Gakunen)
        Me.GroupBox1.Controls.Add(Me.lbl_Gakunen)
        Me.GroupBox1.Controls.Add(Me.txt_Gakka)
        Me.GroupBox1.Controls.Add(Me.lbl_Gakka)
        Me.GroupBox1.Controls.Add(Me.but_Search)
        Me.GroupBox1.Controls.Add(Me.txt_Name_OLD)
        Me.GroupBox1.Controls.Add(Me.lbl_Name)
        Me.GroupBox1.Controls.Add(Me.txt_Code)
        Me.GroupBox1.Controls.Add(Me.lbl_Code)
        Me.GroupBox1.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 160)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "利用者情報"
        '
        'txt_Name
        '
        Me.txt_Name.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Name.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Name.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Name.Location = New System.Drawing.Point(104, 56)
        Me.txt_Name.Name = "txt_Name"
        Me.txt_Name.Size = New System.Drawing.Size(280, 23)
        Me.txt_Name.TabIndex = 1
        Me.txt_Name.TabStop = False
        Me.txt_Name.Text = ""
        '
        'txt_Bangou
        '
        Me.txt_Bangou.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Bangou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Bangou.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Bangou.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Bangou.Location = New System.Drawing.Point(368, 120)
        Me.txt_Bangou.Name = "txt_Bangou"
        Me.txt_Bangou.Size = New System.Drawing.Size(88, 25)
        Me.txt_Bangou.TabIndex = 12
        Me.txt_Bangou.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_Bangou
        '
        Me.lbl_Bangou.BackColor = System.Drawing.Color.Blue
        Me.lbl_Bangou.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Bangou.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Bangou.ForeColor = System.Drawing.Color.White
        Me.lbl_Bangou.Location = New System.Drawing.Point(272, 120)
        Me.lbl_Bangou.Name = "lbl_Bangou"
        Me.lbl_Bangou.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Bangou.TabIndex = 11
        Me.lbl_Bangou.Text = "番号"
        Me.lbl_Bangou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Class
        '
        Me.txt_Class.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Class.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Class.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Class.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Class.Location = New System.Drawing.Point(368, 88)
        Me.txt_Class.Name = "txt_Class"
        Me.txt_Class.Size = New System.Drawing.Size(88, 25)
        Me.txt_Class.TabIndex = 10
        Me.txt_Class.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_Class
        '
        Me.lbl_Class.BackColor = System.Drawing.Color.Blue
        Me.lbl_Class.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Class.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Class.ForeColor = System.Drawing.Color.White
        Me.lbl_Class.Location = New System.Drawing.Point(272, 88)
        Me.lbl_Class.Name = "lbl_Class"
        Me.lbl_Class.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Class.TabIndex = 9
        Me.lbl_Class.Text = "クラス"
        Me.lbl_Class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Gakunen
        '
        Me.txt_Gakunen.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Gakunen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Gakunen.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Gakunen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Gakunen.Location = New System.Drawing.Point(104, 120)
        Me.txt_Gakunen.Name = "txt_Gakunen"
        Me.txt_Gakunen.Size = New System.Drawing.Size(88, 23)
        Me.txt_Gakunen.TabIndex = 8
        Me.txt_Gakunen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_Gakunen
        '
        Me.lbl_Gakunen.BackColor = System.Drawing.Color.Blue
        Me.lbl_Gakunen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Gakunen.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakunen.ForeColor = System.Drawing.Color.White
        Me.lbl_Gakunen.Location = New System.Drawing.Point(8, 120)
        Me.lbl_Gakunen.Name = "lbl_Gakunen"
        Me.lbl_Gakunen.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Gakunen.TabIndex = 7
        Me.lbl_Gakunen.Text = "学年"
        Me.lbl_Gakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Gakka
        '
        Me.txt_Gakka.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Gakka.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Gakka.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Gakka.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Gakka.Location = New System.Drawing.Point(104, 88)
        Me.txt_Gakka.Name = "txt_Gakka"
        Me.txt_Gakka.Size = New System.Drawing.Size(160, 23)
        Me.txt_Gakka.TabIndex = 6
        Me.txt_Gakka.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Gakka
        '
        Me.lbl_Gakka.BackColor = System.Drawing.Color.Blue
        Me.lbl_Gakka.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Gakka.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakka.ForeColor = System.Drawing.Color.White
        Me.lbl_Gakka.Location = New System.Drawing.Point(8, 88)
        Me.lbl_Gakka.Name = "lbl_Gakka"
        Me.lbl_Gakka.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Gakka.TabIndex = 5
        Me.lbl_Gakka.Text = "学科"
        Me.lbl_Gakka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'but_Search
        '
        Me.but_Search.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Search.ForeColor = System.Drawing.Color.Black
        Me.but_Search.Location = New System.Drawing.Point(312, 20)
        Me.but_Search.Name = "but_Search"
        Me.but_Search.Size = New System.Drawing.Size(75, 24)
        Me.but_Search.TabIndex = 4
        Me.but_Search.TabStop = False
        Me.but_Search.Text = "検索"
        Me.but_Search.Visible = False
        '
        'txt_Name_OLD
        '
        Me.txt_Name_OLD.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Name_OLD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Name_OLD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Name_OLD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Name_OLD.Location = New System.Drawing.Point(392, 56)
        Me.txt_Name_OLD.Name = "txt_Name_OLD"
        Me.txt_Name_OLD.Size = New System.Drawing.Size(64, 23)
        Me.txt_Name_OLD.TabIndex = 3
        Me.txt_Name_OLD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txt_Name_OLD.Visible = False
        '
        'lbl_Name
        '
        Me.lbl_Name.BackColor = System.Drawing.Color.Blue
        Me.lbl_Name.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Name.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Name.ForeColor = System.Drawing.Color.White
        Me.lbl_Name.Location = New System.Drawing.Point(8, 56)
        Me.lbl_Name.Name = "lbl_Name"
        Me.lbl_Name.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Name.TabIndex = 2
        Me.lbl_Name.Text = "利用者氏名"
        Me.lbl_Name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Code
        '
        Me.txt_Code.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Code.Location = New System.Drawing.Point(104, 20)
        Me.txt_Code.Name = "txt_Code"
        Me.txt_Code.Size = New System.Drawing.Size(208, 23)
        Me.txt_Code.TabIndex = 0
        Me.txt_Code.Text = ""
        Me.txt_Code.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txt_Code, "りようカードのばんごうをにゅうりょくしてください。")
        '
        'lbl_Code
        '
        Me.lbl_Code.BackColor = System.Drawing.Color.Blue
        Me.lbl_Code.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Code.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Code.ForeColor = System.Drawing.Color.White
        Me.lbl_Code.Location = New System.Drawing.Point(8, 20)
        Me.lbl_Code.Name = "lbl_Code"
        Me.lbl_Code.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Code.TabIndex = 0
        Me.lbl_Code.Text = "利用者番号"
        Me.lbl_Code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbl_BookCode1)
        Me.GroupBox2.Controls.Add(Me.txt_Author)
        Me.GroupBox2.Controls.Add(Me.lbl_Author)
        Me.GroupBox2.Controls.Add(Me.txt_Series)
        Me.GroupBox2.Controls.Add(Me.lbl_Series)
        Me.GroupBox2.Controls.Add(Me.txt_Copy)
        Me.GroupBox2.Controls.Add(Me.lbl_Copy)
        Me.GroupBox2.Controls.Add(Me.txt_BookName)
        Me.GroupBox2.Controls.Add(Me.lbl_BookName)
        Me.GroupBox2.Controls.Add(Me.but_BookSearch)
        Me.GroupBox2.Controls.Add(Me.lbl_BookCode)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(480, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(440, 112)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "蔵書情報"
        '
        'lbl_BookCode1
        '
        Me.lbl_BookCode1.BackColor = System.Drawing.Color.LightYellow
        Me.lbl_BookCode1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_BookCode1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_BookCode1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_BookCode1.Location = New System.Drawing.Point(112, 20)
        Me.lbl_BookCode1.Name = "lbl_BookCode1"
        Me.lbl_BookCode1.Size = New System.Drawing.Size(168, 23)
        Me.lbl_BookCode1.TabIndex = 14
        Me.lbl_BookCode1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_BookCode1.Visible = False
        '
        'txt_Author
        '
        Me.txt_Author.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Author.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Author.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Author.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Author.Location = New System.Drawing.Point(112, 48)
        Me.txt_Author.Name = "txt_Author"
        Me.txt_Author.Size = New System.Drawing.Size(320, 23)
        Me.txt_Author.TabIndex = 13
        Me.txt_Author.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Author
        '
        Me.lbl_Author.BackColor = System.Drawing.Color.Blue
        Me.lbl_Author.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Author.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Author.ForeColor = System.Drawing.Color.White
        Me.lbl_Author.Location = New System.Drawing.Point(16, 48)
        Me.lbl_Author.Name = "lbl_Author"
        Me.lbl_Author.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Author.TabIndex = 12
        Me.lbl_Author.Text = "著者名"
        Me.lbl_Author.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Series
        '
        Me.txt_Series.BackColor = System.Drawing.Color.LightYellow
        Me.txt_Series.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Series.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Series.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Series.Location = New System.Drawing.Point(112, 74)
        Me.txt_Series.Name = "txt_Series"
        Me.txt_Series.Size = New System.Drawing.Size(320, 23)
        Me.txt_Series.TabIndex = 11
        Me.txt_Series.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Series
        '
        Me.lbl_Series.BackColor = System.Drawing.Color.Blue
        Me.lbl_Series.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Series.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Series.ForeColor = System.Drawing.Color.White
        Me.lbl_Series.Location = New System.Drawing.Point(16, 74)
        Me.lbl_Series.Name = "lbl_Series"
        Me.lbl_Series.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Series.TabIndex = 10
        Me.lbl_Series.Text = "シリーズ名"
        Me.lbl_Series.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Copy
        '
        Me.txt_Copy.BackColor = System.Drawing.SystemColors.Control
        Me.txt_Copy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Copy.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Copy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_Copy.Location = New System.Drawing.Point(112, 74)
        Me.txt_Copy.Name = "txt_Copy"
        Me.txt_Copy.Size = New System.Drawing.Size(320, 23)
        Me.txt_Copy.TabIndex = 9
        Me.txt_Copy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Copy
        '
        Me.lbl_Copy.BackColor = System.Drawing.Color.Blue
        Me.lbl_Copy.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Copy.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Copy.ForeColor = System.Drawing.Color.White
        Me.lbl_Copy.Location = New System.Drawing.Point(16, 74)
        Me.lbl_Copy.Name = "lbl_Copy"
        Me.lbl_Copy.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Copy.TabIndex = 8
        Me.lbl_Copy.Text = "副書名"
        Me.lbl_Copy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_BookName
        '
        Me.txt_BookName.BackColor = System.Drawing.Color.LightYellow
        Me.txt_BookName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_BookName.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_BookName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_BookName.Location = New System.Drawing.Point(112, 20)
        Me.txt_BookName.Name = "txt_BookName"
        Me.txt_BookName.Size = New System.Drawing.Size(320, 23)
        Me.txt_BookName.TabIndex = 7
        Me.txt_BookName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_BookName
        '
        Me.lbl_BookName.BackColor = System.Drawing.Color.Blue
        Me.lbl_BookName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_BookName.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_BookName.ForeColor = System.Drawing.Color.White
        Me.lbl_BookName.Location = New System.Drawing.Point(16, 20)
        Me.lbl_BookName.Name = "lbl_BookName"
        Me.lbl_BookName.Size = New System.Drawing.Size(88, 23)
        Me.lbl_BookName.TabIndex = 6
        Me.lbl_BookName.Text = "書名"
        Me.lbl_BookName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'but_BookSearch
        '
        Me.but_BookSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_BookSearch.Location = New System.Drawing.Point(296, 20)
        Me.but_BookSearch.Name = "but_BookSearch"
        Me.but_BookSearch.TabIndex = 5
        Me.but_BookSearch.TabStop = False
        Me.but_BookSearch.Text = "検索"
        Me.but_BookSearch.Visible = False
        '
        'lbl_BookCode
        '
        Me.lbl_BookCode.BackColor = System.Drawing.Color.Blue
        Me.lbl_BookCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_BookCode.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_BookCode.ForeColor = System.Drawing.Color.White
        Me.lbl_BookCode.Location = New System.Drawing.Point(16, 20)
        Me.lbl_BookCode.Name = "lbl_BookCode"
        Me.lbl_BookCode.Size = New System.Drawing.Size(88, 23)
        Me.lbl_BookCode.TabIndex = 1
        Me.lbl_BookCode.Text = "登録番号"
        Me.lbl_BookCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_BookCode.Visible = False
        '
        'Grid_Yoyaku
        '
        Me.Grid_Yoyaku.DataMember = ""
        Me.Grid_Yoyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Grid_Yoyaku.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid_Yoyaku.Location = New System.Drawing.Point(8, 176)
        Me.Grid_Yoyaku.Name = "Grid_Yoyaku"
        Me.Grid_Yoyaku.Size = New System.Drawing.Size(920, 320)
        Me.Grid_Yoyaku.TabIndex = 2
        '
        'but_Choice
        '
        Me.but_Choice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_Choice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Choice.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Choice.Location = New System.Drawing.Point(8, 504)
        Me.but_Choice.Name = "but_Choice"
        Me.but_Choice.Size = New System.Drawing.Size(192, 40)
        Me.but_Choice.TabIndex = 6
        Me.but_Choice.TabStop = False
        Me.but_Choice.Text = "本日返却図書選択"
        Me.but_Choice.Visible = False
        '
        'lbl_Kigen
        '
        Me.lbl_Kigen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_Kigen.BackColor = System.Drawing.Color.Blue
        Me.lbl_Kigen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Kigen.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Kigen.ForeColor = System.Drawing.Color.White
        Me.lbl_Kigen.Location = New System.Drawing.Point(496, 128)
        Me.lbl_Kigen.Name = "lbl_Kigen"
        Me.lbl_Kigen.Size = New System.Drawing.Size(88, 23)
        Me.lbl_Kigen.TabIndex = 13
        Me.lbl_Kigen.Text = "保管期限"
        Me.lbl_Kigen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'but_Print
        '
        Me.but_Print.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_Print.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Print.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Print.Location = New System.Drawing.Point(552, 552)
        Me.but_Print.Name = "but_Print"
        Me.but_Print.Size = New System.Drawing.Size(88, 48)
        Me.but_Print.TabIndex = 16
        Me.but_Print.TabStop = False
        Me.but_Print.Text = "印刷"
        Me.but_Print.Visible = False
        '
        'but_Release
        '
        Me.but_Release.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_Release.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Release.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Release.Location = New System.Drawing.Point(648, 552)
        Me.but_Release.Name = "but_Release"
        Me.but_Release.Size = New System.Drawing.Size(88, 48)
        Me.but_Release.TabIndex = 17
        Me.but_Release.TabStop = False
        Me.but_Release.Text = "選択解除"
        Me.but_Release.Visible = False
        '
        'but_Ichiran
        '
        Me.but_Ichiran.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_Ichiran.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Ichiran.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Ichiran.Location = New System.Drawing.Point(744, 552)
        Me.but_Ichiran.Name = "but_Ichiran"
        Me.but_Ichiran.Size = New System.Drawing.Size(88, 48)
        Me.but_Ichiran.TabIndex = 19
        Me.but_Ichiran.TabStop = False
        Me.but_Ichiran.Text = "一覧印刷"
        Me.but_Ichiran.Visible = False
        '
        'but_Close
        '
        Me.but_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.but_Close.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.but_Close.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.but_Close.Location = New System.Drawing.Point(840, 552)
        Me.but_Close.Name = "but_Close"
        Me.but_Close.Size = New System.Drawing.Size(88, 48)
        Me.but_Close.TabIndex = 20
        Me.but_Close.TabStop = False
        Me.but_Close.Text = "戻る"
        '
        'DG_Ranking
        '
        Me.DG_Ranking.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_Ranking.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DG_Ranking.CaptionBackColor = System.Drawing.Color.AliceBlue
        Me.DG_Ranking.DataMember = ""
        Me.DG_Ranking.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DG_Ranking.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DG_Ranking.Location = New System.Drawing.Point(8, 176)
        Me.DG_Ranking.Name = "DG_Ranking"
        Me.DG_Ranking.Size = New System.Drawing.Size(920, 368)
        Me.DG_Ranking.TabIndex = 21
        Me.DG_Ranking.TabStop = False
        '
        'Gakkou
        '
        Me.Gakkou.Location = New System.Drawing.Point(824, 512)
        Me.Gakkou.Name = "Gakkou"
        Me.Gakkou.Size = New System.Drawing.Size(64, 16)
        Me.Gakkou.TabIndex = 23
        Me.Gakkou.Visible = False
        '
        'Panel_User
        '
        Me.Panel_User.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel_User.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_User.Controls.Add(Me.GB_User)
        Me.Panel_User.Location = New System.Drawing.Point(88, 184)
        Me.Panel_User.Name = "Panel_User"
        Me.Panel_User.Size = New System.Drawing.Size(784, 328)
        Me.Panel_User.TabIndex = 24
        Me.Panel_User.Visible = False
        '
        'GB_User
        '
        Me.GB_User.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB_User.Controls.Add(Me.lbl_Message)
        Me.GB_User.Controls.Add(Me.Button1)
        Me.GB_User.Controls.Add(Me.LV_User)
        Me.GB_User.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GB_User.Location = New System.Drawing.Point(8, 8)
        Me.GB_User.Name = "GB_User"
        Me.GB_User.Size = New System.Drawing.Size(764, 312)
        Me.GB_User.TabIndex = 0
        Me.GB_User.TabStop = False
        Me.GB_User.Text = " 利用者情報 "
        '
        'lbl_Message
        '
        Me.lbl_Message.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Message.Location = New System.Drawing.Point(8, 264)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.Size = New System.Drawing.Size(432, 32)
        Me.lbl_Message.TabIndex = 28
        Me.lbl_Message.Text = "利用者を選んでダブルクリックしてください"
        Me.lbl_Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(640, 256)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 48)
        Me.Button1.TabIndex = 27
        Me.Button1.TabStop = False
        Me.Button1.Text = "キャンセル"
        '
        'LV_User
        '
        Me.LV_User.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LV_User.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LV_User.Location = New System.Drawing.Point(8, 24)
        Me.LV_User.Name = "LV_User"
        Me.LV_User.Size = New System.Drawing.Size(744, 224)
        Me.LV_User.TabIndex = 26
        '
        'txt_Kigen
        '
        Me.txt_Kigen.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Kigen.Location = New System.Drawing.Point(592, 128)
        Me.txt_Kigen.Mask = "####/##/##"
        Me.txt_Kigen.Name = "txt_Kigen"
        Me.txt_Kigen.Size = New System.Drawing.Size(104, 23)
        Me.txt_Kigen.TabIndex = 25
        Me.txt_Kigen.Text = "____/__/__"
        '
        'frm_Etc_Yoyaku
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 12)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(938, 608)
        Me.ControlBox = False
        Me.Controls.Add(Me.txt_Kigen)
        Me.Controls.Add(Me.Panel_User)
        Me.Controls.Add(Me.Gakkou)
        Me.Controls.Add(Me.DG_Ranking)
        Me.Controls.Add(Me.but_Close)
        Me.Controls.Add(Me.but_Ichiran)
        Me.Controls.Add(Me.but_Release)
        Me.Controls.Add(Me.but_Choice)
        Me.Controls.Add(Me.Grid_Yoyaku)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.but_Print)
        Me.Controls.Add(Me.lbl_Kigen)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Etc_Yoyaku"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "予約"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.Grid_Yoyaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG_Ranking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_User.ResumeLayout(False)
        Me.GB_User.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
