Partial Class frm_Etc_UserSearch

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DG_User As System.Windows.Forms.DataGrid
    Friend WithEvents cmb_ClassMeibo As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_ClassMeibo As System.Windows.Forms.Label
    Friend WithEvents lbl_NameMeibo As System.Windows.Forms.Label
    Friend WithEvents txt_NameMeibo As System.Windows.Forms.TextBox
    Friend WithEvents btn_Exit As M_Button.M_Button
    Friend WithEvents btn_Find As M_Button.M_Button
    Friend WithEvents btn_Search As M_Button.M_Button
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DG_User = New System.Windows.Forms.DataGrid
        Me.cmb_ClassMeibo = New System.Windows.Forms.ComboBox
        Me.lbl_ClassMeibo = New System.Windows.Forms.Label
        Me.lbl_NameMeibo = New System.Windows.Forms.Label
        Me.txt_NameMeibo = New System.Windows.Forms.TextBox
        Me.btn_Exit = New M_Button.M_Button
        Me.btn_Find = New M_Button.M_Button
        Me.btn_Search = New M_Button.M_Button
        CType(Me.DG_User, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DG_User
        '
        Me.DG_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DG_User.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DG_User.CaptionBackColor = System.Drawing.Color.AliceBlue
        Me.DG_User.DataMember = ""
        Me.DG_User.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DG_User.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DG_User.Location = New System.Drawing.Point(8, 72)
        Me.DG_User.Name = "DG_User"
        Me.DG_User.Size = New System.Drawing.Size(980, 352)
        Me.DG_User.TabIndex = 3
        Me.DG_User.TabStop = False
        '
        'cmb_ClassMeibo
        '
        Me.cmb_ClassMeibo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ClassMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmb_ClassMeibo.Location = New System.Drawing.Point(152, 8)
        Me.cmb_ClassMeibo.Name = "cmb_ClassMeibo"
        Me.cmb_ClassMeibo.Size = New System.Drawing.Size(312, 27)
        Me.cmb_ClassMeibo.TabIndex = 0
        Me.cmb_ClassMeibo.TabStop = False
        '
        'lbl_ClassMeibo
        '
        Me.lbl_ClassMeibo.BackColor = System.Drawing.Color.Blue
        Me.lbl_ClassMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_ClassMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_ClassMeibo.ForeColor = System.Drawing.Color.White
        Me.lbl_ClassMeibo.Location = New System.Drawing.Point(8, 8)
        Me.lbl_ClassMeibo.Name = "lbl_ClassMeibo"
        Me.lbl_ClassMeibo.Size = New System.Drawing.Size(136, 24)
        Me.lbl_ClassMeibo.TabIndex = 19
        Me.lbl_ClassMeibo.Text = "クラス"
        Me.lbl_ClassMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_NameMeibo
        '
        Me.lbl_NameMeibo.BackColor = System.Drawing.Color.Blue
        Me.lbl_NameMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_NameMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_NameMeibo.ForeColor = System.Drawing.Color.White
        Me.lbl_NameMeibo.Location = New System.Drawing.Point(8, 40)
        Me.lbl_NameMeibo.Name = "lbl_NameMeibo"
        Me.lbl_NameMeibo.Size = New System.Drawing.Size(136, 24)
        Me.lbl_NameMeibo.TabIndex = 20
        Me.lbl_NameMeibo.Text = "利用者名"
        Me.lbl_NameMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_NameMeibo
        '
        Me.txt_NameMeibo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_NameMeibo.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txt_NameMeibo.Location = New System.Drawing.Point(152, 40)
        Me.txt_NameMeibo.Name = "txt_NameMeibo"
        Me.txt_NameMeibo.Size = New System.Drawing.Size(312, 26)
        Me.txt_NameMeibo.TabIndex = 1
        '
        'btn_Exit
        '
        Me.btn_Exit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btn_Exit.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btn_Exit.BtnStyle = M_Button.emunType.XPStyle.ImageOnly
        Me.btn_Exit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Exit.Location = New System.Drawing.Point(448, 432)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(160, 56)
        Me.btn_Exit.TabIndex = 21
        Me.btn_Exit.Text = "戻　る"
		'
		'btn_Find
		'
		Me.btn_Find.AdjustImageLocation = New System.Drawing.Point(0, 0)
		Me.btn_Find.BtnShape = M_Button.emunType.BtnShape.Rectangle
		Me.btn_Find.BtnStyle = M_Button.emunType.XPStyle.ImageOnly
		Me.btn_Find.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btn_Find.Location = New System.Drawing.Point(280, 432)
		Me.btn_Find.Name = "btn_Find"
		Me.btn_Find.Size = New System.Drawing.Size(160, 56)
		Me.btn_Find.TabIndex = 22
		Me.btn_Find.Text = "決　定"
		'
		'btn_Search
		'
		Me.btn_Search.AdjustImageLocation = New System.Drawing.Point(0, 0)
		Me.btn_Search.BtnShape = M_Button.emunType.BtnShape.Rectangle
		Me.btn_Search.BtnStyle = M_Button.emunType.XPStyle.ImageOnly
		Me.btn_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btn_Search.Location = New System.Drawing.Point(808, 24)
		Me.btn_Search.Name = "btn_Search"
		Me.btn_Search.Size = New System.Drawing.Size(112, 40)
		Me.btn_Search.TabIndex = 23
		Me.btn_Search.Text = "検　索"
		'
		'frm_Etc_UserSearch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(996, 496)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Search)
        Me.Controls.Add(Me.btn_Find)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.txt_NameMeibo)
        Me.Controls.Add(Me.lbl_NameMeibo)
        Me.Controls.Add(Me.cmb_ClassMeibo)
        Me.Controls.Add(Me.lbl_ClassMeibo)
        Me.Controls.Add(Me.DG_User)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frm_Etc_UserSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用者検索"
        CType(Me.DG_User, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
