Partial Class frm_13_Search
    Inherits System.Windows.Forms.Form

    Friend WithEvents but_proceed As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents but_Next As System.Windows.Forms.Button
    Friend WithEvents but_last As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_start3 As System.Windows.Forms.TextBox
    Friend WithEvents cob_start1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start3 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Date5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbl_Naiyou As System.Windows.Forms.Label
    Friend WithEvents lbl_Tyosyamei As System.Windows.Forms.Label
    Friend WithEvents lbl_Syomei As System.Windows.Forms.Label
    Friend WithEvents txt_Naiyou As System.Windows.Forms.TextBox
    Friend WithEvents txt_Tyosyamei As System.Windows.Forms.TextBox
    Friend WithEvents txt_Syomei As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
