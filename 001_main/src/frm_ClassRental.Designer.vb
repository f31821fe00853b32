<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ClassRental
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_BarCode As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ClassMeibo As System.Windows.Forms.Label
    Friend WithEvents cmb_Class As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Exit As M_Button.M_Button
    Friend WithEvents btn_Find As M_Button.M_Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_BarCode = New System.Windows.Forms.TextBox
        Me.lbl_ClassMeibo = New System.Windows.Forms.Label
        Me.cmb_Class = New System.Windows.Forms.ComboBox
        Me.btn_Exit = New M_Button.M_Button
        Me.btn_Find = New M_Button.M_Button
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(376, 32)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "貸し出すクラス選択してください。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_BarCode
        '
        Me.txt_BarCode.Location = New System.Drawing.Point(288, 40)
        Me.txt_BarCode.Name = "txt_BarCode"
        Me.txt_BarCode.Size = New System.Drawing.Size(104, 23)
        Me.txt_BarCode.TabIndex = 9
        Me.txt_BarCode.Text = ""
        Me.txt_BarCode.Visible = False
        '
        'lbl_ClassMeibo
        '
        Me.lbl_ClassMeibo.BackColor = System.Drawing.Color.Blue
        Me.lbl_ClassMeibo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_ClassMeibo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_ClassMeibo.ForeColor = System.Drawing.Color.White
        Me.lbl_ClassMeibo.Location = New System.Drawing.Point(8, 64)
        Me.lbl_ClassMeibo.Name = "lbl_ClassMeibo"
        Me.lbl_ClassMeibo.Size = New System.Drawing.Size(96, 24)
        Me.lbl_ClassMeibo.TabIndex = 21
        Me.lbl_ClassMeibo.Text = "クラス"
        Me.lbl_ClassMeibo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmb_Class
        '
        Me.cmb_Class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Class.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmb_Class.Location = New System.Drawing.Point(112, 64)
        Me.cmb_Class.Name = "cmb_Class"
        Me.cmb_Class.Size = New System.Drawing.Size(288, 27)
        Me.cmb_Class.TabIndex = 22
        Me.cmb_Class.TabStop = False
        '
        'btn_Exit
        '
        Me.btn_Exit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btn_Exit.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btn_Exit.BtnStyle = M_Button.emunType.XPStyle.RoundStone
        Me.btn_Exit.Location = New System.Drawing.Point(216, 104)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(152, 56)
        Me.btn_Exit.TabIndex = 25
        Me.btn_Exit.Text = "戻　る"
        '
        'btn_Find
        '
        Me.btn_Find.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btn_Find.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btn_Find.BtnStyle = M_Button.emunType.XPStyle.RoundStone
        Me.btn_Find.Location = New System.Drawing.Point(48, 104)
        Me.btn_Find.Name = "btn_Find"
        Me.btn_Find.Size = New System.Drawing.Size(152, 56)
        Me.btn_Find.TabIndex = 26
        Me.btn_Find.Text = "決　定"
        '
        'frm_ClassRental
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 16)
        Me.BackColor = System.Drawing.Color.LemonChiffon
        Me.ClientSize = New System.Drawing.Size(410, 176)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Find)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.cmb_Class)
        Me.Controls.Add(Me.lbl_ClassMeibo)
        Me.Controls.Add(Me.txt_BarCode)
        Me.Controls.Add(Me.Label4)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_ClassRental"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "クラス貸出"
        Me.ResumeLayout(False)

    End Sub

End Class
