<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Etc_BookID_Detail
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
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Btn_Exit As M_Button.M_Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.Btn_Exit = New M_Button.M_Button
        Me.M_Button1 = New M_Button.M_Button
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(8, 8)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(880, 568)
        Me.WebBrowser1.TabIndex = 0
        '
        'Btn_Exit
        '
        Me.Btn_Exit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.Btn_Exit.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.Btn_Exit.BtnStyle = M_Button.emunType.XPStyle.Bold_Style
        Me.Btn_Exit.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Exit.Location = New System.Drawing.Point(736, 584)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(152, 56)
        Me.Btn_Exit.TabIndex = 2
        Me.Btn_Exit.Text = "戻　　る"
        '
        'M_Button1
        '
        Me.M_Button1.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.M_Button1.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.M_Button1.BtnStyle = M_Button.emunType.XPStyle.Bold_Style
        Me.M_Button1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.M_Button1.Location = New System.Drawing.Point(572, 584)
        Me.M_Button1.Name = "M_Button1"
        Me.M_Button1.Size = New System.Drawing.Size(152, 56)
        Me.M_Button1.TabIndex = 3
        Me.M_Button1.Text = "印　刷"
        Me.M_Button1.Visible = False
        '
        'frm_Etc_BookID_Detail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(896, 646)
        Me.ControlBox = False
        Me.Controls.Add(Me.M_Button1)
        Me.Controls.Add(Me.Btn_Exit)
        Me.Controls.Add(Me.WebBrowser1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frm_Etc_BookID_Detail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "詳細"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents M_Button1 As M_Button.M_Button

End Class
