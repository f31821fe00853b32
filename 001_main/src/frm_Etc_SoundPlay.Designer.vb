<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Etc_SoundPlay
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        DG_User = New System.Windows.Forms.DataGrid
        cmb_ClassMeibo = New System.Windows.Forms.ComboBox
        lbl_ClassMeibo = New System.Windows.Forms.Label
        lbl_NameMeibo = New System.Windows.Forms.Label
        txt_NameMeibo = New System.Windows.Forms.TextBox
        btn_Exit = New M_Button.M_Button
        btn_Find = New M_Button.M_Button
        btn_Search = New M_Button.M_Button
        M_Button2 = New M_Button.M_Button
        TabControl1 = New System.Windows.Forms.TabControl
        TabPage1 = New System.Windows.Forms.TabPage
        Label7 = New System.Windows.Forms.Label
        Label8 = New System.Windows.Forms.Label
        Label9 = New System.Windows.Forms.Label
        M_Button5 = New M_Button.M_Button
        M_Button6 = New M_Button.M_Button
        M_Button3 = New M_Button.M_Button
        M_Button4 = New M_Button.M_Button
        Label3 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label1 = New System.Windows.Forms.Label
        M_Button1 = New M_Button.M_Button
        TabPage2 = New System.Windows.Forms.TabPage
        ComboBox3 = New System.Windows.Forms.ComboBox
        ComboBox1 = New System.Windows.Forms.ComboBox
        Label4 = New System.Windows.Forms.Label
        Label5 = New System.Windows.Forms.Label
        Label6 = New System.Windows.Forms.Label
        ComboBox2 = New System.Windows.Forms.ComboBox
        CType(DG_User, System.ComponentModel.ISupportInitialize).BeginInit()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        TabPage2.SuspendLayout()
        SuspendLayout()
        '
        'DG_User
        '
        DG_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DG_User.BackgroundColor = System.Drawing.Color.WhiteSmoke
        DG_User.CaptionBackColor = System.Drawing.Color.AliceBlue
        DG_User.DataMember = ""
        DG_User.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DG_User.HeaderForeColor = System.Drawing.SystemColors.ControlText
        DG_User.Location = New System.Drawing.Point(12, 83)
        DG_User.Name = "DG_User"
        DG_User.Size = New System.Drawing.Size(980, 352)
        DG_User.TabIndex = 3
        DG_User.TabStop = False
        '
        'cmb_ClassMeibo
        '
        cmb_ClassMeibo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cmb_ClassMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        cmb_ClassMeibo.Location = New System.Drawing.Point(152, 8)
        cmb_ClassMeibo.Name = "cmb_ClassMeibo"
        cmb_ClassMeibo.Size = New System.Drawing.Size(312, 27)
        cmb_ClassMeibo.TabIndex = 0
        cmb_ClassMeibo.TabStop = False
        '
        'lbl_ClassMeibo
        '
        lbl_ClassMeibo.BackColor = System.Drawing.Color.Blue
        lbl_ClassMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        lbl_ClassMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lbl_ClassMeibo.ForeColor = System.Drawing.Color.White
        lbl_ClassMeibo.Location = New System.Drawing.Point(8, 8)
        lbl_ClassMeibo.Name = "lbl_ClassMeibo"
        lbl_ClassMeibo.Size = New System.Drawing.Size(136, 24)
        lbl_ClassMeibo.TabIndex = 19
        lbl_ClassMeibo.Text = "クラス"
        lbl_ClassMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_NameMeibo
        '
        lbl_NameMeibo.BackColor = System.Drawing.Color.Blue
        lbl_NameMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        lbl_NameMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lbl_NameMeibo.ForeColor = System.Drawing.Color.White
        lbl_NameMeibo.Location = New System.Drawing.Point(8, 40)
        lbl_NameMeibo.Name = "lbl_NameMeibo"
        lbl_NameMeibo.Size = New System.Drawing.Size(136, 24)
        lbl_NameMeibo.TabIndex = 20
        lbl_NameMeibo.Text = "利用者名"
        lbl_NameMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_NameMeibo
        '
        txt_NameMeibo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        txt_NameMeibo.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        txt_NameMeibo.Location = New System.Drawing.Point(152, 40)
        txt_NameMeibo.Name = "txt_NameMeibo"
        txt_NameMeibo.Size = New System.Drawing.Size(312, 26)
        txt_NameMeibo.TabIndex = 1
        '
        'btn_Exit
        '
        btn_Exit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        btn_Exit.BtnShape = M_Button.emunType.BtnShape.Rectangle
        btn_Exit.BtnStyle = M_Button.emunType.XPStyle.Standard
        btn_Exit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        btn_Exit.Location = New System.Drawing.Point(808, 428)
        btn_Exit.Name = "btn_Exit"
        btn_Exit.Size = New System.Drawing.Size(160, 56)
        btn_Exit.TabIndex = 21
        btn_Exit.Text = "戻　る"
        '
        'btn_Find
        '
        btn_Find.AdjustImageLocation = New System.Drawing.Point(0, 0)
        btn_Find.BtnShape = M_Button.emunType.BtnShape.Rectangle
        btn_Find.BtnStyle = M_Button.emunType.XPStyle.Standard
        btn_Find.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        btn_Find.Location = New System.Drawing.Point(796, 297)
        btn_Find.Name = "btn_Find"
        btn_Find.Size = New System.Drawing.Size(160, 56)
        btn_Find.TabIndex = 22
        btn_Find.Text = "決　定"
        '
        'btn_Search
        '
        btn_Search.AdjustImageLocation = New System.Drawing.Point(0, 0)
        btn_Search.BtnShape = M_Button.emunType.BtnShape.Rectangle
        btn_Search.BtnStyle = M_Button.emunType.XPStyle.Standard
        btn_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        btn_Search.Location = New System.Drawing.Point(808, 24)
        btn_Search.Name = "btn_Search"
        btn_Search.Size = New System.Drawing.Size(112, 40)
        btn_Search.TabIndex = 23
        btn_Search.Text = "検　索"
        '
        'M_Button2
        '
        M_Button2.AdjustImageLocation = New System.Drawing.Point(0, 0)
        M_Button2.BtnShape = M_Button.emunType.BtnShape.Rectangle
        M_Button2.BtnStyle = M_Button.emunType.XPStyle.Standard
        M_Button2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        M_Button2.Location = New System.Drawing.Point(678, 112)
        M_Button2.Name = "M_Button2"
        M_Button2.Size = New System.Drawing.Size(112, 40)
        M_Button2.TabIndex = 25
        M_Button2.Text = "開始"
        '
        'TabControl1
        '
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Location = New System.Drawing.Point(8, 8)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New System.Drawing.Size(984, 408)
        TabControl1.TabIndex = 26
        '
        'TabPage1
        '
        TabPage1.Controls.Add(Label7)
        TabPage1.Controls.Add(Label8)
        TabPage1.Controls.Add(Label9)
        TabPage1.Controls.Add(M_Button5)
        TabPage1.Controls.Add(M_Button6)
        TabPage1.Controls.Add(M_Button3)
        TabPage1.Controls.Add(M_Button4)
        TabPage1.Controls.Add(Label3)
        TabPage1.Controls.Add(Label2)
        TabPage1.Controls.Add(Label1)
        TabPage1.Controls.Add(M_Button1)
        TabPage1.Controls.Add(M_Button2)
        TabPage1.Location = New System.Drawing.Point(4, 22)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New System.Windows.Forms.Padding(3)
        TabPage1.Size = New System.Drawing.Size(976, 382)
        TabPage1.TabIndex = 0
        TabPage1.Text = "音確認"
        TabPage1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Label7.BackColor = System.Drawing.Color.White
        Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label7.ForeColor = System.Drawing.Color.Black
        Label7.Location = New System.Drawing.Point(461, 252)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(170, 24)
        Label7.TabIndex = 40
        Label7.Text = "SP_onepoint02"
        Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Label8.BackColor = System.Drawing.Color.White
        Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label8.ForeColor = System.Drawing.Color.Black
        Label8.Location = New System.Drawing.Point(461, 190)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(162, 24)
        Label8.TabIndex = 39
        Label8.Text = "SP_jingle02"
        Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Label9.BackColor = System.Drawing.Color.White
        Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label9.ForeColor = System.Drawing.Color.Black
        Label9.Location = New System.Drawing.Point(461, 119)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(155, 24)
        Label9.TabIndex = 38
        Label9.Text = "SP_chime02"
        Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'M_Button5
        '
        M_Button5.AdjustImageLocation = New System.Drawing.Point(0, 0)
        M_Button5.BtnShape = M_Button.emunType.BtnShape.Rectangle
        M_Button5.BtnStyle = M_Button.emunType.XPStyle.Standard
        M_Button5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        M_Button5.Location = New System.Drawing.Point(268, 245)
        M_Button5.Name = "M_Button5"
        M_Button5.Size = New System.Drawing.Size(112, 40)
        M_Button5.TabIndex = 37
        M_Button5.Text = "開始"
        '
        'M_Button6
        '
        M_Button6.AdjustImageLocation = New System.Drawing.Point(0, 0)
        M_Button6.BtnShape = M_Button.emunType.BtnShape.Rectangle
        M_Button6.BtnStyle = M_Button.emunType.XPStyle.Standard
        M_Button6.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        M_Button6.Location = New System.Drawing.Point(678, 245)
        M_Button6.Name = "M_Button6"
        M_Button6.Size = New System.Drawing.Size(112, 40)
        M_Button6.TabIndex = 36
        M_Button6.Text = "開始"
        '
        'M_Button3
        '
        M_Button3.AdjustImageLocation = New System.Drawing.Point(0, 0)
        M_Button3.BtnShape = M_Button.emunType.BtnShape.Rectangle
        M_Button3.BtnStyle = M_Button.emunType.XPStyle.Standard
        M_Button3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        M_Button3.Location = New System.Drawing.Point(268, 183)
        M_Button3.Name = "M_Button3"
        M_Button3.Size = New System.Drawing.Size(112, 40)
        M_Button3.TabIndex = 35
        M_Button3.Text = "開始"
        '
        'M_Button4
        '
        M_Button4.AdjustImageLocation = New System.Drawing.Point(0, 0)
        M_Button4.BtnShape = M_Button.emunType.BtnShape.Rectangle
        M_Button4.BtnStyle = M_Button.emunType.XPStyle.Standard
        M_Button4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        M_Button4.Location = New System.Drawing.Point(678, 183)
        M_Button4.Name = "M_Button4"
        M_Button4.Size = New System.Drawing.Size(112, 40)
        M_Button4.TabIndex = 34
        M_Button4.Text = "開始"
        '
        'Label3
        '
        Label3.BackColor = System.Drawing.Color.White
        Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label3.ForeColor = System.Drawing.Color.Black
        Label3.Location = New System.Drawing.Point(107, 252)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(170, 24)
        Label3.TabIndex = 33
        Label3.Text = "SP_onepoint01"
        Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Label2.BackColor = System.Drawing.Color.White
        Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label2.ForeColor = System.Drawing.Color.Black
        Label2.Location = New System.Drawing.Point(107, 190)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(162, 24)
        Label2.TabIndex = 30
        Label2.Text = "SP_jingle01"
        Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Label1.BackColor = System.Drawing.Color.White
        Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label1.ForeColor = System.Drawing.Color.Black
        Label1.Location = New System.Drawing.Point(107, 119)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(155, 24)
        Label1.TabIndex = 27
        Label1.Text = "SP_chime01"
        Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'M_Button1
        '
        M_Button1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        M_Button1.BtnShape = M_Button.emunType.BtnShape.Rectangle
        M_Button1.BtnStyle = M_Button.emunType.XPStyle.Standard
        M_Button1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        M_Button1.Location = New System.Drawing.Point(268, 112)
        M_Button1.Name = "M_Button1"
        M_Button1.Size = New System.Drawing.Size(112, 40)
        M_Button1.TabIndex = 26
        M_Button1.Text = "開始"
        '
        'TabPage2
        '
        TabPage2.Controls.Add(ComboBox3)
        TabPage2.Controls.Add(ComboBox1)
        TabPage2.Controls.Add(btn_Find)
        TabPage2.Controls.Add(Label4)
        TabPage2.Controls.Add(Label5)
        TabPage2.Controls.Add(Label6)
        TabPage2.Controls.Add(ComboBox2)
        TabPage2.Location = New System.Drawing.Point(4, 22)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New System.Windows.Forms.Padding(3)
        TabPage2.Size = New System.Drawing.Size(976, 382)
        TabPage2.TabIndex = 1
        TabPage2.Text = "音設定"
        TabPage2.UseVisualStyleBackColor = True
        '
        'ComboBox3
        '
        ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox3.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ComboBox3.Items.AddRange(New Object() {"sp_chime01.wav", "sp_chime02.wav", "sp_jingle01.wav", "sp_jingle02.wav", "sp_onepoint01.wav", "sp_onepoint02.wav"})
        ComboBox3.Location = New System.Drawing.Point(306, 171)
        ComboBox3.Name = "ComboBox3"
        ComboBox3.Size = New System.Drawing.Size(312, 27)
        ComboBox3.TabIndex = 38
        ComboBox3.TabStop = False
        '
        'ComboBox1
        '
        ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ComboBox1.Items.AddRange(New Object() {"sp_chime01.wav", "sp_chime02.wav", "sp_jingle01.wav", "sp_jingle02.wav", "sp_onepoint01.wav", "sp_onepoint02.wav"})
        ComboBox1.Location = New System.Drawing.Point(306, 80)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New System.Drawing.Size(312, 27)
        ComboBox1.TabIndex = 37
        ComboBox1.TabStop = False
        '
        'Label4
        '
        Label4.BackColor = System.Drawing.Color.White
        Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label4.ForeColor = System.Drawing.Color.Black
        Label4.Location = New System.Drawing.Point(64, 171)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(227, 24)
        Label4.TabIndex = 36
        Label4.Text = "取り置きあり"
        Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Label5.BackColor = System.Drawing.Color.White
        Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label5.ForeColor = System.Drawing.Color.Black
        Label5.Location = New System.Drawing.Point(64, 126)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(227, 24)
        Label5.TabIndex = 35
        Label5.Text = "貸出日数超過"
        Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Label6.BackColor = System.Drawing.Color.White
        Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label6.ForeColor = System.Drawing.Color.Black
        Label6.Location = New System.Drawing.Point(64, 83)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(227, 24)
        Label6.TabIndex = 34
        Label6.Text = "貸出冊数超過"
        Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox2
        '
        ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        ComboBox2.Items.AddRange(New Object() {"sp_chime01.wav", "sp_chime02.wav", "sp_jingle01.wav", "sp_jingle02.wav", "sp_onepoint01.wav", "sp_onepoint02.wav"})
        ComboBox2.Location = New System.Drawing.Point(306, 123)
        ComboBox2.Name = "ComboBox2"
        ComboBox2.Size = New System.Drawing.Size(312, 27)
        ComboBox2.TabIndex = 2
        ComboBox2.TabStop = False
        '
        'frm_Etc_SoundPlay
        '
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        BackColor = System.Drawing.Color.AliceBlue
        ClientSize = New System.Drawing.Size(996, 496)
        ControlBox = False
        Controls.Add(TabControl1)
        Controls.Add(btn_Search)
        Controls.Add(btn_Exit)
        Controls.Add(txt_NameMeibo)
        Controls.Add(lbl_NameMeibo)
        Controls.Add(cmb_ClassMeibo)
        Controls.Add(lbl_ClassMeibo)
        Controls.Add(DG_User)
        Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Name = "frm_Etc_SoundPlay"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "音設定"
        CType(DG_User, System.ComponentModel.ISupportInitialize).EndInit()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage2.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()

    End Sub

    Friend WithEvents DG_User As System.Windows.Forms.DataGrid
    Friend WithEvents cmb_ClassMeibo As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_ClassMeibo As System.Windows.Forms.Label
    Friend WithEvents lbl_NameMeibo As System.Windows.Forms.Label
    Friend WithEvents txt_NameMeibo As System.Windows.Forms.TextBox
    Friend WithEvents btn_Exit As M_Button.M_Button
    Friend WithEvents btn_Find As M_Button.M_Button
    Friend WithEvents M_Button2 As M_Button.M_Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents M_Button5 As M_Button.M_Button
    Friend WithEvents M_Button6 As M_Button.M_Button
    Friend WithEvents M_Button3 As M_Button.M_Button
    Friend WithEvents M_Button4 As M_Button.M_Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents M_Button1 As M_Button.M_Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btn_Search As M_Button.M_Button
End Class
